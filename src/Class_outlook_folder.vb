' Walks Outlook folder trees through late-bound COM objects to fill the dt_folder table shown in a
' grid. folder_size scans a folder and then, through get_subfolders_size, every descendant,
' summing item sizes from an Outlook Table reduced to the Size column and refreshing the grid
' after each row. get_empty_subfolders and get_subfolders collect folders into dt_folder or
' varray_verzeichnisse, subfolders_copy rebuilds a folder tree by name, and folder_path gives the
' backslash path shown in the grid. The scans share the form f and the vcancel flag, and call
' Application.DoEvents so the window stays responsive and vcancel can change mid-scan.
Imports System.IO
Imports System.Threading

Partial Public Class Class_outlook




    ''' <summary>
    ''' Ordnergröße inkl. Unterordner ermitteln.
    ''' </summary>
    ''' <param name="objFolder"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function folder_size(ByVal objFolder) As Boolean
        ' Adds a row for objFolder alone, then get_subfolders_size adds one row per descendant.
        ' The root row's size covers only its own items, so the tree total is the summed column
        ' shown in folder_size_sum_mb. A cancel in the root folder or any exception returns False.
        Dim vreturn As Boolean
        Dim vsource_folder_entryid, vsource_folder_storeid As String
        Dim vrow As DataRow
        Dim vsize As Double
        Dim vname As String
        Dim vanz_items As Integer
        Dim vrows As Object
        Dim i As Integer

        Try

            vreturn = False

            vsource_folder_entryid = ""
            vsource_folder_storeid = ""

            ' Source
            vsource_folder_entryid = f.folder_size_source_entryid.Text
            vsource_folder_entryid = f.folder_size_source_storeid.Text

            f.folder_size_sum_mb.Text = ""
            f.folder_size_sum_anz.Text = ""
            f.folder_size_cancel_btn.Visible = True
            Application.UseWaitCursor = True
            Application.DoEvents()
            f.subfolder_only.Visible = True

            ' Clearing dt_folder means each call starts a fresh list; the grid stays hidden until
            ' datagridview_folder_size_fill shows it again.
            dt_folder.Clear()
            f.folder_size_DataGridView.Visible = False
            Application.DoEvents()

            vrow = dt_folder.NewRow

            vrow("name") = objFolder.name
            vrow("entryid") = objFolder.entryid
            vrow("storeid") = objFolder.storeid
            vrow("path") = folder_path(objFolder)
            vrow("select") = True

            vsize = 0
            vname = objFolder.name
            vanz_items = objFolder.items.count

            status("Ordnergröße ermitteln (" & vname & ").", False)
            Application.DoEvents()


            ' Removing every column but Size lets the loop read one value per item without opening
            ' each item.
            Dim tbl = objFolder.GetTable("")
            tbl.Columns.RemoveAll()
            tbl.Columns.Add("Size")
            i = 1

            ' vcancel is tested before each row, so a stop takes effect between items; leaving
            ' through Exit_Function skips the root row, the recursion and vreturn = True.
            Do Until tbl.EndOfTable
                status("Ordnergröße ermitteln (" & vname & " " & i & "/" & vanz_items & ").", False)
                Application.DoEvents()
                If vcancel = True Then
                    Application.UseWaitCursor = False
                    Application.DoEvents()

                    f.folder_size_cancel_btn.Visible = False
                    status("Abbruch durch Benutzer.", False)
                    Application.DoEvents()
                    GoTo Exit_Function
                End If

                vrows = tbl.GetNextRow()
                ' Size is in bytes, so dividing by 1024*1024 gives MB: items of 2,097,152 and
                ' 1,048,576 bytes add 3.0 to vsize.
                vsize = vsize + vrows("Size") / (1024 * 1024)
                i = i + 1

            Loop

            ' Rounded to two decimals to match the N2 grid format; items is read again from the
            ' folder instead of from the counter i.
            vrow("size_mb") = Math.Round(vsize, 2)
            vrow("items") = objFolder.items.count

            dt_folder.Rows.Add(vrow)

            ' Grid aktualisieren
            datagridview_folder_size_fill()

            ' rek. Unterordner suchen
            get_subfolders_size(objFolder)

            ' Grid aktualisieren
            datagridview_folder_size_fill()


            ' Also reached when get_subfolders_size stopped on vcancel or caught an error, because
            ' it reports through status and returns normally; the function then still returns
            ' True.
            f.folder_size_clipboard_btn.Visible = True
            f.folder_size_cancel_btn.Visible = False
            Application.UseWaitCursor = False
            Application.DoEvents()

            vreturn = True

