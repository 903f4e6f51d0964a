''' <summary>
''' The data helpers that every screen calls. Each one builds its SQL from the table name and the
''' clauses it is given and runs it on the shared connection of MdlConnection that DatabaseType
''' picks: 0 SQL Server, 1 Access, 2 MySQL. Callers write names in [brackets], as SQL Server and
''' Access read them; for MySQL the whole text goes through Replace_MySql first. A where clause,
''' when given, starts with " Where", and "" means every row.
''' </summary>
Partial Module Module1

#Region "Read"
    ''' <summary>
    ''' Runs SQL on the current database and adds its rows to table STable of DS. Rows already in
    ''' that table stay, so callers clear it after use. Values, if any, are bound to @P0, @P1 ...
    ''' as Data_Command binds them.
    ''' </summary>
    Public Sub Read_To_DataSet(ByVal SQL As String, ByVal STable As String, ByVal DS As DataSet, ByVal ParamArray Values() As Object)
        If Values.Length = 0 Then
            Fill_DataSet(SQL, STable, DS, GSQLConnection, AccessConnection, MySQLConnection)
        Else
            Dim DA As Object = New MySql.Data.MySqlClient.MySqlDataAdapter
            If DatabaseType = DatabaseTypes.SQLServer Then DA = New SqlClient.SqlDataAdapter
            If DatabaseType = DatabaseTypes.Access Then DA = New OleDb.OleDbDataAdapter
            DA.SelectCommand = Data_Command(SQL, Values)
            DA.Fill(DS, STable)
        End If
    End Sub

    ''' <summary>
    ''' Read_To_DataSet on the second database that OldGeneralConnection opened.
    ''' </summary>
    Public Sub Read_To_Old_DataSet(ByVal SQL As String, ByVal STable As String, ByVal DS As DataSet)
        Fill_DataSet(SQL, STable, DS, OldGSQLConnection, OldAccessConnection, OldMySQLConnection)
    End Sub

    ''' <summary>
    ''' Adds the rows of SQL to table STable of DS through the connection of DatabaseType.
    ''' </summary>
    Private Sub Fill_DataSet(ByVal SQL As String, ByVal STable As String, ByVal DS As DataSet, ByVal SConn As SqlClient.SqlConnection, ByVal AConn As OleDb.OleDbConnection, ByVal MConn As MySql.Data.MySqlClient.MySqlConnection)
        If DatabaseType = DatabaseTypes.SQLServer Then
            Dim DA As New SqlClient.SqlDataAdapter(SQL, SConn)
            DA.Fill(DS, STable)
        ElseIf DatabaseType = DatabaseTypes.Access Then
            Dim DA As New OleDb.OleDbDataAdapter(SQL, AConn)
            DA.Fill(DS, STable)
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            Dim DA As New MySql.Data.MySqlClient.MySqlDataAdapter(Replace_MySql(SQL), MConn)
            DA.Fill(DS, STable)
        End If
    End Sub

    ''' <summary>
    ''' Read_To_DataSet on the import / export database: tDatabaseType 0 SQL Server, 1 Access,
    ''' 2 MySQL, 3 SQLite, on the t... connections.
    ''' </summary>
    Public Sub tRead_To_DataSet(ByVal SQL As String, ByVal STable As String, ByVal DS As DataSet)
        If tDatabaseType = DatabaseTypes.SQLServer Then
            Dim DA As New SqlClient.SqlDataAdapter(SQL, tGSQLConnection)
            DA.Fill(DS, STable)
        ElseIf tDatabaseType = DatabaseTypes.Access Then
            Dim DA As New OleDb.OleDbDataAdapter(SQL, tAccessConnection)
            DA.Fill(DS, STable)
        ElseIf tDatabaseType = DatabaseTypes.MySql Then
            Dim DA As New MySql.Data.MySqlClient.MySqlDataAdapter(Replace_MySql(SQL), tMySQLConnection)
            DA.Fill(DS, STable)
        ElseIf tDatabaseType = DatabaseTypes.SQLite Then
            Dim DA As New SQLite.SQLiteDataAdapter(SQL, tSQLiteConnection)
            DA.Fill(DS, STable)
        End If
    End Sub
#End Region

