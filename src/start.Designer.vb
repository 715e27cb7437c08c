<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class start
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Wird vom Windows Form-Designer benötigt.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CurrentItem_info_text = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.folder_select = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.folder_entryid = New System.Windows.Forms.TextBox()
        Me.folder_Storeid = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Folder_search = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Folder_info_text = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.folder_source = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.folder_source_entryid = New System.Windows.Forms.TextBox()
        Me.folder_source_Storeid = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.folder_destination = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.folder_destination_entryid = New System.Windows.Forms.TextBox()
        Me.folder_destination_Storeid = New System.Windows.Forms.TextBox()
        Me.subfolder_only = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.subfolder_DataGridView = New System.Windows.Forms.DataGridView()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.folder_delete_source = New System.Windows.Forms.TextBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.folder_delete_source_entryid = New System.Windows.Forms.TextBox()
        Me.folder_delete_source_storeid = New System.Windows.Forms.TextBox()
        Me.folder_delete_select_all = New System.Windows.Forms.CheckBox()
        Me.folder_delete_DataGridView = New System.Windows.Forms.DataGridView()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.folder_structure_source = New System.Windows.Forms.TextBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.folder_structure_source_entryid = New System.Windows.Forms.TextBox()
        Me.folder_structure_source_storeid = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.folder_structure_destination = New System.Windows.Forms.TextBox()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.folder_structure_destination_entryid = New System.Windows.Forms.TextBox()
        Me.folder_structure_destination_storeid = New System.Windows.Forms.TextBox()
        Me.folder_structure_subfolders = New System.Windows.Forms.CheckBox()
        Me.folder_structure_select_all = New System.Windows.Forms.CheckBox()
        Me.folder_structure_DataGridView = New System.Windows.Forms.DataGridView()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.folder_size_source = New System.Windows.Forms.TextBox()
        Me.folder_size_btn = New System.Windows.Forms.Button()
        Me.folder_size_source_entryid = New System.Windows.Forms.TextBox()
        Me.folder_size_source_storeid = New System.Windows.Forms.TextBox()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.folder_size_DataGridView = New System.Windows.Forms.DataGridView()
        Me.folder_size_sum_anz = New System.Windows.Forms.Label()
        Me.folder_size_sum_mb = New System.Windows.Forms.Label()
        Me.folder_size_clipboard_btn = New System.Windows.Forms.Button()
        Me.folder_size_cancel_btn = New System.Windows.Forms.Button()
        Me.Status = New System.Windows.Forms.Label()
        Me.Version_lbl = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Timer_status_ausblenden = New System.Windows.Forms.Timer(Me.components)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Size = New System.Drawing.Size(644, 410)
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.CurrentItem_info_text)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "Info"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.folder_select)
        Me.TabPage2.Controls.Add(Me.Button4)
        Me.TabPage2.Controls.Add(Me.folder_entryid)
        Me.TabPage2.Controls.Add(Me.folder_Storeid)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.Folder_search)
        Me.TabPage2.Controls.Add(Me.Button3)
        Me.TabPage2.Controls.Add(Me.Folder_info_text)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "Ordner suchen"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.folder_source)
        Me.TabPage3.Controls.Add(Me.Button2)
        Me.TabPage3.Controls.Add(Me.folder_source_entryid)
        Me.TabPage3.Controls.Add(Me.folder_source_Storeid)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.folder_destination)
        Me.TabPage3.Controls.Add(Me.Button5)
        Me.TabPage3.Controls.Add(Me.folder_destination_entryid)
        Me.TabPage3.Controls.Add(Me.folder_destination_Storeid)
        Me.TabPage3.Controls.Add(Me.subfolder_only)
        Me.TabPage3.Controls.Add(Me.CheckBox1)
        Me.TabPage3.Controls.Add(Me.subfolder_DataGridView)
        Me.TabPage3.Controls.Add(Me.Button6)
        Me.TabPage3.Controls.Add(Me.Button7)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Text = "Ordner verschieben / kopieren"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.folder_delete_source)
        Me.TabPage4.Controls.Add(Me.Button12)
        Me.TabPage4.Controls.Add(Me.folder_delete_source_entryid)
        Me.TabPage4.Controls.Add(Me.folder_delete_source_storeid)
        Me.TabPage4.Controls.Add(Me.folder_delete_select_all)
        Me.TabPage4.Controls.Add(Me.folder_delete_DataGridView)
        Me.TabPage4.Controls.Add(Me.Button11)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Text = "Leere Ordner"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label9)
        Me.TabPage5.Controls.Add(Me.folder_structure_source)
        Me.TabPage5.Controls.Add(Me.Button16)
        Me.TabPage5.Controls.Add(Me.folder_structure_source_entryid)
        Me.TabPage5.Controls.Add(Me.folder_structure_source_storeid)
        Me.TabPage5.Controls.Add(Me.Label8)
        Me.TabPage5.Controls.Add(Me.folder_structure_destination)
        Me.TabPage5.Controls.Add(Me.Button15)
        Me.TabPage5.Controls.Add(Me.folder_structure_destination_entryid)
        Me.TabPage5.Controls.Add(Me.folder_structure_destination_storeid)
        Me.TabPage5.Controls.Add(Me.folder_structure_subfolders)
        Me.TabPage5.Controls.Add(Me.folder_structure_select_all)
        Me.TabPage5.Controls.Add(Me.folder_structure_DataGridView)
        Me.TabPage5.Controls.Add(Me.Button14)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Text = "Ordnerstruktur"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Label10)
        Me.TabPage6.Controls.Add(Me.folder_size_source)
        Me.TabPage6.Controls.Add(Me.folder_size_btn)
        Me.TabPage6.Controls.Add(Me.folder_size_source_entryid)
        Me.TabPage6.Controls.Add(Me.folder_size_source_storeid)
        Me.TabPage6.Controls.Add(Me.Button17)
        Me.TabPage6.Controls.Add(Me.folder_size_DataGridView)
        Me.TabPage6.Controls.Add(Me.folder_size_sum_anz)
        Me.TabPage6.Controls.Add(Me.folder_size_sum_mb)
        Me.TabPage6.Controls.Add(Me.folder_size_clipboard_btn)
        Me.TabPage6.Controls.Add(Me.folder_size_cancel_btn)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Text = "Ordnergröße"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(90, 23)
        Me.Button1.Text = "Info"
        '
        'CurrentItem_info_text
        '
        Me.CurrentItem_info_text.Multiline = True
        Me.CurrentItem_info_text.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.CurrentItem_info_text.Location = New System.Drawing.Point(8, 40)
        Me.CurrentItem_info_text.Name = "CurrentItem_info_text"
        Me.CurrentItem_info_text.Size = New System.Drawing.Size(616, 330)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.Text = "Ordner:"
        '
        'folder_select
        '
        Me.folder_select.Location = New System.Drawing.Point(90, 8)
        Me.folder_select.Name = "folder_select"
        Me.folder_select.Size = New System.Drawing.Size(440, 20)
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(540, 7)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(90, 23)
        Me.Button4.Text = "Wählen"
        '
        'folder_entryid
        '
        Me.folder_entryid.Visible = False
        Me.folder_entryid.Location = New System.Drawing.Point(90, 8)
        Me.folder_entryid.Name = "folder_entryid"
        Me.folder_entryid.Size = New System.Drawing.Size(100, 20)
        '
        'folder_Storeid
        '
        Me.folder_Storeid.Visible = False
        Me.folder_Storeid.Location = New System.Drawing.Point(90, 8)
        Me.folder_Storeid.Name = "folder_Storeid"
        Me.folder_Storeid.Size = New System.Drawing.Size(100, 20)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.Text = "Suchen:"
        '
        'Folder_search
        '
        Me.Folder_search.Location = New System.Drawing.Point(90, 38)
        Me.Folder_search.Name = "Folder_search"
        Me.Folder_search.Size = New System.Drawing.Size(440, 20)
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(540, 37)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(90, 23)
        Me.Button3.Text = "Suchen"
        '
        'Folder_info_text
        '
        Me.Folder_info_text.Multiline = True
        Me.Folder_info_text.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Folder_info_text.Location = New System.Drawing.Point(8, 70)
        Me.Folder_info_text.Name = "Folder_info_text"
        Me.Folder_info_text.Size = New System.Drawing.Size(616, 300)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 20)
        Me.Label3.Text = "Quelle:"
        '
        'folder_source
        '
        Me.folder_source.Location = New System.Drawing.Point(90, 8)
        Me.folder_source.Name = "folder_source"
        Me.folder_source.Size = New System.Drawing.Size(440, 20)
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(540, 7)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(90, 23)
        Me.Button2.Text = "Wählen"
        '
        'folder_source_entryid
        '
        Me.folder_source_entryid.Visible = False
        Me.folder_source_entryid.Location = New System.Drawing.Point(90, 8)
        Me.folder_source_entryid.Name = "folder_source_entryid"
        Me.folder_source_entryid.Size = New System.Drawing.Size(100, 20)
        '
        'folder_source_Storeid
        '
        Me.folder_source_Storeid.Visible = False
        Me.folder_source_Storeid.Location = New System.Drawing.Point(90, 8)
        Me.folder_source_Storeid.Name = "folder_source_Storeid"
        Me.folder_source_Storeid.Size = New System.Drawing.Size(100, 20)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 20)
        Me.Label4.Text = "Ziel:"
        '
        'folder_destination
        '
        Me.folder_destination.Location = New System.Drawing.Point(90, 38)
        Me.folder_destination.Name = "folder_destination"
        Me.folder_destination.Size = New System.Drawing.Size(440, 20)
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(540, 37)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(90, 23)
        Me.Button5.Text = "Wählen"
        '
        'folder_destination_entryid
        '
        Me.folder_destination_entryid.Visible = False
        Me.folder_destination_entryid.Location = New System.Drawing.Point(90, 38)
        Me.folder_destination_entryid.Name = "folder_destination_entryid"
        Me.folder_destination_entryid.Size = New System.Drawing.Size(100, 20)
        '
        'folder_destination_Storeid
        '
        Me.folder_destination_Storeid.Visible = False
        Me.folder_destination_Storeid.Location = New System.Drawing.Point(90, 38)
        Me.folder_destination_Storeid.Name = "folder_destination_Storeid"
        Me.folder_destination_Storeid.Size = New System.Drawing.Size(100, 20)
        '
        'subfolder_only
        '
        Me.subfolder_only.Visible = False
        Me.subfolder_only.Location = New System.Drawing.Point(8, 68)
        Me.subfolder_only.Name = "subfolder_only"
        Me.subfolder_only.Size = New System.Drawing.Size(230, 20)
        Me.subfolder_only.Text = "Nur selektierte Unterordner"
        '
        'CheckBox1
        '
        Me.CheckBox1.Visible = False
        Me.CheckBox1.Location = New System.Drawing.Point(250, 68)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(150, 20)
        Me.CheckBox1.Text = "alle / keine"
        '
        'subfolder_DataGridView
        '
        Me.subfolder_DataGridView.Location = New System.Drawing.Point(8, 94)
        Me.subfolder_DataGridView.Name = "subfolder_DataGridView"
        Me.subfolder_DataGridView.Size = New System.Drawing.Size(616, 250)
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(420, 350)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(100, 23)
        Me.Button6.Text = "Verschieben"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(524, 350)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(100, 23)
        Me.Button7.Text = "Kopieren"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 11)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 20)
        Me.Label6.Text = "Ordner:"
        '
        'folder_delete_source
        '
        Me.folder_delete_source.Location = New System.Drawing.Point(90, 8)
        Me.folder_delete_source.Name = "folder_delete_source"
        Me.folder_delete_source.Size = New System.Drawing.Size(440, 20)
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(540, 7)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(90, 23)
        Me.Button12.Text = "Wählen"
        '
        'folder_delete_source_entryid
        '
        Me.folder_delete_source_entryid.Visible = False
        Me.folder_delete_source_entryid.Location = New System.Drawing.Point(90, 8)
        Me.folder_delete_source_entryid.Name = "folder_delete_source_entryid"
        Me.folder_delete_source_entryid.Size = New System.Drawing.Size(100, 20)
        '
        'folder_delete_source_storeid
        '
        Me.folder_delete_source_storeid.Visible = False
        Me.folder_delete_source_storeid.Location = New System.Drawing.Point(90, 8)
        Me.folder_delete_source_storeid.Name = "folder_delete_source_storeid"
        Me.folder_delete_source_storeid.Size = New System.Drawing.Size(100, 20)
        '
        'folder_delete_select_all
        '
        Me.folder_delete_select_all.Visible = False
        Me.folder_delete_select_all.Location = New System.Drawing.Point(8, 38)
        Me.folder_delete_select_all.Name = "folder_delete_select_all"
        Me.folder_delete_select_all.Size = New System.Drawing.Size(150, 20)
        Me.folder_delete_select_all.Text = "alle / keine"
        '
        'folder_delete_DataGridView
        '
        Me.folder_delete_DataGridView.Location = New System.Drawing.Point(8, 64)
        Me.folder_delete_DataGridView.Name = "folder_delete_DataGridView"
        Me.folder_delete_DataGridView.Size = New System.Drawing.Size(616, 280)
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(524, 350)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(100, 23)
        Me.Button11.Text = "Löschen"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 11)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 20)
        Me.Label9.Text = "Quelle:"
        '
        'folder_structure_source
        '
        Me.folder_structure_source.Location = New System.Drawing.Point(90, 8)
        Me.folder_structure_source.Name = "folder_structure_source"
        Me.folder_structure_source.Size = New System.Drawing.Size(440, 20)
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(540, 7)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(90, 23)
        Me.Button16.Text = "Wählen"
        '
        'folder_structure_source_entryid
        '
        Me.folder_structure_source_entryid.Visible = False
        Me.folder_structure_source_entryid.Location = New System.Drawing.Point(90, 8)
        Me.folder_structure_source_entryid.Name = "folder_structure_source_entryid"
        Me.folder_structure_source_entryid.Size = New System.Drawing.Size(100, 20)
        '
        'folder_structure_source_storeid
        '
        Me.folder_structure_source_storeid.Visible = False
        Me.folder_structure_source_storeid.Location = New System.Drawing.Point(90, 8)
        Me.folder_structure_source_storeid.Name = "folder_structure_source_storeid"
        Me.folder_structure_source_storeid.Size = New System.Drawing.Size(100, 20)
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 20)
        Me.Label8.Text = "Ziel:"
        '
        'folder_structure_destination
        '
        Me.folder_structure_destination.Location = New System.Drawing.Point(90, 38)
        Me.folder_structure_destination.Name = "folder_structure_destination"
        Me.folder_structure_destination.Size = New System.Drawing.Size(440, 20)
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(540, 37)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(90, 23)
        Me.Button15.Text = "Wählen"
        '
        'folder_structure_destination_entryid
        '
        Me.folder_structure_destination_entryid.Visible = False
        Me.folder_structure_destination_entryid.Location = New System.Drawing.Point(90, 38)
        Me.folder_structure_destination_entryid.Name = "folder_structure_destination_entryid"
        Me.folder_structure_destination_entryid.Size = New System.Drawing.Size(100, 20)
        '
        'folder_structure_destination_storeid
        '
        Me.folder_structure_destination_storeid.Visible = False
        Me.folder_structure_destination_storeid.Location = New System.Drawing.Point(90, 38)
        Me.folder_structure_destination_storeid.Name = "folder_structure_destination_storeid"
        Me.folder_structure_destination_storeid.Size = New System.Drawing.Size(100, 20)
        '
        'folder_structure_subfolders
        '
        Me.folder_structure_subfolders.Visible = False
        Me.folder_structure_subfolders.Location = New System.Drawing.Point(8, 68)
        Me.folder_structure_subfolders.Name = "folder_structure_subfolders"
        Me.folder_structure_subfolders.Size = New System.Drawing.Size(230, 20)
        Me.folder_structure_subfolders.Text = "Nur selektierte Unterordner"
        '
        'folder_structure_select_all
        '
        Me.folder_structure_select_all.Visible = False
        Me.folder_structure_select_all.Location = New System.Drawing.Point(250, 68)
        Me.folder_structure_select_all.Name = "folder_structure_select_all"
        Me.folder_structure_select_all.Size = New System.Drawing.Size(150, 20)
        Me.folder_structure_select_all.Text = "alle / keine"
        '
        'folder_structure_DataGridView
        '
        Me.folder_structure_DataGridView.Location = New System.Drawing.Point(8, 94)
        Me.folder_structure_DataGridView.Name = "folder_structure_DataGridView"
        Me.folder_structure_DataGridView.Size = New System.Drawing.Size(616, 250)
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(484, 350)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(140, 23)
        Me.Button14.Text = "Struktur kopieren"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 11)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 20)
        Me.Label10.Text = "Ordner:"
        '
        'folder_size_source
        '
        Me.folder_size_source.Location = New System.Drawing.Point(90, 8)
        Me.folder_size_source.Name = "folder_size_source"
        Me.folder_size_source.Size = New System.Drawing.Size(340, 20)
        '
        'folder_size_btn
        '
        Me.folder_size_btn.Location = New System.Drawing.Point(440, 7)
        Me.folder_size_btn.Name = "folder_size_btn"
        Me.folder_size_btn.Size = New System.Drawing.Size(90, 23)
        Me.folder_size_btn.Text = "Wählen"
        '
        'folder_size_source_entryid
        '
        Me.folder_size_source_entryid.Visible = False
        Me.folder_size_source_entryid.Location = New System.Drawing.Point(90, 8)
        Me.folder_size_source_entryid.Name = "folder_size_source_entryid"
        Me.folder_size_source_entryid.Size = New System.Drawing.Size(100, 20)
        '
        'folder_size_source_storeid
        '
        Me.folder_size_source_storeid.Visible = False
        Me.folder_size_source_storeid.Location = New System.Drawing.Point(90, 8)
        Me.folder_size_source_storeid.Name = "folder_size_source_storeid"
        Me.folder_size_source_storeid.Size = New System.Drawing.Size(100, 20)
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(534, 7)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(90, 23)
        Me.Button17.Text = "Mailbox"
        '
        'folder_size_DataGridView
        '
        Me.folder_size_DataGridView.Location = New System.Drawing.Point(8, 40)
        Me.folder_size_DataGridView.Name = "folder_size_DataGridView"
        Me.folder_size_DataGridView.Size = New System.Drawing.Size(616, 300)
        '
        'folder_size_sum_anz
        '
        Me.folder_size_sum_anz.Location = New System.Drawing.Point(8, 354)
        Me.folder_size_sum_anz.Name = "folder_size_sum_anz"
        Me.folder_size_sum_anz.Size = New System.Drawing.Size(100, 20)
        '
        'folder_size_sum_mb
        '
        Me.folder_size_sum_mb.Location = New System.Drawing.Point(110, 354)
        Me.folder_size_sum_mb.Name = "folder_size_sum_mb"
        Me.folder_size_sum_mb.Size = New System.Drawing.Size(100, 20)
        '
        'folder_size_clipboard_btn
        '
        Me.folder_size_clipboard_btn.Visible = False
        Me.folder_size_clipboard_btn.Location = New System.Drawing.Point(400, 350)
        Me.folder_size_clipboard_btn.Name = "folder_size_clipboard_btn"
        Me.folder_size_clipboard_btn.Size = New System.Drawing.Size(120, 23)
        Me.folder_size_clipboard_btn.Text = "Zwischenablage"
        '
        'folder_size_cancel_btn
        '
        Me.folder_size_cancel_btn.Visible = False
        Me.folder_size_cancel_btn.Location = New System.Drawing.Point(524, 350)
        Me.folder_size_cancel_btn.Name = "folder_size_cancel_btn"
        Me.folder_size_cancel_btn.Size = New System.Drawing.Size(100, 23)
        Me.folder_size_cancel_btn.Text = "Abbrechen"
        '
        'Status
        '
        Me.Status.AutoSize = False
        Me.Status.Location = New System.Drawing.Point(8, 426)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(540, 20)
        '
        'Version_lbl
        '
        Me.Version_lbl.Location = New System.Drawing.Point(556, 426)
        Me.Version_lbl.Name = "Version_lbl"
        Me.Version_lbl.Size = New System.Drawing.Size(50, 20)
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(610, 426)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(40, 20)
        Me.LinkLabel1.Text = "Hilfe"
        '
        'start
        '
        Me.ClientSize = New System.Drawing.Size(660, 452)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.Version_lbl)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Name = "start"
        Me.Text = "OutlookTool"
    End Sub


    Friend WithEvents Button1 As Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents Status As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents folder_select As TextBox
    Friend WithEvents Button4 As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents CurrentItem_info_text As TextBox
    Friend WithEvents Folder_info_text As TextBox
    Friend WithEvents folder_Storeid As TextBox
    Friend WithEvents folder_entryid As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Folder_search As TextBox
    Friend WithEvents folder_destination_Storeid As TextBox
    Friend WithEvents folder_destination_entryid As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents folder_destination As TextBox
    Friend WithEvents Button5 As Button
    Friend WithEvents folder_source_Storeid As TextBox
    Friend WithEvents folder_source_entryid As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents folder_source As TextBox
    Friend WithEvents Button2 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents subfolder_DataGridView As DataGridView
    Friend WithEvents subfolder_only As CheckBox
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents Button11 As Button
    Friend WithEvents folder_delete_DataGridView As DataGridView
    Friend WithEvents folder_delete_source_storeid As TextBox
    Friend WithEvents folder_delete_source_entryid As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents folder_delete_source As TextBox
    Friend WithEvents Button12 As Button
    Friend WithEvents folder_delete_select_all As CheckBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents folder_structure_select_all As CheckBox
    Friend WithEvents folder_structure_subfolders As CheckBox
    Friend WithEvents folder_structure_DataGridView As DataGridView
    Friend WithEvents folder_structure_destination_storeid As TextBox
    Friend WithEvents folder_structure_destination_entryid As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents folder_structure_destination As TextBox
    Friend WithEvents folder_structure_source_storeid As TextBox
    Friend WithEvents folder_structure_source_entryid As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents folder_structure_source As TextBox
    Friend WithEvents Button14 As Button
    Friend WithEvents Button15 As Button
    Friend WithEvents Button16 As Button
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Button8 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents TextBox6 As TextBox
    Friend WithEvents Button10 As Button
    Friend WithEvents Button13 As Button
    Friend WithEvents TabPage6 As TabPage
    Friend WithEvents folder_size_btn As Button
    Friend WithEvents folder_size_source_storeid As TextBox
    Friend WithEvents folder_size_source_entryid As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents folder_size_source As TextBox
    Friend WithEvents folder_size_DataGridView As DataGridView
    Friend WithEvents folder_size_clipboard_btn As Button
    Friend WithEvents folder_size_cancel_btn As Button
    Friend WithEvents folder_size_sum_anz As Label
    Friend WithEvents folder_size_sum_mb As Label
    Friend WithEvents Timer_status_ausblenden As Timer
    Friend WithEvents Button17 As Button
    Friend WithEvents Version_lbl As Label
    Friend WithEvents LinkLabel1 As LinkLabel
End Class
