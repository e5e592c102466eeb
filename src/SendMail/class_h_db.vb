' Provides shared helpers around one OLE DB connection: reading single values or whole tables,
' running non-query statements, and writing DataTable or DataView rows back as UPDATE statements.
' Connection settings live in shared fields, filled by db_set or loaded from Allgemein by
' db_set_default. db_open builds a connection string from these fields, and db_close closes the
' connection and reloads the defaults, so values given to db_set last for one open/close cycle
' only. Most readers open, query and close on each call, and report errors through
' Class_h.error_description and Class_h_log with fixed return values instead of exceptions. The
' sql_ helpers format literals that are pasted into statement text.
Imports System.Data.OleDb

Namespace SendMail
Public Class class_h_db

#Region "Variablen"

    ''' <summary>
    ''' Selects the connection string in db_open: 0 makes db_open load the defaults first, 1 uses
    ''' the Jet OLE DB provider with xdb_name as the file path, and 2 uses SQLOLEDB with server and
    ''' catalog. Any other value leaves the string empty, so Open throws and db_open returns False.
    ''' </summary>
    Private Shared xdb_typ As Integer = 0
    Private Shared xdb_name As String = ""
    Private Shared xdb_user As String = ""
    Private Shared xdb_pwd As String = ""
    Private Shared xdb_server As String = ""

    ''' <summary>
    ''' Every query method shares this one connection. db_set replaces it with a new, unopened
    ''' instance.
    ''' </summary>
    Private Shared xdb As New System.Data.OleDb.OleDbConnection


#End Region

#Region "db_set, db_set_default, db_open and clise,...."

    ''' <summary>
    ''' Copies the five connection settings from Allgemein. It runs from db_open when no type is set
    ''' and after every db_close, so non-default settings never outlive a close.
    ''' </summary>
    Public Shared Sub db_set_default()

        xdb_name = Allgemein.v_db_name
        xdb_typ = Allgemein.v_db_typ
        xdb_user = Allgemein.v_db_user
        xdb_pwd = Allgemein.v_db_pwd
        xdb_server = Allgemein.v_db_server
    End Sub

    ''' <summary>
    ''' Stores explicit settings for the next db_open. The new connection object starts closed, so
    ''' db_open can assign a different connection string to it.
    ''' </summary>
    Public Shared Sub db_set(ByVal db_typ As Integer, ByVal db_name As String, ByVal db_user As String, ByVal db_pwd As String, ByVal db_server As String)

        xdb_name = db_name
        xdb_typ = db_typ
        xdb_user = db_user
        xdb_pwd = db_pwd
        xdb_server = db_server
        xdb = New System.Data.OleDb.OleDbConnection
    End Sub

    ''' <summary>
    ''' Creates an empty Jet database file through the late-bound ADOX catalog COM object. It
    ''' returns True whenever Create does not throw, because exceptions are not caught here.
    ''' </summary>
    Public Shared Function db_create_AccessDB(ByVal xfilename As String) As Boolean
        Dim ADOX_Catalog = CreateObject("ADOX.Catalog")
        ADOX_Catalog.create("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & xfilename)
        Return True
    End Function
    Public Shared Function db_open() As Boolean

        ' A type of 0 means db_set has not supplied settings since the last reset, so the
        ' Allgemein defaults are used.
        If xdb_typ = 0 Then db_set_default()

        Dim s1 As String = ""

        Select Case xdb_typ
            Case 1
                s1 = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & xdb_name
            Case 2
                ' An empty user name selects integrated Windows authentication. A user without a
                ' password sends only User Id, and otherwise both User Id and Password are added.
                If xdb_user = "" Then
                    s1 = "Provider=SQLOLEDB;Data Source=" & xdb_server & _
                        ";Initial Catalog=" & xdb_name & _
                        ";Integrated Security=SSPI"

                ElseIf xdb_pwd = "" Then
                    s1 = "Provider=SQLOLEDB;Data Source=" & xdb_server & _
                        ";Initial Catalog=" & xdb_name & _
                        ";User Id=" & xdb_user

                Else
                    s1 = "Provider=SQLOLEDB;Data Source=" & xdb_server & _
                        ";Initial Catalog=" & xdb_name & _
                        ";User Id=" & xdb_user & _
                        ";Password=" & xdb_pwd
                End If

        End Select

        Try

            xdb.ConnectionString = s1
            If Not xdb.State = ConnectionState.Open Then xdb.Open()
            Return True

        Catch ex As Exception
            ' A failed open returns False and records the message but does not log it. The reader
            ' methods ignore this result, fail later at ExecuteScalar or Fill, and log there.
            db_open = False
            Class_h.error_description = Err.Description
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Closes the connection only if it is not already closed, then restores the default settings
    ''' so the next db_open uses Allgemein again.
    ''' </summary>
    Public Shared Function db_close() As Boolean
        Try
            If Not xdb.State = ConnectionState.Closed Then xdb.Close()
            db_set_default()
        Catch ex As Exception
            db_close = False
        Finally
            db_close = True
        End Try
    End Function

#End Region

#Region "DB to DataTable..."

#Region "get_next_id"

    ''' <summary>
    ''' get_next_id aus einer Tabelle.
    ''' Hinweis: Die DB darf nicht geöffnet sein.
    ''' </summary>
    ''' <param name="xtabelle">Name der Tabelle, in dem der Max-Wert ermittelt werden soll.</param>
    ''' <returns>Gibt den lowest free nach dem größten Wert einer Tabelle zurück.</returns>
    Public Shared Function get_next_id(ByVal xtabelle As String) As Long

        ' Needs a column named id. The table name is wrapped in brackets, so names containing
        ' spaces still work.
        Dim s1 As String = "select max(id) as max1 from [" & xtabelle & "]"

        get_next_id = get_double(s1)

        ' get_double returns 0 when the table is empty (MAX gives NULL) and -1 on error. So a
        ' maximum of 41 gives 42, an empty table gives 1, and an error stays -1.
        If get_next_id >= 0 Then get_next_id = get_next_id + 1

    End Function

    ''' <summary>
    ''' Fügt einen neuen Datensatz in eine Tabelle ein und trägt die neue ID in ein DataTable.
    ''' Hinweis: Die DB darf nicht geöffnet sein.
    ''' </summary>
    ''' <param name="xtabelle">Name der Tabelle</param>
    ''' <returns>Wenn gelungen, wird die ID als Long zurück gegeben, sonst -1.</returns>
    Public Shared Function add_new_db_dt(ByVal xtabelle As String, ByVal dt As DataTable) As Long

        Try
            add_new_db_dt = -1
            ' get_next_id opens and closes its own connection, which is why the connection must
            ' not already be open when this is called.
            Dim neueID As Long = get_next_id(xtabelle)
            Dim cmd As String = "INSERT INTO [" & xtabelle & "] (ID) VALUES (" & neueID & ")"

            ' Inserts a row containing only the new ID, with xopen False so db_execute opens and
            ' closes the connection itself. A result of 0 or -1 leaves dt unchanged.
            Dim i As Integer = db_execute(cmd, False)
            If i > 0 Then
                ' The DataTable receives a matching row only after the database insert succeeded,
                ' so dt and the table stay aligned on ID.
                Dim newDR As DataRow = dt.NewRow()
                newDR.Item("ID") = neueID
                dt.Rows.Add(newDR)
                add_new_db_dt = neueID
            Else
                add_new_db_dt = -1
            End If

        Catch ex As Exception
            add_new_db_dt = -1
        End Try

    End Function

#End Region

#Region "get_zahl"

    ''' <summary>
    ''' Returns the first column of the first row as Double. It gives 0 for a NULL value and -1 when
    ''' the query or the conversion fails.
    ''' </summary>
    Public Shared Function get_double(ByVal xsql As String) As Double

        get_double = -1

        Try

            db_open()

            Dim command As New System.Data.OleDb.OleDbCommand

            command.CommandText = xsql
            command.Connection = xdb

            ' ExecuteScalar runs the statement once for the NULL test and again in the Else branch
            ' to read the value. When there is no row it returns Nothing, which is not DBNull and
            ' converts to 0 here.
            If IsDBNull(command.ExecuteScalar) Then
                get_double = 0
            Else
                get_double = CType(command.ExecuteScalar, Double)
            End If

            ' Closing also reloads the default settings, so a db_set made before this call applies
            ' to this query only.
            db_close()

        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "get_double()", xsql, Err.Description)
        End Try

    End Function
    ''' <summary>
    ''' Returns False for NULL, for no row and for errors alike, so a False result alone does not
    ''' show which case happened.
    ''' </summary>
    Public Shared Function get_boolean(ByVal xsql As String) As Boolean

        get_boolean = False

        Try

            db_open()

            Dim command As New System.Data.OleDb.OleDbCommand

            command.CommandText = xsql
            command.Connection = xdb

            If IsDBNull(command.ExecuteScalar) Then
                get_boolean = False
            Else
                get_boolean = CType(command.ExecuteScalar, Boolean)
            End If

            db_close()

        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "get_boolean()", xsql, Err.Description)
        End Try

    End Function

#End Region

#Region "get_date"

    ''' <summary>
    ''' Liest über das SQL-Statement ein Datum.
    ''' </summary>
    ''' <param name="xsql">SQL-Statement für ein OleDbCommand.</param>
    ''' <returns> Success = Date
    '''           No Record oder Error = 01.01.1900 00:00:00
    ''' </returns>
    ''' <example>get_date("select datum from KUNDE where ID = 9")</example>
    Public Shared Function get_date(ByVal xsql As String) As Date

        ' 1900-01-01 is the value returned for a NULL result and for any error, as documented
        ' above.
        get_date = #1/1/1900#

        Try

            db_open()

            Dim command As New System.Data.OleDb.OleDbCommand

            command.CommandText = xsql
            command.Connection = xdb

            If IsDBNull(command.ExecuteScalar) Then
            Else
                get_date = CType(command.ExecuteScalar, Date)
            End If

            db_close()
            db_set_default()

        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "get_date()", xsql, Err.Description)
        End Try

    End Function

#End Region

#Region "get_string"

    ''' <summary>
    ''' The value is trimmed. NULL, no row (Trim of Nothing) and errors all return an empty string.
    ''' </summary>
    Public Shared Function get_string(ByVal xsql As String) As String

        get_string = ""
        Try

            db_open()

            Dim command As New System.Data.OleDb.OleDbCommand

            command.CommandText = xsql
            command.Connection = xdb

            If IsDBNull(command.ExecuteScalar) Then
                get_string = ""
            Else
                get_string = Trim(CType(command.ExecuteScalar, String))
            End If

            db_close()

        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "get_sring()", xsql, Err.Description)
        End Try

    End Function

