Imports System.Data.OleDb
Imports System.IO

Partial Public Class FrmImpE2
    Inherits System.Windows.Forms.Form

    ' This screen's calls without a data set read into its own DS and tDS, as the Arabic twin's do.
    Private Sub Read_To_DataSet(ByVal SQL As String, ByVal STable As String, Optional ByVal D As DataSet = Nothing)
        ' If(D, DS) keeps the caller's data set when one is given and falls back to DS only when D
        ' is Nothing. Every local lookup in CmdOk_Click therefore lands in DS.Tables(STable), and
        ' the loops clear DS after each lookup before the next one reads it.
        Module1.Read_To_DataSet(SQL, STable, If(D, DS))
    End Sub
    ''' <summary>
    ''' This is the source-side counterpart and defaults to tDS. The Stock_G step passes DS
    ''' explicitly, which is how source rows end up in the local-side set.
    ''' </summary>
    Private Sub tRead_To_DataSet(ByVal SQL As String, ByVal STable As String, Optional ByVal D As DataSet = Nothing)
        Module1.tRead_To_DataSet(SQL, STable, If(D, tDS))
    End Sub

    ' The first error of an import: a step that fails is passed over, and this is shown at the end
    ' in place of the success message.
    Private Import_Err As String = ""

    ''' <summary>
    ''' Runs the whole import in a fixed order: accounts, customers, lists, currencies, sections,
    ''' employees, attached tables, phones, working hours, shifts, wages, private tables, products,
    ''' warehouses, categories, Z reports, invoices or point-of-sale sales, summary invoices and
    ''' vouchers. Later steps look up local rows that earlier steps wrote: sale lines read Stock_A
    ''' by Code, and sale entries read ACC_A by code. Moving a step earlier can leave those lookups
    ''' empty.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' Any failing statement jumps to Import_Fail, which keeps the first message and resumes at
        ' the next statement, so one bad row never stops the import. Steps that must know whether
        ' a call failed reset Last_Err to 0 before it and test it afterwards.
        On Error GoTo Import_Fail
        ' Import_Err is a form field, so it is emptied for each run; otherwise a message left from
        ' an earlier run would suppress the success box.
        Import_Err = ""
        Dim Last_Err As Integer
        ' The path is taken once so that the copy, the connection string and the final delete all
        ' use the same file.
        Dim tDest_FileName As String = Dest_FileName()

        ' Declining here happens before any control is disabled, so nothing needs restoring.
        If MsgBox(LMessage(16), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) <> MsgBoxResult.Yes Then Exit Sub
        Cursor = Cursors.WaitCursor
        ' The buttons stay disabled for the whole run because the loops call Application.DoEvents,
        ' which would otherwise let a second click start another import on the same connections
        ' and data sets.
        CmdOk.Enabled = False
        CmdCancel.Enabled = False
        CmdEdit.Enabled = False
        CmdServer.Enabled = False
        Dim i As Integer
        Dim j As Integer
        ' Replace mode: with neither RadioButton1 nor Check2 checked, the local tables are emptied
        ' first, and every source row is later added as a new record. In the other modes rows are
        ' matched and merged, so nothing is deleted here.
        If Not RadioButton1.Checked And Not Check2.Checked Then
            If MsgBox("Will delete all the content of the tables before the import process, are you sure of the import ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                ' Each call is given only a table name with no Where clause, as the prompt warns;
                ' the list covers every table that this method writes to directly.
                Data_Delete("Others")
                Data_Delete("Emp_A")
                Data_Delete("Emp_B")
                Data_Delete("Emp_C")
                Data_Delete("Emp_S")
                Data_Delete("ACC_A")
                Data_Delete("ACC_B")
                Data_Delete("ACC_D")
                Data_Delete("ACC_E")
                Data_Delete("ACC_K")
                Data_Delete("ACC_S")
                Data_Delete("ACC_X")
                Data_Delete("ACC_Y")
                Data_Delete("ACC_Z")
                Data_Delete("Emp_Users")
                Data_Delete("Constants")
                Data_Delete("Users")
                Data_Delete("Stock_A")
                Data_Delete("Stock_B")
                Data_Delete("Stock_C")
                Data_Delete("Stock_D")
                Data_Delete("Stock_F")
                Data_Delete("Stock_G")
                Data_Delete("Stock_I")
                Data_Delete("Stock_J")
                Data_Delete("Stock_L")
                Data_Delete("Stock_M")
                Data_Delete("Stock_V")
                Data_Delete("Stock_W")
                Data_Delete("Phones")
                Data_Delete("Employee")
                ' For an Access target the emptied file is compacted with the late-bound JRO
                ' engine. The local connection is closed first, the database is compacted into
                ' Compact_db1.mdb in the program folder, and only when that worked is the original
                ' deleted and the copy compacted back under DataName.
                If DatabaseType = DatabaseTypes.Access Then
                    AccessConnection.Close()
                    Dim Jet
                    Jet = CreateObject("JRO.JetEngine")
                    ' A file left over from an earlier run is removed because JRO's
                    ' CompactDatabase does not write over an existing destination.
                    If File.Exists(Application.StartupPath & "\Compact_db1.mdb") Then File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                    ' Last_Err is the only sign of a failed compaction, since the handler sets it
                    ' to the error number and resumes. Resetting it here makes the test below see
                    ' only this call's outcome.
                    Last_Err = 0
                    Jet.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb")
                    If Last_Err = 0 And File.Exists(Application.StartupPath & "\Compact_db1.mdb") Then
                        ' The original is deleted only after the first pass succeeded and produced
                        ' its copy, so a failed pass leaves the uncompacted database where it was.
                        File.Delete(DataName)
                        Jet.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName)
                        ' Last_Err covers the second pass here as well; when that pass failed,
                        ' Compact_db1.mdb is kept because it is then the only compacted copy.
                        If Last_Err = 0 And File.Exists(DataName) Then File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                    End If
                    ' Reopens the local connection that was closed for compaction; every step
                    ' below writes through it.
                    GeneralConnection(DataName, False)
                End If
            Else
                ' Declining the wipe restores the cursor and buttons and abandons the import
                ' without touching either database.
                Cursor = Cursors.Default
                CmdEdit.Enabled = True
                CmdServer.Enabled = True
                CmdCancel.Enabled = True
                CmdOk.Enabled = True
                Exit Sub
            End If
        End If

        ' For a file source, the chosen file is copied to tDest_FileName and read from there. An
        ' old copy is removed first because File.Copy without overwrite fails when the destination
        ' exists. The copy is deleted once the import ends.
        If Not Ext Then
            If File.Exists(tDest_FileName) Then File.Delete(tDest_FileName)
            File.Copy(FrmMain.OpenFileDialog1.FileName, tDest_FileName)
        End If

        If Not Ext Then
            ' OpenFileDialog filter indexes start at 1, so the first two filters open the copy
            ' with Jet (Access) and any later filter opens it with SQLite. tDatabaseType is set to
            ' match, because every source query below picks its date and boolean syntax from it.
            If FrmMain.OpenFileDialog1.FilterIndex < 3 Then
                tAccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & tDest_FileName & ";")
                tAccessConnection.Open()
                tDatabaseType = DatabaseTypes.Access
            Else
                tSQLiteConnection.ConnectionString = "Data Source=" & tDest_FileName & ";Version=3;"
                tSQLiteConnection.Open()
                tDatabaseType = DatabaseTypes.SQLite
            End If
        Else
            ' With an external source, FileName.Text names the database: the Initial Catalog for
            ' SQL Server, a file path for Access, or the Database for MySQL. tSrvrConnectionString
            ' is concatenated directly, so it has to end with its own separator.
            If tDatabaseType = DatabaseTypes.SQLServer Then
                tGSQLConnection.ConnectionString = tSrvrConnectionString & "Initial Catalog=" & FileName.Text & ";"
                tGSQLConnection.Open()
            ElseIf tDatabaseType = DatabaseTypes.Access Then
                tAccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & FileName.Text & ";")
                tAccessConnection.Open()
            ElseIf tDatabaseType = DatabaseTypes.MySql Then
                tMySQLConnection.ConnectionString = tSrvrConnectionString & "Database=" & FileName.Text & ";"
                tMySQLConnection.Open()
            End If
        End If
        '================================================================================ Accounts Table
        tData_UpDate("ACC_E", "[NumInv] = 0")
        Label1.Text = "Import Accounts Table ..."

        ' These are the three source filters used by many steps below. RadioButton1 with Check2
        ' takes rows whose [LastDate] is in FDate..TDate and whose flag ([Tools] here, [SP]
        ' elsewhere) is still False. RadioButton2 with Check2 takes the date range only. Any other
        ' combination takes the whole table. Access dates go between # signs, other engines get
        ' quoted strings, and engines other than Access and MySQL compare the flag with the string
        ' 'False'.
        If RadioButton1.Checked And Check2.Checked Then
            If tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From ACC_A Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [Tools] = False Order By [Code]", "ACC_A")
            ElseIf tDatabaseType = DatabaseTypes.MySql Then
                tRead_To_DataSet("Select * From ACC_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Tools] = False Order By [Code]", "ACC_A")
            Else
                tRead_To_DataSet("Select * From ACC_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Tools] = 'False' Order By [Code]", "ACC_A")
            End If
        ElseIf RadioButton2.Checked And Check2.Checked Then
            If tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From ACC_A Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Code]", "ACC_A")
            Else
                tRead_To_DataSet("Select * From ACC_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Code]", "ACC_A")
            End If
        Else
            tRead_To_DataSet("Select * From ACC_A Order By [Code]", "ACC_A")
        End If
        ' Bar1 is sized to the rows about to be processed and each row adds one, so the bar ends
        ' full. An empty result leaves Maximum at 0 and the loop body never runs.
        Bar1.Maximum = tDS.Tables("ACC_A").Rows.Count
        Bar1.Value = 0
        For i = 0 To tDS.Tables("ACC_A").Rows.Count - 1
            ' Merge mode looks for a local row with the same Code and reuses its Number, so the
            ' source row overwrites it. Otherwise, and always without Check2, Add_Rec_Empty
            ' supplies a new record Number. Example: source Code '1101' already stored locally as
            ' Number 57 gives T_NumRec = 57, while an unknown code gets a fresh Number.
            If Check2.Checked Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & tDS.Tables("ACC_A").Rows(i).Item("Code").ToString() & "'", "ACC_A")
                If DS.Tables("ACC_A").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(10, "ACC_A")
                Else
                    T_NumRec = DS.Tables("ACC_A").Rows(0).Item("Number").ToString()
                End If
                ' DS is emptied after each lookup so that the next row's Rows.Count test sees only
                ' its own query.
                DS.Clear()
            Else
                T_NumRec = Add_Rec_Empty(10, "ACC_A")
            End If
            ' Add_To_Data receives the local Number and the index i of the row in tDS's table of
            ' the same name. Because the source row is addressed by index, tDS must not be cleared
            ' inside this loop.
            Add_To_Data(T_NumRec, "ACC_A", i)
            ' Flags the source row as imported, addressing it by its own [Number]. In RadioButton1
            ' merge mode the query above skips flagged rows, so a repeated run does not bring them
            ' in again. tChange_To_String writes True in the source engine's form.
            tData_UpDate("ACC_A", "[Tools] = " & tChange_To_String(True), " Where [Number] = " & tDS.Tables("ACC_A").Rows(i).Item("Number").ToString())
            ' DoEvents lets Label1 and Bar1 repaint while a long table is processed.
            Application.DoEvents()

            Bar1.Value += 1
        Next
        ' Clearing tDS after each step keeps the next step's reads from mixing with leftover rows.
        tDS.Clear()
        '================================================================================ Customers Table
        Label1.Text = "Import Customers Table ..."

        ' Customers are the ACC_B rows with Allow = 0, in every filter; rows with Allow = 1 are
        ' taken later, together with their Employee row, in the employees step. The imported flag
        ' here is [SP].
        If RadioButton1.Checked And Check2.Checked Then
            If tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [SP] = False And Allow = 0 Order By [Code]", "ACC_B")
            ElseIf tDatabaseType = DatabaseTypes.MySql Then
                tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = False And Allow = 0 Order By [Code]", "ACC_B")
            Else
                tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = 'False' And Allow = 0 Order By [Code]", "ACC_B")
            End If
        ElseIf RadioButton2.Checked And Check2.Checked Then
            If tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And Allow = 0 Order By [Code]", "ACC_B")
            Else
                tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Allow = 0 Order By [Code]", "ACC_B")
            End If
        Else
            tRead_To_DataSet("Select * From ACC_B Where Allow = 0 Order By [Code]", "ACC_B")
        End If
        Bar1.Maximum = tDS.Tables("ACC_B").Rows.Count
        Bar1.Value = 0
        For i = 0 To tDS.Tables("ACC_B").Rows.Count - 1
            If Check2.Checked Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & tDS.Tables("ACC_B").Rows(i).Item("Code").ToString() & "'", "ACC_B")
                If DS.Tables("ACC_B").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(19, "ACC_B")
                Else
                    T_NumRec = DS.Tables("ACC_B").Rows(0).Item("Number").ToString()
                End If
                DS.Clear()
            Else
                T_NumRec = Add_Rec_Empty(19, "ACC_B")
            End If
            Add_To_Data(T_NumRec, "ACC_B", i)
            tData_UpDate("ACC_B", "[SP] = " & tChange_To_String(True), " Where [Number] = " & tDS.Tables("ACC_B").Rows(i).Item("Number").ToString())
            Application.DoEvents()

            Bar1.Value += 1
        Next
        tDS.Clear()
        '================================================================================ Tables List
        Label1.Text = "Import Tables List ..."

        ' Lists are filtered by date only, with no flag, and are matched on [UserName] rather than
        ' Code. Nothing is written back to the source for them.
        If Check2.Checked Then
            If tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From ACC_X Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "ACC_X")
            Else
                tRead_To_DataSet("Select * From ACC_X Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "ACC_X")
            End If
        Else
            tRead_To_DataSet("Select * From ACC_X Order By [Number]", "ACC_X")
        End If
        Bar1.Maximum = tDS.Tables("ACC_X").Rows.Count
        Bar1.Value = 0
        For i = 0 To tDS.Tables("ACC_X").Rows.Count - 1
            If Check2.Checked Then
                Read_To_DataSet("SELECT * FROM [ACC_X] Where [UserName] = '" & tDS.Tables("ACC_X").Rows(i).Item("UserName").ToString() & "'", "ACC_X")
                If DS.Tables("ACC_X").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(18, "ACC_X")
                Else
                    T_NumRec = DS.Tables("ACC_X").Rows(0).Item("Number").ToString()
                End If
                DS.Clear()
            Else
                T_NumRec = Add_Rec_Empty(18, "ACC_X")
            End If
            Add_To_Data(T_NumRec, "ACC_X", i)
            Application.DoEvents()
            Bar1.Value += 1
        Next
        tDS.Clear()
        '================================================================================ Currencies Table
        If RadioButton2.Checked Then
            Label1.Text = "Import Currencies Table ..."

            If Check2.Checked Then
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From ACC_Y Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "ACC_Y")
                Else
                    tRead_To_DataSet("Select * From ACC_Y Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "ACC_Y")
                End If
            Else
                tRead_To_DataSet("Select * From ACC_Y Order By [Number]", "ACC_Y")
            End If
            Bar1.Maximum = tDS.Tables("ACC_Y").Rows.Count
            Bar1.Value = 0
            For i = 0 To tDS.Tables("ACC_Y").Rows.Count - 1
                If Check2.Checked Then
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & tDS.Tables("ACC_Y").Rows(i).Item("Money").ToString() & "'", "ACC_Y")
                    If DS.Tables("ACC_Y").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(16, "ACC_Y")
                    Else
                        T_NumRec = DS.Tables("ACC_Y").Rows(0).Item("Number").ToString()
                    End If
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(16, "ACC_Y")
                End If
                Add_To_Data(T_NumRec, "ACC_Y", i)
                Application.DoEvents()
                Bar1.Value += 1
            Next
            tDS.Clear()
            '================================================================================ Sections Table
        End If
        ' Sections are imported in every mode and are matched by [Ras].
        Label1.Text = "Import Sections Table ..."

        If Check2.Checked Then
            If tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From ACC_Z Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "ACC_Z")
            Else
                tRead_To_DataSet("Select * From ACC_Z Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "ACC_Z")
            End If
        Else
            tRead_To_DataSet("Select * From ACC_Z Order By [Number]", "ACC_Z")
        End If
        Bar1.Maximum = tDS.Tables("ACC_Z").Rows.Count
        Bar1.Value = 0
        For i = 0 To tDS.Tables("ACC_Z").Rows.Count - 1
            If Check2.Checked Then
                Read_To_DataSet("SELECT * FROM [ACC_Z] Where [Ras] = '" & tDS.Tables("ACC_Z").Rows(i).Item("Ras").ToString() & "'", "ACC_Z")
                If DS.Tables("ACC_Z").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(9, "ACC_Z")
                Else
                    T_NumRec = DS.Tables("ACC_Z").Rows(0).Item("Number").ToString()
                End If
                DS.Clear()
            Else
                T_NumRec = Add_Rec_Empty(9, "ACC_Z")
            End If
            Add_To_Data(T_NumRec, "ACC_Z", i)
            Application.DoEvents()
            Bar1.Value += 1
        Next
        tDS.Clear()
        ' An employee is an ACC_B row with Allow = 1 plus an Employee row with the same Code and
        ' Mos = 0. Both are imported in the same pass, so the pair keeps sharing its Code.
        If RadioButton2.Checked Then
            '================================================================================ Employees Table
            Label1.Text = "Import Employees Table ..."

            If Check2.Checked Then
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And Allow = 1 Order By [Code]", "ACC_B")
                Else
                    tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Allow = 1 Order By [Code]", "ACC_B")
                End If
            Else
                tRead_To_DataSet("Select * From ACC_B Where Allow = 1 Order By [Code]", "ACC_B")
            End If
            Bar1.Maximum = tDS.Tables("ACC_B").Rows.Count
            Bar1.Value = 0
            For i = 0 To tDS.Tables("ACC_B").Rows.Count - 1
                ' Loads the employee's Employee row with Mos = 0 into tDS. Rows(0) of that table
                ' is used for both the match and the copy, so each such account is expected to
                ' have one. Without it the statement goes to the handler, which records the error
                ' and continues with the next statement.
                tRead_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & tDS.Tables("ACC_B").Rows(i).Item("Code").ToString() & "' And Mos = 0", "Employee")
                If Check2.Checked Then
                    ' The local match includes Allow, so an employee account is not merged into a
                    ' customer that has the same Code.
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & tDS.Tables("ACC_B").Rows(i).Item("Code").ToString() & "' And Allow = " & tDS.Tables("ACC_B").Rows(i).Item("Allow").ToString(), "ACC_B")
                    If DS.Tables("ACC_B").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(19, "ACC_B")
                    Else
                        T_NumRec = DS.Tables("ACC_B").Rows(0).Item("Number").ToString()
                    End If
                    ' The Employee match uses the source row's Code and Mos (0 here) and yields
                    ' tNumInv. It is kept apart from T_NumRec so that each of the two records gets
                    ' its own Number.
                    Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & tDS.Tables("Employee").Rows(0).Item("Code").ToString() & "' And Mos = " & tDS.Tables("Employee").Rows(0).Item("Mos").ToString(), "Employee")
                    If DS.Tables("Employee").Rows.Count = 0 Then
                        tNumInv = Add_Rec_Empty(21, "Employee")
                    Else
                        tNumInv = DS.Tables("Employee").Rows(0).Item("Number").ToString()
                    End If
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(19, "ACC_B")
                    tNumInv = Add_Rec_Empty(21, "Employee")
                End If
                Add_To_Data(T_NumRec, "ACC_B", i)
                Add_To_Data(tNumInv, "Employee", 0)
                ' Only the Employee table is cleared, not all of tDS, because the loop still
                ' indexes the ACC_B rows; the next pass then finds its own employee row at
                ' Rows(0).
                tDS.Tables("Employee").Clear()
                Application.DoEvents()
                Bar1.Value += 1
            Next
            tDS.Clear()
        End If
        '================================================================================ Tables Table
        If RadioButton2.Checked And Check1.Checked Then
            Label1.Text = "Import Tables Attached ..."

            If Check2.Checked Then
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From Employee Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [Mos] > 0 Order By [Code]", "Employee")
                Else
                    tRead_To_DataSet("Select * From Employee Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Mos] > 0 Order By [Code]", "Employee")
                End If
            Else
                tRead_To_DataSet("Select * From Employee Where [Mos] > 0 Order By [Code]", "Employee")
            End If
            Bar1.Maximum = tDS.Tables("Employee").Rows.Count
            Bar1.Value = 0
            For i = 0 To tDS.Tables("Employee").Rows.Count - 1
                If Check2.Checked Then
                    Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & tDS.Tables("Employee").Rows(i).Item("Code").ToString() & "' And Mos = " & tDS.Tables("Employee").Rows(i).Item("Mos").ToString(), "Employee")
                    If DS.Tables("Employee").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(21, "Employee")
                    Else
                        T_NumRec = DS.Tables("Employee").Rows(0).Item("Number").ToString()
                    End If
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(21, "Employee")
                End If
                Add_To_Data(T_NumRec, "Employee", i)
                Application.DoEvents()
                Bar1.Value += 1
            Next
            tDS.Clear()
            '================================================================================ Phones Table
            If Check2.Checked Then
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From Phones Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "Phones")
                Else
                    tRead_To_DataSet("Select * From Phones Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "Phones")
                End If
            Else
                tRead_To_DataSet("Select * From Phones Order By [Number]", "Phones")
            End If
            Bar1.Maximum = tDS.Tables("Phones").Rows.Count
            Bar1.Value = 0
            For i = 0 To tDS.Tables("Phones").Rows.Count - 1
                If Check2.Checked Then
                    ' Phones are matched on first name, last name and Code together; quotes are
                    ' doubled because these values are free text.
                    Read_To_DataSet("SELECT * FROM [Phones] Where [FirstName] = '" & tDS.Tables("Phones").Rows(i).Item("FirstName").ToString().Replace("'", "''") & "' And [LastName] = '" & tDS.Tables("Phones").Rows(i).Item("LastName").ToString().Replace("'", "''") & "' And [Code] = '" & tDS.Tables("Phones").Rows(i).Item("Code").ToString().Replace("'", "''") & "'", "Phones")
                    If DS.Tables("Phones").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(8, "Phones")
                    Else
                        T_NumRec = DS.Tables("Phones").Rows(0).Item("Number").ToString()
                    End If
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(8, "Phones")
                End If
                Add_To_Data(T_NumRec, "Phones", i)
                Bar1.Value += 1
                Application.DoEvents()
            Next
            tDS.Clear()
        End If
        '================================================================================ Daily Working Hours Table
        If RadioButton2.Checked Then
            Label1.Text = "Import Daily Working Hours Table ..."

            If Check2.Checked And tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From Emp_A Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Date], [Number]", "Emp_A")
            ElseIf Check2.Checked Then
                tRead_To_DataSet("Select * From Emp_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "Emp_A")
            Else
                tRead_To_DataSet("Select * From Emp_A Order By [Date], [Number]", "Emp_A")
            End If
            Bar1.Maximum = tDS.Tables("Emp_A").Rows.Count
            Bar1.Value = 0
            For i = 0 To tDS.Tables("Emp_A").Rows.Count - 1
                If Check2.Checked Then
                    ' The local query's delimiter follows the local DatabaseType, not the
                    ' source's. The source date is re-parsed with CDate and written in tR_Date, so
                    ' the match compares a date rather than the source's text form.
                    If DatabaseType = DatabaseTypes.Access Then
                        Read_To_DataSet("SELECT * FROM [Emp_A] Where [CCode] = '" & tDS.Tables("Emp_A").Rows(i).Item("CCode").ToString() & "' And [Date] = #" & Format(CDate(tDS.Tables("Emp_A").Rows(i).Item("Date").ToString()), tR_Date) & "#", "Emp_A")
                    Else
                        Read_To_DataSet("SELECT * FROM [Emp_A] Where [CCode] = '" & tDS.Tables("Emp_A").Rows(i).Item("CCode").ToString() & "' And [Date] = '" & Format(CDate(tDS.Tables("Emp_A").Rows(i).Item("Date").ToString()), tR_Date) & "'", "Emp_A")
                    End If
                    ' Emp_A rows are matched on [CCode] plus [Date]. A row with the same code and
                    ' date is overwritten, while other dates for that code stay separate records.
                    If DS.Tables("Emp_A").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(7, "Emp_A")
                    Else
                        T_NumRec = DS.Tables("Emp_A").Rows(0).Item("Number").ToString()
                    End If
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(7, "Emp_A")
                End If
                Add_To_Data(T_NumRec, "Emp_A", i)
                Application.DoEvents()
                Bar1.Value += 1
            Next
            tDS.Clear()
            '================================================================================ Shifts Table
            Label1.Text = "Import Shifts Table ..."

            If Check2.Checked And tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From Emp_S Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "Emp_S")
            ElseIf Check2.Checked Then
                tRead_To_DataSet("Select * From Emp_S Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "Emp_S")
            Else
                tRead_To_DataSet("Select * From Emp_S Order By [Number]", "Emp_S")
            End If
            Bar1.Maximum = tDS.Tables("Emp_S").Rows.Count
            Bar1.Value = 0
            For i = 0 To tDS.Tables("Emp_S").Rows.Count - 1
                If Check2.Checked Then
                    ' Shifts are matched by their [Shift] name.
                    Read_To_DataSet("SELECT * FROM [Emp_S] Where [Shift] = '" & tDS.Tables("Emp_S").Rows(i).Item("Shift").ToString() & "'", "Emp_S")
                    If DS.Tables("Emp_S").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(11, "Emp_S")
                    Else
                        T_NumRec = DS.Tables("Emp_S").Rows(0).Item("Number").ToString()
                    End If
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(11, "Emp_S")
                End If
                Add_To_Data(T_NumRec, "Emp_S", i)
                Application.DoEvents()
                Bar1.Value += 1
            Next
            tDS.Clear()
            '================================================================================ Employees Wages Tables
            Label1.Text = "Import Employees Wages Tables ..."

            If Check2.Checked And tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From Emp_B Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Date], [Number]", "Emp_B")
            ElseIf Check2.Checked Then
                tRead_To_DataSet("Select * From Emp_B Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "Emp_B")
            Else
                tRead_To_DataSet("Select * From Emp_B Order By [Date], [Number]", "Emp_B")
            End If
            Bar1.Maximum = tDS.Tables("Emp_B").Rows.Count
            Bar1.Value = 0
            For i = 0 To tDS.Tables("Emp_B").Rows.Count - 1
                ' Wage records are matched on month, week, [NoInv] and date. Each record may carry
                ' two vouchers, [NumRec1] and [NumRec2]; their local Numbers end up in NumQ and
                ' NumQ1, where 0 means no voucher.
                If Check2.Checked Then
                    If DatabaseType = DatabaseTypes.Access Then
                        Read_To_DataSet("SELECT * FROM [Emp_B] Where [SMonth] = " & tDS.Tables("Emp_B").Rows(i).Item("SMonth").ToString() & " And [SWeek] = " & tDS.Tables("Emp_B").Rows(i).Item("SWeek").ToString() & " And [NoInv] = '" & tDS.Tables("Emp_B").Rows(i).Item("NoInv").ToString() & "' And [Date] = #" & Format(CDate(tDS.Tables("Emp_B").Rows(i).Item("Date").ToString()), tR_Date) & "#", "Emp_B")
                    Else
                        Read_To_DataSet("SELECT * FROM [Emp_B] Where [SMonth] = " & tDS.Tables("Emp_B").Rows(i).Item("SMonth").ToString() & " And [SWeek] = " & tDS.Tables("Emp_B").Rows(i).Item("SWeek").ToString() & " And [NoInv] = '" & tDS.Tables("Emp_B").Rows(i).Item("NoInv").ToString() & "' And [Date] = '" & Format(CDate(tDS.Tables("Emp_B").Rows(i).Item("Date").ToString()), tR_Date) & "'", "Emp_B")
                    End If
                    If DS.Tables("Emp_B").Rows.Count = 0 Then
                        t_NumInv = Add_Rec_Empty(20, "Emp_B")
                        ' A new wage record gets a new ACC_D Number only for a voucher the source
                        ' actually has; a zero source reference stays 0, which later skips that
                        ' voucher's copy. Example: NumRec1 = 14 and NumRec2 = 0 give NumQ a fresh
                        ' Number and NumQ1 = 0.
                        If tDS.Tables("Emp_B").Rows(i).Item("NumRec1").ToString() <> 0 Then
                            NumQ = Add_Rec_Empty(12, "ACC_D")
                        Else
                            NumQ = tDS.Tables("Emp_B").Rows(i).Item("NumRec1").ToString()
                        End If
                        If tDS.Tables("Emp_B").Rows(i).Item("NumRec2").ToString() <> 0 Then
                            NumQ1 = Add_Rec_Empty(12, "ACC_D")
                        Else
                            NumQ1 = tDS.Tables("Emp_B").Rows(i).Item("NumRec2").ToString()
                        End If
                    Else
                        ' An existing local wage record keeps its Number and its own voucher
                        ' Numbers. Each voucher is looked up locally and passed to
                        ' Add_Remove_ACC_E with True before it is overwritten. When the voucher
                        ' row is gone, a new ACC_D Number replaces the stale reference.
                        t_NumInv = DS.Tables("Emp_B").Rows(0).Item("Number").ToString()
                        NumQ = DS.Tables("Emp_B").Rows(0).Item("NumRec1").ToString()
                        NumQ1 = DS.Tables("Emp_B").Rows(0).Item("NumRec2").ToString()
                        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D")
                        Add_Remove_ACC_E(True, 0, 0, NumQ)
                        If DS.Tables("ACC_D").Rows.Count = 0 Then NumQ = Add_Rec_Empty(12, "ACC_D")
                        DS.Tables("ACC_D").Clear()

                        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ1, "ACC_D")
                        Add_Remove_ACC_E(True, 0, 0, NumQ1)
                        If DS.Tables("ACC_D").Rows.Count = 0 Then NumQ1 = Add_Rec_Empty(12, "ACC_D")
                        DS.Tables("ACC_D").Clear()
                        ' The local Emp_C lines of the matched record are deleted, so the source
                        ' lines copied below do not add to the old ones.
                        Data_Delete("Emp_C", " Where [Number] = " & t_NumInv)
                    End If
                    DS.Clear()
                Else
                    t_NumInv = Add_Rec_Empty(20, "Emp_B")
                    If tDS.Tables("Emp_B").Rows(i).Item("NumRec1").ToString() <> 0 Then
                        NumQ = Add_Rec_Empty(12, "ACC_D")
                    Else
                        NumQ = tDS.Tables("Emp_B").Rows(i).Item("NumRec1").ToString()
                    End If
                    If tDS.Tables("Emp_B").Rows(i).Item("NumRec2").ToString() <> 0 Then
                        NumQ1 = Add_Rec_Empty(12, "ACC_D")
                    Else
                        NumQ1 = tDS.Tables("Emp_B").Rows(i).Item("NumRec2").ToString()
                    End If
                End If
                Add_To_Data(t_NumInv, "Emp_B", i)
                ' Source Emp_C lines are keyed by the source [Number], and every one of them is
                ' attached to the local t_NumInv.
                tRead_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & tDS.Tables("Emp_B").Rows(i).Item("Number").ToString() & " Order By [NumP]", "Emp_C")
                For j = 0 To tDS.Tables("Emp_C").Rows.Count - 1
                    Add_To_Data(t_NumInv, "Emp_C", j)
                Next
                tDS.Tables("Emp_C").Clear()

                ' Copies voucher 1. The source ACC_D header is read through the source reference
                ' and written into local NumQ, and the new Number is stored in the source
                ' voucher's [UserName]. Each ACC_E line follows, with Add_Remove_ACC_E called with
                ' False after the line is added.
                If NumQ <> 0 Then
                    tRead_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & tDS.Tables("Emp_B").Rows(i).Item("NumRec1").ToString(), "ACC_D")
                    Add_To_Data(NumQ, "ACC_D", 0)
                    tData_UpDate("ACC_D", "[UserName] = '" & NumQ & "'", " Where [Number] = " & tDS.Tables("Emp_B").Rows(i).Item("NumRec1").ToString())

                    tRead_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & tDS.Tables("Emp_B").Rows(i).Item("NumRec1").ToString() & " Order By [Num]", "ACC_E")
                    For j = 0 To tDS.Tables("ACC_E").Rows.Count - 1
                        Add_To_Data(NumQ, "ACC_E", j)
                        Add_Remove_ACC_E(False, 0, j, NumQ)
                    Next
                    tDS.Tables("ACC_E").Clear()
                    tDS.Tables("ACC_D").Clear()
                End If
                ' Voucher 2 takes the same path with NumQ1 and [NumRec2].
                If NumQ1 <> 0 Then
                    tRead_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & tDS.Tables("Emp_B").Rows(i).Item("NumRec2").ToString(), "ACC_D")
                    Add_To_Data(NumQ1, "ACC_D", 0)
                    tData_UpDate("ACC_D", "[UserName] = '" & NumQ1 & "'", " Where [Number] = " & tDS.Tables("Emp_B").Rows(i).Item("NumRec2").ToString())

                    tRead_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & tDS.Tables("Emp_B").Rows(i).Item("NumRec2").ToString() & " Order By [Num]", "ACC_E")
                    For j = 0 To tDS.Tables("ACC_E").Rows.Count - 1
                        Add_To_Data(NumQ1, "ACC_E", j)
                        Add_Remove_ACC_E(False, 0, j, NumQ1)
                    Next
                    tDS.Tables("ACC_E").Clear()
                    tDS.Tables("ACC_D").Clear()
                End If
                ' Writes the outcome back into the source wage row. Its voucher references become
                ' NumQ and NumQ1, and [UserName] receives the local wage Number, recording which
                ' source row became which local record.
                tData_UpDate("Emp_B", "[NumRec1] = " & NumQ & ", [NumRec2] = " & NumQ1 & ", [UserName] = '" & t_NumInv & "'", " Where [Number] = " & tDS.Tables("Emp_B").Rows(i).Item("Number").ToString())
                Bar1.Value += 1
                Application.DoEvents()
            Next
            tDS.Clear()
            '================================================================================ Private Operations Tables
            If Not Check2.Checked Then
                Label1.Text = "Import Private Operations Tables ..."

                tRead_To_DataSet("Select * From Users Order By [Number]", "Users")
                Bar1.Maximum = tDS.Tables("Users").Rows.Count
                Bar1.Value = 0
                For i = 0 To tDS.Tables("Users").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(2, "Users")
                    Add_To_Data(T_NumRec, "Users", i)
                    Bar1.Value += 1
                    Application.DoEvents()
                Next
                tDS.Clear()
                '
                If RadioButton1.Checked Then
                    tRead_To_DataSet("Select * From Emp_Users Order By [Number]", "Emp_Users")
                    Bar1.Maximum = tDS.Tables("Emp_Users").Rows.Count
                    Bar1.Value = 0
                    For i = 0 To tDS.Tables("Emp_Users").Rows.Count - 1
                        T_NumRec = Add_Rec_Empty(15, "Emp_Users")
                        Add_To_Data(T_NumRec, "Emp_Users", i)
                        Bar1.Value += 1
                        Application.DoEvents()
                    Next
                    tDS.Clear()
                End If
                '
                tRead_To_DataSet("Select * From Constants Order By [Number]", "Constants")
                Bar1.Maximum = tDS.Tables("Constants").Rows.Count
                Bar1.Value = 0
                For i = 0 To tDS.Tables("Constants").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(4, "Constants")

                    Add_To_Data(T_NumRec, "Constants", i)


                    Bar1.Value += 1
                    Application.DoEvents()
                Next
                tDS.Clear()
                '
                If RadioButton1.Checked Then
                    tRead_To_DataSet("Select * From Others Order By [Number]", "Others")
                    Bar1.Maximum = tDS.Tables("Others").Rows.Count
                    Bar1.Value = 0
                    For i = 0 To tDS.Tables("Others").Rows.Count - 1
                        T_NumRec = Add_Rec_Empty(6, "Others")
                        Add_To_Data(T_NumRec, "Others", i)
                        Bar1.Value += 1
                        Application.DoEvents()
                    Next
                    tDS.Clear()
                End If
            End If
        End If
        '================================================================================ Products Table
        Label1.Text = "Import Products Tables ..."

        ' Products use the same three filters as accounts, with [SP] as the flag.
        If RadioButton1.Checked And Check2.Checked Then
            If tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From Stock_A Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [SP] = False Order By [Code]", "Stock_A")
            ElseIf tDatabaseType = DatabaseTypes.MySql Then
                tRead_To_DataSet("Select * From Stock_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = False Order By [Code]", "Stock_A")
            Else
                tRead_To_DataSet("Select * From Stock_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = 'False' Order By [Code]", "Stock_A")
            End If
        ElseIf RadioButton2.Checked And Check2.Checked Then
            If tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From Stock_A Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Code]", "Stock_A")
            Else
                tRead_To_DataSet("Select * From Stock_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Code]", "Stock_A")
            End If
        Else
            tRead_To_DataSet("Select * From Stock_A Order By [Code]", "Stock_A")
        End If
        Bar1.Maximum = tDS.Tables("Stock_A").Rows.Count
        Bar1.Value = 0
        For i = 0 To tDS.Tables("Stock_A").Rows.Count - 1
            ' A matched product keeps its Number and first loses its local Stock_C rows, because
            ' the source rows for it are added again below and would otherwise sit next to the old
            ' ones.
            If Check2.Checked Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & tDS.Tables("Stock_A").Rows(i).Item("Code").ToString() & "'", "Stock_A")
                If DS.Tables("Stock_A").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(1, "Stock_A")
                Else
                    T_NumRec = DS.Tables("Stock_A").Rows(0).Item("Number").ToString()
                    Data_Delete("Stock_C", " Where [Number] = " & T_NumRec)
                End If
                DS.Clear()
            Else
                T_NumRec = Add_Rec_Empty(1, "Stock_A")
            End If
            Add_To_Data(T_NumRec, "Stock_A", i)
            ' Stock_C rows belong to a product through [Number]. The source product's own Number
            ' selects them, and each one is stored under the local T_NumRec.
            tRead_To_DataSet("Select * From Stock_C Where [Number] = " & tDS.Tables("Stock_A").Rows(i).Item("Number").ToString(), "Stock_C")
            For j = 0 To tDS.Tables("Stock_C").Rows.Count - 1
                Add_To_Data(T_NumRec, "Stock_C", j)
            Next
            tDS.Tables("Stock_C").Clear()

            tData_UpDate("Stock_A", "[SP] = " & tChange_To_String(True), " Where [Number] = " & tDS.Tables("Stock_A").Rows(i).Item("Number").ToString())

            Application.DoEvents()
            Bar1.Value += 1
        Next
        '
        If tDS.Tables("Stock_A").Rows.Count > 0 Then
            Label1.Text = "Arrangement Products Numbers ..."

            ' Relinks by Code across every local product, not only the imported ones. Products
            ' whose [CodeG] equals a product's Code get that product's Number in [NumG], and
            ' Stock_C rows with that Code and a nonzero [NumCode] get its Number and [NameA].
            ' Example: a product with Code 'P7' and Number 300 sets [NumG] = 300 on each product
            ' whose [CodeG] is 'P7'.
            Read_To_DataSet("SELECT * FROM [Stock_A]", "Stock_A")
            Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
            For i = 0 To DS.Tables("Stock_A").Rows.Count - 1
                tCode = DS.Tables("Stock_A").Rows(i).Item("Code").ToString()

                T_NumRec = DS.Tables("Stock_A").Rows(i).Item("Number").ToString()
                Data_UpDate("Stock_A", "[NumG] = " & T_NumRec, " Where [CodeG] = '" & tCode.Replace("'", "''") & "'")
                Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec & ", [Name] = '" & DS.Tables("Stock_A").Rows(i).Item("NameA").ToString().Replace("'", "''") & "'", " Where [Code] = '" & tCode.Replace("'", "''") & "' And [NumCode] <> " & 0)

                ' Bar1.Value is assigned rather than incremented because it was not reset after
                ' the previous loop; i + 1 never passes the Maximum just set.
                Bar1.Value = i + 1

                Application.DoEvents()
            Next
            DS.Clear()
        End If
        tDS.Clear()
        '============================== Warehouses Table
        Label1.Text = "Import Warehouses Tables ..."

        ' Warehouses are matched by [Name].
        If Check2.Checked Then
            If tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From Stock_V Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "Stock_V")
            Else
                tRead_To_DataSet("Select * From Stock_V Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "Stock_V")
            End If
        Else
            tRead_To_DataSet("Select * From Stock_V Order By [Number]", "Stock_V")
        End If
        Bar1.Maximum = tDS.Tables("Stock_V").Rows.Count
        Bar1.Value = 0
        For i = 0 To tDS.Tables("Stock_V").Rows.Count - 1
            If Check2.Checked Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & tDS.Tables("Stock_V").Rows(i).Item("Name").ToString() & "'", "Stock_V")
                If DS.Tables("Stock_V").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(17, "Stock_V")
                Else
                    T_NumRec = DS.Tables("Stock_V").Rows(0).Item("Number").ToString()
                End If
                DS.Clear()
            Else
                T_NumRec = Add_Rec_Empty(17, "Stock_V")
            End If
            Add_To_Data(T_NumRec, "Stock_V", i)
            Application.DoEvents()
            Bar1.Value += 1
        Next
        tDS.Clear()

        '==============================================================================================
        Label1.Text = "Import Categories Tables ..."

        ' Categories follow the warehouse pattern and are also matched by [Name].
        If Check2.Checked Then
            If tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From Stock_W Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "Stock_W")
            Else
                tRead_To_DataSet("Select * From Stock_W Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "Stock_W")
            End If
        Else
            tRead_To_DataSet("Select * From Stock_W Order By [Number]", "Stock_W")
        End If
        Bar1.Maximum = tDS.Tables("Stock_W").Rows.Count
        Bar1.Value = 0
        For i = 0 To tDS.Tables("Stock_W").Rows.Count - 1
            If Check2.Checked Then
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & tDS.Tables("Stock_W").Rows(i).Item("Name").ToString() & "'", "Stock_W")
                If DS.Tables("Stock_W").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(17, "Stock_W")
                Else
                    T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString()
                End If
                DS.Clear()
            Else
                T_NumRec = Add_Rec_Empty(17, "Stock_W")
            End If
            Add_To_Data(T_NumRec, "Stock_W", i)
            Application.DoEvents()
            Bar1.Value += 1
        Next
        tDS.Clear()
        '================================================================================ Z. Report Table
        Label1.Text = "Import Z. Report Tables ..."

        ' Z reports use the three filters with [SP] as the flag and are ordered by date, then
        ' Number.
        If RadioButton1.Checked And Check2.Checked Then
            If tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From ACC_S Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [SP] = False Order By [Date], [Number]", "ACC_S")
            ElseIf tDatabaseType = DatabaseTypes.MySql Then
                tRead_To_DataSet("Select * From ACC_S Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = False Order By [Date], [Number]", "ACC_S")
            Else
                tRead_To_DataSet("Select * From ACC_S Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = 'False' Order By [Date], [Number]", "ACC_S")
            End If
        ElseIf RadioButton2.Checked And Check2.Checked Then
            If tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From ACC_S Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Date], [Number]", "ACC_S")
            Else
                tRead_To_DataSet("Select * From ACC_S Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "ACC_S")
            End If
        Else
            tRead_To_DataSet("Select * From ACC_S Order By [Date], [Number]", "ACC_S")
        End If
        Bar1.Maximum = tDS.Tables("ACC_S").Rows.Count
        Bar1.Value = 0
        For i = 0 To tDS.Tables("ACC_S").Rows.Count - 1
            ' A matched report keeps its Number and has its local Stock_J rows, linked through
            ' [NumInv], deleted; the source report's Stock_J rows are then added under T_NumRec.
            If Check2.Checked Then
                Read_To_DataSet("SELECT * FROM [ACC_S] Where [NumInv] = '" & tDS.Tables("ACC_S").Rows(i).Item("NumInv").ToString() & "'", "ACC_S")
                If DS.Tables("ACC_S").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(5, "ACC_S")
                Else
                    T_NumRec = DS.Tables("ACC_S").Rows(0).Item("Number").ToString()
                    Data_Delete("Stock_J", " Where [NumInv] = " & T_NumRec)
                End If
                DS.Clear()
            Else
                T_NumRec = Add_Rec_Empty(5, "ACC_S")
            End If
            Add_To_Data(T_NumRec, "ACC_S", i)
            tRead_To_DataSet("Select * From Stock_J Where [NumInv] = " & tDS.Tables("ACC_S").Rows(i).Item("Number").ToString(), "Stock_J")
            For j = 0 To tDS.Tables("Stock_J").Rows.Count - 1
                Add_To_Data(T_NumRec, "Stock_J", j)
            Next
            tDS.Tables("Stock_J").Clear()

            tData_UpDate("ACC_S", "[SP] = " & tChange_To_String(True), " Where [Number] = " & tDS.Tables("ACC_S").Rows(i).Item("Number").ToString())

            Application.DoEvents()
            Bar1.Value += 1
        Next
        tDS.Clear()
        '============================================================================================ Point Of Sale hOUR Table
        If RadioButton1.Checked Then
            Label1.Text = "Import Point Of Sale Tables ..."

            If tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From Stock_F Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [SP] = False And [CodeInv] >= 8 And SSendE <> 'Draft' Order By [Date], [Number]", "Stock_F")
            ElseIf tDatabaseType = DatabaseTypes.MySql Then
                tRead_To_DataSet("Select * From Stock_F Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = False And [CodeInv] >= 8 And SSendE <> 'Draft' Order By [Date], [Number]", "Stock_F")
            Else
                tRead_To_DataSet("Select * From Stock_F Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = 'False' And [CodeInv] >= 8 And SSendE <> 'Draft' Order By [Date], [Number]", "Stock_F")
            End If
            ' RowCount is read once when the loop starts, so removing row 0 that many times
            ' empties the grid.
            For i = 0 To DG2.RowCount - 1
                DG2.Rows.RemoveAt(0)
            Next
            DG2.RowCount += 10
        Else
            ' With RadioButton2, ordinary invoices are read, filtered by [LastDate] only in merge
            ' mode.
            Label1.Text = "Import Product Invoices Tables ..."

            If Check2.Checked And tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From Stock_F Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Date], [Number]", "Stock_F")
            ElseIf Check2.Checked And tDatabaseType = DatabaseTypes.MySql Then
                tRead_To_DataSet("Select * From Stock_F Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "Stock_F")
            ElseIf Check2.Checked Then
                tRead_To_DataSet("Select * From Stock_F Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "Stock_F")
            Else
                tRead_To_DataSet("Select * From Stock_F Order By [Date], [Number]", "Stock_F")
            End If
        End If
        Bar1.Maximum = tDS.Tables("Stock_F").Rows.Count
        Bar1.Value = 0
        For i = 0 To tDS.Tables("Stock_F").Rows.Count - 1
            ' Only RadioButton2 merge mode matches invoices, on [NumInv] and [NoInv]. Invoices
            ' with [CodeInv] 4, 6 or 7 get no voucher, so NumQ stays 0. Other kinds get a new
            ' ACC_D Number, or keep the matched invoice's [NumRec] when that voucher still exists
            ' locally.
            If Check2.Checked And RadioButton2.Checked Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] = '" & tDS.Tables("Stock_F").Rows(i).Item("NumInv").ToString() & "' And [NoInv] = '" & tDS.Tables("Stock_F").Rows(i).Item("NoInv").ToString() & "'", "Stock_F")
                If DS.Tables("Stock_F").Rows.Count = 0 Then
                    t_NumInv = Add_Rec_Empty(13, "Stock_F")
                    NumQ = 0
                    If tDS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString() <> 4 And tDS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString() <> 6 And tDS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString() <> 7 Then
                        NumQ = Add_Rec_Empty(12, "ACC_D")
                    End If
                Else
                    t_NumInv = DS.Tables("Stock_F").Rows(0).Item("Number").ToString()
                    NumQ = 0
                    If tDS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString() <> 4 And tDS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString() <> 6 And tDS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString() <> 7 Then
                        NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString()
                        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D")
                        Add_Remove_ACC_E(True, 0, 0, NumQ)
                        If DS.Tables("ACC_D").Rows.Count = 0 Then NumQ = Add_Rec_Empty(12, "ACC_D")
                        DS.Tables("ACC_D").Clear()
                    End If
                    ' Add_Remove_Stock_F(True, 0) runs while DS still holds the matched local
                    ' invoice at row 0. If the call fails, the handler makes Last_Err nonzero and
                    ' the invoice is skipped with Continue For, leaving its local rows as they
                    ' were.
                    Last_Err = 0
                    Add_Remove_Stock_F(True, 0)
                    If Last_Err <> 0 Then DS.Tables("Stock_F").Clear() : Continue For
                    ' The matched invoice's Stock_I rows are removed, so the source rows copied
                    ' later replace them.
                    Data_Delete("Stock_I", " Where [Number] = " & t_NumInv)
                End If
                DS.Tables("Stock_F").Clear()
            Else
                ' Point-of-sale mode never matches: each sale is passed to Ins_To_Flex2 with its
                ' totals and gets new invoice and voucher Numbers. The sixth value is [SolPay]
                ' minus [SolD], rounded to Users_Digits; for example, 120.456 − 20 with
                ' Users_Digits 2 gives 100.46.
                If RadioButton1.Checked Then
                    Ins_To_Flex2(tDS.Tables("Stock_F").Rows(i).Item("Total").ToString(), tDS.Tables("Stock_F").Rows(i).Item("MVAT").ToString(), tDS.Tables("Stock_F").Rows(i).Item("SolOther").ToString(), tDS.Tables("Stock_F").Rows(i).Item("SolH").ToString(), tDS.Tables("Stock_F").Rows(i).Item("SolD").ToString(), Math.Round(tDS.Tables("Stock_F").Rows(i).Item("SolPay").ToString() - tDS.Tables("Stock_F").Rows(i).Item("SolD").ToString(), Users_Digits), tDS.Tables("Stock_F").Rows(i).Item("Code").ToString(), tDS.Tables("Stock_F").Rows(i).Item("Name").ToString(), tDS.Tables("Stock_F").Rows(i).Item("RMoney").ToString(), tDS.Tables("Stock_F").Rows(i).Item("NumInv").ToString(), tDS.Tables("Stock_F").Rows(i).Item("Payment").ToString(), tDS.Tables("Stock_F").Rows(i).Item("Audit").ToString())
                    ' Read_NumB_Stock_F and Read_NumB_ACC_D are given the Arabic label together
                    ' with NumB and ACC_D_NumB, the values later written into [NumB] of the new
                    ' invoice and voucher. NumP restarts at 1 as the line position for this sale's
                    ' Stock_G inserts.
                    Read_NumB_Stock_F("نقاط البيع", NumB, "")
                    NumP = 1
                    Read_NumB_ACC_D("نقاط البيع", ACC_D_NumB, DT2)
                    NumQ = Add_Rec_Empty(12, "ACC_D")
                    t_NumInv = Add_Rec_Empty(13, "Stock_F")
                Else
                    t_NumInv = Add_Rec_Empty(13, "Stock_F")
                    NumQ = 0
                    If tDS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString() <> 4 And tDS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString() <> 6 And tDS.Tables("Stock_F").Rows(i).Item("CodeInv").ToString() <> 7 Then
                        NumQ = Add_Rec_Empty(12, "ACC_D")
                    End If
                End If
            End If
            ' SumRate, SolRet and R are shared fields, reset before each invoice's Add_To_Data so
            ' that values from the previous invoice do not carry over.
            SumRate = 0
            SolRet = 0
            R = 0
            Add_To_Data(t_NumInv, "Stock_F", i)
            If RadioButton1.Checked Then
                Data_UpDate("Stock_F", "[NumB] = " & NumB, " Where [Number] = " & t_NumInv)

                ' Fills the new voucher header from the sale. [Code] is 8, the Arabic label and
                ' 'POS Cash' go in [NoInv] and [NoInvE], [NumRec] holds the source sale number as
                ' text, and [NumInv] holds the local invoice. Dates are rewritten in S_Date, and
                ' Maden and Daen are taken from the shared fields as they stand.
                Data_UpDate("ACC_D", "[NumB] = " & ACC_D_NumB & ", [Date] = '" & Format(CDate(tDS.Tables("Stock_F").Rows(i).Item("Date").ToString()), S_Date) & "', [NumRec] = '" & tDS.Tables("Stock_F").Rows(i).Item("NumInv").ToString() & "', [NumInv] = " & t_NumInv & ", [Code] = 8, [NoInv] = 'نقاط البيع', [NoInvE] = 'POS Cash', [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Money] = '" & tDS.Tables("Stock_F").Rows(i).Item("Money").ToString() & "', [RMoney] = '" & tDS.Tables("Stock_F").Rows(i).Item("RMoney").ToString() & "', [SolM] = " & tDS.Tables("Stock_F").Rows(i).Item("SolM").ToString() & ", [Note] = '" & tDS.Tables("Stock_F").Rows(i).Item("Note").ToString() & "', [Send] = " & Change_To_String((tDS.Tables("Stock_F").Rows(i).Item("Send").ToString())) & ", [SSend] = '" & tDS.Tables("Stock_F").Rows(i).Item("SSend").ToString() & "', [SSendE] = '" & tDS.Tables("Stock_F").Rows(i).Item("SSendE").ToString() & "', [UserName] = '" & tDS.Tables("Stock_F").Rows(i).Item("UserName").ToString() & "', [LastDate] = '" & Format(CDate(tDS.Tables("Stock_F").Rows(i).Item("LastDate").ToString()), S_Date) & "'", " Where [Number] = " & NumQ)

                ' The currency, rate, Send flag and formatted date are cached once per sale for
                ' the entry lines built from DG2.
                SO = tDS.Tables("Stock_F").Rows(i).Item("SolM").ToString()
                SM = tDS.Tables("Stock_F").Rows(i).Item("Money").ToString()
                RM = tDS.Tables("Stock_F").Rows(i).Item("RMoney").ToString()
                Send = tDS.Tables("Stock_F").Rows(i).Item("Send").ToString()
                DT1 = Format(CDate(tDS.Tables("Stock_F").Rows(i).Item("Date").ToString()), S_Date)
                ' Each DG2 row whose column-2 account code exists locally becomes ACC_E line j + 1
                ' of voucher NumQ. Column 0 goes to [Maden], 1 to [Daen], 4 to [Note], 5 to
                ' [SNumDoc], 9 to [NumDoc] and 10 to [NumInv]. Rows with an empty or unknown code
                ' add nothing, which leaves a gap in [Num].
                For j = 0 To DG2.RowCount - 1
                    If DG2.Item(2, j).Value <> "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & DG2.Item(2, j).Value & "'", "ACC_A")
                        If DS.Tables("ACC_A").Rows.Count > 0 Then
                            ' A column-9 value of 1 is replaced by the new invoice Number before
                            ' the line is written.
                            If Val(DG2.Item(9, j).Value) = 1 Then DG2.Item(9, j).Value = t_NumInv
                            ' Customer fields are copied only onto the line whose account is the
                            ' sale's own [Code]; other lines get 0 and empty strings.
                            If DS.Tables("ACC_A").Rows(0).Item("Code").ToString() = tDS.Tables("Stock_F").Rows(i).Item("Code").ToString() Then
                                Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & (j + 1) & ", '" & SM & "', '" & RM & "', " & SO & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString() & ", '" & DS.Tables("ACC_A").Rows(0).Item("Code").ToString() & "', '" & DS.Tables("ACC_A").Rows(0).Item("Name").ToString() & "', " & Val(DG2.Item(0, j).Value) & ", " & Val(DG2.Item(1, j).Value) & ", '" & DG2.Item(4, j).Value & "', " & Change_To_String(False) & ", 'فواتير مواد', " & Val(DG2.Item(10, j).Value) & ", '" & DG2.Item(5, j).Value & "', " & Val(DG2.Item(9, j).Value) & ", " & 0 & ", " & tDS.Tables("Stock_F").Rows(i).Item("NCustomer").ToString() & ", '" & tDS.Tables("Stock_F").Rows(i).Item("CCode").ToString() & "', '" & tDS.Tables("Stock_F").Rows(i).Item("Customer").ToString() & "', '" & DT1 & "'")
                            Else
                                Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & (j + 1) & ", '" & SM & "', '" & RM & "', " & SO & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString() & ", '" & DS.Tables("ACC_A").Rows(0).Item("Code").ToString() & "', '" & DS.Tables("ACC_A").Rows(0).Item("Name").ToString() & "', " & Val(DG2.Item(0, j).Value) & ", " & Val(DG2.Item(1, j).Value) & ", '" & DG2.Item(4, j).Value & "', " & Change_To_String(False) & ", 'فواتير مواد', " & Val(DG2.Item(10, j).Value) & ", '" & DG2.Item(5, j).Value & "', " & Val(DG2.Item(9, j).Value) & ", " & 0 & ", " & 0 & ", '', '', '" & DT1 & "'")
                            End If
                            ' Send holds the text of the [Send] field and is converted to Boolean
                            ' here. When it is set, Make_HR_A runs for the sale's own account line
                            ' if the sale has a customer, and Make_HR runs for every line. Each
                            ' call gets the debit amount with True when column 0 is nonzero, and
                            ' otherwise the credit amount with False.
                            If Send Then
                                If DS.Tables("ACC_A").Rows(0).Item("Code").ToString() = tDS.Tables("Stock_F").Rows(i).Item("Code").ToString() And tDS.Tables("Stock_F").Rows(i).Item("NCustomer").ToString() <> 0 Then
                                    If Val(DG2.Item(0, j).Value) <> 0 Then
                                        Make_HR_A(Val(DG2.Item(0, j).Value), SO, SM, True, tDS.Tables("Stock_F").Rows(i).Item("CCode").ToString(), NumQ, CDate(tDS.Tables("Stock_F").Rows(i).Item("Date").ToString()))
                                    Else
                                        Make_HR_A(Val(DG2.Item(1, j).Value), SO, SM, False, tDS.Tables("Stock_F").Rows(i).Item("CCode").ToString(), NumQ, CDate(tDS.Tables("Stock_F").Rows(i).Item("Date").ToString()))
                                    End If
                                End If
                                If Val(DG2.Item(0, j).Value) <> 0 Then
                                    Make_HR(Val(DG2.Item(0, j).Value), SO, SM, True, DG2.Item(2, j).Value, NumQ, CDate(tDS.Tables("Stock_F").Rows(i).Item("Date").ToString()))
                                Else
                                    Make_HR(Val(DG2.Item(1, j).Value), SO, SM, False, DG2.Item(2, j).Value, NumQ, CDate(tDS.Tables("Stock_F").Rows(i).Item("Date").ToString()))
                                End If
                            End If
                        End If
                        DS.Clear()
                    End If
                Next

                tRead_To_DataSet("Select * From Stock_G Where [Number] = " & tDS.Tables("Stock_F").Rows(i).Item("Number").ToString() & " And [TypeE] = '' Order By [Num]", "Stock_G")
                ' The same lines in DS too, where Add_To_Data reads a line's Stock_D row.
                tRead_To_DataSet("Select * From Stock_G Where [Number] = " & tDS.Tables("Stock_F").Rows(i).Item("Number").ToString() & " And [TypeE] = '' Order By [Num]", "Stock_G", DS)
                ' Each sale line looks up its product locally by Code, so the product must exist
                ' locally; products are imported earlier in this method.
                For j = 0 To tDS.Tables("Stock_G").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & tDS.Tables("Stock_G").Rows(j).Item("Code").ToString() & "'", "Stock_A")
                    ' A gathered product adds a summary line between two Add_Items_Gather calls,
                    ' the first with False and the second with True. That line is a Stock_G row of
                    ' type 'X', priced at SolRet per unit, and takes position NumP, so a gathered
                    ' line uses two positions. Example: SolRet 30 after the first call, Qty 4 and
                    ' Users_Digits 2 give UPrice 7.5 and Total 30.
                    If DS.Tables("Stock_A").Rows(0).Item("Gather").ToString() Then
                        Add_Items_Gather(t_NumInv, "نقاط البيع", SM, SO, Send, DS.Tables("Stock_A").Rows(0).Item("Number").ToString(), tDS.Tables("Stock_G").Rows(j).Item("Stock").ToString(), "", "", "", tDS.Tables("Stock_G").Rows(j).Item("Qty").ToString(), False, SolRet, True, CDate(tDS.Tables("Stock_F").Rows(i).Item("Date").ToString()), tDS.Tables("Stock_G").Rows(j).Item("Serial").ToString())
                        If tDS.Tables("Stock_G").Rows(j).Item("Qty").ToString() <> 0 Then SolRet = Math.Round(SolRet / tDS.Tables("Stock_G").Rows(j).Item("Qty").ToString(), Users_Digits) Else SolRet = 0
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", t_NumInv & ", " & NumP & ", '" & tDS.Tables("Stock_G").Rows(j).Item("Stock").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("SGroup").ToString() & "', " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString() & ", '" & tDS.Tables("Stock_G").Rows(j).Item("Code").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("Name").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("Serial").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("BarCode").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("Note").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("Mensure").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("Color").ToString() & "', '" & Format(CDate(tDS.Tables("Stock_G").Rows(j).Item("Date1").ToString()), S_Date) & "', '" & Format(CDate(tDS.Tables("Stock_G").Rows(j).Item("Date2").ToString()), S_Date) & "', '" & tDS.Tables("Stock_G").Rows(j).Item("Type").ToString() & "', " & "'X', 0, 0, " & tDS.Tables("Stock_G").Rows(j).Item("Qty").ToString() & ", " & SolRet & ", " & Math.Round(tDS.Tables("Stock_G").Rows(j).Item("Qty").ToString() * SolRet, Users_Digits) & ", " & 0 & ", " & 0 & ", " & Change_To_String(True))
                        Add_Items_Gather(t_NumInv, "نقاط البيع", SM, SO, Send, DS.Tables("Stock_A").Rows(0).Item("Number").ToString(), tDS.Tables("Stock_G").Rows(j).Item("Stock").ToString(), tDS.Tables("Stock_G").Rows(j).Item("Mensure").ToString(), tDS.Tables("Stock_G").Rows(j).Item("Color").ToString(), tDS.Tables("Stock_G").Rows(j).Item("Type").ToString(), tDS.Tables("Stock_G").Rows(j).Item("Qty").ToString(), True, SolRet, True, CDate(tDS.Tables("Stock_F").Rows(i).Item("Date").ToString()), tDS.Tables("Stock_G").Rows(j).Item("Serial").ToString())
                        NumP += 1
                    End If

                    If tDS.Tables("Stock_F").Rows(i).Item("Total").ToString() <> 0 Then
                        SolRet = Math.Round(tDS.Tables("Stock_G").Rows(j).Item("Total").ToString() * (tDS.Tables("Stock_F").Rows(i).Item("SolOther").ToString() - tDS.Tables("Stock_F").Rows(i).Item("SolH").ToString()) / tDS.Tables("Stock_F").Rows(i).Item("Total").ToString(), Users_Digits)
                    Else
                        SolRet = 0
                    End If
                    ' Add_Items_Balance receives the line's product, stock, quantity, price and
                    ' total, together with that share and the local invoice Number and date.
                    Add_Items_Balance("نقاط البيع", SM, SO, SolRet, Send, tDS.Tables("Stock_G").Rows(j).Item("Code").ToString(), tDS.Tables("Stock_G").Rows(j).Item("Stock").ToString(), tDS.Tables("Stock_G").Rows(j).Item("Mensure").ToString(), tDS.Tables("Stock_G").Rows(j).Item("Color").ToString(), tDS.Tables("Stock_G").Rows(j).Item("Type").ToString(), tDS.Tables("Stock_G").Rows(j).Item("Qty").ToString(), tDS.Tables("Stock_G").Rows(j).Item("UPrice").ToString(), tDS.Tables("Stock_G").Rows(j).Item("Total").ToString(), SolRet, t_NumInv, CDate(tDS.Tables("Stock_F").Rows(i).Item("Date").ToString()))

                    ' Stores the line under the local invoice at position NumP. It uses the local
                    ' product's Number, Code and [NameA] instead of the source name, the source's
                    ' amounts, and the product's own [Gather] flag.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", t_NumInv & ", " & NumP & ", '" & tDS.Tables("Stock_G").Rows(j).Item("Stock").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("SGroup").ToString() & "', " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString() & ", '" & DS.Tables("Stock_A").Rows(0).Item("Code").ToString() & "', '" & DS.Tables("Stock_A").Rows(0).Item("NameA").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("Serial").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("BarCode").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("Note").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("Mensure").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("Color").ToString() & "', '" & Format(CDate(tDS.Tables("Stock_G").Rows(j).Item("Date1").ToString()), S_Date) & "', '" & Format(CDate(tDS.Tables("Stock_G").Rows(j).Item("Date2").ToString()), S_Date) & "', '" & tDS.Tables("Stock_G").Rows(j).Item("Type").ToString() & "', '" & tDS.Tables("Stock_G").Rows(j).Item("TypeE").ToString() & "', " & tDS.Tables("Stock_G").Rows(j).Item("Discount").ToString() & ", " & tDS.Tables("Stock_G").Rows(j).Item("VAT").ToString() & ", " & tDS.Tables("Stock_G").Rows(j).Item("Qty").ToString() & ", " & tDS.Tables("Stock_G").Rows(j).Item("UPrice").ToString() & ", " & tDS.Tables("Stock_G").Rows(j).Item("Total").ToString() & ", " & tDS.Tables("Stock_G").Rows(j).Item("TVAT").ToString() & ", " & tDS.Tables("Stock_G").Rows(j).Item("SolRet").ToString() & ", " & Change_To_String(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString()))

                    ' Cleared so that the next line's product lookup starts empty and its Rows(0)
                    ' is that line's product.
                    DS.Tables("Stock_A").Clear()

                    ' The invoice index reaches Add_To_Data only through the shared FoFo field,
                    ' since this call carries the line index j.
                    FoFo = i
                    Add_To_Data(t_NumInv, "Stock_D", j)
                    NumP += 1
                Next
                tDS.Tables("Stock_G").Clear()
                DS.Tables("Stock_G").Clear()

                ' Flags the source sale as imported, so the [SP] = False filter skips it next
                ' time. When Users_Check(21) is true, the sale, its lines and its Stock_D rows are
                ' then also deleted from the source.
                tData_UpDate("Stock_F", "[SP] = " & tChange_To_String(True), " Where [Number] = " & tDS.Tables("Stock_F").Rows(i).Item("Number").ToString())
                If Users_Check(21) = True Then
                    tData_Delete("Stock_F", " Where [Number] = " & tDS.Tables("Stock_F").Rows(i).Item("Number").ToString())
                    tData_Delete("Stock_G", " Where [Number] = " & tDS.Tables("Stock_F").Rows(i).Item("Number").ToString())
                    tData_Delete("Stock_D", " Where [NumInv] = " & tDS.Tables("Stock_F").Rows(i).Item("Number").ToString())
                End If
            Else
                ' Remaps source entry lines of Type 0 that point at this invoice: [NumInv]
                ' receives the old [NumDoc], and [NumDoc] receives the local invoice. Example:
                ' source invoice 12 stored locally as 88 turns [NumInv] 0, [NumDoc] 12 into
                ' [NumInv] 12, [NumDoc] 88. Listing [NumInv] first keeps the old [NumDoc] whether
                ' the engine evaluates the assignments left to right or all at once.
                tData_UpDate("ACC_E", "[NumInv] = [NumDoc], [NumDoc] = " & t_NumInv, " Where [Type] = 0 And [NumInv] = 0 And [NumDoc] = " & tDS.Tables("Stock_F").Rows(i).Item("Number").ToString())
                ' The voucher copy mirrors the wages step, keyed by the source invoice's [NumRec].
                If NumQ <> 0 Then
                    tRead_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & tDS.Tables("Stock_F").Rows(i).Item("NumRec").ToString(), "ACC_D")
                    Add_To_Data(NumQ, "ACC_D", 0)
                    tData_UpDate("ACC_D", "[UserName] = '" & NumQ & "'", " Where [Number] = " & tDS.Tables("Stock_F").Rows(i).Item("NumRec").ToString())

                    tRead_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & tDS.Tables("Stock_F").Rows(i).Item("NumRec").ToString() & " Order By [Num]", "ACC_E")
                    For j = 0 To tDS.Tables("ACC_E").Rows.Count - 1
                        Add_To_Data(NumQ, "ACC_E", j)
                        Add_Remove_ACC_E(False, 0, j, NumQ)
                    Next
                    tDS.Tables("ACC_E").Clear()
                    tDS.Tables("ACC_D").Clear()
                End If

                ' All source lines, whatever their [TypeE], are attached to the local invoice
                ' before Add_Remove_Stock_F(False, i) runs, and the Stock_I rows follow after it.
                tRead_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & tDS.Tables("Stock_F").Rows(i).Item("Number").ToString() & " Order By [Num]", "Stock_G")
                For j = 0 To tDS.Tables("Stock_G").Rows.Count - 1
                    Add_To_Data(t_NumInv, "Stock_G", j)
                Next
                tDS.Tables("Stock_G").Clear()
                Add_Remove_Stock_F(False, i)

                tRead_To_DataSet("SELECT * FROM [Stock_I] Where [Number] = " & tDS.Tables("Stock_F").Rows(i).Item("Number").ToString() & " Order By [Num]", "Stock_I")
                For j = 0 To tDS.Tables("Stock_I").Rows.Count - 1
                    Add_To_Data(t_NumInv, "Stock_I", j)
                Next
                tDS.Tables("Stock_I").Clear()
                ' Records the mapping in the source invoice: [NumRec] becomes the local voucher
                ' Number (0 for kinds 4, 6 and 7), and [UserName] becomes the local invoice
                ' Number.
                tData_UpDate("Stock_F", "[NumRec] = " & NumQ & ", [UserName] = '" & t_NumInv & "'", " Where [Number] = " & tDS.Tables("Stock_F").Rows(i).Item("Number").ToString())
            End If

            Application.DoEvents()
            Bar1.Value += 1
        Next
        tDS.Clear()

        ' Summary invoices (RadioButton2 only) follow the invoice pattern, except that each one
        ' gets a voucher: either a new one, or the matched local [NumRec] when that voucher still
        ' exists.
        If RadioButton2.Checked Then
            Label1.Text = "Import Summary Invoices Tables ..."

            If Check2.Checked And tDatabaseType = DatabaseTypes.Access Then
                tRead_To_DataSet("Select * From Stock_L Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Date], [Number]", "Stock_L")
            ElseIf Check2.Checked And tDatabaseType = DatabaseTypes.MySql Then
                tRead_To_DataSet("Select * From Stock_L Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "Stock_L")
            ElseIf Check2.Checked Then
                tRead_To_DataSet("Select * From Stock_L Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "Stock_L")
            Else
                tRead_To_DataSet("Select * From Stock_L Order By [Date], [Number]", "Stock_L")
            End If
            Bar1.Maximum = tDS.Tables("Stock_L").Rows.Count
            Bar1.Value = 0
            For i = 0 To tDS.Tables("Stock_L").Rows.Count - 1
                If Check2.Checked Then
                    Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] = '" & tDS.Tables("Stock_L").Rows(i).Item("NumInv").ToString() & "' And [NoInv] = '" & tDS.Tables("Stock_L").Rows(i).Item("NoInv").ToString() & "'", "Stock_L")
                    If DS.Tables("Stock_L").Rows.Count = 0 Then
                        t_NumInv = Add_Rec_Empty(14, "Stock_L")
                        NumQ = Add_Rec_Empty(12, "ACC_D")
                    Else
                        t_NumInv = DS.Tables("Stock_L").Rows(0).Item("Number").ToString()
                        NumQ = DS.Tables("Stock_L").Rows(0).Item("NumRec").ToString()
                        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D")
                        Add_Remove_ACC_E(True, 0, 0, NumQ)
                        If DS.Tables("ACC_D").Rows.Count = 0 Then NumQ = Add_Rec_Empty(12, "ACC_D")
                        DS.Tables("ACC_D").Clear()
                        ' The matched summary's local Stock_M lines are deleted, so the lines
                        ' copied below replace them.
                        Data_Delete("Stock_M", " Where [Number] = " & t_NumInv)
                    End If

                    DS.Tables("Stock_L").Clear()
                Else
                    t_NumInv = Add_Rec_Empty(14, "Stock_L")
                    NumQ = Add_Rec_Empty(12, "ACC_D")
                End If
                Add_To_Data(t_NumInv, "Stock_L", i)
                ' This is the same remap as for invoices, applied to source entry lines of Type 1
                ' or 3.
                tData_UpDate("ACC_E", "[NumInv] = [NumDoc], [NumDoc] = " & t_NumInv, " Where ([Type] = 1 Or [Type] = 3) And [NumInv] = 0 And [NumDoc] = " & tDS.Tables("Stock_L").Rows(i).Item("Number").ToString())

                tRead_To_DataSet("SELECT * FROM [Stock_M] Where [Number] = " & tDS.Tables("Stock_L").Rows(i).Item("Number").ToString() & " Order By [Num]", "Stock_M")
                For j = 0 To tDS.Tables("Stock_M").Rows.Count - 1
                    Add_To_Data(t_NumInv, "Stock_M", j)
                Next
                tDS.Tables("Stock_M").Clear()

                If NumQ <> 0 Then
                    tRead_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & tDS.Tables("Stock_L").Rows(i).Item("NumRec").ToString(), "ACC_D")
                    Add_To_Data(NumQ, "ACC_D", 0)
                    tData_UpDate("ACC_D", "[UserName] = '" & NumQ & "'", " Where [Number] = " & tDS.Tables("Stock_L").Rows(i).Item("NumRec").ToString())

                    tRead_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & tDS.Tables("Stock_L").Rows(i).Item("NumRec").ToString() & " Order By [Num]", "ACC_E")
                    For j = 0 To tDS.Tables("ACC_E").Rows.Count - 1
                        Add_To_Data(NumQ, "ACC_E", j)
                        Add_Remove_ACC_E(False, 0, j, NumQ)
                    Next
                    tDS.Tables("ACC_E").Clear()
                    tDS.Tables("ACC_D").Clear()
                End If
                ' Records the local voucher and summary Numbers in the source row, as the other
                ' invoice steps do.
                tData_UpDate("Stock_L", "[NumRec] = " & NumQ & ", [UserName] = '" & t_NumInv & "'", " Where [Number] = " & tDS.Tables("Stock_L").Rows(i).Item("Number").ToString())

                Bar1.Value += 1
                Application.DoEvents()
            Next
            tDS.Clear()
        End If
        '==============================================================================================
        If RadioButton2.Checked Then
            ' Vouchers (RadioButton2 only) are the source ACC_D rows with [Code] up to 2. Each
            ' goes through Add_Remove_ACC_D(i, False), and NumQ2 as it stands afterwards is
            ' written into the source row's [UserName].
            Label1.Text = "Import Vouchers Tables ..."

            If Check2.Checked Then
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From ACC_D Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [Code] <= 2 Order By [Date], [Number]", "ACC_D")
                Else
                    tRead_To_DataSet("Select * From ACC_D Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] <= 2 Order By [Date], [Number]", "ACC_D")
                End If
            Else
                tRead_To_DataSet("Select * From ACC_D Where [Code] <= 2 Order By [Date], [Number]", "ACC_D")
            End If
            Bar1.Maximum = tDS.Tables("ACC_D").Rows.Count
            Bar1.Value = 0
            For i = 0 To tDS.Tables("ACC_D").Rows.Count - 1
                Add_Remove_ACC_D(i, False)
                tData_UpDate("ACC_D", "[UserName] = " & NumQ2, " Where [Number] = " & tDS.Tables("ACC_D").Rows(i).Item("Number").ToString())


                Bar1.Value += 1
                Application.DoEvents()
            Next
            tDS.Clear()
        End If
        ' Str_ACC_A_Stock_A runs once, after every table step has finished.
        Str_ACC_A_Stock_A()

        ' All four source connections are closed, whichever one was opened. Close on an already
        ' closed ADO.NET connection does nothing, and any error here goes to the handler like the
        ' rest.
        tGSQLConnection.Close()
        tMySQLConnection.Close()
        tSQLiteConnection.Close()
        tAccessConnection.Close()
        ' The private copy of a file source is removed; an external database is left as it is.
        If Not Ext Then File.Delete(tDest_FileName)

        Cursor = Cursors.Default
        ' Import_Err holds the first error of the run, if any, and is shown in place of the
        ' success message; the form then closes in either case.
        If Import_Err = "" Then MessageBox.Show("The import process was successful", STitle, MessageBoxButtons.OK, MessageBoxIcon.Information) Else MsgBox(Import_Err, MsgBoxStyle.Critical, STitle)
        CmdEdit.Enabled = True
        CmdServer.Enabled = True
        CmdOk.Enabled = True
        CmdCancel.Enabled = True
        Close()
        ' Stops here so that the normal path does not run into the handler.
        Exit Sub
Import_Fail:
        ' Only the first message is kept, while Last_Err takes each new error number for the steps
        ' that test it.
        If Import_Err = "" Then Import_Err = Err.Description
        Last_Err = Err.Number
        ' Resume Next continues after the failing statement, even inside a loop. A failed
        ' assignment leaves its variable holding its earlier value, and the step carries on with
        ' it.
        Resume Next
    End Sub

End Class
