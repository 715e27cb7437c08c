''' <summary>
''' Reports facts about the running machine, the user and the processes. Most functions are wrapped
''' so that a failure yields "" instead of an exception. Functions without a declared type return
''' Object, and OSVersion hands back the OperatingSystem object itself.
''' </summary>
Public Class Class_h_environment

    Public Shared Function computer()
        Try
            computer = My.Computer.Name
        Catch ex As Exception
            computer = ""
        End Try
    End Function

    Public Shared Function EnvironmentVariable(xvariable As String)
        Try
            EnvironmentVariable = System.Environment.GetEnvironmentVariable(xvariable)
        Catch ex As Exception
            EnvironmentVariable = ""
        End Try
    End Function

    Public Shared Function User()
        Try
            User = My.User.Name
        Catch ex As Exception
            User = ""
        End Try
    End Function

    Public Shared Function OSVersion()
        Try
            OSVersion = System.Environment.OSVersion
        Catch ex As Exception
            OSVersion = ""
        End Try
    End Function

    ''' <summary>
    ''' Always returns True without looking at the current identity.
    ''' </summary>
    Public Shared Function IsAdmin() As Boolean
        IsAdmin = True
        Exit Function
    End Function
    ''' <summary>
    ''' Counts running processes whose ProcessName equals the given name, ignoring case; ProcessName
    ''' has no ".exe" suffix, and 0 means none is running.
    ''' </summary>
    Public Shared Function Process_is_running(xprocess_name As String) As Integer
        Dim xreturn As Integer
        xreturn = 0

        Dim pList() As System.Diagnostics.Process

        pList = System.Diagnostics.Process.GetProcesses()
        Dim i As Integer

        For i = 0 To (pList.Length - 1)
            If LCase(xprocess_name) = LCase(pList(i).ProcessName) Then
                xreturn = xreturn + 1
            End If
        Next
        Return xreturn

    End Function


End Class
