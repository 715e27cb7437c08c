' Starts the program and holds its shared state as module-level fields. Main reads settings,
' checks the database, gathers user and Outlook mailbox details, builds the folder table, sets up
' the form and then runs it. Each step function returns False to end startup, so the order in main
' matters: later steps rely on fields that earlier steps fill, such as vverzeichnis and the form
' f. The form instance f is created with the module and is filled in by several steps before
' Application.Run shows it.
Imports System.Data.SqlClient
Imports System.IO

Module Allgemein

    ' -------------------------------
    ' Variable
    ' -------------------------------
    Public xtext_fehler As String = ""

    Public vversion As String = ""
    Public vcaption As String
    Public vexcel_use As Boolean

    Public cl_al As New Class_Allgemein
    Public cl_h As New Class_h

    Public vlog_eventlog As Boolean
    Public vlog_file As Boolean
    Public vlog_table As Boolean
    Public vlog_file_name As String
    Public dt_log, dt_maps As DataTable

    Public voffset_schatten As Integer

    Public vini_datei As String
    Public vverzeichnis As String
    Public vusername, vdomain As String

    ''' <summary>
    ''' Single form instance shared by every startup step; start_05 and start_08 write into its
    ''' controls before start_10 runs it, so they must not replace it.
    ''' </summary>
    Public f As New start


    Public dt As New DataTable
    ''' <summary>
    ''' Declared with an upper bound of 100000, so it holds 100001 entries, indexes 0 through
    ''' 100000; vanz_verzeichnisse is the count kept beside it.
    ''' </summary>
    Public varray_verzeichnisse(100000) As String
    Public vanz_verzeichnisse As Integer

    Public objExcel, objOutlook, objMapi As Object
    Public vcopy As Boolean = False
    Public vcancel As Boolean = False

    Public v_db_server As String
    Public v_db_name As String
    Public v_db_user As String = ""
    Public v_db_pwd As String = ""
    Public v_db As OleDb.OleDbConnection
    ''' <summary>
    ''' Selects the branch in start_01: 1 reads an Access file, 2 reads SQL Server settings, and any
    ''' other value skips the database entirely.
    ''' </summary>
    Public v_db_typ As Integer

    ''' <summary>
    ''' Filled with columns once in start_05; because the table is module-level, running start_05 a
    ''' second time would add columns whose names already exist and throw.
    ''' </summary>
    Public dt_folder As New DataTable


    Public Sub main()

        ' These values are set before any start step, so start_01 sees v_db_typ = 0 and skips all
        ' database work.
        vversion = "0.07"
        vcaption = "OutlookTool"
        v_db_typ = 0
        vexcel_use = False
        vlog_eventlog = False
        vlog_file = True
        vlog_table = False

        ' Builds the log path from the program folder and the file name without its extension. If
        ' programm_datei returns "OutlookTool.exe" in "C:\Tools\", the log becomes
        ' "C:\Tools\OutlookTool.log". This relies on programm_verzeichnis ending with a separator,
        ' and the ini path below relies on the same.
        vlog_file_name = Class_h.programm_verzeichnis() & class_h_file.filename_without_extension_get(Class_h.programm_datei()) & ".log"

        Application.EnableVisualStyles()

        ' Each step that fails shows its own message, then ends the application before any later
        ' step runs.
        If start_01() = False Then Application.Exit() : Exit Sub

        If start_05() = False Then Application.Exit() : Exit Sub

        If start_08() = False Then Application.Exit() : Exit Sub

        start_10()

    End Sub

    Function start_01() As Boolean
        ' -----------------------------------------------------
        ' konfigurationsdatei einlesen
        ' -----------------------------------------------------
        start_01 = False

        Dim vprogramm_verzeichnis As String = Class_h.programm_verzeichnis()

        ' A count above one is treated as a second copy already running, so this copy stops.
        If Class_h_environment.Process_is_running(Class_h.programm_datei()) > 1 Then
            MsgBox("Das Programm läuft bereits.") : Exit Function
        End If

        ' Unlike the log path, the ini name keeps the extension. With "OutlookTool.exe" the file
        ' read is "OutlookTool.exe.ini".
        vini_datei = vprogramm_verzeichnis & Class_h.programm_datei() & ".ini"

        ' vverzeichnis is the program's folder, with or without the ini file; start_05 passes it
        ' to Directory.GetParent.
        vverzeichnis = vprogramm_verzeichnis

        Select Case v_db_typ
            Case 1
                ' Access 

                v_db_name = Class_h.ini_einlesen(vini_datei, "Datenbank")
                If class_h_file.exists(vverzeichnis) = False Then
                    MsgBox("In der Datei '" & class_h_file.filename_get(vini_datei) & "' ist keine Datenbank definiert (Datenbank= ...).", MsgBoxStyle.Critical, vcaption)
                End If

                ' test - hardcoded wegen schreibrechte windows 7 db-datei liegt auf c: - geht nicht
                ' --------------------------------------------------------------------------------
                v_db_name = vverzeichnis & "test.mdb"

            Case 2 ' sql
                ' sql server
                v_db_server = Class_h.ini_einlesen(vini_datei, "SQL_Server")
                ' sql db name
                v_db_name = Class_h.ini_einlesen(vini_datei, "SQL_DB")
                ' user
                v_db_user = Class_h.ini_einlesen(vini_datei, "SQL_User")
                ' passwort
                v_db_pwd = Class_h.ini_einlesen(vini_datei, "SQL_pwd")

                ' Missing server or database names end startup here, before any connection
                ' attempt.
                If v_db_server = "" Then
                    MsgBox("In der Datei '" & class_h_file.filename_get(vini_datei) & "' ist kein SQL-Server definiert (SQL_Server= ...).", MsgBoxStyle.Critical, vcaption)
                    Exit Function
                End If

                If v_db_name = "" Then
                    MsgBox("In der Datei '" & class_h_file.filename_get(vini_datei) & "' ist keine SQL-Datenbank definiert (SQL_DB=...).", MsgBoxStyle.Critical, vcaption)
                    Exit Function
                End If

        End Select

        ' konnektivitätstest datenbank
        ' --------------------------------------------
        If v_db_typ > 0 Then
            ' Opens and immediately closes the connection only to prove it can be reached; the
            ' error text comes from Class_h.error_description.
            If class_h_db.db_open() = False Then
                MsgBox("Auf die Datenbank '" & v_db_name & "' kann nicht zugegriffen werden (" & Class_h.error_description & ").", MsgBoxStyle.Critical, vcaption)
                Exit Function
            Else
                class_h_db.db_close()
            End If
        End If

        start_01 = True

    End Function

    Function start_05() As Boolean
        ' ----------------------------------------------
        ' erweiterte info zusammenstellen
        ' ----------------------------------------------

        start_05 = False

        Dim vmaschinenname As String = My.Computer.Name
        ' user
        vusername = Environment.UserName
        ' domain lesen
        vdomain = Environment.UserDomainName
        ' For a local account the domain name equals the machine name, so it is cleared to mark
        ' that no real domain is present.
        If vdomain = vmaschinenname Then vdomain = ""

        ' verzeichnisstrukturen lesen

        Dim xverzeichnis As String = System.IO.Directory.GetParent(vverzeichnis).ToString

        Try
            ' Goes up a second level. If the first parent is already a drive root, GetParent
            ' returns Nothing and ToString throws, and the catch falls back to the single-level
            ' parent.
            xverzeichnis = System.IO.Directory.GetParent(xverzeichnis).ToString
        Catch ex As Exception
            xverzeichnis = System.IO.Directory.GetParent(vverzeichnis).ToString
        End Try

        ' Guarantees a trailing backslash so that names can be appended directly.
        If Not (Right(xverzeichnis, 1) = "\") Then xverzeichnis = xverzeichnis & "\"

        ' outlook vorladen für postfach
        ' -----------------------------

        Dim c_outlook As New OutlookTool.Class_outlook
        ' The following block reads objMapi. If it is Nothing or Outlook refuses, the empty
        ' catches leave the folder fields unchanged and startup still succeeds.
        c_outlook.outlook_initialize()

        Try

            Try
                ' root lesen
                ' ----------
                Dim oRootFolder As Object = objMapi.getdefaultfolder(6)
                ' Moving from that default folder to its parent gives the mailbox root. Its entry
                ' id and store id identify it, and the folder fields are preset to the whole
                ' mailbox.
                oRootFolder = oRootFolder.parent

                f.folder_entryid.Text = oRootFolder.entryid
                f.folder_Storeid.Text = oRootFolder.storeid
                f.folder_select.Text = oRootFolder.name

            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try

        ' dt_folder - folder datatable aufbauen
        ' ----------------------------------------------------------------------

        dt_folder.TableName = "Folder"
        Dim dc_col As New DataColumn

        ' Create auto-increment id column.

        With dc_col
            .ColumnName = "ID"
            .DataType = Type.GetType("System.Int32")
            ' AutoIncrement uses its default seed 0 and step 1, so the first row added gets ID 0,
            ' the next 1, and so on.
            .AutoIncrement = True
        End With

        dt_folder.Columns.Add(dc_col)

        dc_col = New DataColumn()
        With dc_col
            ' Boolean column for the row's checkbox state, used with the select-all and delete
            ' controls that start_08 labels.
            .ColumnName = "select"
            .DataType = Type.GetType("System.Boolean")
        End With
        dt_folder.Columns.Add(dc_col)

        dc_col = New DataColumn()
        With dc_col
            .ColumnName = "name"
            .DataType = Type.GetType("System.String")
        End With
        dt_folder.Columns.Add(dc_col)

        dc_col = New DataColumn()
        With dc_col
            .ColumnName = "path"
            .DataType = Type.GetType("System.String")
        End With
        dt_folder.Columns.Add(dc_col)

        dc_col = New DataColumn()
        With dc_col
            .ColumnName = "entryid"
            .DataType = Type.GetType("System.String")
        End With
        dt_folder.Columns.Add(dc_col)

        dc_col = New DataColumn()
        With dc_col
            .ColumnName = "storeid"
            .DataType = Type.GetType("System.String")
        End With
        dt_folder.Columns.Add(dc_col)

        dc_col = New DataColumn()
        With dc_col
            ' Double for the folder size in megabytes, Int32 for the item count below.
            .ColumnName = "size_mb"
            .DataType = Type.GetType("System.Double")
        End With
        dt_folder.Columns.Add(dc_col)

        dc_col = New DataColumn()
        With dc_col
            .ColumnName = "items"
            .DataType = Type.GetType("System.Int32")
        End With
        dt_folder.Columns.Add(dc_col)


        start_05 = True

    End Function

    Public Function start_08() As Boolean
        ' benötigte komponenten
        If vexcel_use = True Then
            Try
                objExcel = CreateObject("Excel.application")
            Catch ex As Exception
                ' Err.Description here reflects the exception just caught. Exit Function leaves
                ' the return value at its default False, so main ends the application.
                xtext_fehler = "MS Excel kann nicht initialisiert werden (" & Err.Description & ")."
                MsgBox(xtext_fehler, MsgBoxStyle.Critical, vcaption)
                objExcel = Nothing : Exit Function
            End Try
        End If


        start_08 = False

        ' tooltip erzeugen
        Dim xToolTip1 As New System.Windows.Forms.ToolTip()


        ' One ToolTip component serves every control; the texts are the German labels shown on
        ' hover.
        With xToolTip1

            .SetToolTip(f.Button1, "Info (Aktuelles Element)")

            .SetToolTip(f.Button3, "Ordner suchen")
            .SetToolTip(f.Button4, "Ordner wählen")
            .SetToolTip(f.Button12, "Ordner wählen")
            .SetToolTip(f.Button15, "Ordner wählen")
            .SetToolTip(f.Button16, "Ordner wählen")
            .SetToolTip(f.subfolder_only, "Nur selektierte Unterordner")
            .SetToolTip(f.folder_select, "gewählter Ordner")
            .SetToolTip(f.folder_source, "gewählter Ordner (Quelle)")
            .SetToolTip(f.folder_destination, "gewählter Ordner (Ziel)")
            .SetToolTip(f.folder_delete_source, "gewählter Ordner")
            .SetToolTip(f.folder_structure_source, "gewählter Ordner (Quelle)")
            .SetToolTip(f.folder_structure_destination, "gewählter Ordner (Ziel)")
            .SetToolTip(f.CheckBox1, "alle / keine selektieren")
            .SetToolTip(f.folder_delete_select_all, "alle / keine selektieren")
            .SetToolTip(f.CurrentItem_info_text, "Info")
            .SetToolTip(f.folder_size_clipboard_btn, "in die Zwischenablage kopieren")
            .SetToolTip(f.folder_size_cancel_btn, "Abbrechen")
            .SetToolTip(f.Folder_search, "Suchstring (Ordnername beinhaltet)")
            .SetToolTip(f.Button7, "Ordner kopieren")
            .SetToolTip(f.Button6, "Ordner verschieben")
            .SetToolTip(f.Button14, "Ordnerstruktur kopieren")
            .SetToolTip(f.Button11, "Selektierte leere Ordner löschen")
            .SetToolTip(f.Button17, "Gesamte Mailbox wählen")
            .SetToolTip(f.folder_size_btn, "Ordner wählen")

        End With


        With f.folder_delete_DataGridView
            ' Columns come from whatever table is bound later; column headers, row headers and
            ' user add, delete and resize are all turned off, so the grid only shows rows.
            .AutoGenerateColumns = True
            .Enabled = True
            .ForeColor = Color.Black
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
            ' Size 9 is in pixels, not points, because GraphicsUnit.Pixel is passed.
            .DefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Regular, GraphicsUnit.Pixel)
        End With

        Try
            With f.TabControl1
                ' SelectTab by name throws if no page has that name; the empty catch keeps the
                ' default tab instead of failing startup.
                .SelectTab("Tabpage6")
            End With
        Catch ex As Exception
        End Try
     
        start_08 = True

    End Function


    Public Sub start_10()

        f.Text = vcaption
        f.Version_lbl.Text = vversion

        Try
            '  Call new form (form name = start) and application runs....
            ' ----------------------------------------------------------
            Application.Run(f)

        Catch ex As Exception
            ' Err.Description reports the exception from the message loop in place of an unhandled
            ' crash.
            MsgBox(Err.Description)
        End Try

    End Sub

End Module
