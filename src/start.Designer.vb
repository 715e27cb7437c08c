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
