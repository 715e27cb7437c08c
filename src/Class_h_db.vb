' Wraps access to one shared OleDb connection held in Allgemein.v_db and builds SQL literals for
' hand-written statements. Each query helper opens the connection with db_open, runs its command
' and closes it again with db_close, so the connection does not stay open between calls unless a
' caller of db_execute keeps it open. Failures do not propagate. They leave the message in
' Class_h.error_description, are mostly logged through Class_h_log, and show up as a fixed
' fallback return value. dt_to_db writes a DataTable back as UPDATE statements assembled from the
' sql_ literal helpers.
Option Explicit On
Imports System.Data.OleDb

Public Class class_h_db

    ''' <summary>
    ''' Picks the connection string from Allgemein.v_db_typ. Type 1 uses the Jet OLE DB provider on
    ''' the database file named by v_db_name. Type 2 uses SQLOLEDB on v_db_server: with Windows
    ''' authentication when v_db_user is empty, with a user and no password when only v_db_pwd is
    ''' empty, otherwise with user and password. Any other type leaves the string empty, so Open
    ''' fails and the result is False.
    ''' </summary>
    Public Shared Function db_open() As Boolean
        Dim connection_string As String
        Dim xreturn = False
        connection_string = ""
        Select Case Allgemein.v_db_typ
            Case 1          'access
                connection_string = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & Allgemein.v_db_name

            Case 2          'Mssql
                If Allgemein.v_db_user = "" Then
                    connection_string = "Provider=SQLOLEDB;Data Source=" & Allgemein.v_db_server & ";Initial Catalog=" & Allgemein.v_db_name & ";Integrated Security=SSPI"
                Else
                    If Allgemein.v_db_pwd = "" Then
                        connection_string = "Provider=SQLOLEDB;Data Source=" & Allgemein.v_db_server & ";Initial Catalog=" & Allgemein.v_db_name & ";User Id=" & Allgemein.v_db_user
                    Else
                        connection_string = "Provider=SQLOLEDB;Data Source=" & Allgemein.v_db_server & ";Initial Catalog=" & Allgemein.v_db_name & ";User Id=" & Allgemein.v_db_user & ";Password=" & Allgemein.v_db_pwd
                    End If
                End If
        End Select

        Try
            ' Made on first use, so that the program also starts where OleDb is missing (Mono).
            If Allgemein.v_db Is Nothing Then Allgemein.v_db = New OleDbConnection
            Allgemein.v_db.ConnectionString = connection_string
            ' A connection that is already open is not reopened; True then only means it is
            ' usable.
            If Allgemein.v_db.State <> ConnectionState.Open Then
                Allgemein.v_db.Open()
            End If
            xreturn = True
        Catch ex As Exception
            xreturn = False
            ' Callers that only see False can read the reason from here.
            Class_h.error_description = Err.Description
        End Try

        Return xreturn
    End Function

    ''' <summary>
    ''' True when the connection ends up closed; if it was never created, reading State raises and
    ''' the result is False.
    ''' </summary>
    Public Shared Function db_close() As Boolean
        Dim xreturn As Boolean
        Try
            If Allgemein.v_db.State <> ConnectionState.Closed Then
                Allgemein.v_db.Close()
            End If
            xreturn = True
        Catch ex As Exception
            xreturn = False
        End Try

        Return xreturn
    End Function

    ''' <summary>
    ''' Returns the first column of the first row as a Double: 0 when that value is NULL, -1 when
    ''' the connection or query fails. ExecuteScalar is called once for the NULL test and again to
    ''' read the value, so the SQL is sent twice. With no rows it gives Nothing, which passes the
    ''' NULL test and converts to 0.
    ''' </summary>
    Public Shared Function get_double(xsql As String) As Double
        Dim cmd As OleDbCommand
        Dim xreturn As Double
        xreturn = -1.0

        Try
            db_open()

            cmd = New OleDbCommand
            cmd.CommandText = xsql
            cmd.Connection = Allgemein.v_db

            'Abfrage ausführen und prüfen ob NULL
            If IsDBNull(cmd.ExecuteScalar) Then
                xreturn = 0
            Else
                xreturn = cmd.ExecuteScalar
            End If

            db_close()

        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "get_double()", xsql, Err.Description)
            db_close()
        End Try

        Return xreturn

    End Function

    ''' <summary>
    ''' Same pattern as get_double, but False stands for NULL and for any failure alike, so the
    ''' result cannot tell them apart; a numeric scalar converts by VB rules, with non-zero giving
    ''' True.
    ''' </summary>
    Public Shared Function get_boolean(xsql As String) As Boolean
        Dim cmd As OleDbCommand
        Dim xreturn As Boolean
        xreturn = False

        Try
            db_open()

            cmd = New OleDbCommand
            cmd.CommandText = xsql
            cmd.Connection = Allgemein.v_db

            'Abfrage ausführen und prüfen ob NULL
            If IsDBNull(cmd.ExecuteScalar) Then
                xreturn = False
            Else
                xreturn = cmd.ExecuteScalar
            End If

            db_close()

        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "get_boolean()", xsql, Err.Description)
            db_close()
        End Try

        Return xreturn

    End Function

    ''' <summary>
    ''' The fixed fallback date set above comes back both for NULL and for any failure, so callers
    ''' compare against it to detect a missing value.
    ''' </summary>
    Public Shared Function get_date(xsql As String) As Date
        Dim cmd As OleDbCommand
        Dim xreturn As Date
        xreturn = #1/1/1900#

        Try
            db_open()

            cmd = New OleDbCommand
            cmd.CommandText = xsql
            cmd.Connection = Allgemein.v_db

            'Abfrage ausführen und prüfen ob NULL
            If IsDBNull(cmd.ExecuteScalar) Then
            Else
                xreturn = cmd.ExecuteScalar
            End If

            db_close()

        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "get_date()", xsql, Err.Description)
            db_close()
        End Try

        Return xreturn

    End Function


    ''' <summary>
    ''' Trims leading and trailing spaces from the scalar; "" stands for NULL, empty text and
    ''' failure alike.
    ''' </summary>
    Public Shared Function get_string(xsql As String) As String
        Dim cmd As OleDbCommand
        Dim xreturn As String

        xreturn = ""

        Try
            db_open()

            cmd = New OleDbCommand
            cmd.CommandText = xsql
            cmd.Connection = Allgemein.v_db

            'Abfrage ausführen und prüfen ob NULL
            If IsDBNull(cmd.ExecuteScalar) Then
                xreturn = ""
            Else
                xreturn = Trim(cmd.ExecuteScalar)
            End If

            db_close()

        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "get_sring()", xsql, Err.Description)
            db_close()
        End Try

        Return xreturn

    End Function

    ''' <summary>
    ''' FillSchema first takes column types, constraints and the primary key from the source, so the
    ''' table that Fill then loads has typed columns; dt_to_db relies on these types. Returns
    ''' Nothing on failure. xsilent suppresses the message box, whose title is xcaption, but the log
    ''' entry is written either way.
    ''' </summary>
    Public Shared Function db_to_dt(xsql As String, xsilent As Boolean, xcaption As String) As DataTable
        Dim xreturn As DataTable
        xreturn = Nothing
        Try
            db_open()

            Dim dBAdapt As New OleDbDataAdapter
            Dim dBCommand As OleDbCommand

            dBCommand = New OleDbCommand
            dBCommand.Connection = Allgemein.v_db
            dBCommand.CommandText = xsql
            dBAdapt.SelectCommand = dBCommand
            Dim DtbNewDetails As New DataTable
            dBAdapt.FillSchema(DtbNewDetails, SchemaType.Source)
            dBAdapt.Fill(DtbNewDetails)
            xreturn = DtbNewDetails

            db_close()
        Catch ex As Exception
            Class_h.error_description = Err.Description
            If Not xsilent Then
                MsgBox("Function db_to_dt():" & vbNewLine &
                       "SQL: " & xsql & vbNewLine &
                        " Err: " & Err.Description, MsgBoxStyle.Critical, xcaption)
            End If

            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "db_to_dt()", xsql, Err.Description)
            db_close()
        End Try

        Return xreturn

    End Function


    ''' <summary>
    ''' Reads one cell and substitutes xnullvalue for DBNull. Because every exception is caught, the
    ''' same fallback also comes back when the row index is out of range, the column name is unknown
    ''' or dt is Nothing; for example nz(dt, 0, "x", 0) gives 0 for an empty cell.
    ''' </summary>
    Public Shared Function nz(dt As DataTable, xrow As Integer, xcolumn As String, xnullvalue As Object) As Object
        Dim xreturn As Object
        xreturn = xnullvalue
        Try
            If IsDBNull(dt.Rows(xrow).Item(xcolumn)) Then
                xreturn = xnullvalue
            Else
                xreturn = dt.Rows(xrow).Item(xcolumn)
            End If
        Catch ex As Exception
            Class_h.error_description = Err.Description
        End Try
        Return xreturn
    End Function


    ''' <summary>
    ''' With xopen True the caller has already opened the connection and will close it, so the
    ''' normal path neither opens nor closes it. With False it opens here and the Finally closes it.
    ''' The Catch closes the connection in both modes. Returns the affected-row count from
    ''' ExecuteNonQuery, or -1 on failure; the command times out after 6 seconds.
    ''' </summary>
    Public Shared Function db_execute(xsql As String, xopen As Boolean) As Integer
        Dim cmd As OleDbCommand
        Dim xreturn As Integer
        xreturn = -1

        Try
            If Not xopen Then db_open()

            cmd = New OleDbCommand
            cmd.Connection = Allgemein.v_db
            cmd.CommandText = xsql
            cmd.CommandTimeout = 6

            xreturn = cmd.ExecuteNonQuery

        Catch ex As Exception
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "dv_execute()",
                      "SQL: " & xsql, Err.Description)
            Class_h.error_description = Err.Description
            xreturn = -1
            db_close()
        Finally
            If Not xopen Then db_close()
        End Try

        Return xreturn
    End Function

    ''' <summary>
    ''' Writes every row of dt back to xtabelle with one UPDATE per row, keyed by the column named
    ''' xid_feld; the key column is left out of the SET list by a case-insensitive name match. Each
    ''' UPDATE goes through db_execute with its own open and close and no transaction. When one
    ''' fails, the function stops with False and rows written before it stay updated.
    ''' </summary>
    Public Shared Function dt_to_db(dt As DataTable, xtabelle As String, xid_feld As String) As Boolean
        Dim xreturn As Boolean
        xreturn = False

        Try
            Dim i_row As Integer
            Dim i_column As Integer
            Dim xsql As String
            Dim xfeldname As String
            Dim xwert As String
            xsql = ""

            'rows
            For i_row = 0 To dt.Rows.Count - 1
                xfeldname = ""
                xwert = ""
                xsql = ""

                'columns of each row
                For i_column = 0 To dt.Columns.Count - 1
                    xfeldname = dt.Columns(i_column).ColumnName
                    If LCase(xfeldname) = LCase(xid_feld) Then

                    Else
                        ' The literal is chosen by column type: DateTime through sql_datum with
                        ' time, String through sql_string (empty text becomes Null), everything
                        ' else through sql_zahl with two decimals; DBNull becomes Null in every
                        ' case.
                        Select Case dt.Columns(i_column).DataType.Name
                            Case ("DateTime")
                                If IsDBNull(dt.Rows(i_row).Item(i_column)) Then
                                    xwert = " Null,"
                                Else
                                    Dim xdat As Date
                                    xdat = CDate(dt.Rows(i_row).Item(i_column))
                                    xwert = sql_datum(xdat, False) & ","
                                End If

                            Case ("String")
                                If IsDBNull(dt.Rows(i_row).Item(i_column)) Then
                                    xwert = " Null,"
                                Else
                                    Dim xstring As String
                                    xstring = dt.Rows(i_row).Item(i_column).ToString
                                    xwert = sql_string(xstring) & ","

                                End If

                            Case Else
                                If IsDBNull(dt.Rows(i_row).Item(i_column)) Then
                                    xwert = " Null,"
                                Else
                                    xwert = sql_zahl(dt.Rows(i_row).Item(i_column), 2) & ","
                                End If
                        End Select


                        xsql = xsql & xfeldname & " = " & xwert
                    End If
                Next


                ' Drops the comma after the last assignment, so "name = 'A',menge = 3.50," becomes
                ' "name = 'A',menge = 3.50".
                xsql = Left(xsql, Len(xsql) - 1)

                xsql = "UPDATE " & xtabelle & " SET " & xsql
                ' The key value is appended as is, without quotes, so this form fits numeric keys;
                ' for id 7 the statement ends in " WHERE id = 7".
                xsql = xsql & " WHERE " & xid_feld & " = " & dt.Rows(i_row).Item(xid_feld)
                If db_execute(xsql, False) = -1 Then
                    GoTo Function_Exit
                End If

            Next

            xreturn = True
        Catch ex As Exception
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "dt_to_db()", xtabelle, Err.Description)
        End Try

Function_Exit:

        Return xreturn
    End Function



    ''' <summary>
    ''' Empty text or Nothing becomes the unquoted keyword Null. Otherwise apostrophes become ´ and
    ''' percent signs become spaces before the text is wrapped in single quotes, so O'Neil becomes
    ''' 'O´Neil'.
    ''' </summary>
    Public Shared Function sql_string(xstring As String) As String
        Dim xtext As String

        If Len(xstring) = 0 Then
            sql_string = "Null"
        Else

            xtext = Replace(xstring, "'", "´")
            xtext = Replace(xtext, "%", " ")
            sql_string = "'" & xtext & "'"
        End If
    End Function

    Public Shared Function sql_boolean(xboolean As Boolean) As String
        If xboolean = True Then
            sql_boolean = " 1 "
        Else
            sql_boolean = " 0 "
        End If
    End Function

    ''' <summary>
    ''' Same as sql_boolean but writes True as -1.
    ''' </summary>
    Public Shared Function sql_boolean_int(xboolean As Boolean) As String
        If xboolean = True Then
            sql_boolean_int = " -1 "
        Else
            sql_boolean_int = " 0 "
        End If
    End Function

    ''' <summary>
    ''' Only 0 to 5 decimals select a pattern. The two replacements expect Format to produce a comma
    ''' decimal separator: 1234.5 with two decimals gives "1234,50", no point is removed, and the
    ''' comma becomes a point, giving 1234.50. The current culture must therefore use a comma as
    ''' decimal separator.
    ''' </summary>
    Public Shared Function sql_zahl(xzahl As Double, xkommastellen As Byte) As String

        Dim xreturn As String
        Dim format_zahl As String = ""
        Select Case xkommastellen
            Case (0)
                format_zahl = "0"
            Case (1)
                format_zahl = "0.0"
            Case (2)
                format_zahl = "0.00"
            Case (3)
                format_zahl = "0.000"
            Case (4)
                format_zahl = "0.0000"
            Case (5)
                format_zahl = "0.00000"
        End Select
        xreturn = Format(xzahl, format_zahl)
        xreturn = Replace(xreturn, ".", "")
        xreturn = Replace(xreturn, ",", ".")
        Return xreturn
    End Function

    ''' <summary>
    ''' Produces a quoted 'dd-MM-yyyy HH:mm:ss' literal with 24-hour time; with xnull_uhr True the
    ''' time part is fixed to 00:00:00.
    ''' </summary>
    Public Shared Function sql_datum(xdate As Date, xnull_uhr As Boolean) As String
        Dim xreturn As String
        xreturn = ""
        If xnull_uhr = False Then
            xreturn = "'" & Format(xdate, "dd") & "-" &
                              Format(xdate, "MM") & "-" &
                              Format(xdate, "yyyy") & " " &
                              Format(xdate, "HH") & ":" &
                              Format(xdate, "mm") & ":" &
                              Format(xdate, "ss") & "'"
        Else
            xreturn = "'" & Format(xdate, "dd") & "-" &
                              Format(xdate, "MM") & "-" &
                              Format(xdate, "yyyy") & " 00:00:00" & "'"
        End If
        Return xreturn
    End Function

    ''' <summary>
    ''' Builds a BETWEEN clause from the start of xvon's day up to xbis; the upper literal carries
    ''' no time part.
    ''' </summary>
    Public Shared Function sql_datum_von_bis(xvon As Date, xbis As Date) As String
        Dim xreturn As String
        xreturn = ""

        xreturn = " BETWEEN '" & Format(xvon, "dd") & "-" &
                             Format(xvon, "MM") & "-" &
                             Format(xvon, "yyyy") & " 00:00:00'"

        xreturn = xreturn & " AND '" & Format(xbis, "dd") & "-" &
                               Format(xbis, "MM") & "-" &
                               Format(xbis, "yyyy") & "' "

        Return xreturn
    End Function


    ''' <summary>
    ''' Covers the whole day of xam, from 00:00:00 to 23:59:59, for use after a column name in a
    ''' WHERE clause.
    ''' </summary>
    Public Shared Function sql_datum_am(xam As Date) As String
        Dim xreturn As String
        xreturn = ""

        xreturn = " BETWEEN '" & Format(xam, "dd") & "-" &
                             Format(xam, "MM") & "-" &
                             Format(xam, "yyyy") & " 00:00:00'"

        xreturn = xreturn & " AND '" & Format(xam, "dd") & "-" &
                               Format(xam, "MM") & "-" &
                               Format(xam, "yyyy") & " 23:59:59' "

        Return xreturn
    End Function
End Class
