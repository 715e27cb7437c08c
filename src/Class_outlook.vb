''' <summary>
''' Holds the shared Outlook helpers used by the folder code: writing a message to the form's status
''' label, attaching to a running Outlook through COM, and turning an item class number into a
''' label. outlook_initialize fills objOutlook and then objMapi from it, so it must succeed before
''' either is used.
''' </summary>
Public Class Class_outlook


    ''' <summary>
    ''' Status ausgeben
    ''' </summary>
    ''' <param name="xtext"></param>
    ''' <param name="xfehler"></param>
    ''' <remarks></remarks>
    Public Sub status(ByVal xtext As String, Optional ByVal xfehler As Boolean = False)

        ' Red marks an error and navy a normal message; each call overwrites the previous text.
        Allgemein.f.Status.Text = xtext
        If xfehler = True Then
            Allgemein.f.Status.ForeColor = Drawing.Color.Red
        Else
            Allgemein.f.Status.ForeColor = Drawing.Color.Navy
        End If

    End Sub


    ''' <summary>
    ''' OutlookApp initialisieren
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function outlook_initialize() As Boolean
        Dim vreturn As Boolean

        vreturn = False

        ' läuft Outlook
        If Class_h_environment.Process_is_running("outlook") = 0 Then
            status("MS Outlook ist nicht geöffnet.", True)
            GoTo Exit_Function
        End If

        ' OutlookApp
        Try
            objOutlook = CreateObject("Outlook.Application")
        Catch ex As Exception
            status("Auf das Outlook-Objekt konnte nicht zugegriffen werden (" & Err.Description & ").", True)
            GoTo Exit_Function
        End Try


        ' mapi-Namespace
        Try
            objMapi = objOutlook.GetNamespace("MAPI")
        Catch ex As Exception
            status("Auf den Namspace (MAPI) konnte nicht zugegriffen werden (" & Err.Description & ").", True)
            GoTo Exit_Function
        End Try

        vreturn = True

' Each failure jumps here with vreturn still False; only a run through both assignments reaches
' True.
Exit_Function:
        Return vreturn

End Function


    ''' <summary>
    ''' übergebene Item-Klasse auswerten
    ''' </summary>
    ''' <param name="xclass"></param>
    ''' <returns>Item-Klasse als Text</returns>
    ''' <remarks></remarks>
    Public Function item_class(ByVal xclass) As String
        Dim vreturn As String

        ' Only the listed numbers get a label; any other value yields an empty string.
        Select Case xclass
            Case 26
                vreturn = "Calender"
            Case 40
                vreturn = "Contact"
            Case 41
                vreturn = "Document"
            Case 42
                vreturn = "Journal"
            Case 43
                vreturn = "Mail"
            Case 44
                vreturn = "Note"
            Case 45
                vreturn = "Post"
            Case Else
                vreturn = ""
        End Select

Exit_Function:
        Return vreturn

    End Function


  

End Class
