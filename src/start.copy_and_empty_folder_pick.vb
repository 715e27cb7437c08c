' Copies an Outlook folder, or chosen subfolders of it, into another folder, and lists the empty
' subfolders of a folder the user picks. Both button handlers start Outlook through
' Class_outlook.outlook_initialize only when the shared objOutlook is Nothing, then reach folders
' through the shared objMapi and report through Class_outlook.status. The copy handler reads the
' source and destination as entryid/storeid pairs held in text boxes, resolves them with
' getfolderfromid, and runs a chain of checks before asking for confirmation. The empty-folder
' handler refills the shared Allgemein.dt_folder and binds it to folder_delete_DataGridView. The
' subfolder_only checkbox decides which copy path runs and whether subfolder_DataGridView can be
' edited.
Partial Public Class start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each check below ends the handler with a status message, so nothing is copied until both
    ''' folders resolve, differ, and no name collides. The folders are late-bound Object values, so
    ''' a wrong member or a failing Outlook call shows up only as an exception at run time, which
    ''' the nested Try blocks turn into messages.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Ordner kopieren
        Dim c As New Class_outlook
        Dim msg_caption As String
        Dim source_entryid As String
        Dim source_storeid As String
        Dim source_folder As Object
        Dim destination_entryid As String
        Dim destination_storeid As String
        Dim destination_folder As Object
        Dim msg_result As Integer
        Dim msg_count As Integer
        Dim msg_count_selected As Integer

        Try
            ' Clears the info fields and the status first, so text left by an earlier action does
            ' not stay next to this one's result.
            folder_info_text.Text = ""
            c.status("", True)
            CurrentItem_info_text.Text = ""

            If IsNothing(objOutlook) Then
                If Not c.outlook_initialize Then
                    Exit Sub
                End If
            End If

            'Meldung
            msg_caption = "Ordner kopieren"


            '----------------------------------------------------------------------------------------------------------------------------
            ' Feld - Quellordner

            'Quellordner leer ?
            If Len(folder_source_entryid.Text) = 0 Then
                ' An entryid alone is not enough: getfolderfromid needs the store id as well, so
                ' an empty value in either box stops the copy.
                c.status("Es wurde kein Quellordner gewählt.", True)
                Exit Sub
            End If
            If Len(folder_source_Storeid.Text) = 0 Then
                c.status("Es wurde kein Quellordner gewählt.", True)
                Exit Sub
            End If

            '-----------------------------------
            'Ist Ordner noch vorhanden
            source_entryid = folder_source_entryid.Text
            source_storeid = folder_source_Storeid.Text
            Try
                source_folder = objMapi.getfolderfromid(source_entryid, source_storeid)
            Catch ex As Exception
                c.status("Auf den Quellordner kann nicht zugegriffen werden (" & Err.Description & ").", True)
                Exit Sub
            End Try

            '----------------------------------------------------------------------------------------------------------------------------
            ' Feld - Zielordner

            'Zielordner leer ?
            If Len(folder_destination_entryid.Text) = 0 Then
                c.status("Es wurde kein Zielordner gewählt.", True)
                Exit Sub
            End If
            If Len(folder_destination_Storeid.Text) = 0 Then
                c.status("Es wurde kein Zielordner gewählt.", True)
                Exit Sub
            End If

            '-----------------------------------
            'Ist Ordner noch vorhanden
            destination_entryid = folder_destination_entryid.Text
            destination_storeid = folder_destination_Storeid.Text
            Try
                destination_folder = objMapi.getfolderfromid(destination_entryid, destination_storeid)
            Catch ex As Exception
                c.status("Auf den Zielordner kann nicht zugegriffen werden (" & Err.Description & ").", True)
                Exit Sub
            End Try

            '-----------------------------------
            'Quell- und Zielordner gleich?
            Try
                ' Both ids must match for the folders to count as the same one. A folder with the
                ' same entryid in a different store passes this check.
                If (destination_folder.entryid = source_folder.entryid And destination_folder.storeid = source_folder.storeid) Then
                    c.status("Es wurde der gleiche Ordner gewählt.", True)
                    Exit Sub
                End If
            Catch ex As Exception
                c.status("Auf die Ordner kann nicht zugegriffen werden (" & Err.Description & ").", True)
                Exit Sub
            End Try
            ' Set to zero here but counted only in the subfolder branch; the whole-folder path
            ' never reads it.
            msg_count_selected = 0

            If subfolder_only.Checked Then

                'Nur die Unterordner kopieren?
                '----------------------------------------------------------------------------------------------------------------------------
                '
                'Enthält der Quellordner überhaupt Unterordner?
                If subfolder_DataGridView.Rows.Count = 0 Then
                    c.status("Es wurden keine Unterordner gefunden.", True)
                    Exit Sub
                End If

                'Ist überhaupt ein Ordner selektiert

                Dim i As Integer
                ' Total row count, used only as the "von N" figure in the messages and progress
                ' text.
                msg_count = subfolder_DataGridView.Rows.Count

                For i = 0 To (subfolder_DataGridView.Rows.Count - 1)
                    ' A row counts as selected only when its "select" cell equals True. With 5
                    ' rows and rows 0 and 3 ticked, msg_count_selected ends at 2.
                    If subfolder_DataGridView.Item("select", i).Value = True Then
                        msg_count_selected = msg_count_selected + 1
                    End If
                Next

                If msg_count_selected = 0 Then
                    c.status("Es wurden keine Unterordner selektiert.", True)
                    Exit Sub
                End If

                'Prüfung: gleichnamige Ordner
                '----------------------------------------------------------------------------------------------------------------------------
                'Kollision von Ordnernamen

                Dim x As Integer
                Dim y As Integer

                For x = 0 To (subfolder_DataGridView.Rows.Count - 1)
                    If subfolder_DataGridView.Item("select", x).Value = True Then
                        ' The Outlook folders collection is indexed from 1 while grid rows start
                        ' at 0, hence the two different loop bounds. Each selected name is checked
                        ' against every existing child of the destination, and the first match
                        ' stops the copy.
                        For y = 1 To destination_folder.folders.Count
                            If destination_folder.folders(y).name = subfolder_DataGridView.Item("name", x).Value Then
                                c.status("Der Ordner '" & subfolder_DataGridView.Item("name", x).Value & "' ist bereits vorhanden.", True)
                                Exit Sub
                            End If
                        Next
                    End If
                Next

                'Sicherheitsabfrage
                If msg_count_selected = msg_count Then
                    ' All selected gives the "alle" wording. Otherwise the count picks singular or
                    ' plural: 5 rows with 1 ticked asks "Soll 1 (von 5)", with 2 ticked "Sollen 2
                    ' (von 5)". vbDefaultButton2 makes No the default button in every prompt.
                    msg_result = MsgBox("Sollen alle Unterordner des Ordners '" & folder_source.Text & "' nach '" & folder_destination.Text & "' kopiert werden?", vbQuestion + vbYesNo + vbDefaultButton2, msg_caption)
                Else
                    If msg_count_selected = 1 Then
                        msg_result = MsgBox("Soll " & msg_count_selected & " (von " & msg_count & ") Unterordner des Ordners '" & folder_source.Text & "' nach '" & folder_destination.Text & "' kopiert werden?", vbQuestion + vbYesNo + vbDefaultButton2, msg_caption)
                    Else
                        msg_result = MsgBox("Sollen " & msg_count_selected & " (von " & msg_count & ") Unterordner des Ordners '" & folder_source.Text & "' nach '" & folder_destination.Text & "' kopiert werden?", vbQuestion + vbYesNo + vbDefaultButton2, msg_caption)
                    End If
                End If
            Else

                'Kollision von Ordnernamen

                Dim x As Integer

                ' In whole-folder mode the copied folder keeps its own name under the destination,
                ' so the label text folder_source.Text is compared against each existing child
                ' name.
                For x = 1 To destination_folder.folders.Count
                    If destination_folder.folders(x).name = folder_source.Text Then
                        c.status("Der Ordner '" & folder_source.Text & "' ist bereits vorhanden.", True)
                        Exit Sub
                    End If
                Next

                'Sicherheitsabfrage
                msg_result = MsgBox("Ordner '" & folder_source.Text & "' nach '" & folder_destination.Text & "' kopieren?", vbQuestion + vbYesNo + vbDefaultButton2, msg_caption)
            End If


            ' Any answer other than No falls through to the copy.
            If msg_result = vbNo Then Exit Sub

            '----------------------------------------------------------------------------------------------------------------------------
            'Outlook

            Try
                ' The tabs take no clicks until the copy ends.
                TabControl1.Enabled = False
                If subfolder_only.Checked = False Then
                    c.status("Ordner '" & folder_source.Text & " kopieren ... ", False)
                    ' Lets the form repaint the status text before copyto blocks the UI thread.
                    Application.DoEvents()

                    ' This call has no Try of its own; a failure here lands in the catch further
                    ' down, and the Finally still re-enables the tabs.
                    source_folder.copyto(destination_folder)

                    c.status("Der Ordner '" & folder_source.Text & "' wurde nach '" & folder_destination.Text & "' kopiert.", False)
                Else

                    'Kopieren
                    Dim i As Integer
                    ' Copies selected rows in grid order and stops at the first failure, so rows
                    ' before it stay copied.
                    For i = 0 To (subfolder_DataGridView.Rows.Count - 1)
                        If subfolder_DataGridView.Item("select", i).Value = True Then

                            ' The progress number is the row index plus one, not the count of
                            ' selected rows so far. With rows 0 and 3 of 5 selected it shows 1/5
                            ' and then 4/5.
                            c.status("Ordner '" & subfolder_DataGridView.Item("name", i).Value & " kopieren (" & (i + 1) & "/" & msg_count & ") ... ", False)
                            Application.DoEvents()

                            'Quellordner holen
                            Try
                                ' Each selected subfolder is fetched again by the entryid and
                                ' storeid stored in its grid row. This overwrites source_folder,
                                ' so the parent folder object is no longer held after this point.
                                source_folder = objMapi.getfolderfromid(subfolder_DataGridView.Item("entryid", i).Value, subfolder_DataGridView.Item("storeid", i).Value)
                            Catch ex As Exception
                                c.status("Auf den Quellordner '" & subfolder_DataGridView.Item("name", i).Value & "' kann nicht zugegriffen werden (" & Err.Description & ").", True)
                                ' Exit Sub inside this Try still runs the outer Finally, so the
                                ' tabs are re-enabled after a failed fetch or copy too.
                                Exit Sub
                            End Try

                            'kopieren
                            Try
                                source_folder.copyto(destination_folder)
                            Catch ex As Exception
                                c.status("Beim Kopieren (" & (i + 1) & "/" & msg_count & ") des Ordners '" & subfolder_DataGridView.Item("name", i).Value & "' ist ein Fehler aufgetreten (" & Err.Description & ").", True)
                                Exit Sub
                            End Try
                        End If
                    Next

                    ' Reached only when every selected row was copied, because each failure exits
                    ' earlier. The count comes from the check before the prompt.
                    If msg_count_selected = 1 Then
                        c.status("1 (von " & msg_count & ") Unterordner des Ordners '" & folder_source.Text & "' wurde nach '" & folder_destination.Text & "' kopiert", False)
                    Else
                        c.status(msg_count_selected & " (von " & msg_count & ") Unterordner des Ordners '" & folder_source.Text & "' wurden nach '" & folder_destination.Text & "' kopiert", False)
                    End If

                End If
            Catch ex As Exception
                c.status("Beim Kopieren ist ein Fehler aufgetreten (" & Err.Description & ").", True)
                Exit Sub
            Finally
                TabControl1.Enabled = True
            End Try

        Catch ex As Exception
            ' Catches anything outside the inner Try blocks, such as a failing
            ' subfolder_DataGridView lookup, and shows only the bare error text.
            c.status(Err.Description, True)
        End Try

    End Sub

    ''' <summary>
    ''' The subfolder grid and CheckBox1 are usable only while subfolder_only is ticked; otherwise
    ''' the grid is disabled and greyed, matching the whole-folder copy path.
    ''' </summary>
    Private Sub subfolder_only_CheckedChanged(sender As Object, e As EventArgs) Handles subfolder_only.CheckedChanged
        If subfolder_only.Checked = True Then
            subfolder_DataGridView.Enabled = True
            subfolder_DataGridView.ForeColor = Color.Black
            CheckBox1.Visible = True
        Else
            subfolder_DataGridView.Enabled = False
            subfolder_DataGridView.ForeColor = Color.Gray
            CheckBox1.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Asks the user for a folder, stores its ids and name in the folder_delete fields, and fills
    ''' the grid with whatever rows c.get_empty_subfolders leaves in Allgemein.dt_folder, sorted by
    ''' path.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Dim c As New Class_outlook

        Try

            c.status("", False)
            If IsNothing(objOutlook) Then
                If Not c.outlook_initialize Then
                    Exit Sub
                End If
            End If

            'Meldung
            Dim msg_caption As String = "Leere Ordner" 'Überschrift

            Dim source_folder As Object
            Dim source_entryid, source_storeid As String

            Try
                ' Opens Outlook's own folder dialog. If it fails to open, the handler stops with a
                ' status message before any field is changed.
                source_folder = objMapi.PickFolder
            Catch ex As Exception
                c.status("Folder select: " & Err.Description, True)
                Exit Sub
            End Try

            'nach reselect wieder aktivieren
            AppActivate(Allgemein.vcaption)

            Try
                ' If no usable folder comes back from the dialog, reading entryid fails, and the
                ' catch clears both stored ids so no earlier folder stays selected.
                source_entryid = source_folder.entryid
                source_storeid = source_folder.storeid
            Catch ex As Exception
                folder_delete_source_entryid.Text = ""
                folder_delete_source_storeid.Text = ""
                Exit Sub
            End Try

            ' The wait cursor stays until the end of the handler or the outer catch; every exit
            ' after this line goes through one of them, except an exception without a catch.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            'Source einlesen
            folder_delete_source_entryid.Text = source_entryid
            folder_delete_source_storeid.Text = source_storeid
            folder_delete_source.Text = source_folder.name

            'Checkboxen initialisieren
            subfolder_only.Visible = True

            '****************************************************************
            'Unterordner einlesen
            '****************************************************************

            'Tabelle leeren
            Allgemein.dt_folder.Clear()

            'DataGrid unsichtbar machen
            folder_delete_DataGridView.Visible = False
            ' The grid is hidden while the table is refilled, and DoEvents paints the hidden state
            ' before the possibly long scan.
            Application.DoEvents()

            c.get_empty_subfolders(source_folder)

            'DataGrid-DataSource

            With Allgemein.f.folder_delete_DataGridView
                ' Binding a DataView sorted on "path" shows rows in path order whatever order they
                ' were added to the table.
                Dim dv_folder = New DataView
                With dv_folder
                    .Table = Allgemein.dt_folder
                    .Sort = "path"
                End With
                .DataSource = dv_folder

                'TabellenHeader formatieren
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
                    ' The path column takes the grid width minus 50, which leaves room for the
                    ' 25-wide select column and the grid's row border.
                    .Width = Allgemein.f.folder_delete_DataGridView.Width - 50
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

            folder_delete_select_all.Visible = True
            ' Shown already ticked; whether the rows get ticked depends on this checkbox's own
            ' handler.
            folder_delete_select_all.Checked = True
            folder_delete_DataGridView.Visible = True
            Application.DoEvents()

        Catch ex As Exception
            ' The catch resets the cursor itself because Exit Sub skips the lines after this Try.
            c.status("Beim Einlesen der leeren Unterordner ist ein Fehler aufgetreten (" & Err.Description & ").", True)
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        ' The catch shows the error and resets the cursor itself, so these lines run on success
        ' and reset the status and the cursor.
        c.status("", False)
        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub

End Class
