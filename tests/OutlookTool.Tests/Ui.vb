Imports System.IO
Imports System.Threading

''' <summary>
''' The tests share one window, so they run one after another; the Outlook process stops after them.
''' </summary>
<CollectionDefinition("Window")>
Public Class Window
    Implements ICollectionFixture(Of Window), IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        StopOutlook()
    End Sub

End Class

''' <summary>
''' The program as Allgemein.main starts it, on a UI thread of its own, with the Outlook stand-in
''' running; a store folder made by each test; clicks whose dialogs are answered from a timer.
''' </summary>
Public Module Ui

    Public StartState As String
    Private outlook_process As Process

    Public ReadOnly Property f As start
        Get
            Return Allgemein.f
        End Get
    End Property

    Public Sub Start()
        If StartState IsNot Nothing Then Return
        StartOutlook()
        make_store({"Inbox\"})
        ' An ini file beside the program, as the program names it, must not stop the start.
        File.WriteAllText(Class_h.programm_verzeichnis() & Class_h.programm_datei() & ".ini", "")
        Dim ready As New ManualResetEvent(False)
        Dim ui_thread As New Thread(
            Sub()
                AddHandler Allgemein.f.Shown, Sub()
                                                  StartState = f.Text & "|" & f.Version_lbl.Text & "|" & f.TabControl1.SelectedTab.Name & "|" & f.folder_select.Text & "|" & f.Status.Text
                                                  ready.Set()
                                              End Sub
                Allgemein.main()
            End Sub)
        ui_thread.SetApartmentState(ApartmentState.STA)
        ui_thread.IsBackground = True
        ui_thread.Start()
        Assert.True(ready.WaitOne(60000), "The window did not open.")
    End Sub

    ''' <summary>
    ''' An executable file named outlook that only waits, as the program looks for that process.
    ''' </summary>
    Public Sub StartOutlook()
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        File.Copy("/bin/sleep", Path.Combine(dir, "outlook"))
        outlook_process = Process.Start(New ProcessStartInfo(Path.Combine(dir, "outlook"), "3600") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
    End Sub

    Public Sub StopOutlook()
        If outlook_process.HasExited Then Return
        outlook_process.Kill()
        outlook_process.WaitForExit()
    End Sub

    ''' <summary>
    ''' A new store named Mailbox: "a\b\" makes a folder, "a\x.eml:1000" a file of 1000 bytes.
    ''' </summary>
    Public Function NewStore(ParamArray entries() As String) As String
        Start()
        Return make_store(entries)
    End Function

    Private Function make_store(entries() As String) As String
        Dim root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "Mailbox")
        Directory.CreateDirectory(root)
        For Each entry As String In entries
            Dim parts() As String = entry.Split(":"c)
            Dim full As String = Path.Combine(root, parts(0).Replace("\"c, Path.DirectorySeparatorChar))
            Directory.CreateDirectory(Path.GetDirectoryName(full))
            If parts.Length > 1 Then File.WriteAllBytes(full, New Byte(CInt(parts(1)) - 1) {})
        Next
        Environment.SetEnvironmentVariable("OUTLOOK_STORE", root)
        Return root
    End Function

    Public Function OnDisk(root As String, relative As String) As Boolean
        Dim full As String = Path.Combine(root, relative.Replace("\"c, Path.DirectorySeparatorChar))
        Return Directory.Exists(full) OrElse File.Exists(full)
    End Function

    Public Sub OnUi(action As Action)
        f.Invoke(action)
    End Sub

    Public Function OnUi(Of T)(fn As Func(Of T)) As T
        Return CType(f.Invoke(fn), T)
    End Function

    ''' <summary>
    ''' Shows the button's tab and clicks it; each dialog that opens takes the next answer: a folder
    ''' path for the picker ("" cancels it), "Ja", "Nein" or "OK" for a message box. Returns the
    ''' status line.
    ''' </summary>
    Public Function Click(button As Button, ParamArray answers() As String) As String
        Start()
        Dim pending As New Queue(Of String)(answers)
        Dim unexpected As String = Nothing
        OnUi(Sub()
                 Dim page As Control = button
                 Do Until TypeOf page Is TabPage
                     page = page.Parent
                 Loop
                 f.TabControl1.SelectedTab = CType(page, TabPage)
                 Dim answered As New HashSet(Of Form)
                 Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                 AddHandler timer.Tick,
                     Sub()
                         For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToArray()
                             If dialog Is f OrElse Not dialog.Visible OrElse Not answered.Add(dialog) Then Continue For
                             If pending.Count = 0 Then
                                 unexpected = "a dialog with no answer"
                                 Answer(dialog, "")
                             ElseIf Not Answer(dialog, pending.Dequeue()) Then
                                 unexpected = "an answer that the dialog did not offer: " & dialog.GetType().Name & " " & dialog.Text
                             End If
                         Next
                     End Sub
                 timer.Start()
                 Try
                     button.PerformClick()
                 Finally
                     timer.Dispose()
                 End Try
             End Sub)
        Assert.Null(unexpected)
        Assert.Empty(pending)
        Return OnUi(Function() f.Status.Text)
    End Function

    Private Function Answer(dialog As Form, text As String) As Boolean
        Dim list As ListBox = dialog.Controls.OfType(Of ListBox)().FirstOrDefault()
        If list IsNot Nothing Then
            If text = "" Then dialog.CancelButton.PerformClick() : Return True
            list.SelectedItem = text
            If CStr(list.SelectedItem) <> text Then dialog.CancelButton.PerformClick() : Return False
            dialog.AcceptButton.PerformClick()
            Return True
        End If
        Dim names As New Dictionary(Of String, String()) From {{"Ja", {"Ja", "Yes"}}, {"Nein", {"Nein", "No"}}, {"OK", {"OK"}}, {"", {"Nein", "No", "Abbrechen", "Cancel", "OK"}}}
        For Each name As String In names(text)
            For Each b As Button In dialog.Controls.OfType(Of Button)()
                If b.Text.Replace("&", "") = name Then b.PerformClick() : Return True
            Next
        Next
        dialog.Close()
        Return False
    End Function

    ''' <summary>
    ''' The grid's values of one column, row by row as shown.
    ''' </summary>
    Public Function Column(grid As DataGridView, name As String) As String()
        Return OnUi(Function() grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(name).Value)).ToArray())
    End Function

    ''' <summary>
    ''' Ticks or unticks the row whose folder has this name, as a user does in the grid.
    ''' </summary>
    Public Sub Tick(grid As DataGridView, folder_name As String, ticked As Boolean)
        OnUi(Sub() grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells("name").Value) = folder_name).Cells("select").Value = ticked)
    End Sub

End Module