#End Region

#Region "db_to_dt"

    ''' <summary>
    ''' Aufruf: dt = db_to_dt(" SELECT * FROM FELD ")
    ''' </summary>
    ''' <param name="xsql"></param>
    ''' <param name="xsilent">If True, NO error MsgBox</param>
    Public Shared Function db_to_dt(ByVal xsql As String, ByVal xsilent As Boolean, ByVal xcaption As String) As DataTable

        ' Returns Nothing on any failure, so callers must check for Nothing before using the
        ' table.
        db_to_dt = Nothing

        Try

            db_open()

            Dim da As New System.Data.OleDb.OleDbDataAdapter
            Dim cmd As New System.Data.OleDb.OleDbCommand

            cmd.Connection = xdb
            cmd.CommandText = xsql
            da.SelectCommand = cmd

            Dim dt As New DataTable

            ' FillSchema before Fill gives the columns their source data types and key
            ' information. dt_to_db and dv_to_db depend on those column types to choose a format
            ' for each value.
            da.FillSchema(dt, SchemaType.Source)
            da.Fill(dt)


            db_to_dt = dt

            db_close()
            db_set_default()

        Catch ex As Exception
            Class_h.error_description = Err.Description
            ' The message box appears unless xsilent is True, with xcaption as its title. Logging
            ' and closing happen in both cases.
            If Not xsilent = True Then MsgBox("Function db_to_dt():" & vbNewLine & "SQL: " & xsql & vbNewLine & " Err: " & Err.Description, MsgBoxStyle.Critical, xcaption)

            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "db_to_dt()", xsql, Err.Description)
            db_close()

        End Try

    End Function

#Region "Hilfsfunktion nz() für NULL-Felder"

    ''' <summary>
    ''' Returns the cell value, or xnullvalue when the cell is DBNull. A bad row index or column
    ''' name also returns xnullvalue, because the result was set before the Try. Example: nz(dt, 0,
    ''' "Name", "") gives "" for a NULL name.
    ''' </summary>
    Public Shared Function nz(ByVal dt As DataTable, ByVal xrow As Integer, _
                       ByVal xcolumn As String, ByVal xnullvalue As Object) As Object

        nz = xnullvalue

        Try
            If IsDBNull(dt.Rows(xrow).Item(xcolumn)) Then
                nz = xnullvalue
            Else
                nz = dt.Rows(xrow).Item(xcolumn)
            End If
            Return nz
        Catch ex As Exception
            Class_h.error_description = Err.Description
        End Try

    End Function

#End Region

#End Region

#End Region

#Region "Execute-> INSERT, UPDATE, DELETE, ...."

    ''' <summary>
    ''' With xopen True the caller has already opened the connection and keeps it open. With False
    ''' this method opens it and the Finally block closes it. Returns the affected row count, or -1
    ''' on error.
    ''' </summary>
    Public Shared Function db_execute(ByVal xsql As String, ByVal xopen As Boolean) As Integer

        Dim rowsaffected As Integer = -1

        Try

            If Not xopen = True Then db_open()

            Dim cmd As New System.Data.OleDb.OleDbCommand
            cmd.Connection = xdb
            cmd.CommandText = xsql
            'Database befehl in Timeout
            cmd.CommandTimeout = 6

            ' The Finally block still runs after this Return, so a connection opened here is
            ' closed before the count reaches the caller.
            Return cmd.ExecuteNonQuery

        Catch ex As Exception
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "dv_execute()", "SQL: " & xsql, Err.Description)
            Class_h.error_description = Err.Description
            ' On failure the connection is closed even when xopen is True, so a caller that opened
            ' it itself must reopen it before running further statements.
            db_close()
            If Not xopen = True Then db_set_default()
            Return -1
        Finally
            If Not xopen = True Then db_close()
        End Try

    End Function

#End Region

#Region "DataTable to Update"

    ''' <summary>
    ''' Writes each row back with one UPDATE that sets every column except the id field, matched by
    ''' the id value. It stops at the first failed statement and returns False, leaving earlier rows
    ''' already updated.
    ''' </summary>
    Public Shared Function dt_to_db(ByVal dt As DataTable, ByVal xtabelle As String, ByVal xid_feld As String) As Boolean

        dt_to_db = False

        Try

            Dim xsql As String = "", xfeld As String, xvalue As String, _
                xupdate As String, xexec_sql As String = "", s1 As String

            For i As Integer = 0 To dt.Rows.Count - 1

                xfeld = "" : xvalue = "" : xupdate = ""


                For j As Integer = 0 To dt.Columns.Count - 1

                    xfeld = dt.Columns(j).ColumnName

                    ' The id field is compared without regard to case, so ID and id both count as
                    ' the key column.
                    If Not LCase(xfeld) = LCase(xid_feld) Then

                        ' The switch uses the column's .NET type. DateTime and String get their
                        ' own formats, and every other type must convert to Double; for example, a
                        ' Boolean True becomes -1.00.
                        Select Case dt.Columns(j).DataType.Name

                            Case "DateTime"
                                If IsDBNull(dt.Rows(i).Item(j)) Then
                                    ' NULL values in any column are written as the SQL keyword
                                    ' Null. Each value carries a trailing comma, which is removed
                                    ' after the loop.
                                    xvalue = " Null,"
                                Else
                                    Dim d1 As Date = CType(dt.Rows(i).Item(j), Date)

                                    xvalue = sql_datum(d1, False) & ","
                                End If

                            Case "String"
                                If IsDBNull(dt.Rows(i).Item(j)) Then
                                    xvalue = " Null,"
                                Else
                                    ' An empty string also turns into Null, because sql_string
                                    ' maps zero-length text to Null.
                                    s1 = dt.Rows(i).Item(j).ToString
                                    xvalue = sql_string(s1) & ","
                                End If

                            Case Else
                                If IsDBNull(dt.Rows(i).Item(j)) Then
                                    xvalue = " Null,"
                                Else
                                    xvalue = sql_zahl(dt.Rows(i).Item(j), 2) & ","
                                End If
                        End Select

                        ' Example: for columns ID, Name and Betrag with values 7, O'Neil and 12.5,
                        ' the set list becomes Name = 'O´Neil',Betrag = 12.50, and the key column
                        ' is added in the WHERE clause.
                        xupdate = xupdate & xfeld & " = " & xvalue

                    End If

                Next

                ' Removes the final comma. A table whose only column is the id field leaves
                ' xupdate empty, and Left with length -1 throws, which the Catch turns into False.
                xupdate = Left(xupdate, Len(xupdate) - 1)

                xsql = "UPDATE " & xtabelle & " SET " & xupdate

                ' The id value is appended in its default text form without quotes.
                xsql = xsql & " WHERE " & xid_feld & " = " & dt.Rows(i).Item(xid_feld)

                ' Each row goes through db_execute with xopen False, so every row opens and closes
                ' the connection separately.
                If db_execute(xsql, False) = -1 Then Exit Function

            Next

            dt_to_db = True

        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "dt_to_db()", xtabelle, Err.Description)
        End Try


    End Function
    ''' <summary>
    ''' Works like dt_to_db, but walks the view's rows, so only rows visible through its filter are
    ''' written, in the view's sort order. Column names and types come from the underlying table.
    ''' </summary>
    Public Shared Function dv_to_db(ByVal dv As DataView, ByVal xtabelle As String, ByVal xid_feld As String) As Boolean

        dv_to_db = False

        Try

            Dim xsql As String = "", xfeld As String, xvalue As String, _
                xupdate As String, xexec_sql As String = "", s1 As String, dt As DataTable

            xupdate = ""

            dt = dv.Table

            For i As Integer = 0 To dv.Count - 1

                xfeld = "" : xvalue = "" : xupdate = ""


                For j As Integer = 0 To dt.Columns.Count - 1

                    xfeld = dt.Columns(j).ColumnName

                    If Not LCase(xfeld) = LCase(xid_feld) Then

                        Select Case dt.Columns(j).DataType.Name

                            Case "DateTime"
                                If IsDBNull(dv(i).Item(j)) Then
                                    xvalue = " Null,"
                                Else
                                    Dim d1 As Date = CType(dv(i).Item(j), Date)

                                    xvalue = sql_datum(d1, False) & ","
                                End If

                            Case "String"
                                If IsDBNull(dv(i).Item(j)) Then
                                    xvalue = " Null,"
                                Else
                                    s1 = dv(i).Item(j).ToString
                                    xvalue = sql_string(s1) & ","
                                End If

                            Case Else
                                If IsDBNull(dv(i).Item(j)) Then
                                    xvalue = " Null,"
                                Else
                                    xvalue = sql_zahl(dv(i).Item(j), 2) & ","
                                End If
                        End Select

                        xupdate = xupdate & xfeld & " = " & xvalue

                    End If

                Next

                xupdate = Left(xupdate, Len(xupdate) - 1)

                xsql = "UPDATE " & xtabelle & " SET " & xupdate

                xsql = xsql & " WHERE " & xid_feld & " = " & dv(i).Item(xid_feld)

                If db_execute(xsql, False) = -1 Then Exit Function

            Next

            dv_to_db = True

        Catch ex As Exception
            Class_h.error_description = Err.Description
            Class_h_log.write_log(Allgemein.vlog_eventlog, Allgemein.vlog_file, Allgemein.vlog_table, True, "dv_to_db()", xtabelle, Err.Description)
        End Try


    End Function