Exit_Function:
        Catch ex As Exception
            vreturn = False
            status(Err.Description, True)
        End Try

        Return vreturn

    End Function

    ''' <summary>
    ''' übergebenen Ordner und Unterordner auf Leerordner überprüfen.
    ''' </summary>
    ''' <param name="objfolder"></param>
    ''' <remarks></remarks>
    Public Sub get_empty_subfolders(ByVal objfolder)
        ' Only descendants are tested, never objfolder itself. A folder counts as empty when it
        ' has no items and no subfolders, so a parent holding only empty subfolders is not listed.
        ' Rows are appended without clearing dt_folder, and every child is recursed into either
        ' way.
        Dim vrow As DataRow
        Dim vfolder As Object
        Dim i As Integer

        Try

            ' Status aktualisieren
            status("Ordner ermitteln (" & dt_folder.Rows.Count & ").", False)
            Application.DoEvents()

            For i = 1 To objfolder.folders.Count

                vfolder = objfolder.Folders(i)

                If vfolder.items.count = 0 And vfolder.folders.count = 0 Then

                    ' Ordnerinhalt sammeln
                    vrow = dt_folder.NewRow
                    vrow("name") = vfolder.name
                    vrow("entryid") = vfolder.entryid
                    vrow("storeid") = vfolder.storeid
                    vrow("path") = folder_path(vfolder)
                    vrow("select") = True
                    dt_folder.Rows.Add(vrow)

                End If

                get_empty_subfolders(vfolder)
            Next

        Catch ex As Exception
            status("Function get_empty_subfolders(): " & Err.Description, True)
        End Try

    End Sub


    ''' <summary>
    ''' Status ausblenden (mit Timer)
    ''' </summary>
    ''' <param name="xsekunden"></param>
    ''' <remarks></remarks>
    Public Sub status_ausblenden(ByVal xsekunden As Integer)


        ' Interval is in milliseconds, so 5 seconds becomes 5000; enabling the timer starts the
        ' countdown.
        f.Timer_status_ausblenden.Interval = xsekunden * 1000
        f.Timer_status_ausblenden.Enabled = True

    End Sub

    ''' <summary>
    ''' Grid aktualisieren
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub datagridview_folder_size_fill()
        ' Binds the grid to a new DataView over dt_folder on every call, so rows added since the
        ' last call appear, largest size_mb first. The column lookups by name need dt_folder to
        ' hold ID, storeid, entryid, name, select, path, size_mb and items; a missing one throws
        ' and is reported through status.
        Dim vdataview As DataView

        Try

            With f.folder_size_DataGridView
                vdataview = New DataView
                With vdataview

                    .Table = dt_folder
                    .Sort = "size_mb DESC"
                End With
                .DataSource = vdataview

                .RowHeadersVisible = False
                .ReadOnly = True
                .AllowDrop = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False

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
                    .Visible = False
                    .Width = 25
                End With
                With .Columns("path")
                    ' The path column takes the grid width minus 200 pixels, leaving room for the
                    ' MB and Anzahl columns.
                    .Width = f.folder_size_DataGridView.Width - 200
                    .HeaderText = "Ordner"
                    .ReadOnly = True
                End With
                With .Columns("size_mb")
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .DefaultCellStyle.Format = "N2"
                    .HeaderText = "MB"

                End With
                With .Columns("items")
                    .Visible = True
                    .Width = 80
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .HeaderText = "Anzahl"
                End With

            End With

            f.folder_size_DataGridView.Visible = True

            Try
                ' The totals are summed over all rows; errors here are ignored so the refreshed
                ' grid is still shown.
                f.folder_size_sum_anz.Text = dt_folder.Compute("Sum(items)", "")
                f.folder_size_sum_mb.Text = Format(dt_folder.Compute("Sum(size_mb)", ""), "0.00")
            Catch ex As Exception

            End Try

            Application.DoEvents()

        Catch ex As Exception
            status("Function datagridview_folder_size_fill(): " & Err.Description, True)
        End Try

    End Sub

    ''' <summary>
    ''' unterordner ermitteln und größe aufaddieren, rek. auslesen.
    ''' </summary>
    ''' <param name="objfolder"></param>
    ''' <remarks></remarks>
    Public Sub get_subfolders_size(ByVal objfolder)
        ' Pre-order walk: each child's row is added and the grid refreshed before that child's own
        ' children are scanned, so parents appear above their children. vsize is reset for each
        ' child, so every row holds only that folder's own items.
        Dim vrow As DataRow
        Dim vfolder As Object
        Dim i As Integer
        Dim vsize As Double
        Dim vname As String
        Dim vanz_items As Integer
        Dim vrows As Object

        Try

            Application.DoEvents()


            vsize = 0



            For i = 1 To objfolder.folders.Count

                vfolder = objfolder.Folders(i)

                vrow = dt_folder.NewRow
                vrow("name") = vfolder.name
                vrow("entryid") = vfolder.entryid
                vrow("storeid") = vfolder.storeid
                vrow("path") = folder_path(vfolder)
                vrow("select") = True

                vname = vfolder.name
                vanz_items = vfolder.items.count

                status("Ordnergröße ermitteln (" & vname & ").", False)
                Application.DoEvents()

                vsize = 0

                Dim tbl = vfolder.GetTable("")
                tbl.Columns.RemoveAll()
                tbl.Columns.Add("Size")

                Dim j As Integer

                j = 1
                Do Until tbl.EndOfTable

                    status("Ordnergröße ermitteln (" & vname & " " & j & "/" & vanz_items & ").", False)
                    Application.DoEvents()
                    ' Exit Sub leaves only this recursion level. Each caller goes on with its next
                    ' folder and stops again only when it reads a table row while vcancel is still
                    ' True, so empty folders can still be added after a cancel.
                    If vcancel = True Then
                        Application.UseWaitCursor = False
                        f.folder_size_cancel_btn.Visible = False
                        status("Abbruch durch Benutzer.", False)
                        Application.DoEvents()
                        Exit Sub


                    End If

                    vrows = tbl.GetNextRow()
                    vsize = vsize + vrows("Size") / (1024 * 1024)
                    j = j + 1

                Loop

                vrow("size_mb") = Math.Round(vsize, 2)
                vrow("items") = vfolder.items.count

                ' rows hinzufügen
                dt_folder.Rows.Add(vrow)

                ' gridfill
                datagridview_folder_size_fill()

                ' next level
                get_subfolders_size(vfolder)

            Next

        Catch ex As Exception
            status("Function get_subfolders_size(): " & Err.Description, True)
        End Try

    End Sub

    ''' <summary>
    ''' Unterordner kopieren
    ''' </summary>
    ''' <param name="objfolder"></param>
    ''' <param name="objfolder_destination"></param>
    ''' <remarks></remarks>
    Public Sub subfolders_copy(ByVal objfolder, ByVal objfolder_destination, Optional ByVal xname = "")
        ' Recreates the folder tree of objfolder under objfolder_destination, by name only. No
        ' items are moved. Existing folders with the same name are reused and descended into, so a
        ' second run adds nothing. With xname, only the subfolder of that name and its tree.
        Dim vsub_folder, vdest_folder As Object
        Dim m, n As Integer
        Dim xcheck As Boolean

        Try

            vdest_folder = Nothing

            ' xname is not passed to the recursive call, so the name filter applies only at the
            ' first level.
            For m = 1 To objfolder.folders.Count

                vsub_folder = objfolder.Folders(m) 'Folder-Names gefunden, zum vergleichen gehen wir da noch einmal raus
                If xname <> "" And vsub_folder.name <> xname Then Continue For

                xcheck = False
                ' Check auf vorhandenen Ordner
                For n = 1 To objfolder_destination.folders.Count
                    With objfolder_destination.folders(n)
                        If .name = vsub_folder.name Then
                            xcheck = True 'Wenn im Zielhauptverzeichnis bereits ein Ordner existiert, so lassen wir das Kopieren weg
                            vdest_folder = objfolder_destination.Folders(n) 'Und suchen den richtigen Ordner raus
                            Exit For
                        End If
                    End With
                Next


                If xcheck = False Then

                    status("Ordner '" & vsub_folder.name & "' anlegen.", False)
                    Application.DoEvents()

                    ' The return value of Folders.Add is not used; the new folder is looked up
                    ' again by name, and if vdest_folder's name still differs, the copy stops with
                    ' an error status.
                    objfolder_destination.Folders.Add(vsub_folder.name)
                    For n = 1 To objfolder_destination.folders.Count
                        With objfolder_destination.Folders(n)
                            If .name = vsub_folder.name Then
                                vdest_folder = objfolder_destination.Folders(n) 'Und suchen den richtigen Ordner raus
                                Exit For
                            End If
                        End With
                    Next

                    ' Check
                    If vdest_folder.name <> vsub_folder.name Then
                        status("Beim Anlegen des Ordners '" & vsub_folder.name & " ist ein Fehler aufgetreten (neu angelegten Ordner nicht gefunden).", True)
                        Exit Sub
                    End If


                Else
                    status("Ordner '" & vsub_folder.name & "' bereits vorhanden.", False)
                    Application.DoEvents()
                End If

                ' Recurses with the source subfolder and its counterpart in the destination, so
                ' each level is compared one to one.
                subfolders_copy(vsub_folder, vdest_folder)

            Next

        Catch ex As Exception
            status("subfolders_copy(): " & Err.Description, True)
        End Try

    End Sub

    ''' <summary>
    ''' subfolder ermitteln (rekursiv)
    ''' </summary>
    ''' <param name="objfolder"></param>
    ''' <remarks></remarks>
    Public Sub get_subfolders(ByVal objfolder)
        ' Stores the path of every descendant, depth first, in varray_verzeichnisse.
        ' vanz_verzeichnisse is raised before each store, so entries start at index 1 and the
        ' counter ends as the total. An index past the array's bound throws, is reported through
        ' status and ends this level's loop.
        Dim vsub_folder As Object
        Dim i As Integer

        Try

            ' Status aktualisieren
            status("Ordner ermitteln (" & vanz_verzeichnisse & ").", False)
            Application.DoEvents()

            For i = 1 To objfolder.folders.Count

                vsub_folder = objfolder.Folders(i)

                vanz_verzeichnisse = vanz_verzeichnisse + 1
                varray_verzeichnisse(vanz_verzeichnisse) = folder_path(vsub_folder)

                get_subfolders(vsub_folder)
            Next

        Catch ex As Exception
            status("Function get_subfolders(): " & Err.Description, True)
        End Try

    End Sub

    ''' <summary>
    ''' Folder-Path des übergebenen Folder-Objects zurückgeben.
    ''' </summary>
    ''' <param name="objfolder"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function folder_path(ByVal objfolder) As String
        ' Climbs through Parent, prefixing each name and a backslash, so Inbox under a parent
        ' named Mailbox yields Mailbox\Inbox. The loop stops when a parent has the same name as
        ' the folder before it, or when reading Parent or name throws. That exception is swallowed
        ' and the path built so far is returned, which is empty if the first name cannot be read.
        Dim vreturn As String = ""
        Dim vpath As String
        Dim vname, vstoreid, ventryid As String

        vpath = ""

        Try
            vname = objfolder.name
            vpath = objfolder.name


            Do
                objfolder = objfolder.parent

                If objfolder.name = vname Then
                    Exit Do
                End If

                vpath = objfolder.name & "\" & vpath

                vname = objfolder.name
                ventryid = objfolder.entryid
                vstoreid = objfolder.storeid

            Loop

        Catch ex As Exception

        End Try

        vreturn = vpath

Exit_Function:
        Return vreturn

    End Function

End Class
