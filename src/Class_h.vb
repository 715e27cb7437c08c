Imports System.IO

''' <summary>
''' General helpers: the program's folder and file name, the last error text and the ini file.
''' </summary>
Public Class Class_h

    Public Shared error_description As String = ""

    ''' <summary>
    ''' The program's folder, ending in "\" so that a file name can be appended.
    ''' </summary>
    Public Shared Function programm_verzeichnis() As String
        Return Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location) & "\"
    End Function

    ''' <summary>
    ''' The program's file name without extension, which is also its process name.
    ''' </summary>
    Public Shared Function programm_datei() As String
        Return Path.GetFileNameWithoutExtension(Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    ''' <summary>
    ''' The value of the line "xkey=value" in the ini file, "" when there is none.
    ''' </summary>
    Public Shared Function ini_einlesen(xdatei As String, xkey As String) As String
        Try
            For Each xline As String In File.ReadAllLines(xdatei)
                Dim xpos As Integer = InStr(xline, "=")
                If xpos > 0 AndAlso LCase(Trim(Left(xline, xpos - 1))) = LCase(xkey) Then
                    Return Trim(Mid(xline, xpos + 1))
                End If
            Next
        Catch ex As Exception
            error_description = Err.Description
        End Try
        Return ""
    End Function

End Class