#End Region

#Region "SQL Formats"

    ''' <summary>
    ''' Returns Null for empty text. Otherwise apostrophes become an acute accent and percent signs
    ''' become spaces before the value is quoted, so O'Neil becomes 'O´Neil'.
    ''' </summary>
    Public Shared Function sql_string(ByVal xstring As String) As String
        If Len(xstring) = 0 Then
            sql_string = "Null"
        Else
            xstring = Replace(xstring, "'", "´")
            xstring = Replace(xstring, "%", " ")
            sql_string = "'" & xstring & "'"
        End If
    End Function
    ''' <summary>
    ''' Renders booleans as 1 or 0, surrounded by spaces so the result can be pasted directly
    ''' between other SQL tokens.
    ''' </summary>
    Public Shared Function sql_boolean(ByVal xboolean As Boolean) As String

        If xboolean = True Then
            Return " 1 "
        Else
            Return " 0 "
        End If
    End Function
    ''' <summary>
    ''' Uses -1 for True, the value VB gives for CInt(True).
    ''' </summary>
    Public Shared Function sql_boolean_int(ByVal xboolean As Boolean) As String

        If xboolean = True Then
            Return " -1 "
        Else
            Return " 0 "
        End If
    End Function
    ''' <summary>
    ''' Supports 0 to 5 decimals. Larger values leave the format empty, so Format falls back to its
    ''' general number format.
    ''' </summary>
    Public Shared Function sql_zahl(ByVal xzahl As Double, ByVal xkommastellen As Byte) As String

        Dim s1 As String = ""

        Select Case xkommastellen
            Case 0
                s1 = "0"
            Case 1
                s1 = "0.0"
            Case 2
                s1 = "0.00"
            Case 3
                s1 = "0.000"
            Case 4
                s1 = "0.0000"
            Case 5
                s1 = "0.00000"

        End Select

        Dim x1 As String = Format(xzahl, s1)
        ' With a culture that uses a comma as the decimal separator, 1234.5 with two decimals
        ' formats as 1234,50, and these replacements turn it into 1234.50. Any dot in the
        ' formatted text is removed first, so the result depends on the current culture.
        x1 = Replace(x1, ".", "")
        x1 = Replace(x1, ",", ".")

        Return x1

    End Function

    ''' <summary>Funktion konvertiert ein DateTime-Format in ein sql-Date-Time</summary>
    ''' <param name="xdate">Datum, das formatiert werden soll.</param>
    ''' <param name="xnull_uhr">True: Uhrzeit wird als 00:00:00 ausgegeben.</param>
    ''' <returns>Gibt einen String zurück mit dem ein SQL-Date-Time formatiert werden kann</returns>
    ''' <remarks>Funktion wird immer in Anführungszeichen eingefasst 
    ''' xnull_uhr = false   = dd-MM-yyyy HH:mm:ss
    ''' xnull_uhr = true    = dd-MM-yyyy 00:00:00</remarks>
    Public Shared Function sql_datum(ByVal xdate As Date, ByVal xnull_uhr As Boolean) As String

        sql_datum = ""

        ' The output is always quoted in day-month-year order. The time is either the real time or
        ' midnight when xnull_uhr is True, and the database must read that order for comparisons
        ' to work.
        If xnull_uhr = False Then
            Return "'" & Format(xdate, "dd") & _
                        "-" & Format(xdate, "MM") & _
                        "-" & Format(xdate, "yyyy") & _
                        " " & Format(xdate, "HH") & _
                        ":" & Format(xdate, "mm") & _
                        ":" & Format(xdate, "ss") & "'"
        Else
            Return "'" & Format(xdate, "dd") & _
                        "-" & Format(xdate, "MM") & _
                        "-" & Format(xdate, "yyyy") & " 00:00:00'"
        End If

    End Function

