' Wraps System.IO file and path calls so that errors become empty strings, zero or False instead
' of exceptions. copy can also report its failure in a message box and in the log. directory_get
' uses class_h_directory.exists to tell a folder path from a file path. size_get and
' size_get_to_text are instance members, so they need an object of this class.
Option Explicit On
Imports System.IO

Public Class class_h_file

    Public Shared Function exists(xdatei As String) As Boolean
        Dim xreturn As Boolean
        xreturn = False

        Try
            If File.Exists(xdatei) Then xreturn = True
        Catch ex As Exception
            xreturn = False
        End Try

        Return xreturn
    End Function

    ''' <summary>
    ''' xsilent suppresses the message box and xlog decides whether a log entry is written; the
    ''' error text is kept in Class_h.error_description either way. With xoverwrite False an
    ''' existing target raises and yields False.
    ''' </summary>
    Public Shared Function copy(xdatei_source As String, xdatei_destination As String, xoverwrite As Boolean, xsilent As Boolean, xcaption As String, xlog As Boolean) As Boolean
        Dim xreturn As Boolean
        xreturn = False

        Try
            File.Copy(xdatei_source, xdatei_destination, xoverwrite)
            xreturn = True
        Catch ex As Exception
            xreturn = False
            Class_h.error_description = Err.Description
            If Not xsilent Then
                MsgBox("Beim Kopieren der Datei '" & xdatei_source & "' nach '" & xdatei_destination & "' ist ein Fehler aufgetreten" &
                       " (" & Err.Description & ").", MsgBoxStyle.Critical, xcaption)
            End If
            If xlog Then
                Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "file.copy()",
                          xdatei_source & " -> " & xdatei_destination, Err.Description)
            End If

        End Try


        Return xreturn
    End Function

    ''' <summary>
    ''' A path that is an existing folder comes back unchanged. Anything else is reduced to its
    ''' parent path, so a file path yields its folder; the result stays "" when that fails.
    ''' </summary>
    Public Shared Function directory_get(xdatei As String) As String
        Dim xreturn As String
        xreturn = ""

        Try
            If class_h_directory.exists(xdatei) Then
                xreturn = xdatei
                Return xreturn
            End If
        Catch ex As Exception

        End Try

        Try
            xreturn = System.IO.Path.GetDirectoryName(xdatei)
        Catch ex As Exception

        End Try

        Return xreturn
    End Function

    Public Function size_get_to_text(xdatei As String) As String
        Dim xsize As Long
        xsize = size_get(xdatei)
        ' Converts bytes to whole kB, and CLng rounds. 500 bytes give 0 kB and an empty result.
        ' 3500000 bytes give 3418 kB, which is at least 1024 and is shown as 3418 / 1024, about
        ' 3.3 MB.
        xsize = CLng(xsize / 1024)
        If xsize < 1024 Then
            If xsize = 0 Then
                size_get_to_text = ""
            Else
                size_get_to_text = CStr(xsize) & " kB"
            End If
        Else
            size_get_to_text = Format(xsize / 1024, "0.0") & " MB"
        End If
    End Function

    ''' <summary>
    ''' A missing or unreadable file gives 0, the same as an empty file.
    ''' </summary>
    Public Function size_get(xdatei As String) As Long
        Dim xreturn As Long
        Try
            Dim xfile As New IO.FileInfo(xdatei)
            xreturn = xfile.Length
        Catch ex As Exception
            xreturn = 0
        End Try

        Return xreturn
    End Function

    ''' <summary>
    ''' The extension keeps its leading dot, for example ".txt"; a name without an extension gives
    ''' "".
    ''' </summary>
    Public Shared Function extension_get(xdatei As String) As String
        Dim xreturn As String
        xreturn = ""

        Try
            xreturn = System.IO.Path.GetExtension(xdatei)
        Catch ex As Exception
            xreturn = ""
        End Try

        Return xreturn
    End Function

    Public Shared Function filename_get(xdatei As String) As String
        Dim xreturn As String
        xreturn = ""

        Try
            xreturn = Path.GetFileName(xdatei)
        Catch ex As Exception
            xreturn = ""
        End Try

        Return xreturn
    End Function
    Public Shared Function filename_without_extension_get(xdatei As String) As String
        Dim xreturn As String
        xreturn = ""

        Try
            xreturn = Path.GetFileNameWithoutExtension(xdatei)
        Catch ex As Exception
            xreturn = ""
        End Try

        Return xreturn
    End Function


End Class
