' These handlers do two jobs: they copy a folder tree reached through objMapi, and they measure
' folder sizes. The copy handler reads entry and store IDs from text boxes, resolves both folders,
' refuses a pair with the same IDs and asks the user to confirm. It then either creates the source
' folder under the destination (reusing a child of the same name) and passes the pair to
' subfolders_copy, or passes the name of each ticked grid row to subfolders_copy. The size
' handlers take a folder (picked by the user or the default store's root), write its IDs and name
' through f and call folder_size. vcancel is cleared before each run and set by the cancel button,
' and a timer fades the status label to white before clearing it.
Partial Public Class start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the folder tree of the chosen source under the chosen destination. With the
    ''' subfolders box checked, only the rows ticked in the grid are copied, straight under the
    ''' destination. Otherwise the source folder itself is created first and its whole
    ''' tree goes under it.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click

        ' vorhandene Ordnerstruktur kopieren

        Dim xselected As Integer
        ' xrows is the grid's total row count and xselected the number of ticked rows. In
        ' subfolder mode both only feed the confirmation text and its guard checks.
        Dim xrows As Integer
        ' Holds the MsgBox result, which is compared with vbNo before anything is created.
        Dim xreply As Integer

        ' Both folders are late-bound Objects, so entryid, storeid, name and folders are resolved
        ' at run time, and a missing member throws into the surrounding Catch.
        Dim xsource_folder As Object
        Dim xdestination_folder As Object

        Dim xsource_entryid As String
        Dim xsource_storeid As String
        Dim xdestination_entryid As String
        Dim xdestination_storeid As String

        Dim ok As Boolean

        ' A new Class_outlook is created on each click, and status, initialization and
        ' subfolders_copy all go through it.
        Dim x_class_outlook As New Class_outlook

        Try

            'Folder_info_Textbox leeren
            Folder_info_text.Text = ""
            x_class_outlook.status("", True)
            CurrentItem_info_text.Text = ""

            'falls Objekte nicht noch vorhanden, Outlook neu anmelden
            If IsNothing(objOutlook) = True Then
                ' Initialization is tried only when objOutlook is Nothing. A False result ends the
                ' click with no further message from this handler.
                If x_class_outlook.outlook_initialize = False Then
                    Exit Sub
                End If
            End If

            Dim Funktionsname As String = "Ordnerstruktur kopieren"

            '********************************************************************************************************
            '** Quellordner *****************************************************************************************
            '********************************************************************************************************

            If Len(folder_structure_source_entryid.Text) = 0 Then
                x_class_outlook.status("Es wurde kein Quellordner gewählt.", True)
                Exit Sub
            End If

            If Len(folder_structure_source_storeid.Text) = 0 Then
                x_class_outlook.status("Es wurde kein Quellordner gewählt.", True)
                Exit Sub
            End If

            xsource_entryid = folder_structure_source_entryid.Text
            xsource_storeid = folder_structure_source_storeid.Text


            ' ** item (ordner) **

            Try
                'ordner holen
                xsource_folder = objMapi.getfolderfromid(xsource_entryid, xsource_storeid)

            Catch ex As Exception

                ' Inside a Catch, VB also fills the Err object, so Err.Description carries the
                ' caught exception's message.
                x_class_outlook.status("Auf den Quellordner kann nicht zugegriffen werden (" & Err.Description & ").", True)
                Exit Sub

            End Try


            '********************************************************************************************************
            '** Zielordner ******************************************************************************************
            '********************************************************************************************************


            If Len(folder_structure_destination_entryid.Text) = 0 Then
                x_class_outlook.status("Es wurde kein Zielordner gewählt.", True)
                Exit Sub
            End If

            If Len(folder_structure_destination_storeid.Text) = 0 Then
                x_class_outlook.status("Es wurde kein Zielordner gewählt.", True)
                Exit Sub
            End If

            xdestination_entryid = folder_structure_destination_entryid.Text
            xdestination_storeid = folder_structure_destination_storeid.Text


            ' ** item (ordner) **

            Try
                'ordner holen
                xdestination_folder = objMapi.getfolderfromid(xdestination_entryid, xdestination_storeid)

            Catch ex As Exception

                x_class_outlook.status("Auf den Zielordner kann nicht zugegriffen werden (" & Err.Description & ").", True)
                Exit Sub

            End Try


            '********************************************************************************************************
            '** Test ob gleicher Ordner gewählt wurde ***************************************************************
            '********************************************************************************************************

            Try
                ' The folders count as the same only when both the entry ID and the store ID
                ' match. Because And evaluates both sides, a failed property read on either folder
                ' lands in the Catch below.
                If xdestination_folder.entryid = xsource_folder.entryid And xdestination_folder.storeid = xsource_folder.storeid Then

                    x_class_outlook.status("Es wurde der gleiche Ordner gewählt.", True)
                    Exit Sub

                End If

            Catch ex As Exception

                x_class_outlook.status("Auf die Ordner kann nicht zugegriffen werden (" & Err.Description & ").", True)
                Exit Sub

            End Try


            '********************************************************************************************************
            '** Anzahl der zu kopierenden Ordner ********************************************************************
            '********************************************************************************************************


            xselected = 0

            ' Subfolder mode is checked three times: here for the count and the question, in step
            ' 1 to skip creating the source folder, and in step 2 to pick the copy path.
            If folder_structure_subfolders.Checked = True Then

                ' An empty grid means there is nothing to choose from, so the copy stops before
                ' any dialog is shown.
                If folder_structure_DataGridView.Rows.Count = 0 Then
                    x_class_outlook.status("Es wurden keine Unterordner gefunden.", True)
                    Exit Sub
                End If

                xrows = folder_structure_DataGridView.Rows.Count

                For i As Integer = 0 To folder_structure_DataGridView.Rows.Count - 1

                    ' Counts the rows whose "select" cell is ticked. xrows keeps the total for the
                    ' "(von n)" text.
                    If folder_structure_DataGridView("select", i).Value = True Then
                        xselected = xselected + 1
                    End If

                Next

                If xselected = 0 Then
                    x_class_outlook.status("Es wurden keine Unterordner selektiert.", True)
                    Exit Sub
                End If

                ' xselected equal to the row count means every subfolder is ticked, so the question
                ' says "all". For example, 1 of 5 uses the singular text and 3 of 5 the plural text.
                If xselected = xrows Then
                    xreply = MsgBox("Sollen alle Unterordner des Ordners '" & folder_structure_source.Text & "' unter '" & folder_structure_destination.Text & "' angelegt werden?" _
                                     , vbYesNo + vbQuestion + vbDefaultButton2, Funktionsname)
                Else
                    If xselected = 1 Then
                        xreply = MsgBox("Soll " & xselected & " (von " & xrows & ") Unterordner des Ordners '" & folder_structure_source.Text & "' unter '" & folder_structure_destination.Text & "' angelegt werden?" _
                                     , vbYesNo + vbQuestion + vbDefaultButton2, Funktionsname)
                    Else
                        xreply = MsgBox("Sollen " & xselected & " (von " & xrows & ") Unterordner des Ordners '" & folder_structure_source.Text & "' unter '" & folder_structure_destination.Text & "' angelegt werden?" _
                                     , vbYesNo + vbQuestion + vbDefaultButton2, Funktionsname)
                    End If
                End If

            Else
                ' In whole-tree mode the grid is ignored and the question names both folders by
                ' their display text. Every question uses vbDefaultButton2, so pressing Enter
                ' answers No.
                xreply = MsgBox("Soll der Ordner '" & folder_structure_source.Text & "' unter '" & folder_structure_destination.Text & "' mit allen Unterordnern angelegt werden?" _
                                     , vbYesNo + vbQuestion + vbDefaultButton2, Funktionsname)
            End If


            '********************************************************************************************************
            '** Kopieren der Ordnerstruktur *************************************************************************
            '********************************************************************************************************


            If xreply = vbNo Then
                Exit Sub
            Else

                Try

                    ' 1. Schritt:
                    ' Quellordner selber unter Zielordner anlegen
                    ' ohne Inhalt (nur als Ordner)

                    ' ** test ob Quellordner bereits angelegt ist **

                    If folder_structure_subfolders.Checked = False Then

                        x_class_outlook.status("Ordner '" & folder_structure_source.Text & " anlegen ... ", False)
                        Application.DoEvents()

                        ok = False
                        ' The folder collections are indexed from 1, hence 1 To Count. A child
                        ' that already has the source's name is reused as the new parent, so
                        ' running the copy again adds no second folder of that name.
                        For j = 1 To xdestination_folder.folders.Count
                            If xdestination_folder.folders(j).name = xsource_folder.name Then
                                xdestination_folder = xdestination_folder.folders(j)
                                ok = True
                                Exit For
                            End If
                        Next

                        'wenn nicht gefunden
                        If ok = False Then

                            ' The return value of Add is not kept, so the loop below finds the new
                            ' folder again by its name.
                            xdestination_folder.Folders.Add(folder_structure_source.Text)

                            ' The new folder is the one with the source's name. The name check
                            ' below stops the copy if it was not found.
                            For d = 1 To xdestination_folder.folders.Count
                                If xdestination_folder.Folders(d).name = folder_structure_source.Text Then
                                    xdestination_folder = xdestination_folder.Folders(d)
                                    Exit For
                                End If
                            Next

                            If xdestination_folder.name <> folder_structure_source.Text Then
                                x_class_outlook.status("Beim Anlegen des Ordners '" & folder_structure_source.Text & " ist ein Fehler aufgetreten (neu angelegten Ordner nicht gefunden).", True)
                                Exit Sub
                            End If

                        End If

                    End If

                Catch ex As Exception

                    x_class_outlook.status("Beim Anlegen des Ordners '" & folder_structure_source.Text & " ist ein Fehler aufgetreten (" & Err.Description & ").", True)
                    Exit Sub
                End Try


                ' The wait cursor is set only after the dialogs and step 1. Every later exit
                ' resets it, either in the Catch below or at the end of the handler.
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()


                ' 2. Schritt:
                ' Unterordner unter dem Zielordner anlegen

                Try

                    ' Gets the source and either the destination itself or the folder from step 1
                    ' as the parent; in subfolder mode only the ticked subfolders.
                    If folder_structure_subfolders.Checked = False Then
                        x_class_outlook.subfolders_copy(xsource_folder, xdestination_folder)
                    Else
                        ' The ticks are read again here, and each ticked row is copied in its own
                        ' call, in grid order.
                        For i As Integer = 0 To folder_structure_DataGridView.Rows.Count - 1
                            If folder_structure_DataGridView("select", i).Value = True Then x_class_outlook.subfolders_copy(xsource_folder, xdestination_folder, folder_structure_DataGridView("name", i).Value)
                        Next
                    End If

                    ' This status is reached only when no subfolders_copy call threw.
                    x_class_outlook.status("Die Ordnerstruktur wurde angelegt.", False)

                Catch ex As Exception

                    x_class_outlook.status("Beim Anlegen der Ordner ist ein Fehler aufgetreten (" & Err.Description & ").", True)

                    ' The error path resets the cursor itself, because its Exit Sub skips the
                    ' reset at the end of the handler.
                    Me.Cursor = Cursors.Default
                    Call Application.DoEvents()

                    Exit Sub
                End Try

            End If


        Catch ex As Exception

            ' The outer Catch handles anything not caught inside. Execution then continues to the
            ' cursor reset below.
            x_class_outlook.status(Err.Description, True)

        End Try


        Me.Cursor = Cursors.Default
        Call Application.DoEvents()

    End Sub

    Private Sub folder_structure_select_all_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles folder_structure_select_all.CheckedChanged

        Try

            ' Every row's select cell takes the state of the select-all box, and any error is
            ' swallowed without a message.
            For i As Integer = 0 To folder_structure_DataGridView.Rows.Count - 1
                folder_structure_DataGridView("select", i).Value = folder_structure_select_all.Checked
            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub folder_structure_subfolders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles folder_structure_subfolders.CheckedChanged

        ' The grid and the select-all box can only be used in subfolder mode. Grey text marks the
        ' grid as disabled in whole-tree mode.
        If folder_structure_subfolders.Checked = True Then
            folder_structure_DataGridView.Enabled = True
            folder_structure_DataGridView.ForeColor = Color.Black
            folder_structure_select_all.Visible = True
        Else
            folder_structure_DataGridView.Enabled = False
            folder_structure_DataGridView.ForeColor = Color.Gray
            folder_structure_select_all.Visible = False
        End If

    End Sub

    Private Sub folder_size_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles folder_size_btn.Click

        Dim x_class_outlook As New Class_outlook

        Try


            ' The flag is cleared before each run, so a cancel pressed during an earlier run does
            ' not affect this one. Only the cancel button sets it to True.
            vcancel = False

            ' The clipboard button is hidden while a new measurement starts.
            folder_size_clipboard_btn.Visible = False

            'Status_leeren
            x_class_outlook.status("", False)

            'falls Objekte nicht noch vorhanden, Outlook neu anmelden
            If IsNothing(objOutlook) = True Then
                If x_class_outlook.outlook_initialize = False Then
                    Exit Sub
                End If
            End If


            Dim function_name As String = "Ordnergröße"

            Dim objordner As Object
            Dim strEntryID, strStoreID As String
            Try
                ' The user picks the folder here. If the picker throws, the error is shown and
                ' nothing is measured.
                objordner = objMapi.PickFolder()
            Catch ex As Exception

                x_class_outlook.status("Folder select: " & Err.Description, True)

                Exit Sub

            End Try

            ' AppActivate gives focus back to the window whose title is in vcaption once the
            ' picker closes.
            AppActivate(vcaption)

            Try

                ' If objordner has no readable entryid or storeid, for example when it is Nothing,
                ' the read throws. The Catch then clears the stored IDs and ends without a
                ' message.
                strEntryID = objordner.entryid
                strStoreID = objordner.storeid

            Catch ex As Exception

                folder_size_source_entryid.Text = ""
                folder_size_source_storeid.Text = ""
                Exit Sub

            End Try


            f.folder_size_source_entryid.Text = strEntryID
            f.folder_size_source_storeid.Text = strStoreID
            f.folder_size_source.Text = objordner.name
            ' Only a True result from folder_size leads to the "Fertig" status and the fade-out.
            ' On False the status is left as folder_size set it.
            If x_class_outlook.folder_size(objordner) = True Then


                'Status
                x_class_outlook.status("Fertig", False)
                Application.UseWaitCursor = False
                Call Application.DoEvents()
                'Status ausblenden
                x_class_outlook.status_ausblenden(2)

            End If

        Catch ex As Exception

            x_class_outlook.status(Err.Description, True)

        End Try

    End Sub

    Public Sub status_ausblenden(ByVal xsekunden As Integer)
        ' Seconds are turned into milliseconds, so 2 gives a 2000 ms wait before the first Tick,
        ' which then shortens the interval.
        f.Timer_status_ausblenden.Interval = (xsekunden * 1000)
        f.Timer_status_ausblenden.Enabled = True
    End Sub

    Private Sub folder_size_clipboard_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub folder_size_clipboard_btn_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles folder_size_clipboard_btn.Click

        ' On any error the confirmation box is skipped and the error is shown instead.
        Try

            ' EnableWithoutHeaderText copies only cell values, without column headers. SelectAll
            ' is needed because GetClipboardContent copies only selected cells, and ClearSelection
            ' removes the selection afterwards.
            folder_size_DataGridView.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            folder_size_DataGridView.SelectAll()
            System.Windows.Forms.Clipboard.SetDataObject(folder_size_DataGridView.GetClipboardContent)
            folder_size_DataGridView.ClearSelection()

            MsgBox("Daten wurden in die Zwischenablage kopiert.", vbInformation, "Zwischenablage")

        Catch ex As Exception
            MsgBox("Die Daten konnten nicht in die Zwischenablage kopiert werden (" & Err.Description & ").", vbCritical, "Zwischenablage")
        End Try

    End Sub

    Private Sub folder_size_cancel_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles folder_size_cancel_btn.Click

        ' This only sets the flag; no work is stopped in this handler.
        vcancel = True

    End Sub

    Private Sub Timer_status_ausblenden_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_status_ausblenden.Tick

        Try

            ' After the first delayed tick, the fade runs at one step every 15 ms.
            Timer_status_ausblenden.Interval = 15

            Dim xr, xg, xb As Integer

            xr = Status.ForeColor.R
            xg = Status.ForeColor.G
            xb = Status.ForeColor.B

            ' Each tick adds 5 to every color channel, moving the color toward white. Starting
            ' from black (0,0,0), the 51st tick computes 255 for each channel and stops, so the
            ' fade lasts about 51 × 15 ms ≈ 0.8 s after the initial delay.
            xb = xb + 5
            xr = xr + 5
            xg = xg + 5

            ' The timer stops and the text is cleared only once all three channels have reached
            ' 255. The label keeps its near-white color after that.
            If xb >= 255 And xg >= 255 And xr >= 255 Then
                Timer_status_ausblenden.Enabled = False
                Status.Text = ""
                Call Application.DoEvents()
                Exit Sub
            End If

            ' Clamping is needed for channels that are not multiples of 5, because FromArgb throws
            ' above 255. For example, 252 becomes 257 and is cut to 255 while another channel is
            ' still below.
            If xb > 255 Then xb = 255
            If xr > 255 Then xr = 255
            If xg > 255 Then xg = 255

            Status.ForeColor = Color.FromArgb(0, xr, xg, xb)
            Call Application.DoEvents()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click

        Dim x_class_outlook As New Class_outlook

        Try


            vcancel = False

            folder_size_clipboard_btn.Visible = False

            'Status_leeren
            x_class_outlook.status("", False)

            'falls Objekte nicht noch vorhanden, Outlook neu anmelden
            If IsNothing(objOutlook) = True Then
                If x_class_outlook.outlook_initialize = False Then
                    Exit Sub
                End If
            End If


            Dim function_name As String = "Ordnergröße"

            Dim objordner As Object
            Dim strEntryID, strStoreID As String

            Try
                ' This handler matches the picker version except that it measures the default
                ' store's root folder with no picker, so no AppActivate is needed.
                objordner = objMapi.Defaultstore.GetRootFolder()
            Catch ex As Exception

                x_class_outlook.status("Folder select: " & Err.Description, True)

                Exit Sub

            End Try

            Try

                strEntryID = objordner.entryid
                strStoreID = objordner.storeid

            Catch ex As Exception

                folder_size_source_entryid.Text = ""
                folder_size_source_storeid.Text = ""
                Exit Sub

            End Try


            f.folder_size_source_entryid.Text = strEntryID
            f.folder_size_source_storeid.Text = strStoreID
            f.folder_size_source.Text = objordner.name
            If x_class_outlook.folder_size(objordner) = True Then


                'Status
                x_class_outlook.status("Fertig", False)
                Application.UseWaitCursor = False
                Call Application.DoEvents()
                'Status ausblenden
                x_class_outlook.status_ausblenden(2)

            End If

        Catch ex As Exception

            x_class_outlook.status(Err.Description, True)

        End Try

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        Dim url As String = "https://www.toolhome.example/tools/outlooktool/outlooktool.htm"
        Try
            ' A URL can only be started through shell execution. If this throws, the named
            ' fallback below is tried, and a failure there is ignored, so the click simply does
            ' nothing.
            Process.Start(url)
        Catch ex As Exception
            ' Mono's shell execute does not reach the desktop's URL opener, so it is called by name.
            Try
                Process.Start("xdg-open", url)
            Catch ex1 As Exception
            End Try
        End Try

    End Sub

End Class
