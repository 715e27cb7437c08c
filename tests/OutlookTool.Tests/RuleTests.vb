Imports System.IO

''' <summary>
''' The refusals, branches and error paths that the jobs rest on.
''' </summary>
<Collection("Window")>
Public Class RuleTests

    ''' <summary>
    ''' Without the outlook process, Button1 must refuse; once the process is back, a further click
    ''' must pick Outlook up again.
    ''' </summary>
    <Fact>
    Public Sub WithoutOutlook_AButtonSaysOutlookIsNotOpen()
        Start()
        StopOutlook()
        Try
            ' objOutlook is cleared on the UI thread, so the click cannot pass on a connection
            ' left by an earlier test.
            OnUi(Sub() objOutlook = Nothing)
            Assert.Equal("MS Outlook ist nicht geöffnet.", Click(f.Button1))
        Finally
            ' Runs in Finally so that the later tests in the shared window still find a running
            ' outlook process, even if the assertion fails.
            StartOutlook()
        End Try
        Click(f.Button1)
        Assert.NotNull(objOutlook)
    End Sub

    <Fact>
    Public Sub Search_RefusesWithoutFolderAndListsNoFolderOfAnEarlierSearch()
        ' The search text "alt" matches Alt under Projekte and "Alt 2020" under Archiv, but
        ' nothing below Privat.
        NewStore("Inbox\Projekte\Alt\", "Inbox\Privat\", "Archiv\Alt 2020\")
        Click(f.Button4, "Mailbox")
        OnUi(Sub() f.Folder_search.Text = "alt")
        Click(f.Button3)
        ' The first search filled the info text; a search under Privat finds nothing and must
        ' leave that text empty.
        Click(f.Button4, "Mailbox\Inbox\Privat")
        Assert.Equal("Keinen entsprechenden Ordner gefunden.", Click(f.Button3))
        Assert.Equal("", OnUi(Function() f.Folder_info_text.Text))

        ' An empty answer cancels the folder picker, so no folder is set.
        Click(f.Button4, "")
        Assert.Equal("Es wurde kein Ordner gewählt.", Click(f.Button3))
    End Sub

    <Fact>
    Public Sub Move_RefusesMissingSameOrClashingFoldersNothingTickedAndNo()
        Dim root As String = NewStore("Inbox\Projekte\A\", "Archiv\Projekte\")
        ' Cancelling the source picker must make Button6 refuse before it checks the target.
        Click(f.Button2, "")
        Assert.Equal("Es wurde kein Quellordner gewählt.", Click(f.Button6))
        Click(f.Button4, "Mailbox")
        Click(f.Button2, "Mailbox\Inbox\Projekte")
        Click(f.Button5, "")
        Assert.Equal("Es wurde kein Zielordner gewählt.", Click(f.Button6))
        ' After the target picker is cancelled, folder_entryid holds only "\".
        Assert.Equal("\", OnUi(Function() f.folder_entryid.Text))
        Click(f.Button5, "Mailbox\Inbox\Projekte")
        Assert.Equal("Es wurde der gleiche Ordner gewählt.", Click(f.Button6))
        Click(f.Button5, "Mailbox\Archiv")
        OnUi(Sub() f.CheckBox1.Checked = False)
        Assert.Equal("Es wurden keine Unterordner selektiert.", Click(f.Button6))
        OnUi(Sub() f.CheckBox1.Checked = True)
        ' Answering "Nein" to the confirmation leaves everything in place, and the status is not
        ' checked.
        Click(f.Button6, "Nein")
        ' With subfolder_only off, Projekte itself is moved and clashes with the existing
        ' Archiv\Projekte.
        OnUi(Sub() f.subfolder_only.Checked = False)
        Assert.Equal("Der Ordner 'Projekte' ist bereits vorhanden.", Click(f.Button6))
        Assert.True(OnDisk(root, "Inbox\Projekte\A"))

        ' The source is removed from disk behind the program's back, so the next move fails when
        ' it reaches the source.
        Directory.Delete(Path.Combine(root, "Inbox", "Projekte"), True)
        Assert.StartsWith("Auf den Quellordner kann nicht zugegriffen werden", Click(f.Button6))
    End Sub

    <Fact>
    Public Sub Move_TakesOnlyTheTickedSubfolders()
        Dim root As String = NewStore("Inbox\Projekte\A\", "Inbox\Projekte\B\", "Inbox\Projekte\C\", "Archiv\")
        Click(f.Button2, "Mailbox\Inbox\Projekte")
        Click(f.Button5, "Mailbox\Archiv")
        ' All rows start ticked; unticking B leaves A and C, so the status reads 2 of 3.
        Tick(f.subfolder_DataGridView, "B", False)
        Assert.Equal("2 (von 3) Unterordner des Ordners 'Projekte' wurden nach 'Archiv' verschoben", Click(f.Button6, "Ja"))
        Assert.True(OnDisk(root, "Archiv\A") And OnDisk(root, "Archiv\C") And OnDisk(root, "Inbox\Projekte\B"))
        Assert.False(OnDisk(root, "Archiv\B") Or OnDisk(root, "Inbox\Projekte\A"))
    End Sub

    <Fact>
    Public Sub Copy_TakesOnlyTheTickedSubfoldersAndRefusesANameClash()
        ' A holds a 10-byte file so the copy can be checked by content; the existing Archiv\B
        ' causes the clash.
        Dim root As String = NewStore("Inbox\Projekte\A\a.eml:10", "Inbox\Projekte\B\", "Archiv\B\")
        Click(f.Button2, "Mailbox\Inbox\Projekte")
        Click(f.Button5, "Mailbox\Archiv")
        Assert.Equal("Der Ordner 'B' ist bereits vorhanden.", Click(f.Button7))
        Click(f.Button5, "Mailbox\Inbox\Projekte")
        Assert.Equal("Es wurde der gleiche Ordner gewählt.", Click(f.Button7))
        Click(f.Button5, "Mailbox\Archiv")
        ' With B unticked, one of two is copied, and the status uses the singular "wurde".
        Tick(f.subfolder_DataGridView, "B", False)
        Assert.Equal("1 (von 2) Unterordner des Ordners 'Projekte' wurde nach 'Archiv' kopiert", Click(f.Button7, "Ja"))
        ' A copy keeps the file in the source as well as in the target.
        Assert.True(OnDisk(root, "Archiv\A\a.eml") And OnDisk(root, "Inbox\Projekte\A\a.eml"))
    End Sub

    <Fact>
    Public Sub DeleteEmpty_RefusesNothingFoundOrTickedAndKeepsAllOnNo()
        Dim root As String = NewStore("Inbox\a.eml:5", "Inbox\Leer\")
        ' Leer itself is empty but has no empty folders below it, so the search from Leer finds
        ' none.
        Click(f.Button12, "Mailbox\Inbox\Leer")
        Assert.Equal("Es wurden keine leeren Ordner gefunden.", Click(f.Button11))
        ' From Mailbox, Inbox\Leer is found as empty.
        Click(f.Button12, "Mailbox")
        OnUi(Sub() f.folder_delete_select_all.Checked = False)
        Assert.Equal("Es wurden keine leeren Ordner selektiert.", Click(f.Button11))
        OnUi(Sub() f.folder_delete_select_all.Checked = True)
        Click(f.Button11, "Nein")
        Assert.True(OnDisk(root, "Inbox\Leer"))
    End Sub

    <Fact>
    Public Sub Structure_TakesOnlyTheTickedSubfoldersAndReusesExistingNames()
        ' Archiv\A already exists and holds a file, so the structure must reuse it and not replace
        ' it.
        Dim root As String = NewStore("Inbox\Projekte\A\A1\", "Inbox\Projekte\B\B1\", "Archiv\A\x.eml:1")
        Click(f.Button16, "Mailbox\Inbox\Projekte")
        Click(f.Button15, "Mailbox\Archiv")
        OnUi(Sub() f.folder_structure_select_all.Checked = False)
        Assert.Equal("Es wurden keine Unterordner selektiert.", Click(f.Button14))
        Tick(f.folder_structure_DataGridView, "A", True)
        Assert.Equal("Die Ordnerstruktur wurde angelegt.", Click(f.Button14, "Ja"))
        ' A1 is created inside the existing A, and x.eml survives.
        Assert.True(OnDisk(root, "Archiv\A\A1") And OnDisk(root, "Archiv\A\x.eml"))
        Assert.False(OnDisk(root, "Archiv\B"))
    End Sub

    <Fact>
    Public Sub Sizes_CancelStopsTheRun()
        ' 200 files make the run last long enough for the cancel button to be seen.
        NewStore(Enumerable.Range(1, 200).Select(Function(i) "Inbox\m" & i & ".eml:10").ToArray())
        OnUi(Sub()
                 ' A 1 ms timer clicks cancel as soon as the button shows, then disposes itself so
                 ' that it clicks only once.
                 Dim timer As New Windows.Forms.Timer With {.Interval = 1}
                 AddHandler timer.Tick, Sub()
                                            If f.folder_size_cancel_btn.Visible Then f.folder_size_cancel_btn.PerformClick() : timer.Dispose()
                                        End Sub
                 timer.Start()
             End Sub)
        Assert.Equal("Abbruch durch Benutzer.", Click(f.folder_size_btn, "Mailbox\Inbox"))
        ' A cancelled run leaves no rows and keeps the clipboard button hidden.
        Assert.Empty(Column(f.folder_size_DataGridView, "path"))
        Assert.False(OnUi(Function() f.folder_size_clipboard_btn.Visible))
    End Sub

End Class