#Region "Between's"

    ''' <summary>
    ''' Builds a BETWEEN clause from the start of xvon to 23:59:59 on xbis, in the same quoted
    ''' day-month-year form as sql_datum.
    ''' </summary>
    Public Shared Function sql_datum_von_bis(ByVal xvon As Date, ByVal xbis As Date) As String

        sql_datum_von_bis = " BETWEEN '" & Format(xvon, "dd") & _
                        "-" & Format(xvon, "MM") & _
                        "-" & Format(xvon, "yyyy") & " 00:00:00'"

        ' The end day is included up to 23:59:59, as in sql_datum_am.
        sql_datum_von_bis = sql_datum_von_bis & " AND '" & Format(xbis, "dd") & _
                        "-" & Format(xbis, "MM") & _
                        "-" & Format(xbis, "yyyy") & " 23:59:59' "

    End Function
    ''' <summary>
    ''' Uses the same day as both bounds, so the clause matches any time from 00:00:00 to 23:59:59
    ''' on that day.
    ''' </summary>
    Public Shared Function sql_datum_am(ByVal xam As Date) As String

        sql_datum_am = " BETWEEN '" & Format(xam, "dd") & _
                        "-" & Format(xam, "MM") & _
                        "-" & Format(xam, "yyyy") & " 00:00:00'"

        sql_datum_am = sql_datum_am & " AND '" & Format(xam, "dd") & _
                        "-" & Format(xam, "MM") & _
                        "-" & Format(xam, "yyyy") & " 23:59:59' "

    End Function

#End Region


#End Region


End Class
End Namespace
