' Lets the user pick an Outlook source folder and a destination folder, then move either the
' source folder itself or chosen direct subfolders of it into the destination. Button2 and Button5
' open Outlook's folder picker and keep each chosen folder's entry ID and store ID in text boxes.
' Button2 also lists the source's subfolders in dt_folder and shows them in a checkable grid.
' Button6 reads the text boxes back, resolves both folders through objMapi, checks them, asks for
' confirmation and moves, so it relies on the pickers having run first.
Partial Public Class start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the source fields from the picked folder and rebuilds the subfolder grid from its
    ''' direct children, each row carrying the ids Button6 later uses to reach that subfolder.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim class_out As New Class_outlook
        Try

            class_out.status("")

            ' Outlook is connected only when objOutlook is still Nothing, so later clicks reuse
            ' the shared objects; if initialization fails the handler stops and leaves the fields
            ' unchanged.
            If IsNothing(objOutlook) Then
                If Not class_out.outlook_initialize() Then Exit Sub
            End If

            'Systax für den Ordner-Selektier-Button
            Dim Title As String = "Outlook Select Folder"
            Dim entryid As String
            Dim storeid As String
            Dim folder
            Try
                ' PickFolder returns Nothing when the user cancels the dialog instead of throwing,
                ' so a cancel is not caught here.
                folder = objMapi.PickFolder   'display the Outlook 'Select Folder' dialog
            Catch ex As Exception
                class_out.status("Folder select: " & Err.Description, True)
                Exit Sub
            End Try

            AppActivate(vcaption)    'focus back to the form if the user clicked the 'Select Folder' button repetitively (OPTIONAL)


            Try
                ' After a cancel, folder is Nothing and reading entryid throws; the Catch then
                ' empties both id boxes, so Button6 reports that no source folder was chosen.
                entryid = folder.entryid
                storeid = folder.storeid
            Catch ex As Exception
                folder_source_entryid.Text = ""
                folder_source_Storeid.Text = ""
                Exit Sub
            End Try

            ' Entry ID and store ID together let Button6 find this folder again with
            ' getfolderfromid; either alone is not enough.
            folder_source_entryid.Text = entryid
            folder_source_Storeid.Text = storeid
            folder_source.Text = folder.name

            subfolder_only.Visible = True

            ' Clearing first makes a repeated pick replace the list rather than add to it.
            dt_folder.Clear()
            ' Outlook's Folders collection is indexed from 1, hence 1 To Count; only direct
            ' children are listed, not deeper levels.
            For i = 1 To folder.folders.Count
                Dim sub_folder = folder.Folders(i)
                Dim row As DataRow = dt_folder.NewRow

                row("name") = sub_folder.name
                row("entryid") = sub_folder.entryid
                row("storeid") = sub_folder.storeid
                row("path") = class_out.folder_path(sub_folder)

                ' Every subfolder starts selected, so with no changes Button6 moves all of them.
                row("select") = True

                dt_folder.Rows.Add(row)
            Next

            ' A new pick always switches on subfolder mode, so the If below always takes its first
            ' branch here.
            subfolder_only.Checked = True
            CheckBox1.Checked = True
            With f.subfolder_DataGridView

                .AutoGenerateColumns = True

                Dim sourceData As New DataView
                With sourceData
                    .Table = dt_folder
                    ' Rows show in path order, and Button6 reads the grid by row index, so the
                    ' index follows this sorted view, not the order rows were added.
                    .Sort = "path"
                End With

                .DataSource = sourceData

                If subfolder_only.Checked Then
                    subfolder_DataGridView.Enabled = True
                    subfolder_DataGridView.ForeColor = Color.Black
                    CheckBox1.Visible = True
                Else
                    subfolder_DataGridView.Enabled = False
                    subfolder_DataGridView.ForeColor = Color.Gray
                    CheckBox1.Visible = False
                End If

                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect


                .AllowDrop = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .RowHeadersVisible = False
                .AllowUserToResizeRows = False
                .BorderStyle = BorderStyle.None
                .GridColor = Color.LightBlue
                .DefaultCellStyle.SelectionForeColor = Color.Black
                .DefaultCellStyle.SelectionBackColor = Color.LightSteelBlue
                .BackgroundColor = Color.White


                .ColumnHeadersVisible = False

                .DefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Regular, GraphicsUnit.Pixel)


                Dim col As DataGridViewColumn

                ' Each lookup expects dt_folder to have that column; a missing name gives Nothing,
                ' setting a property on it throws, and the outer Catch reports the error.
                col = .Columns("ID")
                col.Visible = False
                col = Nothing

                col = .Columns("storeid")
                col.Visible = False
                col = Nothing

                col = .Columns("entryid")
                col.Visible = False
                col = Nothing

                col = .Columns("name")
                col.Visible = False
                col = Nothing

                col = .Columns("select")
                col.Width = 25
                col = Nothing

                col = .Columns("path")
                ' The path column takes the grid width less 50 pixels; a 400-pixel grid gives 350,
                ' with the 25-pixel select column beside it.
                col.Width = f.subfolder_DataGridView.Width - 50
                col.ToolTipText = "Anzahl"
                col.ReadOnly = True
                col = Nothing

                col = .Columns("size_mb")
                col.Visible = False
                col = Nothing

                col = .Columns("items")
                col.Visible = False
                col = Nothing

            End With



        Catch ex As Exception
            class_out.status("Beim Einlesen der Unterordner ist ein Fehler aufgetreten (" & Err.Description & ").", True)
        End Try
    End Sub

    ''' <summary>
    ''' Works like Button2's pick but records only the destination ids and name, and lists no
    ''' subfolders.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim class_out As New Class_outlook
        Try

            class_out.status("")


            If IsNothing(objOutlook) Then
                If Not class_out.outlook_initialize() Then Exit Sub
            End If

            'Systax für den Ordner-Selektier-Button
            Dim Title As String = "Zielordner wählen"
            Dim entryid As String
            Dim storeid As String
            Dim folder
            Try
                folder = objMapi.PickFolder   'display the Outlook 'Select Folder' dialog
            Catch ex As Exception
                class_out.status("Folder select: " & Err.Description, True)
                Exit Sub
            End Try

            AppActivate(vcaption)    'focus back to the form if the user clicked the 'Select Folder' button repetitively (OPTIONAL)


            ' A cancelled pick leaves folder as Nothing, so the ids are cleared and Button6
            ' reports that no destination folder was chosen.
            Try
                entryid = folder.entryid
                storeid = folder.storeid
            Catch ex As Exception
                folder_destination_entryid.Text = ""
                folder_destination_Storeid.Text = ""
                Exit Sub
            End Try

            folder_destination_entryid.Text = entryid
            folder_destination_Storeid.Text = storeid

            folder_destination.Text = folder.name

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checks the stored choices, confirms with the user and moves; every check that fails sets a
    ''' status message and stops before anything moves.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim class_out As New Class_outlook
        Try
            Folder_info_text.Text = ""
            class_out.status("", True)
            CurrentItem_info_text.Text = ""

            If IsNothing(objOutlook) Then
                If Not class_out.outlook_initialize() Then Exit Sub
            End If

            'Systax für Abfragen
            Dim Title As String = "Ordner verschieben"
            Dim reply As Integer

            'Quellordner
            '###########################################################################################################################
            If Len(folder_source_entryid.Text) = 0 Then
                class_out.status("Es wurde kein Quellordner gewählt.", True)
                Exit Sub
            End If
            If Len(folder_source_Storeid.Text) = 0 Then
                class_out.status("Es wurde kein Quellordner gewählt.", True)
                Exit Sub
            End If

            Dim folder_source_id As String = folder_source_entryid.Text
            Dim folder_source_store As String = folder_source_Storeid.Text
            Dim folder_source_folder As Object
            Try
                ' The folder is looked up again from its ids at move time, so one deleted or
                ' unreachable since the pick fails here, not during the move.
                folder_source_folder = objMapi.getfolderfromid(folder_source_id, folder_source_store)
            Catch ex As Exception
                class_out.status("Auf den Quellordner kann nicht zugegriffen werden (" & Err.Description & ").", True)
                Exit Sub
            End Try


            'Ziel-Ordner
            '###########################################################################################################################
            If Len(folder_destination_entryid.Text) = 0 Then
                class_out.status("Es wurde kein Zielordner gewählt.", True)
                Exit Sub
            End If
            If Len(folder_destination_Storeid.Text) = 0 Then
                class_out.status("Es wurde kein Zielordner gewählt.", True)
                Exit Sub
            End If

            Dim folder_destination_id As String = folder_destination_entryid.Text
            Dim folder_destination_store As String = folder_destination_Storeid.Text
            Dim folder_destination_folder As Object
            Try
                folder_destination_folder = objMapi.getfolderfromid(folder_destination_id, folder_destination_store)
            Catch ex As Exception
                class_out.status("Auf den Zielordner kann nicht zugegriffen werden (" & Err.Description & ").", True)
                Exit Sub
            End Try

            Try
                ' The resolved folders are compared, not the text boxes; only a match on both
                ' entry ID and store ID counts as the same folder.
                If folder_destination_folder.entryid = folder_source_folder.entryid And folder_destination_folder.storeid = folder_source_folder.storeid Then
                    class_out.status("Es wurde der gleiche Ordner gewählt.", True)
                    Exit Sub
                End If
            Catch ex As Exception
                class_out.status("Auf die Ordner kann nicht zugegriffen werden (" & Err.Description & ").", True)
                Exit Sub
            End Try

            'Konfiguration der Unterordner
            '#################################################################################################
            Dim subfolder_only_count As Integer = 0
            Dim subfolder_only_all As Integer
            If subfolder_only.Checked Then
                If subfolder_DataGridView.Rows.Count = 0 Then
                    class_out.status("Es wurden keine Unterordner gefunden.", True)
                    Exit Sub
                End If

                ' subfolder_only_all is the total row count and subfolder_only_count the checked
                ' rows; with 5 rows and 2 checked the prompt reads "2 (von 5)".
                subfolder_only_all = subfolder_DataGridView.Rows.Count
                For i = 0 To subfolder_DataGridView.Rows.Count - 1
                    If subfolder_DataGridView("select", i).Value = True Then subfolder_only_count += 1
                Next

                If subfolder_only_count = 0 Then
                    class_out.status("Es wurden keine Unterordner selektiert.", True)
                    Exit Sub
                End If

                'Sicherheitsabfrage ob Ordner bereits vorhanden.
                '################################################################

                For i = 0 To subfolder_DataGridView.Rows.Count - 1
                    If subfolder_DataGridView("select", i).Value = True Then
                        For a = 1 To folder_destination_folder.folders.Count
                            If folder_destination_folder.folders(a).name = subfolder_DataGridView("name", i).Value Then
                                class_out.status("Der Ordner '" & subfolder_DataGridView("name", i).Value & "' ist bereits vorhanden.", True)
                                Exit Sub
                            End If
                        Next
                    End If
                Next

                'Sicherheitsabfrage
                '################################################################
                If subfolder_only_count = subfolder_only_all Then
                    reply = MsgBox("Sollen alle Unterordner des Ordners '" & folder_source.Text & "' nach '" & folder_destination.Text & "' verschoben werden?", vbYesNo Or vbQuestion Or vbDefaultButton2, Title)
                Else
                    If subfolder_only_count = 1 Then
                        reply = MsgBox("Soll " & subfolder_only_count & " (von " & subfolder_only_all & ") Unterordner des Ordners '" & folder_source.Text & "' nach '" & folder_destination.Text & "' verschoben werden?", vbYesNo Or vbQuestion Or vbDefaultButton2, Title)
                    Else
                        reply = MsgBox("Sollen " & subfolder_only_count & " (von " & subfolder_only_all & ") Unterordner des Ordners '" & folder_source.Text & "' nach '" & folder_destination.Text & "' verschoben werden?", vbYesNo Or vbQuestion Or vbDefaultButton2, Title)
                    End If
                End If
            Else


                'Sicherheitsabfrage ob Ordner bereits vorhanden.
                '################################################################
                For a = 1 To folder_destination_folder.folders.Count
                    ' In whole-folder mode the clash test uses folder_source.Text, the name
                    ' Button2 stored when the folder was picked.
                    If folder_destination_folder.folders(a).name = folder_source.Text Then
                        class_out.status("Der Ordner '" & folder_source.Text & "' ist bereits vorhanden.", True)
                        Exit Sub
                    End If
                Next

                'Sicherheitsabfrage
                '################################################################
                reply = MsgBox("Ordner '" & folder_source.Text & "' nach '" & folder_destination.Text & "' verschieben?", vbYesNo Or vbQuestion Or vbDefaultButton2, Title)
            End If

            ' With vbYesNo the only other answer is Yes, so everything past here is the actual
            ' move.
            If reply = vbNo Then Exit Sub

            Try
                ' The tabs take no clicks until the move ends.
                TabControl1.Enabled = False

                If subfolder_only.Checked = False Then
                    class_out.status("Ordner '" & folder_source.Text & " verschieben ... ", False)
                    ' DoEvents lets the status text repaint before moveto blocks the UI thread for
                    ' the length of the move.
                    Application.DoEvents()
                    folder_source_folder.moveto(folder_destination_folder)
                    class_out.status("Der Ordner '" & folder_source.Text & "' wurde nach '" & folder_destination.Text & "' verschoben.", False)

                Else
                    ' Walking from the last row to the first keeps indices valid while rows are
                    ' removed; with 3 rows i runs 2, 1, 0 and progress shows 3/3, 2/3, 1/3.
                    For i = subfolder_DataGridView.Rows.Count - 1 To 0 Step -1
                        If subfolder_DataGridView("select", i).Value = True Then
                            class_out.status("Ordner '" & subfolder_DataGridView("name", i).Value & " verschieben (" & i + 1 & "/" & subfolder_only_all & ") ... ", False)
                            Application.DoEvents()
                            Try
                                ' Each subfolder is reached through its own stored ids, reusing
                                ' folder_source_folder, which afterwards no longer holds the
                                ' parent folder.
                                folder_source_folder = objMapi.getfolderfromid(subfolder_DataGridView("entryid", i).Value, subfolder_DataGridView("storeid", i).Value)
                            Catch ex As Exception
                                class_out.status("Auf den Quellordner '" & subfolder_DataGridView("name", i).Value & "' kann nicht zugegriffen werden (" & Err.Description & ").", True)
                                ' Leaving early keeps any subfolders already moved in the
                                ' destination and their rows already gone; the Finally below still
                                ' re-enables the tabs.
                                Exit Sub
                            End Try
                            Try
                                folder_source_folder.moveto(folder_destination_folder)
                            Catch ex As Exception
                                class_out.status("Beim Verschieben (" & i + 1 & "/" & subfolder_only_all & ") des Ordners '" & subfolder_DataGridView("name", i).Value & "' ist ein Fehler aufgetreten (" & Err.Description & ").", True)
                                Exit Sub
                            End Try

                        End If
                        Try
                            ' This sits outside the select test, so each visited row leaves the
                            ' grid, selected or not, and Button2 must run again to list the
                            ' subfolders anew.
                            subfolder_DataGridView.Rows.Remove(subfolder_DataGridView.Rows(i))
                        Catch ex As Exception

                        End Try


                    Next
                    ' The final message uses the selected count, not the rows visited, and picks
                    ' singular or plural wording by that count.
                    If subfolder_only_count = 1 Then
                        class_out.status("1 (von " & subfolder_only_all & ") Unterordner des Ordners '" & folder_source.Text & "' wurde nach '" & folder_destination.Text & "' verschoben", False)
                    Else
                        class_out.status("" & subfolder_only_count & " (von " & subfolder_only_all & ") Unterordner des Ordners '" & folder_source.Text & "' wurden nach '" & folder_destination.Text & "' verschoben", False)
                    End If

                End If

            Catch ex As Exception
                class_out.status("Beim Verschieben ist ein Fehler aufgetreten (" & Err.Description & ").", True)
                Exit Sub
            Finally
                ' The Finally also runs when an Exit Sub inside this Try leaves the handler, so no
                ' failed move leaves the tabs disabled.
                TabControl1.Enabled = True
            End Try


        Catch ex As Exception
            ' Errors from the checks before the move, such as reading a destination folder's
            ' children, end up here with only the error text shown.
            class_out.status(Err.Description, True)
        End Try

    End Sub



End Class