#Region "Write"
    ''' <summary>
    ''' Runs a statement that returns no rows on the import / export database.
    ''' </summary>
    Private Sub Run_tData_Sql(ByVal SQL As String)
        If tDatabaseType = DatabaseTypes.SQLServer Then
            Dim SCmd As New SqlClient.SqlCommand(SQL, tGSQLConnection)
            SCmd.ExecuteNonQuery()
        ElseIf tDatabaseType = DatabaseTypes.Access Then
            Dim ACmd As New OleDb.OleDbCommand(SQL, tAccessConnection)
            ACmd.ExecuteNonQuery()
        ElseIf tDatabaseType = DatabaseTypes.MySql Then
            Dim MCmd As New MySql.Data.MySqlClient.MySqlCommand(Replace_MySql(SQL), tMySQLConnection)
            MCmd.ExecuteNonQuery()
        ElseIf tDatabaseType = DatabaseTypes.SQLite Then
            Dim LCmd As New SQLite.SQLiteCommand(SQL, tSQLiteConnection)
            LCmd.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' UPDATE STable SET SSet, then SWhere (" Where ..." or "" for every row).
    ''' </summary>
    Public Sub Data_UpDate(ByVal STable As String, ByVal SSet As String, Optional ByVal SWhere As String = "")
        Data_Command("UPDATE [" & STable & "] SET " & SSet & SWhere).ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' INSERT INTO STable (SFields) VALUES (SValues), both lists written out by the caller; Values,
    ''' if any, are bound to the @P0, @P1 ... of SValues.
    ''' </summary>
    Public Sub Data_Insert(ByVal STable As String, ByVal SFields As String, ByVal SValues As String, ByVal ParamArray Values() As Object)
        Data_Command("INSERT INTO [" & STable & "] (" & SFields & ") VALUES (" & SValues & ")", Values).ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' DELETE FROM STable, then SWhere; without one every row goes.
    ''' </summary>
    Public Sub Data_Delete(ByVal STable As String, Optional ByVal SWhere As String = "")
        Data_Command("DELETE FROM [" & STable & "]" & SWhere).ExecuteNonQuery()
    End Sub

    Public Sub tData_UpDate(ByVal STable As String, ByVal SSet As String, Optional ByVal SWhere As String = "")
        Run_tData_Sql("UPDATE [" & STable & "] SET " & SSet & SWhere)
    End Sub

    Public Sub tData_Delete(ByVal STable As String, ByVal SWhere As String)
        Run_tData_Sql("DELETE FROM [" & STable & "]" & SWhere)
    End Sub

    ''' <summary>
    ''' Adds an empty row to STable and returns its Number, which the table numbers by itself; the
    ''' caller then fills the row through Data_UpDate ... Where [Number] = the result. Kind is the
    ''' number each screen gives the table. Every other column gets its empty value: "" for text,
    ''' 0 for numbers, today for dates; a Yes/No column takes its default.
    ''' </summary>
    Public Function Add_Rec_Empty(ByVal Kind As Integer, ByVal STable As String) As Integer
        Dim DS As New DataSet
        Read_To_DataSet("SELECT * FROM [" & STable & "] Where 1 = 0", STable, DS)

        Dim SFields As String = ""
        Dim SValues As String = ""
        Dim Values As New List(Of Object)
        For Each Col As DataColumn In DS.Tables(STable).Columns
            If String.Compare(Col.ColumnName, "Number", True) <> 0 Then
                Dim V As Object = Empty_Value(Col.DataType)
                If V IsNot Nothing Then
                    If Values.Count > 0 Then SFields &= ", " : SValues &= ", "
                    SFields &= "[" & Col.ColumnName & "]"
                    SValues &= "@P" & Values.Count
                    Values.Add(V)
                End If
            End If
        Next

        ' A table of flags only (Emp_Users): every column takes its default, through DEFAULT VALUES
        ' in SQL Server and on the Jet stand-in (SQLite), through () VALUES () in MySQL.
        If SFields = "" AndAlso DatabaseType <> DatabaseTypes.MySql Then
            Data_Command("INSERT INTO [" & STable & "] DEFAULT VALUES").ExecuteNonQuery()
        Else
            Data_Command("INSERT INTO [" & STable & "] (" & SFields & ") VALUES (" & SValues & ")", Values.ToArray).ExecuteNonQuery()
        End If
        Return Val(Data_Command("SELECT Max([Number]) FROM [" & STable & "]").ExecuteScalar().ToString)
    End Function

    ''' <summary>
    ''' A command on the open connection of DatabaseType, with Values (if any) bound to @P0, @P1 ...
    ''' OleDb binds "?" by position, so for Access the names become "?" in the same order, and
    ''' MySQL gets the SQL without brackets.
    ''' </summary>
    Public Function Data_Command(ByVal SQL As String, ByVal ParamArray Values() As Object) As Object
        Dim Cmd As Object
        If DatabaseType = DatabaseTypes.SQLServer Then
            Cmd = New SqlClient.SqlCommand(SQL, GSQLConnection)
        ElseIf DatabaseType = DatabaseTypes.Access Then
            If Values.Length > 0 Then SQL = System.Text.RegularExpressions.Regex.Replace(SQL, "@P[0-9]+", "?")
            Cmd = New OleDb.OleDbCommand(SQL, AccessConnection)
        Else
            Cmd = New MySql.Data.MySqlClient.MySqlCommand(Replace_MySql(SQL), MySQLConnection)
        End If
        For I As Integer = 0 To Values.Length - 1
            Cmd.Parameters.AddWithValue("@P" & I, Values(I))
        Next
        Return Cmd
    End Function

    ''' <summary>
    ''' The value an empty row holds in a column of type T; Nothing leaves the column out, so that it
    ''' takes the column's default (a flag: the first user of a new database holds every right).
    ''' </summary>
    Private Function Empty_Value(ByVal T As Type) As Object
        If T Is GetType(String) Then Return ""
        If T Is GetType(DateTime) Then Return Now.Date
        Select Case Type.GetTypeCode(T)
            Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, _
                 TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                Return Convert.ChangeType(0, T)
        End Select
        Return Nothing
    End Function
