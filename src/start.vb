' A Windows Forms window that reports details of Outlook objects through late-bound COM calls on
' the shared objOutlook and objMapi objects, opening Outlook through Class_outlook first if
' objOutlook is Nothing. Button1 describes the item open in the active inspector, and Button4 lets
' the user pick a folder and describes it. Button4 also stores the picked folder's EntryID and
' StoreID in the folder_entryid and folder_Storeid text boxes, which Button3 needs before it can
' search that folder's subfolder paths by name. Status messages go through Class_outlook.status.
Partial Public Class start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the info text for the item open in Outlook's active inspector and shows it in
    ''' CurrentItem_info_text. The outer Catch reports any other failure in the status line.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim outlook_class As New Class_outlook
        Dim prozedurname As String
        Dim text As String
        Dim oitem As Object, oparent As Object
        Dim item_folder_entryid As String
        Dim item_folder_storeid As String
        Dim folder_pfad As String


        Try
            outlook_class.status("", False)
            CurrentItem_info_text.Text = ""

            prozedurname = "Outlook Item Info"

            ' -- wenn Outlook nicht initialisiert ist, wird es geöffnet
            If IsNothing(objOutlook) Then
                ' outlook_initialize reports success as a Boolean, and on False the handler
                ' returns without doing anything more.
                If Not outlook_class.outlook_initialize Then Exit Sub
            End If

            Try
                ' If no inspector window is open, ActiveInspector yields Nothing and reading
                ' CurrentItem throws, so the catch handles the case where nothing is open.
                oitem = objOutlook.activeinspector.CurrentItem

            Catch ex As System.Exception
                outlook_class.status("Es wurde kein geöffnetes Outlook Element gefunden.", True)
                Exit Sub
            End Try

            ' The item's parent folder supplies the folder path and StoreID shown below.
            oparent = oitem.Parent
            item_folder_entryid = oparent.entryid
            item_folder_storeid = oparent.storeid

            ' Parent ermitteln
            folder_pfad = outlook_class.folder_path(oparent)

            text = ""
            ' Each property is read in its own Try because late binding throws when the item type
            ' lacks that property. The failed line is then left out and the rest of the text is
            ' still built.
            Try
                text = text & "Name: " & oitem.name & vbCrLf
            Catch ex As Exception
                ' For items without a Name property, Subject is used as the name line.
                Try
                    text = text & "Name: " & oitem.subject & vbCrLf
                Catch ex1 As Exception

                End Try
            End Try
            Try
                text = text & "EntryID: " & oitem.entryid & vbCrLf
            Catch ex As Exception
            End Try
            Try
                text = text & "CreationTimeTime: " & oitem.CreationTime & vbCrLf
            Catch ex As Exception
            End Try
            Try
                text = text & "LastModificationTime: " & oitem.LastModificationTime & vbCrLf
            Catch ex As Exception
            End Try
            Try
                ' The numeric class value is shown next to the text that item_class gives for it.
                text = text & "Class: " & oitem.class & " " & outlook_class.item_class(oitem.class) & vbCrLf
            Catch ex As System.Exception
            End Try
            text = text & vbCrLf
            text = text & "Ordner: " & folder_pfad & vbCrLf
            Try
                text = text & "StoreID: " & oparent.storeid & vbCrLf
            Catch ex As Exception
            End Try


            CurrentItem_info_text.Text = text

        Catch ex As System.Exception
            outlook_class.status("Get CurrentItem: " & Err.Description, True)
        End Try

    End Sub

    ''' <summary>
    ''' Opens Outlook's folder picker and remembers the chosen folder's IDs for Button3. It then
    ''' lists the folder's properties in Folder_info_text.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Dim outlook_class As New Class_outlook
        Dim prozedurname As String
        Dim text As String
        Dim sel_entryid As String
        Dim sel_storeid As String
        Dim folder_pfad As String
        Dim folder As Object

        Try
            outlook_class.status("", False)

            prozedurname = "Outlook Select Folder"

            ' -- wenn Outlook nicht initialisiert ist, wird es geöffnet
            If IsNothing(objOutlook) Then
                If Not outlook_class.outlook_initialize Then Exit Sub
            End If

            Try
                folder = objMapi.PickFolder()
            Catch ex As System.Exception
                ' Matches the German runtime text of the "object variable not set" error, so that
                ' case gets its own status message.
                If Err.Description = "Die Objektvariable oder die With-Blockvariable wurde nicht festgelegt." Then
                    outlook_class.status("Kein geöffnetes Outlook Element gefunden.", True)
                Else
                    outlook_class.status("Get CurrentItem: " & Err.Description, True)
                End If
                Exit Sub
            End Try
            ' Brings this application's window, identified by vcaption, back to the front after
            ' the picker dialog closes.
            AppActivate(vcaption)

            Try
                ' If no folder came back, for example because the dialog was cancelled, reading
                ' entryid throws. The stored IDs are then cleared, so Button3 reports that no
                ' folder is chosen.
                sel_entryid = folder.entryid
                sel_storeid = folder.storeid
            Catch ex As System.Exception
                folder_entryid.Text = ""
                folder_Storeid.Text = ""
                Exit Sub
            End Try

            ' These text boxes are the only link to Button3, which rebuilds the folder from them
            ' with GetFolderFromID.
            folder_entryid.Text = sel_entryid
            folder_Storeid.Text = sel_storeid
            folder_select.Text = folder.name
            Folder_info_text.Text = ""

            ' Parent ermitteln
            folder_pfad = outlook_class.folder_path(folder)

            text = ""
            Try
                text = text & "Name: " & folder.name & vbCrLf
            Catch ex As Exception
            End Try
            text = text & "Ordner: " & folder_pfad & vbCrLf
            Try
                text = text & "EntryID: " & folder.entryid & vbCrLf
            Catch ex As Exception
            End Try
            Try
                text = text & "CreationTimeTime: " & folder.CreationTime & vbCrLf
            Catch ex As Exception
            End Try
            Try
                text = text & "LastModificationTime: " & folder.LastModificationTime & vbCrLf
            Catch ex As Exception
            End Try
            Try
                text = text & "Class: " & folder.class & " " & outlook_class.item_class(folder.class) & vbCrLf
            Catch ex As Exception
            End Try

            text = text & vbCrLf
            Try
                text = text & "StoreID: " & folder.storeid & vbCrLf
            Catch ex As Exception
            End Try

            Folder_info_text.Text = text

        Catch ex As System.Exception
            outlook_class.status("Folder Select: " & Err.Description, True)
        End Try

        outlook_class.status("", True)
    End Sub

    ''' <summary>
    ''' Finds subfolder paths under the folder chosen in Button4 whose last path segment contains
    ''' the search text, ignoring case. The matches are listed one per line in Folder_info_text.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim outlook_class As New Class_outlook
        Dim prozedurname As String
        Dim str_folder As String
        Dim z As Integer
        Dim sel_entryid As String
        Dim sel_storeid As String
        Dim folder As Object

        Try
            Folder_info_text.Text = ""
            outlook_class.status("", True)

            ' An empty search string is rejected before Outlook is opened.
            If Len(Folder_search.Text) = 0 Then
                outlook_class.status("Es wurde kein Suchstring eingegeben.", True)
                Exit Sub
            End If

            CurrentItem_info_text.Text = ""

            prozedurname = "Ordner suchen"

            ' -- wenn Outlook nicht initialisiert ist, wird es geöffnet
            If IsNothing(objOutlook) Then
                If Not outlook_class.outlook_initialize Then Exit Sub
            End If

            ' Both IDs are needed because GetFolderFromID takes the EntryID together with the
            ' StoreID.
            If Len(folder_entryid.Text) = 0 Then
                outlook_class.status("Es wurde kein Ordner gewählt.", True)
                Exit Sub
            End If

            If Len(folder_Storeid.Text) = 0 Then
                outlook_class.status("Es wurde kein Ordner gewählt.", True)
                Exit Sub
            End If

            sel_entryid = folder_entryid.Text
            sel_storeid = folder_Storeid.Text
            Try
                folder = objMapi.getfolderfromid(sel_entryid, sel_storeid)
            Catch ex As System.Exception
                outlook_class.status("Auf den Ordner kann nicht zugegriffen werden (" & Err.Description & ").", True)
                Exit Sub
            End Try

            ' DoEvents lets the wait cursor appear before the subfolder walk blocks the UI thread.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            vanz_verzeichnisse = 0
            ' Clearing sets every slot to Nothing, so paths left over from an earlier search are
            ' not matched again.
            Array.Clear(varray_verzeichnisse, 0, varray_verzeichnisse.Length)

            ' Slot 0 is filled from the start folder itself, and get_subfolders then works on the
            ' same shared array.
            varray_verzeichnisse(0) = outlook_class.folder_path(folder.name)
            outlook_class.get_subfolders(folder)

            str_folder = ""
            ' -- Ordnerliste aufbauen
            For z = 0 To varray_verzeichnisse.Length - 1
                If Not IsNothing(varray_verzeichnisse(z)) Then
                    If Not varray_verzeichnisse(z) = "" Then
                        Dim search_folder As String
                        ' Keeps the text from the last backslash on. For "\Posteingang\Archiv",
                        ' InStrRev returns 13 and the segment is "\Archiv", so the search "arch"
                        ' matches it.
                        search_folder = Mid(varray_verzeichnisse(z), InStrRev(varray_verzeichnisse(z), "\"))

                        If InStr(LCase(search_folder), LCase(Folder_search.Text)) > 0 Then
                            str_folder = str_folder & varray_verzeichnisse(z) & vbCrLf

                        End If
                    End If
                End If
            Next

            Folder_info_text.Text = str_folder
            If str_folder = "" Then
                outlook_class.status("Keinen entsprechenden Ordner gefunden.", True)
            Else
                outlook_class.status("", True)
            End If

        Catch ex As System.Exception
            outlook_class.status(Err.Description, True)
        End Try

        ' Restored after the Try block, so the cursor also resets when the search failed.
        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub

End Class
