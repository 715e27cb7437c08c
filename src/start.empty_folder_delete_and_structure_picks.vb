' Handles three Outlook folder tasks on the form: deleting the checked empty subfolders listed in
' a grid, picking a source folder whose direct subfolders are read into a table for a structure
' grid, and picking a destination folder. Each button handler first makes sure the Outlook objects
' exist through outlook_initialize. It then works through objMapi with a folder's entry ID and
' store ID pair, which the pickers keep in text boxes for later steps. Messages go to the status
' line through a new Class_outlook each time. The select-all check boxes only flip the select
' cells of the grids these handlers use.
Partial Public Class start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes every grid row whose select cell is True, after the user confirms. The chosen source
    ''' folder must still open by its IDs before anything is counted. Any failing step writes to the
    ''' status line and stops the handler, so folders deleted before the failure stay deleted and
    ''' the remaining rows are not tried.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click

        '=============================================
        '== Ausgewählte leere Ordner löschen
        '=============================================

        Dim outlook_class As New Class_outlook

        Try
            ' Clears the info fields and the status line so text from an earlier run does not stay
            ' on screen.
            Folder_info_text.Text = ""
            outlook_class.status("", True)
            CurrentItem_info_text.Text = ""

            ' Outlook is started only on first use. If that fails, the handler stops without
            ' touching any folder.
            If IsNothing(objOutlook) Then
                If Not outlook_class.outlook_initialize Then
                    Exit Sub
                End If
            End If

            '-- Messagebox Caption
            Dim sCaption As String

            sCaption = "Leere Ordner löschen"

            '-- Quellordner
            Dim empty_folder_source_entryid As String
            Dim empty_folder_source_storeid As String

            ' Both IDs are needed to open a folder, so an empty value in either box counts as no
            ' source folder chosen.
            If Len(folder_delete_source_entryid.Text) = 0 Then
                outlook_class.status("Es wurde kein Quellordner gewählt.", True)
                Exit Sub
            End If

            If Len(folder_delete_source_storeid.Text) = 0 Then
                outlook_class.status("Es wurde kein Quellordner gewählt.", True)
                Exit Sub
            End If

            empty_folder_source_entryid = folder_delete_source_entryid.Text
            empty_folder_source_storeid = folder_delete_source_storeid.Text

            Dim empty_folder_source As Object

            Try
                ' This lookup only proves that the source folder can be reached. The same variable
                ' is reused for each subfolder inside the delete loop.
                empty_folder_source = objMapi.getfolderfromid(empty_folder_source_entryid, empty_folder_source_storeid)
            Catch ex As Exception
                outlook_class.status("Auf den Quellordner kann nicht zugegriffen werden (" & Err.Description & ").", True)
                Exit Sub
            End Try

            '-- General
            Dim reply As Integer
            Dim rows_total As Integer
            Dim rows_selected As Integer
            rows_selected = 0

            '-- Prüfen, ob Zeilen selektiert sind
            If folder_delete_DataGridView.Rows.Count = 0 Then
                outlook_class.status("Es wurden keine leeren Ordner gefunden.", True)
                Exit Sub
            End If

            rows_total = folder_delete_DataGridView.Rows.Count

            ' Counts the checked rows for the messages. With 5 rows and 2 checked, rows_selected
            ' is 2 and rows_total is 5, so the confirmation reads "2 (von 5)".
            For i = 0 To folder_delete_DataGridView.Rows.Count - 1
                If folder_delete_DataGridView("select", i).Value = True Then
                    rows_selected = rows_selected + 1
                End If
            Next

            If rows_selected = 0 Then
                outlook_class.status("Es wurden keine leeren Ordner selektiert.", True)
                Exit Sub
            End If

            '-- Hinweismeldung

            If rows_selected = rows_total Then
                If rows_selected = 1 Then
                    ' DefaultButton2 makes No the default answer, so pressing Enter does not
                    ' delete anything.
                    reply = MsgBox("Soll 1 leerer Unterordner des Ordners '" & folder_delete_source.Text & "' gelöscht werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, sCaption)
                Else
                    reply = MsgBox("Sollen alle " & rows_selected & " leeren Unterordner des Ordners '" & folder_delete_source.Text & "' gelöscht werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, sCaption)
                End If
            Else
                If rows_selected = 1 Then
                    reply = MsgBox("Soll " & rows_selected & " (von " & rows_total & ") leerer Unterordner des Ordners '" & folder_delete_source.Text & "' gelöscht werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, sCaption)
                Else
                    reply = MsgBox("Sollen " & rows_selected & " (von " & rows_total & ") Unterordner des Ordners '" & folder_delete_source.Text & "' gelöscht werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, sCaption)
                End If
            End If
            ' The box offers only Yes and No, so any answer other than No goes on to delete.
            If reply = vbNo Then
                Exit Sub
            End If

            '-- LÖSCHEN
            Try
                ' Runs from the last row to the first because each deleted row is removed from the
                ' grid inside the loop. A forward loop would shift the later rows up after a
                ' removal and skip the next one. The tabs take no clicks until the loop ends.
                TabControl1.Enabled = False
                For i = folder_delete_DataGridView.Rows.Count - 1 To 0 Step -1

                    If folder_delete_DataGridView("select", i).Value = True Then
                        ' The counter shows the row position i + 1, not how many folders have been
                        ' deleted so far. With 5 rows and only the last one checked, the first
                        ' message reads (5/5).
                        outlook_class.status("Ordner '" & folder_delete_DataGridView("name", i).Value & " löschen (" & i + 1 & "/" & rows_total & ") ... ", False)
                        ' Lets the status text repaint before the blocking COM delete.
                        Application.DoEvents()
                        '-- Lesen
                        Try
                            ' Each folder is opened again from its own row's IDs rather than from
                            ' an object kept from the listing.
                            empty_folder_source = objMapi.GetFolderfromid(folder_delete_DataGridView("entryid", i).Value, folder_delete_DataGridView("storeid", i).Value)
                        Catch ex As Exception
                            outlook_class.status("Auf den Quellordner '" & folder_delete_DataGridView("name", i).Value & "' kann nicht zugegriffen werden (" & Err.Description & ").", True)
                            ' This Exit Sub still runs the Finally below, so the tabs are enabled
                            ' again.
                            Exit Sub
                        End Try

                        '-- Löschen
                        Try
                            empty_folder_source.delete
                        Catch ex As Exception
                            outlook_class.status("Beim Löschen (" & i + 1 & "/" & rows_total & ") des Ordners '" & folder_delete_DataGridView("name", i).Value & "' ist ein Fehler aufgetreten (" & Err.Description & ").", True)
                            Exit Sub
                        End Try

                        '-- Löschen aus Datagridview
                        Try
                            ' For a grid bound through a DataView, DataBoundItem is a DataRowView,
                            ' and Delete removes that record from the view and so from the grid. A
                            ' failure here is ignored, and the row stays in the grid although its
                            ' folder is gone.
                            folder_delete_DataGridView.Rows(i).DataBoundItem.Delete()
                        Catch ex As Exception
                        End Try
                    End If
                Next

                ' The final message uses the count taken before deletion. Every selected row was
                ' either deleted here or the handler left earlier.
                If rows_selected = 1 Then
                    outlook_class.status("1 (von " & rows_total & ") leere Unterordner des Ordners '" & folder_delete_source.Text & "' wurde gelöscht.", False)
                Else
                    outlook_class.status(rows_selected & " (von " & rows_total & ") Unterordner des Ordners '" & folder_delete_source.Text & "' wurden gelöscht.", False)
                End If

            Catch ex As Exception
                outlook_class.status("Beim Löschen ist ein Fehler aufgetreten (" & Err.Description & ").", True)
                Exit Sub
            Finally
                ' Runs on every way out of the delete block, including each Exit Sub, so the tab
                ' control is never left disabled.
                TabControl1.Enabled = True
            End Try
        Catch ex As Exception
            outlook_class.status(Err.Description, True)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the state of the select-all box into every row's select cell. An empty grid skips the
    ''' loop, and errors are swallowed.
    ''' </summary>
    Private Sub folder_delete_select_all_CheckedChanged(sender As Object, e As EventArgs) Handles folder_delete_select_all.CheckedChanged
        Try
            For i = 0 To folder_delete_DataGridView.Rows.Count - 1
                folder_delete_DataGridView("select", i).Value = folder_delete_select_all.Checked
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as the select-all box above, but for the select cells of
    ''' subfolder_DataGridView.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged

        Try
            For i = 0 To subfolder_DataGridView.Rows.Count - 1
                subfolder_DataGridView("select", i).Value = CheckBox1.Checked
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Clears the status line on each tab switch so a message from one tab does not show on
    ''' another.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim outlook_class As New Class_outlook
        outlook_class.status("", False)
    End Sub

    ''' <summary>
    ''' Lets the user pick the source folder and stores its IDs and name. It then loads the folder's
    ''' direct subfolders into dt_folder, all preselected, and shows them in the structure grid
    ''' sorted by path.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click

        Dim outlook_class As New Class_outlook

        Try
            outlook_class.status("", False)

            If IsNothing(objOutlook) Then
                If Not outlook_class.outlook_initialize Then
                    Exit Sub
                End If
            End If

            Dim sCaption As String
            sCaption = "Outlook Select Folder"

            '27.03.2023: Try einbauen (Seltener Fehler, wenn MAPI kein Folder-Objekt liefert, wenn der Mauszeiger bei MsgBox auf das X "Schließen" geht
            Dim objFolder As Object
            Dim objSubFolder As Object

            Try
                ' PickFolder opens Outlook's folder dialog. An error from it is reported on the
                ' status line and ends the handler.
                objFolder = objMapi.PickFolder
            Catch ex As Exception
                outlook_class.status("Folder select: " & Err.Description, True)
                Exit Sub
            End Try

            '=================================================

            AppActivate(vcaption)

            '=================================================
            Dim objFolderEntryId As String
            Dim objFolderStoreId As String

            Try
                ' When the dialog is cancelled, objFolder holds no folder, so reading its IDs
                ' throws. The handler then clears the stored source IDs so that no earlier folder
                ' stays selected.
                objFolderEntryId = objFolder.entryid
                objFolderStoreId = objFolder.storeid

            Catch ex As Exception
                folder_structure_source_entryid.Text = ""
                folder_structure_source_storeid.Text = ""
                Exit Sub
            End Try

            folder_structure_source_entryid.Text = objFolderEntryId
            folder_structure_source_storeid.Text = objFolderStoreId
            folder_structure_source.Text = objFolder.name

            '=====================================================
            '== DATATABLE LESEN
            '=====================================================
            ' SUBFOLDER READ AND SAVE TO DATATABLE
            folder_structure_subfolders.Visible = True
            '=====================================================
            dt_folder.Clear()

            ' dt_folder was cleared just above, so a second pick replaces the list instead of
            ' adding to it. Outlook's Folders collection is 1-based, hence 1 To Count. Only direct
            ' children are read, and a folder without subfolders adds no rows.
            For i = 1 To objFolder.folders.Count
                objSubFolder = objFolder.Folders(i)
                Dim dr As DataRow = dt_folder.NewRow
                dr("name") = objSubFolder.name
                dr("entryid") = objSubFolder.EntryID
                dr("storeid") = objSubFolder.StoreID
                ' The path text built by folder_path becomes the sort key of the view below.
                dr("path") = outlook_class.folder_path(objSubFolder)
                dr("select") = True
                dt_folder.Rows.Add(dr)
            Next

            ' Both boxes are set to match the preselected rows. As a result, the check at the grid
            ' setup always takes the enabled branch in this handler.
            folder_structure_subfolders.Checked = True
            folder_structure_select_all.Checked = True

            '=======================================================
            '== DATATABLE ANZEIGEN
            '=======================================================
            ' SUBFOLDER DATAGRIDVIEW
            With Allgemein.f.folder_structure_DataGridView
                .AutoGenerateColumns = True
                ' The grid is bound to a DataView sorted by path, so rows appear in path order
                ' while dt_folder keeps the order in which they were read.
                Dim dv_folder As New DataView
                With dv_folder
                    .Table = dt_folder
                    .Sort = "path"
                End With
                .DataSource = dv_folder

                If folder_structure_subfolders.Checked = True Then
                    folder_structure_DataGridView.Enabled = True
                    folder_structure_DataGridView.ForeColor = System.Drawing.Color.Black
                    folder_structure_select_all.Visible = True
                Else
                    folder_structure_DataGridView.Enabled = False
                    folder_structure_DataGridView.ForeColor = System.Drawing.Color.Gray
                    folder_structure_select_all.Visible = False

                End If

                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .AllowDrop = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .RowHeadersVisible = False
                .AllowUserToResizeRows = False
                .BorderStyle = BorderStyle.None
                .GridColor = System.Drawing.Color.LightBlue
                .DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
                .DefaultCellStyle.SelectionBackColor = System.Drawing.Color.LightSteelBlue
                .BackgroundColor = System.Drawing.Color.White
                ' With headers hidden, the columns are told apart only by their width and by which
                ' ones stay visible.
                .ColumnHeadersVisible = False
                .DefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Regular, GraphicsUnit.Pixel)


                ' Every column named here must exist in dt_folder. A missing name returns Nothing,
                ' the next access throws, and the outer Catch shows the error and skips the rest
                ' of the setup.
                With .Columns("ID")
                    .Visible = False
                End With

                With .Columns("storeid")
                    .Visible = False
                End With

                With .Columns("entryid")
                    .Visible = False
                End With

                With .Columns("name")
                    .Visible = False
                End With

                With .Columns("select")
                    .Width = 25
                End With


                With .Columns("path")
                    ' Grid width minus 50 leaves room beside the 25-pixel select column, the only
                    ' other visible column.
                    .Width = Allgemein.f.folder_structure_DataGridView.Width - 50
                    .ToolTipText = "Anzahl"
                    .ReadOnly = True
                End With


                With .Columns("size_mb")
                    .Visible = False
                End With

                With .Columns("items")
                    .Visible = False
                End With
            End With

        Catch ex As Exception
            outlook_class.status("Beim Einlesen der Unterordner ist ein Fehler aufgetreten (" & Err.Description & ").", True)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the destination folder and stores its IDs and name. Unlike the source picker it reads
    ''' no subfolders. Its outer Catch is empty, so an unexpected error leaves no status message.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click

        Dim outlook_class As New Class_outlook

        Try
            outlook_class.status("", False)

            If IsNothing(objOutlook) Then
                If Not outlook_class.outlook_initialize Then
                    Exit Sub
                End If
            End If

            Dim sCaption As String
            sCaption = "Zielordner wählen"

            '27.03.2023: Try einbauen (Seltener Fehler, wenn MAPI kein Folder-Objekt liefert, wenn der Mauszeiger bei MsgBox auf das X "Schließen" geht
            Dim objFolder As Object

            Try
                objFolder = objMapi.PickFolder
            Catch ex As Exception
                outlook_class.status("Folder select: " & Err.Description, True)
                Exit Sub
            End Try

            '=================================================

            AppActivate(vcaption)

            '=================================================
            Dim objFolderEntryId As String
            Dim objFolderStoreId As String

            Try
                objFolderEntryId = objFolder.entryid
                objFolderStoreId = objFolder.storeid

            Catch ex As Exception
                ' On a cancelled or failed pick, the destination IDs are cleared so an older
                ' choice is not used by mistake.
                folder_structure_destination_entryid.Text = ""
                folder_structure_destination_storeid.Text = ""
                Exit Sub
            End Try

            folder_structure_destination_entryid.Text = objFolderEntryId
            folder_structure_destination_storeid.Text = objFolderStoreId
            folder_structure_destination.Text = objFolder.name

        Catch ex As Exception

        End Try

    End Sub

End Class