#End Region

#Region "Values"
    ''' <summary>
    ''' A Yes/No value as SQL text for the current database: SQL Server compares its bit columns
    ''' with 'True' and 'False', Access and MySQL take True and False bare.
    ''' </summary>
    Public Function Change_To_String(ByVal B As Boolean) As String
        If DatabaseType = DatabaseTypes.SQLServer Then
            Return "'" & B.ToString & "'"
        Else
            Return B.ToString
        End If
    End Function

    ''' <summary>
    ''' A key typed into a grid, as the text that SendKeys replays into the cell's editor: SendKeys
    ''' reads + ^ % ~ ( ) { } [ ] as commands, so these are sent in braces.
    ''' </summary>
    Public Function SendKeys_Text(ByVal C As Char) As String
        If "+^%~(){}[]".IndexOf(C) >= 0 Then Return "{" & C & "}"
        Return CStr(C)
    End Function

    ''' <summary>
    ''' Whether a row of Tbl from index c on is not flagged NoName: the account pickers insert a
    ''' grid row after a filled account only when one such account follows.
    ''' </summary>
    Public Function Named_After(ByVal Tbl As DataTable, ByVal c As Integer) As Boolean
        For k As Integer = c To Tbl.Rows.Count - 1
            If Tbl.Rows(k).Item("NoName").ToString = False Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Moves a lookup reader to its next row. A reader that is unset, closed or cannot be read
    ''' gives False, so the loop that calls it ends (the filter dialogs' lookups).
    ''' </summary>
    Public Function Read_Row(ByVal R As System.Data.IDataReader) As Boolean
        Try
            Return R.Read()
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Change_To_String for the import / export database. SQL Server and SQLite take the quoted
    ''' form, as the import screens write it for them.
    ''' </summary>
    Public Function tChange_To_String(ByVal B As Boolean) As String
        If tDatabaseType = DatabaseTypes.Access Or tDatabaseType = DatabaseTypes.MySql Then
            Return B.ToString
        Else
            Return "'" & B.ToString & "'"
        End If
    End Function

    ''' <summary>
    ''' A tick kept in a text column: "X" when set, "" when not. Readers count any non-empty text
    ''' as set.
    ''' </summary>
    Public Function Change_To_Char(ByVal B As Boolean) As String
        If B Then Return "X"
        Return ""
    End Function

    ''' <summary>
    ''' A Yes/No field read back as text (DefType, NoName): empty, as a row that never set it
    ''' holds, is False.
    ''' </summary>
    Public Function Field_Bool(ByVal Value As String) As Boolean
        Return Value <> "" AndAlso CBool(Value)
    End Function

    ''' <summary>
    ''' The date a grid cell holds as text written dd/MM/yyyy (in the current culture), read the
    ''' same way whatever the machine's date order.
    ''' </summary>
    Public Function Cell_Date(ByVal V As Object) As Date
        Return DateTime.ParseExact(CStr(V), "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)
    End Function

    ''' <summary>
    ''' A date field's text as an SQL value: NULL when empty (a date never set), else the date
    ''' quoted in S_Date.
    ''' </summary>
    Public Function Date_Or_Null(ByVal V As String) As String
        If V.Trim = "" Then Return "NULL"
        Return "'" & Format(CDate(V), S_Date) & "'"
    End Function
#End Region

#Region "Report"
    ''' <summary>
    ''' The same statements on Report\Report.mdb, on ReportCon, which the caller opens and closes:
    ''' through OleCmd, and the insert through a command of its own that binds Values, if any, to
    ''' the "?" of SValues in order.
    ''' </summary>
    Public Sub Data_Report_Delete(ByVal STable As String, ByVal SWhere As String)
        OleCmd.CommandText = "DELETE FROM [" & STable & "]" & SWhere
        OleCmd.ExecuteNonQuery()
    End Sub

    Public Sub Data_Report_Insert(ByVal STable As String, ByVal SFields As String, ByVal SValues As String, ByVal ParamArray Values() As Object)
        Dim Cmd As New OleDb.OleDbCommand("INSERT INTO [" & STable & "] (" & SFields & ") VALUES (" & SValues & ")", ReportCon)
        For Each V As Object In Values
            Cmd.Parameters.AddWithValue("?", V)
        Next
        Cmd.ExecuteNonQuery()
    End Sub

    Public Sub Data_Report_UpDate(ByVal STable As String, ByVal SSet As String, ByVal SWhere As String)
        OleCmd.CommandText = "UPDATE [" & STable & "] SET " & SSet & SWhere
        OleCmd.ExecuteNonQuery()
    End Sub
#End Region

End Module
