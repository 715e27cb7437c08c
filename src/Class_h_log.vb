Imports System.IO

''' <summary>
''' Writes a log entry to the event log, the log file and the log table, as the flags say.
''' </summary>
Public Class Class_h_log

    Public Shared Sub write_log(xeventlog As Boolean, xfile As Boolean, xtable As Boolean, xerror As Boolean, xfunction As String, xtext As String, xerrortext As String)
        Dim xline As String = Format(Now, "yyyy-MM-dd HH:mm:ss") & vbTab & IIf(xerror, "Fehler", "Info") & vbTab & xfunction & vbTab & xtext & vbTab & xerrortext
        Try
            If xfile Then File.AppendAllText(Allgemein.vlog_file_name, xline & vbCrLf)
            If xeventlog Then EventLog.WriteEntry(Allgemein.vcaption, xline, IIf(xerror, EventLogEntryType.Error, EventLogEntryType.Information))
            If xtable AndAlso Allgemein.dt_log IsNot Nothing Then Allgemein.dt_log.Rows.Add(Now, xfunction, xtext, xerrortext)
        Catch ex As Exception
        End Try
    End Sub

End Class
