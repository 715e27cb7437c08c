Imports System.IO
Imports System.Reflection

''' <summary>
''' One test a job of the window, through its own buttons.
''' </summary>
<Collection("Window")>
Public Class JobTests

    <Fact>
    Public Sub Start_OpensOnTheSizeTabWithTheMailboxRootToSearch()
        Start()
        Assert.Equal("OutlookTool|0.07|TabPage6|Mailbox|", StartState)
    End Sub

    <Fact>
    Public Sub ItemInfo_ShowsTheOpenItemOrSaysThatNoneIsOpen()
        Dim root As String = NewStore("Inbox\Projekte\Angebot.eml:2048")
        ' The path is absolute, so Path.Combine in the stub's ActiveInspector returns it
        ' unchanged. Environment variables are process-wide, so the Finally clears it even if the
        ' click fails, and later tests then see no open item.
        Environment.SetEnvironmentVariable("OUTLOOK_INSPECTOR", Path.Combine(root, "Inbox", "Projekte", "Angebot.eml"))
        Try
            Assert.Equal("", Click(f.Button1))
        Finally
            Environment.SetEnvironmentVariable("OUTLOOK_INSPECTOR", Nothing)
        End Try
        Dim text As String = OnUi(Function() f.CurrentItem_info_text.Text)
        ' The EntryID is the item's path below the store root with a leading backslash. Class 43
        ' follows from the ".eml" extension.
        Assert.Contains("Name: Angebot" & vbCrLf & "EntryID: \Inbox\Projekte\Angebot.eml", text)
        Assert.Contains("Class: 43 Mail", text)
        ' The folder path begins with "Mailbox", the name of the store's root directory, just as
        ' in the stub's folder list.
        Assert.Contains("Ordner: Mailbox\Inbox\Projekte" & vbCrLf & "StoreID: " & root, text)

        ' The variable is cleared by now, so ActiveInspector returns Nothing and the button
        ' reports that no item is open.
        Assert.Equal("Es wurde kein geöffnetes Outlook Element gefunden.", Click(f.Button1))
    End Sub

    <Fact>
    Public Sub PickFolder_ShowsItsDetailsAndCancelClearsTheIds()
        Dim root As String = NewStore("Inbox\Projekte\")
        ' The stub's folder picker shows the root directory's name followed by the EntryID without
        ' its trailing backslash, so "Mailbox\Inbox\Projekte" is the line for Inbox\Projekte.
        Click(f.Button4, "Mailbox\Inbox\Projekte")
        Assert.Equal("Projekte", OnUi(Function() f.folder_select.Text))
        Dim text As String = OnUi(Function() f.Folder_info_text.Text)
        Assert.Contains("Name: Projekte" & vbCrLf & "Ordner: Mailbox\Inbox\Projekte" & vbCrLf & "EntryID: \Inbox\Projekte", text)
        Assert.Contains("StoreID: " & root, text)

        Click(f.Button4, "")
        Assert.Equal("|", OnUi(Function() f.folder_entryid.Text & "|" & f.folder_Storeid.Text))
    End Sub

    <Fact>
    Public Sub Search_ListsSubfoldersAtAnyDepthWhoseOwnNameContainsTheText()
        ' The match is case-insensitive and uses each folder's own name: "PROJEKT 2020" and
        ' "Altprojekt" match, while "Alt" matches only through its parent's name and so is left
        ' out.
        NewStore("Inbox\Projekte\Alt\", "Inbox\Privat\Altprojekt\", "Archiv\PROJEKT 2020\")
        Click(f.Button4, "Mailbox")
        OnUi(Sub() f.Folder_search.Text = "projekt")
        Assert.Equal("", Click(f.Button3))
        ' The expected list is sorted before comparing, because the search results come in no
        ' fixed order.
        Assert.Equal({"Mailbox\Archiv\PROJEKT 2020", "Mailbox\Inbox\Privat\Altprojekt", "Mailbox\Inbox\Projekte"},
                     OnUi(Function() f.Folder_info_text.Text).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).OrderBy(Function(p) p).ToArray())
    End Sub

    <Fact>
    Public Sub Move_PutsTheFolderUnderTheDestination()
        Dim root As String = NewStore("Inbox\Projekte\A\", "Inbox\Projekte\B\x.eml:10", "Archiv\")
        Click(f.Button2, "Mailbox\Inbox\Projekte")
        Click(f.Button5, "Mailbox\Archiv")
        OnUi(Sub() f.subfolder_only.Checked = False)
        ' With subfolder_only unticked, the checkbox is hidden and the subfolder grid is disabled.
        Assert.False(OnUi(Function() f.CheckBox1.Visible Or f.subfolder_DataGridView.Enabled))
        Assert.Equal("Der Ordner 'Projekte' wurde nach 'Archiv' verschoben.", Click(f.Button6, "Ja"))
        ' The subfolder A and the item in B arrive with Projekte, so the whole tree moved. The
        ' check on the next line shows that nothing was left at the source.
        Assert.True(OnDisk(root, "Archiv\Projekte\B\x.eml") And OnDisk(root, "Archiv\Projekte\A"))
        Assert.False(OnDisk(root, "Inbox\Projekte"))
    End Sub

    <Fact>
    Public Sub Copy_PutsACopyWithItemsUnderTheDestination()
        Dim root As String = NewStore("Inbox\Projekte\A\a.eml:10", "Inbox\Projekte\b.eml:20", "Archiv\")
        Click(f.Button2, "Mailbox\Inbox\Projekte")
        Click(f.Button5, "Mailbox\Archiv")
        OnUi(Sub() f.subfolder_only.Checked = False)
        Assert.Equal("Der Ordner 'Projekte' wurde nach 'Archiv' kopiert.", Click(f.Button7, "Ja"))
        Assert.True(OnDisk(root, "Archiv\Projekte\A\a.eml") And OnDisk(root, "Archiv\Projekte\b.eml"))
        ' The source keeps its items as well, so this was a copy, not a move.
        Assert.True(OnDisk(root, "Inbox\Projekte\A\a.eml") And OnDisk(root, "Inbox\Projekte\b.eml"))
    End Sub

    <Fact>
    Public Sub DeleteEmpty_ListsEveryEmptyFolderBelowThePickAndDeletesTheTickedOnes()
        Dim root As String = NewStore("Inbox\Leer\", "Inbox\Voll\a.eml:5", "Inbox\Eltern\Kind\", "Archiv\")
        Click(f.Button12, "Mailbox")
        ' A folder is listed only if it has neither items nor subfolders. Eltern holds Kind and
        ' Voll holds a.eml, so neither appears, while Archiv, Kind and Leer do.
        Assert.Equal({"Mailbox\Archiv", "Mailbox\Inbox\Eltern\Kind", "Mailbox\Inbox\Leer"}, Column(f.folder_delete_DataGridView, "path"))
        Tick(f.folder_delete_DataGridView, "Leer", False)
        ' Leer was unticked, so 2 of the 3 listed folders are deleted.
        Assert.Equal("2 (von 3) Unterordner des Ordners 'Mailbox' wurden gelöscht.", Click(f.Button11, "Ja"))
        Assert.False(OnDisk(root, "Archiv") Or OnDisk(root, "Inbox\Eltern\Kind"))
        ' Eltern is still there even though Kind is gone, so deleting does not go on to remove a
        ' parent that becomes empty. The grid then keeps only the row that was not deleted.
        Assert.True(OnDisk(root, "Inbox\Leer") And OnDisk(root, "Inbox\Eltern") And OnDisk(root, "Inbox\Voll\a.eml"))
        Assert.Equal({"Mailbox\Inbox\Leer"}, Column(f.folder_delete_DataGridView, "path"))
    End Sub

    <Fact>
    Public Sub Structure_RecreatesTheFolderTreeWithoutItems()
        Dim root As String = NewStore("Inbox\Projekte\A\A1\a.eml:10", "Inbox\Projekte\B\", "Archiv\Alt\")
        Click(f.Button16, "Mailbox\Inbox\Projekte")
        Click(f.Button15, "Mailbox\Archiv")
        OnUi(Sub() f.folder_structure_subfolders.Checked = False)
        Assert.Equal("Die Ordnerstruktur wurde angelegt.", Click(f.Button14, "Ja"))
        Assert.True(OnDisk(root, "Archiv\Projekte\A\A1") And OnDisk(root, "Archiv\Projekte\B"))
        ' The copied tree gets A1 but not a.eml, so only folders are recreated. Archiv\Alt gains
        ' nothing, so the structure is placed only directly under the chosen destination.
        Assert.False(OnDisk(root, "Archiv\Projekte\A\A1\a.eml") Or OnDisk(root, "Archiv\Alt\A"))
    End Sub

    <Fact>
    Public Sub Sizes_ListEachFolderLargestFirstWithTotalsThenFinishedFadesOut()
        ' The files are 1 MiB, 0.5 MiB and 2 MiB. Inbox therefore totals 1.5 in two items,
        ' Projekte 2 in one item, and Leer 0, which gives the largest-first order Projekte, Inbox,
        ' Leer and totals of 3 items and 3.5.
        NewStore("Inbox\a.eml:1048576", "Inbox\b.eml:524288", "Inbox\Projekte\c.eml:2097152", "Inbox\Leer\")
        Assert.Equal("Fertig", Click(f.folder_size_btn, "Mailbox\Inbox"))
        Assert.Equal({"Mailbox\Inbox\Projekte", "Mailbox\Inbox", "Mailbox\Inbox\Leer"}, Column(f.folder_size_DataGridView, "path"))
        ' CStr and Format are used so that the expected text has the same decimal separator as the
        ' current culture.
        Assert.Equal({"2", CStr(1.5), "0"}, Column(f.folder_size_DataGridView, "size_mb"))
        Assert.Equal({"1", "2", "0"}, Column(f.folder_size_DataGridView, "items"))
        Assert.Equal("3|" & Format(3.5, "0.00"), OnUi(Function() f.folder_size_sum_anz.Text & "|" & f.folder_size_sum_mb.Text))
        ' The test waits long enough for the "Fertig" status to clear before checking that the
        ' status line is empty.
        Threading.Thread.Sleep(4000)
        Assert.Equal("", OnUi(Function() f.Status.Text))
    End Sub

    <Fact>
    Public Sub Clipboard_TakesTheSizeTable()
        NewStore("Inbox\Projekte\c.eml:2097152")
        Click(f.Button17)
        Click(f.folder_size_clipboard_btn, "OK")
        Dim lines() As String = OnUi(Function() Clipboard.GetText()).Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(3, lines.Length)
        ' The folder path stands between tabs in the first line, so the table is copied as
        ' tab-separated text.
        Assert.Contains(vbTab & "Mailbox\Inbox\Projekte" & vbTab, lines(0))
    End Sub

    <Fact>
    Public Sub HelpLink_OpensTheToolsPageWithTheUrlOpener()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Dim opened As String = Path.Combine(dir, "opened")
        ' The script writes whatever arguments it gets into the "opened" file. Putting its
        ' directory first on PATH, with ":" as the Unix separator, means opening the link runs
        ' this script.
        File.WriteAllText(Path.Combine(dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$@"" > " & opened & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(dir, "xdg-open")).WaitForExit()
        Dim path_before As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", dir & ":" & path_before)
        Try
            Start()
            ' OnLinkClicked is protected, so it is called through reflection to raise the
            ' LinkClicked event as a click would.
            OnUi(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.LinkLabel1, {New LinkLabelLinkClickedEventArgs(f.LinkLabel1.Links(0))}))
            ' The link may be opened asynchronously, so the test waits up to 100 × 100 ms, which
            ' is 10 seconds, for the file to appear.
            For i As Integer = 1 To 100
                If File.Exists(opened) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Contains("/tools/outlooktool/outlooktool.htm", File.ReadAllText(opened))
        Finally
            ' PATH is process-wide, so it is restored even when the assertion fails.
            Environment.SetEnvironmentVariable("PATH", path_before)
        End Try
    End Sub

    <Fact>
    Public Sub TabChange_ClearsTheStatusLine()
        OnUi(Sub() f.Folder_search.Text = "")
        ' An empty search text puts a message on the status line. Switching tabs must clear that
        ' message.
        Assert.Equal("Es wurde kein Suchstring eingegeben.", Click(f.Button3))
        OnUi(Sub() f.TabControl1.SelectedTab = f.TabPage1)
        Assert.Equal("", OnUi(Function() f.Status.Text))
    End Sub

End Class
