' Stand-in for Microsoft Outlook, which can't be had here: the few automation objects that
' OutlookTool calls by late binding, working on a folder tree on disk. The directory named by
' OUTLOOK_STORE is the store's root folder, each directory below it a mail folder and each file
' in it an item. OUTLOOK_INSPECTOR names the item file that is open in the active inspector.
Imports System.IO
Imports System.Windows.Forms

Public Class Application

    ''' <summary>
    ''' Outlook accepts only "MAPI" here; this stub ignores the argument and returns a namespace for
    ''' any string.
    ''' </summary>
    Public Function GetNamespace(xtype As String) As [NameSpace]
        Return New [NameSpace]
    End Function

    ''' <summary>
    ''' Nothing when no item is open.
    ''' </summary>
    Public Function ActiveInspector() As Inspector
        Dim xitem As String = Environment.GetEnvironmentVariable("OUTLOOK_INSPECTOR")
        If String.IsNullOrEmpty(xitem) Then Return Nothing
        Return New Inspector With {.CurrentItem = New MailItem(Path.Combine([NameSpace].Root, xitem))}
    End Function

End Class

Public Class Inspector
    Public Property CurrentItem As MailItem
End Class

Public Class [NameSpace]

    Friend Shared ReadOnly Property Root As String
        Get
            Dim xroot As String = Environment.GetEnvironmentVariable("OUTLOOK_STORE")
            If String.IsNullOrEmpty(xroot) OrElse Not Directory.Exists(xroot) Then Throw New IOException("OUTLOOK_STORE names no folder.")
            Return Path.GetFullPath(xroot).TrimEnd(Path.DirectorySeparatorChar)
        End Get
    End Property

    Public ReadOnly Property DefaultStore As Store
        Get
            Return New Store
        End Get
    End Property

    ''' <summary>
    ''' 6 is the Inbox.
    ''' </summary>
    Public Function GetDefaultFolder(xtype As Integer) As Folder
        ' Outlook maps many default-folder numbers (3 Deleted Items, 5 Sent Items and more), but
        ' this stub knows only the Inbox and throws for every other number.
        If xtype <> 6 Then Throw New ArgumentException("Only the Inbox (6) is known.")
        Return GetFolderFromID("\Inbox", Root)
    End Function

    Public Function GetFolderFromID(xentryid As String, Optional xstoreid As String = Nothing) As Folder
        Dim xpath As String = Root & xentryid.TrimEnd("\"c).Replace("\"c, Path.DirectorySeparatorChar)
        If (xstoreid IsNot Nothing AndAlso xstoreid <> Root) OrElse Not Directory.Exists(xpath) Then
            Throw New IOException("Der Ordner wurde nicht gefunden.")
        End If
        Return New Folder(xpath)
    End Function

    ''' <summary>
    ''' A modal list of every folder of the store; Nothing when cancelled.
    ''' </summary>
    Public Function PickFolder() As Folder
        Dim xall As New List(Of Folder)
        add_tree(New Folder(Root), xall)
        Using xform As New Form, xlist As New ListBox, xok As New Button, xcancel As New Button
            xform.Text = "Ordner auswählen"
            xform.ClientSize = New Drawing.Size(360, 320)
            xlist.SetBounds(8, 8, 344, 268)
            For Each xfolder As Folder In xall
                xlist.Items.Add((Path.GetFileName(Root) & xfolder.EntryID).TrimEnd("\"c))
            Next
            xlist.SelectedIndex = 0
            xok.SetBounds(196, 286, 75, 25)
            xok.Text = "OK"
            xok.DialogResult = DialogResult.OK
            xcancel.SetBounds(277, 286, 75, 25)
            xcancel.Text = "Abbrechen"
            xcancel.DialogResult = DialogResult.Cancel
            xform.Controls.AddRange({xlist, xok, xcancel})
            xform.AcceptButton = xok
            xform.CancelButton = xcancel
            xform.ActiveControl = xlist
            If xform.ShowDialog() <> DialogResult.OK OrElse xlist.SelectedIndex < 0 Then Return Nothing
            Return xall(xlist.SelectedIndex)
        End Using
    End Function

    Private Sub add_tree(xfolder As Folder, xall As List(Of Folder))
        xall.Add(xfolder)
        For Each xsub As Folder In xfolder.Folders
            add_tree(xsub, xall)
        Next
    End Sub

End Class

Public Class Store
    Public Function GetRootFolder() As Folder
        Return New Folder([NameSpace].Root)
    End Function
End Class

Public Class Folder

    Friend ReadOnly FullPath As String

    Public Sub New(xpath As String)
        FullPath = xpath
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Path.GetFileName(FullPath)
        End Get
    End Property

    ''' <summary>
    ''' The path below the store's root, "\" for the root itself.
    ''' </summary>
    Public ReadOnly Property EntryID As String
        Get
            Return "\" & FullPath.Substring([NameSpace].Root.Length).Replace(Path.DirectorySeparatorChar, "\"c).TrimStart("\"c)
        End Get
    End Property

    Public ReadOnly Property StoreID As String
        Get
            Return [NameSpace].Root
        End Get
    End Property

    ''' <summary>
    ''' The parent folder; for the root the NameSpace.
    ''' </summary>
    Public ReadOnly Property Parent As Object
        Get
            If FullPath = [NameSpace].Root Then Return New [NameSpace]
            Return New Folder(Path.GetDirectoryName(FullPath))
        End Get
    End Property

    Public ReadOnly Property Folders As Folders
        Get
            Return New Folders(Me)
        End Get
    End Property

    Public ReadOnly Property Items As Items
        Get
            Return New Items(Directory.GetFiles(FullPath))
        End Get
    End Property

    Public Function GetTable(xfilter As String) As Table
        ' The filter is ignored here, so every item of the folder becomes a row, whereas Outlook
        ' keeps only the rows that match the filter.
        Return New Table(Items.Files)
    End Function

    Public Sub MoveTo(xdestination As Folder)
        Directory.Move(FullPath, Path.Combine(xdestination.FullPath, Name))
    End Sub

    ''' <summary>
    ''' Copies the folder with its items and subfolders under the destination.
    ''' </summary>
    Public Function CopyTo(xdestination As Folder) As Folder
        Dim xcopy As Folder = xdestination.Folders.Add(Name)
        For Each xfile As String In Items.Files
            File.Copy(xfile, Path.Combine(xcopy.FullPath, Path.GetFileName(xfile)))
        Next
        For Each xsub As Folder In Folders
            xsub.CopyTo(xcopy)
        Next
        Return xcopy
    End Function

    Public Sub Delete()
        ' Outlook moves a deleted folder to Deleted Items unless it is already there; this stub
        ' removes the directory and everything in it for good.
        Directory.Delete(FullPath, True)
    End Sub

End Class

Public Class Folders
    Implements IEnumerable

    Private ReadOnly parent_folder As Folder
    Private ReadOnly paths As String()

    Friend Sub New(xparent As Folder)
        parent_folder = xparent
        paths = Directory.GetDirectories(xparent.FullPath)
        Array.Sort(paths, StringComparer.OrdinalIgnoreCase)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return paths.Length
        End Get
    End Property

    ''' <summary>
    ''' 1-based, as in Outlook.
    ''' </summary>
    Default Public ReadOnly Property Item(xindex As Integer) As Folder
        Get
            ' Outlook's Folders.Item also takes a folder's name; this stub takes only a 1-based
            ' number and fails on a string.
            Return New Folder(paths(xindex - 1))
        End Get
    End Property

    Public Function Add(xname As String) As Folder
        Dim xpath As String = Path.Combine(parent_folder.FullPath, xname)
        If Directory.Exists(xpath) Then Throw New IOException("Der Ordner '" & xname & "' ist bereits vorhanden.")
        Directory.CreateDirectory(xpath)
        Return New Folder(xpath)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return paths.Select(Function(xpath) New Folder(xpath)).GetEnumerator()
    End Function

End Class

Public Class Items

    Friend ReadOnly Files As String()

    Friend Sub New(xfiles As String())
        Files = xfiles
        Array.Sort(Files, StringComparer.OrdinalIgnoreCase)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Files.Length
        End Get
    End Property

End Class

''' <summary>
''' One row an item, with the columns that were added.
''' </summary>
Public Class Table

    Private ReadOnly files As String()
    Private position As Integer
    Public ReadOnly Columns As New Columns

    Friend Sub New(xfiles As String())
        files = xfiles
    End Sub

    Public ReadOnly Property EndOfTable As Boolean
        Get
            Return position >= files.Length
        End Get
    End Property

    Public Function GetNextRow() As Row
        position += 1
        Return New Row(files(position - 1), Columns)
    End Function

End Class

Public Class Columns

    Friend ReadOnly Names As New List(Of String)

    Public Sub RemoveAll()
        Names.Clear()
    End Sub

    Public Sub Add(xname As String)
        Names.Add(xname)
    End Sub

End Class

Public Class Row

    Private ReadOnly file_path As String
    Private ReadOnly xcolumns As Columns

    Friend Sub New(xfile As String, xcols As Columns)
        file_path = xfile
        xcolumns = xcols
    End Sub

    ''' <summary>
    ''' Only "Size" (bytes) is known, and only when it was added to the columns.
    ''' </summary>
    Default Public ReadOnly Property Item(xcolumn As String) As Object
        Get
            If Not xcolumns.Names.Contains(xcolumn, StringComparer.OrdinalIgnoreCase) OrElse LCase(xcolumn) <> "size" Then
                Throw New ArgumentException("Unbekannte Spalte '" & xcolumn & "'.")
            End If
            Return New FileInfo(file_path).Length
        End Get
    End Property

End Class

Public Class MailItem

    Private ReadOnly file_path As String

    Friend Sub New(xfile As String)
        If Not File.Exists(xfile) Then Throw New IOException("Das Element wurde nicht gefunden.")
        file_path = xfile
    End Sub

    Public ReadOnly Property Subject As String
        Get
            Return Path.GetFileNameWithoutExtension(file_path)
        End Get
    End Property

    Public ReadOnly Property EntryID As String
        Get
            Return New Folder(Path.GetDirectoryName(file_path)).EntryID.TrimEnd("\"c) & "\" & Path.GetFileName(file_path)
        End Get
    End Property

    Public ReadOnly Property CreationTime As Date
        Get
            Return File.GetCreationTime(file_path)
        End Get
    End Property

    Public ReadOnly Property LastModificationTime As Date
        Get
            Return File.GetLastWriteTime(file_path)
        End Get
    End Property

    ''' <summary>
    ''' Outlook's class codes: 43 mail, 40 contact, 26 appointment, 45 post for any other file.
    ''' </summary>
    Public ReadOnly Property [Class] As Integer
        Get
            Select Case LCase(Path.GetExtension(file_path))
                Case ".eml", ".msg" : Return 43
                Case ".vcf" : Return 40
                Case ".ics" : Return 26
                Case Else : Return 45
            End Select
        End Get
    End Property

    Public ReadOnly Property Parent As Folder
        Get
            Return New Folder(Path.GetDirectoryName(file_path))
        End Get
    End Property

End Class
