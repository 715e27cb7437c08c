' Thin wrappers over System.IO.Directory that turn every exception into a False result, so callers
' check a Boolean instead of catching.
Option Explicit On
Imports System.IO

Public Class class_h_directory
    Public Shared Function exists(xverz As String) As Boolean
        Dim xreturn As Boolean
        xreturn = False

        Try
            If Directory.Exists(xverz) Then xreturn = True
        Catch ex As Exception
            xreturn = False
        End Try

        Return xreturn

    End Function

    ''' <summary>
    ''' CreateDirectory also creates missing parent folders and succeeds when the folder already
    ''' exists.
    ''' </summary>
    Public Shared Function create(xverz As String) As Boolean
        Dim xreturn As Boolean
        xreturn = False

        Try
            Directory.CreateDirectory(xverz)
            xreturn = True

        Catch ex As Exception
            xreturn = False

        End Try

        Return xreturn
    End Function


    ''' <summary>
    ''' With xrecursive False, a folder that is not empty raises, which is reported as False.
    ''' </summary>
    Public Shared Function delete(xverz As String, xrecursive As Boolean) As Boolean
        Dim xreturn As Boolean
        xreturn = False

        Try
            Directory.Delete(xverz, xrecursive)
            xreturn = True
        Catch ex As Exception
            xreturn = False

        End Try

        Return xreturn
    End Function

End Class
