Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports MySql.Data
Imports MySql.Data.Types
Imports System.IO
Imports System.Data.SQLite
Partial Public Class FrmImpA2
    Inherits System.Windows.Forms.Form
    ' The first error of an import: a step that fails is passed over, and this is shown at the end
    ' in place of the success message.
    Private Import_Err As String = ""

#Region " كود الزر النهائي إستيراد البيانات "
    ''' <summary>
    ''' Runs the whole import from a source database into the current one, table by table. For each
    ''' table it reads the source rows into tDS, finds or allocates a destination record number,
    ''' copies the row, and for several tables marks the source row as done. RadioButton1 and
    ''' RadioButton2 choose which tables and filters apply. Check2 limits source rows to the
    ''' FDate–TDate range and matches existing destination rows by a key instead of always adding.
    ''' Check1 adds the Employee rows with Mos &gt; 0 and the Phones table.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' When any statement fails, control jumps to Import_Fail, which records the error and
        ' resumes at the next statement. The import therefore keeps going past a bad row or step,
        ' and only the first error text is reported at the end.
        On Error GoTo Import_Fail
        ' Cleared on each click so that a message left by an earlier run does not replace this
        ' run's success message.
        Import_Err = ""
        ' Set to 0 just before a step whose failure must be detected, then read right after it.
        ' The handler stores Err.Number here, so a nonzero value means that step raised an error.
        Dim Last_Err As Integer
        ' The destination path of the temporary source copy is worked out before the confirmation,
        ' but it is only used when Ext is False.
        Dim Dest_File As String = Dest_FileName()
        ' Nothing is done unless the user answers Yes. A No goes straight to Exit Sub with the
        ' buttons untouched.
        If MsgBox(LMessage(16), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' The buttons stay disabled for the whole run because the loops call
            ' Application.DoEvents. Without this, a second click could start another import or
            ' change the file or server settings part-way through.
            CmdOk.Enabled = False : CmdCancel.Enabled = False : CmdEdit.Enabled = False : CmdServer.Enabled = False
            ' With both RadioButton1 and Check2 off, the import is a full replacement. Nothing is
            ' matched by key later and every source row gets a new record, so the destination
            ' tables are emptied first, after a second confirmation.
            If RadioButton1.Checked = False And Check2.Checked = False Then
                If MsgBox("سيتم حذف جميع محتوى الجداول قبل عملية الاستيراد ، هل أنت متأكد من الاستيراد ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                    ' An empty condition string makes each call clear the whole named table.
                    Data_Delete("Others", "")
                    Data_Delete("Emp_A", "")
                    Data_Delete("Emp_B", "")
                    Data_Delete("Emp_C", "")
                    Data_Delete("Emp_S", "")
                    Data_Delete("ACC_A", "")
                    Data_Delete("ACC_B", "")
                    Data_Delete("ACC_D", "")
                    Data_Delete("ACC_E", "")
                    Data_Delete("ACC_K", "")
                    Data_Delete("ACC_S", "")
                    Data_Delete("ACC_X", "")
                    Data_Delete("ACC_Y", "")
                    Data_Delete("ACC_Z", "")
                    Data_Delete("Emp_Users", "")
                    Data_Delete("Constants", "")
                    Data_Delete("Users", "")
                    Data_Delete("Stock_A", "")
                    Data_Delete("Stock_B", "")
                    Data_Delete("Stock_C", "")
                    Data_Delete("Stock_D", "")
                    Data_Delete("Stock_F", "")
                    Data_Delete("Stock_G", "")
                    Data_Delete("Stock_I", "")
                    Data_Delete("Stock_J", "")
                    Data_Delete("Stock_L", "")
                    Data_Delete("Stock_M", "")
                    Data_Delete("Stock_V", "")
                    Data_Delete("Stock_W", "")
                    Data_Delete("Phones", "")
                    Data_Delete("Employee", "")
                    ' For an Access destination, the emptied file is compacted to reclaim the
                    ' space freed by the deletes. The shared connection is closed first because
                    ' Jet cannot compact a file that is open.
                    If DatabaseType = DatabaseTypes.Access Then
                        AccessConnection.Close()
                        ' Late-bound JRO object created through COM by its ProgID. Its
                        ' CompactDatabase takes a source and a destination connection string and
                        ' writes a new file.
                        Dim LTrans As Object = CreateObject("JRO.JetEngine")
                        ' CompactDatabase will not overwrite an existing destination, so a
                        ' temporary file left over from an earlier run is removed first.
                        If File.Exists(Application.StartupPath & "\" & "Compact_db1.mdb") Then File.Delete(Application.StartupPath & "\" & "Compact_db1.mdb")
                        ' Reset so the check below reflects only this compaction. If
                        ' CompactDatabase raises an error, the handler sets Last_Err and execution
                        ' resumes on the next line.
                        Last_Err = 0
                        LTrans.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\" & "Compact_db1.mdb")
                        ' The original file is deleted only when the first compaction succeeded
                        ' and produced the temporary copy; otherwise DataName is left as it was.
                        If Last_Err = 0 And File.Exists(Application.StartupPath & "\" & "Compact_db1.mdb") Then
                            File.Delete(DataName)
                            ' Compacting back from the temporary file recreates the database under
                            ' its original DataName path, so the rest of the program keeps using
                            ' the same file name.
                            LTrans.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\" & "Compact_db1.mdb", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName)
                            ' The temporary copy is kept if the second compaction failed or left
                            ' no file at DataName, because it is then the only compacted copy.
                            If Last_Err = 0 And File.Exists(DataName) Then File.Delete(Application.StartupPath & "\" & "Compact_db1.mdb")
                        End If
                        ' Reopens the destination connection closed above; all later destination
                        ' reads and writes depend on it.
                        GeneralConnection(DataName, False)
                    End If
                Else
                    ' Declining the delete cancels the whole import: the cursor and all four
                    ' buttons are restored before leaving.
                    Me.Cursor = Cursors.Default
                    CmdEdit.Enabled = True : CmdCancel.Enabled = True : CmdServer.Enabled = True
                    CmdOk.Enabled = True
                    Exit Sub
                End If
            End If
            ' When Ext is False, the source is the file picked in FrmMain.OpenFileDialog1. It is
            ' copied to Dest_File, replacing any earlier copy, and the import reads the copy,
            ' which is deleted again at the end.
            If Ext = False Then
                If File.Exists(Dest_File) Then File.Delete(Dest_File)
                File.Copy(FrmMain.OpenFileDialog1.FileName, Dest_File)
            End If
            If Ext = False Then
                ' Filter indexes 1 and 2 of that dialog are opened as Jet/Access files through the
                ' OLE DB provider, and any higher index is opened as a SQLite version 3 file.
                ' tDatabaseType is set here because every later source query takes its date and
                ' boolean syntax from it.
                If FrmMain.OpenFileDialog1.FilterIndex < 3 Then
                    tAccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=MyPassowrd;Data Source=" & Dest_File & ";")
                    tAccessConnection.Open()
                    tDatabaseType = DatabaseTypes.Access
                Else
                    ' The SQLite connection object is reused; only its connection string is
                    ' replaced before opening.
                    tSQLiteConnection.ConnectionString = "Data Source=" & Dest_File & ";Version=3;"
                    tSQLiteConnection.Open()
                    tDatabaseType = DatabaseTypes.SQLite
                End If
            Else
                ' When Ext is True, tDatabaseType is already set and FileName.Text names the
                ' source database. For SQL Server and MySQL it is appended to
                ' tSrvrConnectionString as the catalog or database name; for Access it is the file
                ' path.
                If tDatabaseType = DatabaseTypes.SQLServer Then
                    ' tSrvrConnectionString must end with a semicolon, since the catalog part is
                    ' appended directly after it.
                    tGSQLConnection.ConnectionString = tSrvrConnectionString & "Initial Catalog=" & FileName.Text & ";"
                    tGSQLConnection.Open()
                ElseIf tDatabaseType = DatabaseTypes.Access Then
                    tAccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=MyPassowrd;Data Source=" & FileName.Text & ";")
                    tAccessConnection.Open()
                ElseIf tDatabaseType = DatabaseTypes.MySql Then
                    tMySQLConnection.ConnectionString = tSrvrConnectionString & "Database=" & FileName.Text & ";"
                    tMySQLConnection.Open()
                End If
            End If
            Dim I As Integer, II As Integer, III As Integer
            ' Resets NumInv to 0 on every source ACC_E line, since no condition is given. The
            ' invoice steps below remap only lines with NumInv = 0 and then set NumInv to the old
            ' NumDoc. This makes every line eligible once and stops a remapped line from being
            ' matched again by a later invoice whose new number equals its NumDoc.
            tData_UpDate("ACC_E", "[NumInv] = 0", "")
            '_____________ ACC
            Label1.Text = "جاري استيراد جدول الحسابات"
            ' Three source filters are used the same way by ACC_A, ACC_B, Stock_A and ACC_S.
            ' RadioButton1 with Check2 takes rows whose LastDate is in the range and whose export
            ' flag (Tools here) is still false. RadioButton2 with Check2 takes the date range
            ' only. Otherwise all rows are taken. Access needs #date# literals and the other types
            ' quoted dates; the flag is compared as False on Access and MySQL but as the string
            ' 'False' elsewhere.
            If RadioButton1.Checked = True And Check2.Checked = True Then
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From ACC_A Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [Tools] = False Order By [Code]", "ACC_A", tDS)
                ElseIf tDatabaseType = DatabaseTypes.MySql Then
                    tRead_To_DataSet("Select * From ACC_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Tools] = False Order By [Code]", "ACC_A", tDS)
                Else
                    tRead_To_DataSet("Select * From ACC_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Tools] = 'False' Order By [Code]", "ACC_A", tDS)
                End If
            Else
                If RadioButton2.Checked = True And Check2.Checked = True Then
                    If tDatabaseType = DatabaseTypes.Access Then
                        tRead_To_DataSet("Select * From ACC_A Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Code]", "ACC_A", tDS)
                    Else
                        tRead_To_DataSet("Select * From ACC_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Code]", "ACC_A", tDS)
                    End If
                Else
                    ' No range and no flag: every source account is read, ordered by Code.
                    tRead_To_DataSet("Select * From ACC_A Order By [Code]", "ACC_A", tDS)
                End If
            End If
            '_____________ Set Progres Bar
            Bar1.Maximum = tDS.Tables("ACC_A").Rows.Count
            ' Bar1.Maximum equals the row count and the loop adds exactly one per row, so the bar
            ' ends full. An empty table gives Maximum 0 and the loop does not run.
            Bar1.Value = 0
            For I = 0 To tDS.Tables("ACC_A").Rows.Count - 1
                ' With Check2 on, a destination ACC_A row with the same Code is reused, so
                ' importing the same account twice updates it instead of duplicating it. With
                ' Check2 off, a new record number always comes from Add_Rec_Empty.
                If Check2.Checked = True Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & tDS.Tables("ACC_A").Rows(I).Item("Code").ToString & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 0 Then
                        ' Add_Rec_Empty is given a per-table constant (10 for ACC_A) and the table
                        ' name, and its result becomes the destination record number. The same
                        ' constant appears in both branches and must stay paired with its table.
                        T_NumRec = Add_Rec_Empty(10, "ACC_A")
                    Else
                        ' The matching destination row's own Number is reused, whatever Number the
                        ' source row has.
                        T_NumRec = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                    End If
                    ' DS is cleared after each lookup so that the next row's Rows.Count and
                    ' Rows(0) reflect only its own query.
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(10, "ACC_A")
                End If
                Add_To_Data(T_NumRec, "ACC_A", I)
                ' Sets the flag on the source row, matched by its own Number, to true in the
                ' boolean form tChange_To_String produces for the source type. A later
                ' RadioButton1 date-range run, which filters on Tools = False, then skips this
                ' account.
                tData_UpDate("ACC_A", "[Tools] = " & tChange_To_String(True), " Where [Number] = " & tDS.Tables("ACC_A").Rows(I).Item("Number").ToString)
                ' DoEvents lets the form repaint the label and progress bar during the long loop;
                ' it is also why the buttons were disabled.
                Application.DoEvents()
                Bar1.Value = Bar1.Value + 1
            Next I
            ' Empties tDS before the next table is read, so the counts below refer only to the new
            ' query.
            tDS.Clear()
            '_____________ ACC_Cust
            Label1.Text = "جاري استيراد جدول الزبائن"
            ' Same three filters as for ACC_A, but only rows with Allow = 0 are taken and the
            ' export flag is SP. Rows with Allow = 1 are imported later together with their
            ' Employee row.
            If RadioButton1.Checked = True And Check2.Checked = True Then
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [SP] = False And Allow = 0 Order By [Code]", "ACC_B", tDS)
                ElseIf tDatabaseType = DatabaseTypes.MySql Then
                    tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = False And Allow = 0 Order By [Code]", "ACC_B", tDS)
                Else
                    tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = 'False' And Allow = 0 Order By [Code]", "ACC_B", tDS)
                End If

            Else
                If RadioButton2.Checked = True And Check2.Checked = True Then
                    If tDatabaseType = DatabaseTypes.Access Then
                        tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And Allow = 0 Order By [Code]", "ACC_B", tDS)
                    Else
                        tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Allow = 0 Order By [Code]", "ACC_B", tDS)
                    End If
                Else
                    ' Without Check2 the Allow = 0 condition still applies, so rows with Allow = 1
                    ' are never taken by this loop.
                    tRead_To_DataSet("Select * From ACC_B Where Allow = 0 Order By [Code]", "ACC_B", tDS)
                End If
            End If
            '_____________ Cust
            Bar1.Maximum = tDS.Tables("ACC_B").Rows.Count
            Bar1.Value = 0
            For I = 0 To tDS.Tables("ACC_B").Rows.Count - 1
                ' ACC_B rows are matched by Code. Constant 19 is used for ACC_B here and again in
                ' the employee section.
                If Check2.Checked = True Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & tDS.Tables("ACC_B").Rows(I).Item("Code").ToString & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(19, "ACC_B")
                    Else
                        T_NumRec = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                    End If
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(19, "ACC_B")
                End If
                Add_To_Data(T_NumRec, "ACC_B", I)
                ' Marks the source ACC_B row as exported so the RadioButton1 date-range query (SP
                ' = False) does not take it again.
                tData_UpDate("ACC_B", "[SP] = " & tChange_To_String(True), " Where [Number] = " & tDS.Tables("ACC_B").Rows(I).Item("Number").ToString)
                Application.DoEvents()
                Bar1.Value = Bar1.Value + 1
            Next I
            tDS.Clear()
            '_____________ ACC_X (Tools)
            Label1.Text = "جاري استيراد جدول الطاولات"
            ' ACC_X, ACC_Y and ACC_Z have no export flag, so Check2 only adds the LastDate range.
            ' Rows are matched by UserName, Money or Ras respectively.
            If Check2.Checked = True Then
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From ACC_X Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "ACC_X", tDS)
                Else
                    tRead_To_DataSet("Select * From ACC_X Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "ACC_X", tDS)
                End If
            Else
                tRead_To_DataSet("Select * From ACC_X Order By [Number]", "ACC_X", tDS)
            End If
            Bar1.Maximum = tDS.Tables("ACC_X").Rows.Count
            Bar1.Value = 0
            For I = 0 To tDS.Tables("ACC_X").Rows.Count - 1
                If Check2.Checked = True Then
                    ' A destination ACC_X row with the same UserName is reused; otherwise constant
                    ' 18 allocates a new one.
                    Read_To_DataSet("SELECT * FROM [ACC_X] Where [UserName] = '" & tDS.Tables("ACC_X").Rows(I).Item("UserName").ToString & "'", "ACC_X", DS)
                    If DS.Tables("ACC_X").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(18, "ACC_X")
                    Else
                        T_NumRec = DS.Tables("ACC_X").Rows(0).Item("Number").ToString
                    End If
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(18, "ACC_X")
                End If
                Add_To_Data(T_NumRec, "ACC_X", I)
                Application.DoEvents()
                Bar1.Value = Bar1.Value + 1
            Next I
            tDS.Clear()
            '=================================================
            '_____________ ACC_Y (Money)
            If RadioButton2.Checked = True Then
                Label1.Text = "جاري استيراد جدول العملات"
                If Check2.Checked = True Then
                    If tDatabaseType = DatabaseTypes.Access Then
                        tRead_To_DataSet("Select * From ACC_Y Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "ACC_Y", tDS)
                    Else
                        tRead_To_DataSet("Select * From ACC_Y Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "ACC_Y", tDS)
                    End If
                Else
                    tRead_To_DataSet("Select * From ACC_Y Order By [Number]", "ACC_Y", tDS)
                End If
                Bar1.Maximum = tDS.Tables("ACC_Y").Rows.Count
                Bar1.Value = 0
                For II = 0 To tDS.Tables("ACC_Y").Rows.Count - 1
                    If Check2.Checked = True Then
                        ' Matched by the Money column; constant 16 allocates a new row.
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & tDS.Tables("ACC_Y").Rows(II).Item("Money").ToString & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count = 0 Then
                            T_NumRec = Add_Rec_Empty(16, "ACC_Y")
                        Else
                            T_NumRec = DS.Tables("ACC_Y").Rows(0).Item("Number").ToString
                        End If
                        DS.Clear()
                    Else
                        T_NumRec = Add_Rec_Empty(16, "ACC_Y")
                    End If
                    Add_To_Data(T_NumRec, "ACC_Y", II)
                    Application.DoEvents()
                    Bar1.Value = Bar1.Value + 1
                Next II
                tDS.Clear()
            End If
            '_____________ ACC_Z (Ras)
            Label1.Text = "جاري استيراد جدول الأقسام"
            If Check2.Checked = True Then
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From ACC_Z Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "ACC_Z", tDS)
                Else
                    tRead_To_DataSet("Select * From ACC_Z Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "ACC_Z", tDS)
                End If
            Else
                tRead_To_DataSet("Select * From ACC_Z Order By [Number]", "ACC_Z", tDS)
            End If
            Bar1.Maximum = tDS.Tables("ACC_Z").Rows.Count
            Bar1.Value = 0
            For I = 0 To tDS.Tables("ACC_Z").Rows.Count - 1
                If Check2.Checked = True Then
                    ' Matched by Ras; constant 9 allocates a new row.
                    Read_To_DataSet("SELECT * FROM [ACC_Z] Where [Ras] = '" & tDS.Tables("ACC_Z").Rows(I).Item("Ras").ToString & "'", "ACC_Z", DS)
                    If DS.Tables("ACC_Z").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(9, "ACC_Z")
                    Else
                        T_NumRec = DS.Tables("ACC_Z").Rows(0).Item("Number").ToString
                    End If
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(9, "ACC_Z")
                End If
                Add_To_Data(T_NumRec, "ACC_Z", I)
                Application.DoEvents()
                Bar1.Value = Bar1.Value + 1
            Next I
            tDS.Clear()
            '=================|| Employee ||==================
            '_____________ ACC_Cust
            If RadioButton2.Checked = True Then
                Label1.Text = "جاري استيراد جدول الموظفين"
                If Check2.Checked = True Then
                    If tDatabaseType = DatabaseTypes.Access Then
                        tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And Allow = 1 Order By [Code]", "ACC_B", tDS)
                    Else
                        tRead_To_DataSet("Select * From ACC_B Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And Allow = 1 Order By [Code]", "ACC_B", tDS)
                    End If
                Else
                    tRead_To_DataSet("Select * From ACC_B Where Allow = 1 Order By [Code]", "ACC_B", tDS)
                End If
                Bar1.Maximum = tDS.Tables("ACC_B").Rows.Count
                Bar1.Value = 0
                For I = 0 To tDS.Tables("ACC_B").Rows.Count - 1
                    ' Loads the source Employee row for this Code with Mos = 0 into
                    ' tDS.Tables("Employee"). Only Rows(0) is used below, and the table is cleared
                    ' at the end of each pass so Rows(0) always belongs to the current ACC_B row.
                    tRead_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & tDS.Tables("ACC_B").Rows(I).Item("Code").ToString & "' And Mos = 0", "Employee", tDS)
                    If Check2.Checked = True Then
                        ' The match includes Allow taken from the source row, so this row is
                        ' matched only against destination ACC_B rows with the same Allow value,
                        ' not against an Allow = 0 row with an equal Code.
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & tDS.Tables("ACC_B").Rows(I).Item("Code").ToString & "' And Allow = " & tDS.Tables("ACC_B").Rows(I).Item("Allow").ToString, "ACC_B", DS)
                        If DS.Tables("ACC_B").Rows.Count = 0 Then
                            T_NumRec = Add_Rec_Empty(19, "ACC_B")
                        Else
                            T_NumRec = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                        End If
                        ' The Employee record is matched separately, by the Code and Mos of the
                        ' loaded source row, and gets its own number in tNumInv (constant 21).
                        Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & tDS.Tables("Employee").Rows(0).Item("Code").ToString & "' And Mos = " & tDS.Tables("Employee").Rows(0).Item("Mos").ToString, "Employee", DS)
                        If DS.Tables("Employee").Rows.Count = 0 Then
                            tNumInv = Add_Rec_Empty(21, "Employee")
                        Else
                            tNumInv = DS.Tables("Employee").Rows(0).Item("Number").ToString
                        End If
                        DS.Clear()
                    Else
                        ' Without Check2, both records are always new: one ACC_B number and one
                        ' Employee number per source row.
                        T_NumRec = Add_Rec_Empty(19, "ACC_B")
                        tNumInv = Add_Rec_Empty(21, "Employee")
                    End If
                    Add_To_Data(T_NumRec, "ACC_B", I)
                    Add_To_Data(tNumInv, "Employee", 0)
                    ' Only the Employee table is cleared, not tDS as a whole, because the ACC_B
                    ' rows being walked are still in tDS.
                    tDS.Tables("Employee").Clear()
                    Application.DoEvents()
                    Bar1.Value = Bar1.Value + 1
                Next I
                tDS.Clear()
            End If
            '=================|| Employee ||==================
            '=================|| Employee ||==================
            '_____________ After
            If RadioButton2.Checked = True And Check1.Checked = True Then
                Label1.Text = "جاري استيراد الجداول الملحقة"
                If Check2.Checked = True Then
                    If tDatabaseType = DatabaseTypes.Access Then
                        tRead_To_DataSet("Select * From Employee Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [Mos] > 0 Order By [Code]", "Employee", tDS)
                    Else
                        tRead_To_DataSet("Select * From Employee Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Mos] > 0 Order By [Code]", "Employee", tDS)
                    End If
                Else
                    tRead_To_DataSet("Select * From Employee Where [Mos] > 0 Order By [Code]", "Employee", tDS)
                End If
                Bar1.Maximum = tDS.Tables("Employee").Rows.Count
                Bar1.Value = 0
                For I = 0 To tDS.Tables("Employee").Rows.Count - 1
                    If Check2.Checked = True Then
                        ' Matched by Code and Mos together, since several Employee rows can share
                        ' one Code with different Mos values.
                        Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & tDS.Tables("Employee").Rows(I).Item("Code").ToString & "' And Mos = " & tDS.Tables("Employee").Rows(I).Item("Mos").ToString, "Employee", DS)
                        If DS.Tables("Employee").Rows.Count = 0 Then
                            T_NumRec = Add_Rec_Empty(21, "Employee")
                        Else
                            T_NumRec = DS.Tables("Employee").Rows(0).Item("Number").ToString
                        End If
                        DS.Clear()
                    Else
                        T_NumRec = Add_Rec_Empty(21, "Employee")
                    End If
                    Add_To_Data(T_NumRec, "Employee", I)
                    Application.DoEvents()
                    Bar1.Value = Bar1.Value + 1
                Next I
                tDS.Clear()
                '___________________
                If Check2.Checked = True Then
                    If tDatabaseType = DatabaseTypes.Access Then
                        tRead_To_DataSet("Select * From Phones Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "Phones", tDS)
                    Else
                        tRead_To_DataSet("Select * From Phones Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "Phones", tDS)
                    End If
                Else
                    tRead_To_DataSet("Select * From Phones Order By [Number]", "Phones", tDS)
                End If
                Bar1.Maximum = tDS.Tables("Phones").Rows.Count
                Bar1.Value = 0
                For I = 0 To tDS.Tables("Phones").Rows.Count - 1
                    If Check2.Checked = True Then
                        ' Phones rows are matched on FirstName, LastName and Code. Quotes are
                        ' doubled in each value so that names containing an apostrophe still make
                        ' a valid query. Constant 8 allocates a new row.
                        Read_To_DataSet("SELECT * FROM [Phones] Where [FirstName] = '" & tDS.Tables("Phones").Rows(I).Item("FirstName").ToString.Replace("'", "''") & "'" & " And [LastName] = '" & tDS.Tables("Phones").Rows(I).Item("LastName").ToString.Replace("'", "''") & "'" & " And [Code] = '" & tDS.Tables("Phones").Rows(I).Item("Code").ToString.Replace("'", "''") & "'", "Phones", DS)
                        If DS.Tables("Phones").Rows.Count = 0 Then
                            T_NumRec = Add_Rec_Empty(8, "Phones")
                        Else
                            T_NumRec = DS.Tables("Phones").Rows(0).Item("Number").ToString
                        End If
                        DS.Clear()
                    Else
                        T_NumRec = Add_Rec_Empty(8, "Phones")
                    End If
                    Add_To_Data(T_NumRec, "Phones", I)
                    Bar1.Value = Bar1.Value + 1
                    Application.DoEvents()
                Next I
                tDS.Clear()
            End If
            '=================|| ACC ||==================
            ' Emp_A
            If RadioButton2.Checked = True Then
                ' The RadioButton2 path then imports Emp_A, Emp_S and Emp_B, and, when Check2 is
                ' off, the constant tables. The date filters here use a single If/ElseIf on Check2
                ' and the source type instead of nested blocks.
                Label1.Text = "جاري استيراد جدول الدوام اليومي"
                If Check2.Checked = True And tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From Emp_A Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Date], [Number]", "Emp_A", tDS)
                ElseIf Check2.Checked = True Then
                    tRead_To_DataSet("Select * From Emp_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "Emp_A", tDS)
                Else
                    tRead_To_DataSet("Select * From Emp_A Order By [Date], [Number]", "Emp_A", tDS)
                End If
                Bar1.Maximum = tDS.Tables("Emp_A").Rows.Count
                Bar1.Value = 0
                For I = 0 To tDS.Tables("Emp_A").Rows.Count - 1
                    If Check2.Checked = True Then
                        ' Lookups against the destination choose their date literal from
                        ' DatabaseType, not tDatabaseType, and the date is formatted with tR_Date.
                        If DatabaseType = DatabaseTypes.Access Then
                            ' An Emp_A row is matched by CCode plus Date. CDate over ToString
                            ' turns the stored value back into a date before formatting, so the
                            ' literal follows tR_Date whatever the source column type.
                            Read_To_DataSet("SELECT * FROM [Emp_A] Where [CCode] = '" & tDS.Tables("Emp_A").Rows(I).Item("CCode").ToString & "'" & " And [Date] = #" & Format(CDate(tDS.Tables("Emp_A").Rows(I).Item("Date").ToString), tR_Date) & "#", "Emp_A", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [Emp_A] Where [CCode] = '" & tDS.Tables("Emp_A").Rows(I).Item("CCode").ToString & "'" & " And [Date] = '" & Format(CDate(tDS.Tables("Emp_A").Rows(I).Item("Date").ToString), tR_Date) & "'", "Emp_A", DS)
                        End If
                        If DS.Tables("Emp_A").Rows.Count = 0 Then
                            T_NumRec = Add_Rec_Empty(7, "Emp_A")
                        Else
                            T_NumRec = DS.Tables("Emp_A").Rows(0).Item("Number").ToString
                        End If
                        DS.Clear()
                    Else
                        T_NumRec = Add_Rec_Empty(7, "Emp_A")
                    End If
                    ' Emp_A rows are read in Date then Number order, so new destination numbers
                    ' are handed out in that order.
                    Add_To_Data(T_NumRec, "Emp_A", I)
                    Application.DoEvents()
                    Bar1.Value = Bar1.Value + 1
                Next I
                tDS.Clear()
                '_____________ Emp_S (Shift)
                Label1.Text = "جاري استيراد جدول الورديات"
                If Check2.Checked = True And tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From Emp_S Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "Emp_S", tDS)
                ElseIf Check2.Checked = True Then
                    tRead_To_DataSet("Select * From Emp_S Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "Emp_S", tDS)
                Else
                    tRead_To_DataSet("Select * From Emp_S Order By [Number]", "Emp_S", tDS)
                End If
                Bar1.Maximum = tDS.Tables("Emp_S").Rows.Count
                Bar1.Value = 0
                For I = 0 To tDS.Tables("Emp_S").Rows.Count - 1
                    If Check2.Checked = True Then
                        ' Matched by the Shift value; constant 11 allocates a new row.
                        Read_To_DataSet("SELECT * FROM [Emp_S] Where [Shift] = '" & tDS.Tables("Emp_S").Rows(I).Item("Shift").ToString & "'", "Emp_S", DS)
                        If DS.Tables("Emp_S").Rows.Count = 0 Then
                            T_NumRec = Add_Rec_Empty(11, "Emp_S")
                        Else
                            T_NumRec = DS.Tables("Emp_S").Rows(0).Item("Number").ToString
                        End If
                        DS.Clear()
                    Else
                        T_NumRec = Add_Rec_Empty(11, "Emp_S")
                    End If
                    Add_To_Data(T_NumRec, "Emp_S", I)
                    Application.DoEvents()
                    Bar1.Value = Bar1.Value + 1
                Next I
                tDS.Clear()
                '_____________ Emp_B
                Label1.Text = "جاري استيراد جداول أجور الموظفين"
                If Check2.Checked = True And tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From Emp_B Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Date], [Number]", "Emp_B", tDS)
                ElseIf Check2.Checked = True Then
                    tRead_To_DataSet("Select * From Emp_B Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "Emp_B", tDS)
                Else
                    tRead_To_DataSet("Select * From Emp_B Order By [Date], [Number]", "Emp_B", tDS)
                End If
                Bar1.Maximum = tDS.Tables("Emp_B").Rows.Count
                Bar1.Value = 0
                For I = 0 To tDS.Tables("Emp_B").Rows.Count - 1
                    ' An Emp_B record links up to two ACC_D records, NumRec1 and NumRec2. Their
                    ' destination numbers end up in NumQ and NumQ1, where 0 means no linked
                    ' record.
                    If Check2.Checked = True Then
                        If DatabaseType = DatabaseTypes.Access Then
                            ' Matched by SMonth, SWeek, NoInv and Date together; the first two are
                            ' written unquoted, as numbers.
                            Read_To_DataSet("SELECT * FROM [Emp_B] Where [SMonth] = " & tDS.Tables("Emp_B").Rows(I).Item("SMonth").ToString & " And [SWeek] = " & tDS.Tables("Emp_B").Rows(I).Item("SWeek").ToString & " And [NoInv] = '" & tDS.Tables("Emp_B").Rows(I).Item("NoInv").ToString & "' And [Date] = #" & Format(CDate(tDS.Tables("Emp_B").Rows(I).Item("Date").ToString), tR_Date) & "#", "Emp_B", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [Emp_B] Where [SMonth] = " & tDS.Tables("Emp_B").Rows(I).Item("SMonth").ToString & " And [SWeek] = " & tDS.Tables("Emp_B").Rows(I).Item("SWeek").ToString & " And [NoInv] = '" & tDS.Tables("Emp_B").Rows(I).Item("NoInv").ToString & "' And [Date] = '" & Format(CDate(tDS.Tables("Emp_B").Rows(I).Item("Date").ToString), tR_Date) & "'", "Emp_B", DS)
                        End If
                        If DS.Tables("Emp_B").Rows.Count = 0 Then
                            t_NumInv = Add_Rec_Empty(20, "Emp_B")
                            ' The comparison converts the text back to a number. A nonzero source
                            ' NumRec1 gets a newly allocated ACC_D number (constant 12). The Else
                            ' branch is reached only when it is 0, so NumQ becomes 0 and the ACC_D
                            ' copy below is skipped.
                            If tDS.Tables("Emp_B").Rows(I).Item("NumRec1").ToString <> 0 Then
                                NumQ = Add_Rec_Empty(12, "ACC_D")
                            Else
                                NumQ = tDS.Tables("Emp_B").Rows(I).Item("NumRec1").ToString
                            End If
                            If tDS.Tables("Emp_B").Rows(I).Item("NumRec2").ToString <> 0 Then
                                NumQ1 = Add_Rec_Empty(12, "ACC_D")
                            Else
                                NumQ1 = tDS.Tables("Emp_B").Rows(I).Item("NumRec2").ToString
                            End If
                        Else
                            ' For a matching record, its existing ACC_D numbers are reused.
                            ' Add_Remove_ACC_E(True, 0, 0, NumQ) runs before the existence check,
                            ' and a new ACC_D number is allocated only when no destination row
                            ' with that number exists.
                            t_NumInv = DS.Tables("Emp_B").Rows(0).Item("Number").ToString
                            NumQ = DS.Tables("Emp_B").Rows(0).Item("NumRec1").ToString
                            NumQ1 = DS.Tables("Emp_B").Rows(0).Item("NumRec2").ToString
                            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D", DS)
                            Add_Remove_ACC_E(True, 0, 0, NumQ)
                            If DS.Tables("ACC_D").Rows.Count = 0 Then
                                NumQ = Add_Rec_Empty(12, "ACC_D")
                            End If
                            ' Cleared so that the NumQ1 lookup next sees only its own result in
                            ' Rows.Count.
                            DS.Tables("ACC_D").Clear()
                            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ1, "ACC_D", DS)
                            Add_Remove_ACC_E(True, 0, 0, NumQ1)
                            If DS.Tables("ACC_D").Rows.Count = 0 Then
                                NumQ1 = Add_Rec_Empty(12, "ACC_D")
                            End If
                            DS.Tables("ACC_D").Clear()
                            ' The existing record's Emp_C lines are deleted so the source lines
                            ' copied below replace them instead of being added to them.
                            Data_Delete("Emp_C", " Where [Number] = " & t_NumInv)
                        End If
                        DS.Clear()
                    Else
                        ' Without Check2, the Emp_B number is always new and the NumRec1/NumRec2
                        ' rule is the same as for an unmatched row.
                        t_NumInv = Add_Rec_Empty(20, "Emp_B")
                        If tDS.Tables("Emp_B").Rows(I).Item("NumRec1").ToString <> 0 Then
                            NumQ = Add_Rec_Empty(12, "ACC_D")
                        Else
                            NumQ = tDS.Tables("Emp_B").Rows(I).Item("NumRec1").ToString
                        End If
                        If tDS.Tables("Emp_B").Rows(I).Item("NumRec2").ToString <> 0 Then
                            NumQ1 = Add_Rec_Empty(12, "ACC_D")
                        Else
                            NumQ1 = tDS.Tables("Emp_B").Rows(I).Item("NumRec2").ToString
                        End If
                    End If
                    ' Example: source Emp_B row 7 has NumRec1 = 0 and NumRec2 = 42 and is not
                    ' matched. If Add_Rec_Empty returns 15 for Emp_B and 30 for ACC_D, then NumQ =
                    ' 0 and NumQ1 = 30. The Emp_C lines of 7 are copied under 15, ACC_D 42 and its
                    ' ACC_E lines are copied as 30, and source row 7 ends with NumRec2 = 30 and
                    ' UserName '15'.
                    Add_To_Data(t_NumInv, "Emp_B", I)
                    ' Lines are read by the source record's Number but written under the
                    ' destination number t_NumInv; Order By NumP keeps their order.
                    tRead_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & tDS.Tables("Emp_B").Rows(I).Item("Number").ToString & " Order By [NumP]", "Emp_C", tDS)
                    For II = 0 To tDS.Tables("Emp_C").Rows.Count - 1
                        Add_To_Data(t_NumInv, "Emp_C", II)
                    Next II
                    tDS.Tables("Emp_C").Clear()
                    ' The source ACC_D row is read by the source NumRec1 but copied into NumQ. Its
                    ' UserName in the source is then set to the new number, recording where it
                    ' went.
                    If NumQ <> 0 Then
                        tRead_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & tDS.Tables("Emp_B").Rows(I).Item("NumRec1").ToString, "ACC_D", tDS)
                        Add_To_Data(NumQ, "ACC_D", 0)
                        tData_UpDate("ACC_D", "[UserName] = " & ("'" & CStr(NumQ) & "'"), " Where [Number] = " & tDS.Tables("Emp_B").Rows(I).Item("NumRec1").ToString)
                        tRead_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & tDS.Tables("Emp_B").Rows(I).Item("NumRec1").ToString & " Order By [Num]", "ACC_E", tDS)
                        For II = 0 To tDS.Tables("ACC_E").Rows.Count - 1
                            Add_To_Data(NumQ, "ACC_E", II)
                            ' Each copied ACC_E line is followed by Add_Remove_ACC_E(False, 0, II,
                            ' NumQ) with that line's index. The True form was called once, before
                            ' copying, only for a matched record.
                            Add_Remove_ACC_E(False, 0, II, NumQ)
                        Next II
                        tDS.Tables("ACC_E").Clear()
                        tDS.Tables("ACC_D").Clear()
                    End If
                    ' Same copy for the second linked record, read by source NumRec2 and written
                    ' as NumQ1.
                    If NumQ1 <> 0 Then
                        tRead_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & tDS.Tables("Emp_B").Rows(I).Item("NumRec2").ToString, "ACC_D", tDS)
                        Add_To_Data(NumQ1, "ACC_D", 0)
                        tData_UpDate("ACC_D", "[UserName] = " & ("'" & CStr(NumQ1) & "'"), " Where [Number] = " & tDS.Tables("Emp_B").Rows(I).Item("NumRec2").ToString)
                        tRead_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & tDS.Tables("Emp_B").Rows(I).Item("NumRec2").ToString & " Order By [Num]", "ACC_E", tDS)
                        For II = 0 To tDS.Tables("ACC_E").Rows.Count - 1
                            Add_To_Data(NumQ1, "ACC_E", II)
                            Add_Remove_ACC_E(False, 0, II, NumQ1)
                        Next II
                        tDS.Tables("ACC_E").Clear()
                        tDS.Tables("ACC_D").Clear()
                    End If
                    ' Writes the destination numbers back into the source Emp_B row: NumRec1,
                    ' NumRec2 and, in UserName, the new record number.
                    tData_UpDate("Emp_B", "[NumRec1] = " & NumQ & ", [NumRec2] = " & NumQ1 & ", [UserName] = " & "'" & t_NumInv & "'", " Where [Number] = " & tDS.Tables("Emp_B").Rows(I).Item("Number").ToString)
                    Bar1.Value = Bar1.Value + 1
                    Application.DoEvents()
                Next I
                tDS.Clear()
                ' The constant tables (Users and Constants, plus Emp_Users and Others when
                ' RadioButton1 is checked) have no key to match on. They are imported only when
                ' Check2 is off, each row as a new record.
                If Check2.Checked = False Then
                    Label1.Text = "جاري استيراد جداول الثوابت العامة"
                    'Users
                    tRead_To_DataSet("Select * From Users Order By [Number]", "Users", tDS)
                    Bar1.Maximum = tDS.Tables("Users").Rows.Count
                    Bar1.Value = 0
                    For I = 0 To tDS.Tables("Users").Rows.Count - 1
                        ' Each Users row gets a new number from constant 2; no lookup is made.
                        T_NumRec = Add_Rec_Empty(2, "Users")
                        Add_To_Data(T_NumRec, "Users", I)
                        Bar1.Value = Bar1.Value + 1
                        Application.DoEvents()
                    Next I
                    tDS.Clear()
                    'Emp_Users
                    If RadioButton1.Checked = True Then
                        tRead_To_DataSet("Select * From Emp_Users Order By [Number]", "Emp_Users", tDS)
                        Bar1.Maximum = tDS.Tables("Emp_Users").Rows.Count
                        Bar1.Value = 0
                        For I = 0 To tDS.Tables("Emp_Users").Rows.Count - 1
                            T_NumRec = Add_Rec_Empty(15, "Emp_Users")
                            Add_To_Data(T_NumRec, "Emp_Users", I)
                            Bar1.Value = Bar1.Value + 1
                            Application.DoEvents()
                        Next I
                        tDS.Clear()
                    End If
                    'Constants
                    tRead_To_DataSet("Select * From Constants Order By [Number]", "Constants", tDS)
                    Bar1.Maximum = tDS.Tables("Constants").Rows.Count
                    Bar1.Value = 0
                    For I = 0 To tDS.Tables("Constants").Rows.Count - 1
                        ' Constants rows are likewise always added, with constant 4.
                        T_NumRec = Add_Rec_Empty(4, "Constants")
                        Add_To_Data(T_NumRec, "Constants", I)
                        Bar1.Value = Bar1.Value + 1
                        Application.DoEvents()
                    Next I
                    tDS.Clear()
                    'Others
                    If RadioButton1.Checked = True Then
                        tRead_To_DataSet("Select * From Others Order By [Number]", "Others", tDS)
                        Bar1.Maximum = tDS.Tables("Others").Rows.Count
                        Bar1.Value = 0
                        For I = 0 To tDS.Tables("Others").Rows.Count - 1
                            T_NumRec = Add_Rec_Empty(6, "Others")
                            Add_To_Data(T_NumRec, "Others", I)
                            Bar1.Value = Bar1.Value + 1
                            Application.DoEvents()
                        Next I
                        tDS.Clear()
                    End If
                End If
            End If
            '=================|| Stock ||==================
            '_____________ Stock_A
            Label1.Text = "جاري استيراد جداول المواد"
            ' Stock_A uses the same three filters as ACC_A, with SP as the export flag, and rows
            ' are matched by Code.
            If RadioButton1.Checked = True And Check2.Checked = True Then
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From Stock_A Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [SP] = False Order By [Code]", "Stock_A", tDS)
                ElseIf tDatabaseType = DatabaseTypes.MySql Then
                    tRead_To_DataSet("Select * From Stock_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = False Order By [Code]", "Stock_A", tDS)
                Else
                    tRead_To_DataSet("Select * From Stock_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = 'False' Order By [Code]", "Stock_A", tDS)
                End If
            Else
                If RadioButton2.Checked = True And Check2.Checked = True Then
                    If tDatabaseType = DatabaseTypes.Access Then
                        tRead_To_DataSet("Select * From Stock_A Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Code]", "Stock_A", tDS)
                    Else
                        tRead_To_DataSet("Select * From Stock_A Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Code]", "Stock_A", tDS)
                    End If
                Else
                    tRead_To_DataSet("Select * From Stock_A Order By [Code]", "Stock_A", tDS)
                End If
            End If
            Bar1.Maximum = tDS.Tables("Stock_A").Rows.Count
            Bar1.Value = 0
            For I = 0 To tDS.Tables("Stock_A").Rows.Count - 1
                If Check2.Checked = True Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & tDS.Tables("Stock_A").Rows(I).Item("Code").ToString & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        ' Constant 1 allocates a new Stock_A row.
                        T_NumRec = Add_Rec_Empty(1, "Stock_A")
                    Else
                        T_NumRec = DS.Tables("Stock_A").Rows(0).Item("Number").ToString
                        ' For a matched Stock_A row, the existing Stock_C lines are removed so the
                        ' source lines copied below replace them.
                        Data_Delete("Stock_C", " Where [Number] = " & T_NumRec)
                    End If
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(1, "Stock_A")
                End If
                Add_To_Data(T_NumRec, "Stock_A", I)
                ' Stock_C lines are read by the source Stock_A row's Number and written under the
                ' destination number T_NumRec.
                tRead_To_DataSet("Select * From Stock_C Where [Number] = " & tDS.Tables("Stock_A").Rows(I).Item("Number").ToString, "Stock_C", tDS)
                For II = 0 To tDS.Tables("Stock_C").Rows.Count - 1
                    Add_To_Data(T_NumRec, "Stock_C", II)
                Next II
                tDS.Tables("Stock_C").Clear()
                ' Marks the source Stock_A row as exported (SP true) for later RadioButton1
                ' date-range runs.
                tData_UpDate("Stock_A", "[SP] = " & tChange_To_String(True), " Where [Number] = " & tDS.Tables("Stock_A").Rows(I).Item("Number").ToString)
                Application.DoEvents()
                Bar1.Value = Bar1.Value + 1
            Next I
            ' Only when Stock_A rows were imported is every destination Stock_A row's Number
            ' pushed into rows that refer to it by code. Example: a row with Code 'A1' and Number
            ' 120 sets NumG = 120 on all Stock_A rows with CodeG 'A1', and sets NumCode = 120 and
            ' its NameA on Stock_C rows with Code 'A1' and a nonzero NumCode.
            If tDS.Tables("Stock_A").Rows.Count > 0 Then
                Label1.Text = "جاري ترتيب أرقام المواد"
                ' Reads all destination Stock_A rows, not just the imported ones, so rows pointing
                ' at older rows are refreshed too.
                Read_To_DataSet("SELECT * FROM [Stock_A]", "Stock_A", DS)
                Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
                For I = 0 To DS.Tables("Stock_A").Rows.Count - 1
                    tCode = DS.Tables("Stock_A").Rows(I).Item("Code").ToString
                    T_NumRec = DS.Tables("Stock_A").Rows(I).Item("Number").ToString
                    Data_UpDate("Stock_A", "[NumG] = " & T_NumRec, " Where [CodeG] = '" & tCode.Replace("'", "''") & "'")
                    ' Only Stock_C lines whose NumCode is already nonzero are updated; lines with
                    ' NumCode 0 keep it.
                    Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec & ", [Name] = " & ("'" & CStr(DS.Tables("Stock_A").Rows(I).Item("NameA").ToString).Replace("'", "''") & "'"), " Where [Code] = '" & tCode.Replace("'", "''") & "'" & " And [NumCode] <> 0")
                    ' Set from the index, since Bar1.Maximum was just changed to the full
                    ' destination Stock_A count while Value still holds the end of the previous
                    ' loop.
                    Bar1.Value = I + 1
                    Application.DoEvents()
                Next I
                DS.Clear()
            End If
            tDS.Clear()
            '_____________ Stock_V (Stock)
            Label1.Text = "جاري استيراد جدول المستودعات"
            ' Stock_V and Stock_W rows are matched by Name, and Check2 only adds the LastDate
            ' range.
            If Check2.Checked = True Then
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From Stock_V Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "Stock_V", tDS)
                Else
                    tRead_To_DataSet("Select * From Stock_V Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "Stock_V", tDS)
                End If
            Else
                tRead_To_DataSet("Select * From Stock_V Order By [Number]", "Stock_V", tDS)
            End If
            Bar1.Maximum = tDS.Tables("Stock_V").Rows.Count
            Bar1.Value = 0
            For I = 0 To tDS.Tables("Stock_V").Rows.Count - 1
                If Check2.Checked = True Then
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & tDS.Tables("Stock_V").Rows(I).Item("Name").ToString & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(17, "Stock_V")
                    Else
                        T_NumRec = DS.Tables("Stock_V").Rows(0).Item("Number").ToString
                    End If
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(17, "Stock_V")
                End If
                Add_To_Data(T_NumRec, "Stock_V", I)
                Application.DoEvents()
                Bar1.Value = Bar1.Value + 1
            Next I
            tDS.Clear()
            '_____________ Stock_W (Work)
            Label1.Text = "جاري استيراد جدول المجموعات"
            If Check2.Checked = True Then
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From Stock_W Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Number]", "Stock_W", tDS)
                Else
                    tRead_To_DataSet("Select * From Stock_W Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Number]", "Stock_W", tDS)
                End If
            Else
                tRead_To_DataSet("Select * From Stock_W Order By [Number]", "Stock_W", tDS)
            End If
            Bar1.Maximum = tDS.Tables("Stock_W").Rows.Count
            Bar1.Value = 0
            For I = 0 To tDS.Tables("Stock_W").Rows.Count - 1
                If Check2.Checked = True Then
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & tDS.Tables("Stock_W").Rows(I).Item("Name").ToString & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(17, "Stock_W")
                    Else
                        T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                    End If
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(17, "Stock_W")
                End If
                Add_To_Data(T_NumRec, "Stock_W", I)
                Application.DoEvents()
                Bar1.Value = Bar1.Value + 1
            Next I
            tDS.Clear()
            '=================|| Stock ||==================
            '=================|| Stock MySQL ACC ||==================
            '_____________ ACC_S (Sales)
            Label1.Text = "جاري استيراد جدول تقارير المبيعات"
            ' ACC_S uses the same three filters, with SP as the export flag, and is matched by
            ' NumInv.
            If RadioButton1.Checked = True And Check2.Checked = True Then
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From ACC_S Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [SP] = False Order By [Date], [Number]", "ACC_S", tDS)
                ElseIf tDatabaseType = DatabaseTypes.MySql Then
                    tRead_To_DataSet("Select * From ACC_S Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = False Order By [Date], [Number]", "ACC_S", tDS)
                Else
                    tRead_To_DataSet("Select * From ACC_S Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = 'False' Order By [Date], [Number]", "ACC_S", tDS)
                End If
            Else
                If RadioButton2.Checked = True And Check2.Checked = True Then
                    If tDatabaseType = DatabaseTypes.Access Then
                        tRead_To_DataSet("Select * From ACC_S Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Date], [Number]", "ACC_S", tDS)
                    Else
                        tRead_To_DataSet("Select * From ACC_S Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "ACC_S", tDS)
                    End If
                Else
                    tRead_To_DataSet("Select * From ACC_S Order By [Date], [Number]", "ACC_S", tDS)
                End If
            End If
            Bar1.Maximum = tDS.Tables("ACC_S").Rows.Count
            Bar1.Value = 0
            For I = 0 To tDS.Tables("ACC_S").Rows.Count - 1
                If Check2.Checked = True Then
                    Read_To_DataSet("SELECT * FROM [ACC_S] Where [NumInv] = '" & tDS.Tables("ACC_S").Rows(I).Item("NumInv").ToString & "'", "ACC_S", DS)
                    If DS.Tables("ACC_S").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(5, "ACC_S")
                    Else
                        T_NumRec = DS.Tables("ACC_S").Rows(0).Item("Number").ToString
                        ' For a matched ACC_S record, its Stock_J lines (keyed by NumInv) are
                        ' removed so the source lines copied below replace them.
                        Data_Delete("Stock_J", " Where [NumInv] = " & T_NumRec)
                    End If
                    DS.Clear()
                Else
                    T_NumRec = Add_Rec_Empty(5, "ACC_S")
                End If
                Add_To_Data(T_NumRec, "ACC_S", I)
                ' Lines are read by the source record's Number, held in their NumInv, and written
                ' under the destination number.
                tRead_To_DataSet("Select * From Stock_J Where [NumInv] = " & tDS.Tables("ACC_S").Rows(I).Item("Number").ToString, "Stock_J", tDS)
                For II = 0 To tDS.Tables("Stock_J").Rows.Count - 1
                    Add_To_Data(T_NumRec, "Stock_J", II)
                Next II
                tDS.Tables("Stock_J").Clear()
                tData_UpDate("ACC_S", "[SP] = " & tChange_To_String(True), " Where [Number] = " & tDS.Tables("ACC_S").Rows(I).Item("Number").ToString)
                Application.DoEvents()
                Bar1.Value = Bar1.Value + 1
            Next I
            tDS.Clear()
            '_____________ Stock_F
            If RadioButton1.Checked = True Then
                Label1.Text = "جاري استيراد جداول المبيعات"
                If tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From Stock_F Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [SP] = False And [CodeInv] >= 8 And SSendE <> 'Draft' Order By [Date], [Number]", "Stock_F", tDS)
                ElseIf tDatabaseType = DatabaseTypes.MySql Then
                    tRead_To_DataSet("Select * From Stock_F Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = False And [CodeInv] >= 8 And SSendE <> 'Draft' Order By [Date], [Number]", "Stock_F", tDS)
                Else
                    tRead_To_DataSet("Select * From Stock_F Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [SP] = 'False' And [CodeInv] >= 8 And SSendE <> 'Draft' Order By [Date], [Number]", "Stock_F", tDS)
                End If
                ' The upper bound is fixed when the loop starts, so row 0 is removed once for each
                ' row counted then. Ten blank rows are then added for the account lines filled per
                ' invoice.
                For I = 0 To DG2.RowCount - 1 : DG2.Rows.RemoveAt(0) : Next I
                With DG2
                    .RowCount = .RowCount + 10
                End With
            Else
                Label1.Text = "جاري استيراد جداول فواتير المواد"
                If Check2.Checked = True And tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From Stock_F Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Date], [Number]", "Stock_F", tDS)
                ElseIf Check2.Checked = True And tDatabaseType = DatabaseTypes.MySql Then
                    tRead_To_DataSet("Select * From Stock_F Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "Stock_F", tDS)
                ElseIf Check2.Checked = True Then
                    tRead_To_DataSet("Select * From Stock_F Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "Stock_F", tDS)
                Else
                    tRead_To_DataSet("Select * From Stock_F Order By [Date], [Number]", "Stock_F", tDS)
                End If
            End If
            Bar1.Maximum = tDS.Tables("Stock_F").Rows.Count
            Bar1.Value = 0
            For I = 0 To tDS.Tables("Stock_F").Rows.Count - 1
                ' Only the RadioButton2 path with Check2 matches invoices, by NumInv and NoInv;
                ' the RadioButton1 path always creates a new invoice.
                If Check2.Checked = True And RadioButton2.Checked = True Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] = '" & tDS.Tables("Stock_F").Rows(I).Item("NumInv").ToString & "'" & " And [NoInv] = '" & tDS.Tables("Stock_F").Rows(I).Item("NoInv").ToString & "'", "Stock_F", DS)
                    If DS.Tables("Stock_F").Rows.Count = 0 Then
                        t_NumInv = Add_Rec_Empty(13, "Stock_F")
                        NumQ = 0
                        ' Invoices with CodeInv 4, 6 or 7 get no ACC_D record. NumQ stays 0, which
                        ' later skips the ACC_D copy and is written back as NumRec.
                        If tDS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString <> 4 And tDS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString <> 6 And tDS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString <> 7 Then NumQ = Add_Rec_Empty(12, "ACC_D")
                    Else
                        t_NumInv = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
                        NumQ = 0
                        If tDS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString <> 4 And tDS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString <> 6 And tDS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString <> 7 Then
                            ' For a matched invoice, the ACC_D number comes from its destination
                            ' NumRec; a new one is allocated only if no ACC_D row with that number
                            ' exists.
                            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
                            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D", DS)
                            Add_Remove_ACC_E(True, 0, 0, NumQ)
                            If DS.Tables("ACC_D").Rows.Count = 0 Then
                                NumQ = Add_Rec_Empty(12, "ACC_D")
                            End If
                            DS.Tables("ACC_D").Clear()
                        End If
                        ' Add_Remove_Stock_F(True, 0) runs with Last_Err reset. If it raised an
                        ' error, the invoice is skipped entirely (Continue For), including its
                        ' progress step, and DS is cleared first so the next invoice starts clean.
                        Last_Err = 0
                        Add_Remove_Stock_F(True, 0)
                        If Last_Err <> 0 Then DS.Tables("Stock_F").Clear() : Continue For
                        ' The matched invoice's Stock_I lines are deleted so the source lines
                        ' copied later replace them.
                        Data_Delete("Stock_I", " Where [Number] = " & t_NumInv)
                    End If
                    DS.Tables("Stock_F").Clear()
                Else
                    If RadioButton1.Checked = True Then
                        ' Passes the invoice's Total, MVAT, SolOther, SolH and SolD, then SolPay
                        ' minus SolD rounded to Users_Digits (SolPay 100 and SolD 20 give 80),
                        ' then Code, Name, RMoney, NumInv, Payment and Audit. DG2 is read back
                        ' further down for this invoice's account lines.
                        Ins_To_Flex2(CDbl(tDS.Tables("Stock_F").Rows(I).Item("Total").ToString), CDbl(tDS.Tables("Stock_F").Rows(I).Item("MVAT").ToString), CDbl(tDS.Tables("Stock_F").Rows(I).Item("SolOther").ToString), CDbl(tDS.Tables("Stock_F").Rows(I).Item("SolH").ToString), CDbl(tDS.Tables("Stock_F").Rows(I).Item("SolD").ToString), Math.Round(CDbl(tDS.Tables("Stock_F").Rows(I).Item("SolPay").ToString) - CDbl(tDS.Tables("Stock_F").Rows(I).Item("SolD").ToString), Users_Digits), tDS.Tables("Stock_F").Rows(I).Item("Code").ToString, tDS.Tables("Stock_F").Rows(I).Item("Name").ToString, tDS.Tables("Stock_F").Rows(I).Item("RMoney").ToString, tDS.Tables("Stock_F").Rows(I).Item("NumInv").ToString, CDbl(tDS.Tables("Stock_F").Rows(I).Item("Payment").ToString), CBool(tDS.Tables("Stock_F").Rows(I).Item("Audit").ToString))
                        ' NumB and ACC_D_NumB are passed here and then written into the new
                        ' Stock_F and ACC_D rows below.
                        Read_NumB_Stock_F("نقاط البيع", NumB, "")
                        ' NumP restarts at 1 for each invoice as the Num of its first written
                        ' Stock_G line.
                        NumP = 1
                        Read_NumB_ACC_D("نقاط البيع", ACC_D_NumB, DT2)
                        ' The RadioButton1 path always allocates both the ACC_D number (constant
                        ' 12) and the Stock_F number (constant 13).
                        NumQ = Add_Rec_Empty(12, "ACC_D")
                        t_NumInv = Add_Rec_Empty(13, "Stock_F")
                    Else
                        t_NumInv = Add_Rec_Empty(13, "Stock_F")
                        NumQ = 0
                        If tDS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString <> 4 And tDS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString <> 6 And tDS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString <> 7 Then NumQ = Add_Rec_Empty(12, "ACC_D")
                    End If
                End If
                ' Reset per invoice; SolRet is reused for the values computed for each stock line.
                SumRate = 0
                SolRet = 0 : R = 0
                ' The invoice header is copied first, so the updates, ACC_E inserts and line
                ' inserts that follow can refer to t_NumInv.
                Add_To_Data(t_NumInv, "Stock_F", I)
                If RadioButton1.Checked = True Then
                    'Stock_F
                    Data_UpDate("Stock_F", "[NumB] = " & NumB, " Where [Number] = " & t_NumInv)
                    'ACC_D
                    Data_UpDate("ACC_D", "[NumB] = " & ACC_D_NumB & ", [Date] = '" & Format(CDate(tDS.Tables("Stock_F").Rows(I).Item("Date").ToString), S_Date) & "', [NumRec] = '" & tDS.Tables("Stock_F").Rows(I).Item("NumInv").ToString & "', [NumInv] = " & t_NumInv & ", [Code] = 8, [NoInv] = " & "'" & "نقاط البيع" & "'" & ", [NoInvE] = " & "'" & "POS Cash" & "'" & ", [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Money] = '" & tDS.Tables("Stock_F").Rows(I).Item("Money").ToString & "', [RMoney] = '" & tDS.Tables("Stock_F").Rows(I).Item("RMoney").ToString & "', [SolM] = " & tDS.Tables("Stock_F").Rows(I).Item("SolM").ToString & ", [Note] = " & "'" & tDS.Tables("Stock_F").Rows(I).Item("Note").ToString & "'" & ", [Send] = " & Change_To_String(CBool(tDS.Tables("Stock_F").Rows(I).Item("Send").ToString)) & ", [SSend] = " & "'" & tDS.Tables("Stock_F").Rows(I).Item("SSend").ToString & "'" & ", [SSendE] = " & "'" & tDS.Tables("Stock_F").Rows(I).Item("SSendE").ToString & "'" & ", [UserName] = " & "'" & tDS.Tables("Stock_F").Rows(I).Item("UserName").ToString & "'" & ", [LastDate] = '" & Format(CDate(tDS.Tables("Stock_F").Rows(I).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumQ)
                    ' SolM, Money, RMoney and Send are taken once from the invoice, since every
                    ' account line and stock line of this invoice is written with them.
                    SO = CDbl(tDS.Tables("Stock_F").Rows(I).Item("SolM").ToString) : SM = tDS.Tables("Stock_F").Rows(I).Item("Money").ToString : RM = tDS.Tables("Stock_F").Rows(I).Item("RMoney").ToString : Send = CBool(tDS.Tables("Stock_F").Rows(I).Item("Send").ToString)
                    ' DT1 holds the invoice date in S_Date form for the Date column of each ACC_E
                    ' line.
                    DT1 = Format(CDate(tDS.Tables("Stock_F").Rows(I).Item("Date").ToString), S_Date)
                    ' ACC_E
                    For II = 0 To DG2.RowCount - 1
                        ' A DG2 row counts as an account line only when column 2 is filled and
                        ' that code exists in ACC_A; the blank rows among the ten added are
                        ' skipped.
                        If DG2.Item(2, II).Value <> "" Then
                            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = " & "'" & DG2.Item(2, II).Value & "'", "ACC_A", DS)
                            If DS.Tables("ACC_A").Rows.Count > 0 Then
                                ' A column-9 value of 1 is replaced by the new invoice number
                                ' before it is written as NumDoc.
                                If Val(DG2.Item(9, II).Value) = 1 Then DG2.Item(9, II).Value = t_NumInv
                                ' The line whose account Code equals the invoice's Code carries
                                ' the invoice's NCustomer, CCode and Customer; other lines store 0
                                ' and empty strings there. The columns used are 0 for Maden, 1 for
                                ' Daen, 4 for Note, 5 for SNumDoc, 9 for NumDoc and 10 for
                                ' SNumInv, and Num is the grid row index plus 1.
                                If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = tDS.Tables("Stock_F").Rows(I).Item("Code").ToString Then
                                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & II + 1 & ", " & "'" & SM & "'" & ", " & "'" & RM & "'" & ", " & SO & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", " & "'" & DS.Tables("ACC_A").Rows(0).Item("Code").ToString & "'" & ", " & "'" & DS.Tables("ACC_A").Rows(0).Item("Name").ToString & "'" & ", " & Val(DG2.Item(0, II).Value) & ", " & Val(DG2.Item(1, II).Value) & ", " & "'" & DG2.Item(4, II).Value & "'" & ", " & Change_To_String(False) & ", " & "'" & "فواتير مواد" & "'" & ", " & Val(DG2.Item(10, II).Value) & ", " & "'" & DG2.Item(5, II).Value & "'" & ", " & Val(DG2.Item(9, II).Value) & ", " & 0 & ", " & tDS.Tables("Stock_F").Rows(I).Item("NCustomer").ToString & ", " & "'" & tDS.Tables("Stock_F").Rows(I).Item("CCode").ToString & "', '" & tDS.Tables("Stock_F").Rows(I).Item("Customer").ToString & "', " & "'" & DT1 & "'")
                                Else
                                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & II + 1 & ", " & "'" & SM & "'" & ", " & "'" & RM & "'" & ", " & SO & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", " & "'" & DS.Tables("ACC_A").Rows(0).Item("Code").ToString & "'" & ", " & "'" & DS.Tables("ACC_A").Rows(0).Item("Name").ToString & "'" & ", " & Val(DG2.Item(0, II).Value) & ", " & Val(DG2.Item(1, II).Value) & ", " & "'" & DG2.Item(4, II).Value & "'" & ", " & Change_To_String(False) & ", " & "'" & "فواتير مواد" & "'" & ", " & Val(DG2.Item(10, II).Value) & ", " & "'" & DG2.Item(5, II).Value & "'" & ", " & Val(DG2.Item(9, II).Value) & ", " & 0 & ", " & 0 & ", " & "'', ''" & ", " & "'" & DT1 & "'")
                                End If
                                ' HR
                                If Send = True Then
                                    ' HR Customers
                                    If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = tDS.Tables("Stock_F").Rows(I).Item("Code").ToString And tDS.Tables("Stock_F").Rows(I).Item("NCustomer").ToString <> 0 Then
                                        ' Make_HR_A runs for the customer's line only when Send is
                                        ' on and NCustomer is nonzero. The Maden amount is passed
                                        ' with True when it is nonzero; otherwise the Daen amount
                                        ' is passed with False.
                                        If Val(DG2.Item(0, II).Value) <> 0 Then
                                            Make_HR_A(Val(DG2.Item(0, II).Value), SO, SM, True, tDS.Tables("Stock_F").Rows(I).Item("CCode").ToString, NumQ, CDate(tDS.Tables("Stock_F").Rows(I).Item("Date").ToString))
                                        Else
                                            Make_HR_A(Val(DG2.Item(1, II).Value), SO, SM, False, tDS.Tables("Stock_F").Rows(I).Item("CCode").ToString, NumQ, CDate(tDS.Tables("Stock_F").Rows(I).Item("Date").ToString))
                                        End If
                                    End If
                                    ' HR
                                    If Val(DG2.Item(0, II).Value) <> 0 Then
                                        ' When Send is on, every account line goes to Make_HR with
                                        ' the same Maden/Daen rule and the line's account code.
                                        Make_HR(Val(DG2.Item(0, II).Value), SO, SM, True, DG2.Item(2, II).Value, NumQ, CDate(tDS.Tables("Stock_F").Rows(I).Item("Date").ToString))
                                    Else
                                        Make_HR(Val(DG2.Item(1, II).Value), SO, SM, False, DG2.Item(2, II).Value, NumQ, CDate(tDS.Tables("Stock_F").Rows(I).Item("Date").ToString))
                                    End If
                                End If
                                ' End
                            End If
                            ' Clears the ACC_A lookup before the next grid row.
                            DS.Clear()
                        End If
                    Next II
                    ' Only lines with an empty TypeE are read from the source invoice.
                    tRead_To_DataSet("Select * From Stock_G Where [Number] = " & tDS.Tables("Stock_F").Rows(I).Item("Number").ToString & " And [TypeE] = '' Order By [Num]", "Stock_G", tDS)
                    ' The same lines in DS too, where Add_To_Data reads a line's Stock_D row.
                    tRead_To_DataSet("Select * From Stock_G Where [Number] = " & tDS.Tables("Stock_F").Rows(I).Item("Number").ToString & " And [TypeE] = '' Order By [Num]", "Stock_G", DS)
                    ' For each line, the destination Stock_A row is found by Code. A row with
                    ' Gather true first gets an extra Stock_G line, then the line itself is
                    ' written, and NumP advances once per written row: a gathered first line gives
                    ' Num 1 and 2, and a following plain line gives Num 3.
                    For II = 0 To tDS.Tables("Stock_G").Rows.Count - 1
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Code").ToString & "'", "Stock_A", DS)
                        ' Rows(0) is read without a count check, so the line's Code is expected to
                        ' exist in the destination Stock_A table.
                        If CBool(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString) Then
                            Add_Items_Gather(t_NumInv, "نقاط البيع", SM, SO, Send, DS.Tables("Stock_A").Rows(0).Item("Number").ToString, tDS.Tables("Stock_G").Rows(II).Item("Stock").ToString, "", "", "", CDbl(tDS.Tables("Stock_G").Rows(II).Item("Qty").ToString), False, SolRet, True, CDate(tDS.Tables("Stock_F").Rows(I).Item("Date").ToString), tDS.Tables("Stock_G").Rows(II).Item("Serial").ToString)
                            If CDbl(tDS.Tables("Stock_G").Rows(II).Item("Qty").ToString) <> 0 Then
                                ' The SolRet left after the first Add_Items_Gather call is turned
                                ' into a per-unit value: 50 over a Qty of 4 gives 12.5, rounded to
                                ' Users_Digits. A Qty of 0 gives 0 instead of a division by zero.
                                SolRet = Math.Round(SolRet / CDbl(tDS.Tables("Stock_G").Rows(II).Item("Qty").ToString), Users_Digits)
                            Else
                                SolRet = 0
                            End If
                            ' The extra line has TypeE 'X', no discount or VAT, UPrice equal to
                            ' that per-unit SolRet, Total = Qty × SolRet rounded, and Gather true.
                            Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", t_NumInv & ", " & NumP & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Stock").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("SGroup").ToString & "'" & ", " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Code").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Name").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Serial").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("BarCode").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Note").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Mensure").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Color").ToString & "'" & ", " & "'" & Format(CDate(tDS.Tables("Stock_G").Rows(II).Item("Date1").ToString), S_Date) & "'" & ", " & "'" & Format(CDate(tDS.Tables("Stock_G").Rows(II).Item("Date2").ToString), S_Date) & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Type").ToString & "'" & ", " & "'" & "X" & "'" & ", " & 0 & ", " & 0 & ", " & tDS.Tables("Stock_G").Rows(II).Item("Qty").ToString & ", " & SolRet & ", " & Math.Round(CDbl(tDS.Tables("Stock_G").Rows(II).Item("Qty").ToString) * SolRet, Users_Digits) & ", " & 0 & ", " & 0 & ", " & Change_To_String(True))
                            ' The second Add_Items_Gather call passes the line's Mensure, Color
                            ' and Type, and True, where the first call passed empty strings and
                            ' False.
                            Add_Items_Gather(t_NumInv, "نقاط البيع", SM, SO, Send, DS.Tables("Stock_A").Rows(0).Item("Number").ToString, tDS.Tables("Stock_G").Rows(II).Item("Stock").ToString, tDS.Tables("Stock_G").Rows(II).Item("Mensure").ToString, tDS.Tables("Stock_G").Rows(II).Item("Color").ToString, tDS.Tables("Stock_G").Rows(II).Item("Type").ToString, CDbl(tDS.Tables("Stock_G").Rows(II).Item("Qty").ToString), True, SolRet, True, CDate(tDS.Tables("Stock_F").Rows(I).Item("Date").ToString), tDS.Tables("Stock_G").Rows(II).Item("Serial").ToString)
                            NumP = NumP + 1
                        End If
                        If CDbl(tDS.Tables("Stock_F").Rows(I).Item("Total").ToString) <> 0 Then
                            ' SolRet now becomes the line's share of SolOther minus SolH, in
                            ' proportion to its Total against the invoice Total. A line Total of
                            ' 50, invoice Total 200, SolOther 30 and SolH 10 give 50 × 20 / 200 =
                            ' 5. An invoice Total of 0 gives 0.
                            SolRet = Math.Round(CDbl(tDS.Tables("Stock_G").Rows(II).Item("Total").ToString) * (CDbl(tDS.Tables("Stock_F").Rows(I).Item("SolOther").ToString) - CDbl(tDS.Tables("Stock_F").Rows(I).Item("SolH").ToString)) / CDbl(tDS.Tables("Stock_F").Rows(I).Item("Total").ToString), Users_Digits)
                        Else
                            SolRet = 0
                        End If
                        ' Add_Items_Balance receives this share twice, once after SO and once
                        ' after the line Total, along with the line's quantities and prices and
                        ' the new invoice number.
                        Add_Items_Balance("نقاط البيع", SM, SO, SolRet, Send, tDS.Tables("Stock_G").Rows(II).Item("Code").ToString, tDS.Tables("Stock_G").Rows(II).Item("Stock").ToString, tDS.Tables("Stock_G").Rows(II).Item("Mensure").ToString, tDS.Tables("Stock_G").Rows(II).Item("Color").ToString, tDS.Tables("Stock_G").Rows(II).Item("Type").ToString, CDbl(tDS.Tables("Stock_G").Rows(II).Item("Qty").ToString), CDbl(tDS.Tables("Stock_G").Rows(II).Item("UPrice").ToString), CDbl(tDS.Tables("Stock_G").Rows(II).Item("Total").ToString), SolRet, t_NumInv, CDate(tDS.Tables("Stock_F").Rows(I).Item("Date").ToString))
                        ' The ordinary line is written with the destination Stock_A row's Number,
                        ' Code, NameA and Gather flag, keeping the source line's other values.
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", t_NumInv & ", " & NumP & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Stock").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("SGroup").ToString & "'" & ", " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", " & "'" & DS.Tables("Stock_A").Rows(0).Item("Code").ToString & "'" & ", " & "'" & DS.Tables("Stock_A").Rows(0).Item("NameA").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Serial").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("BarCode").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Note").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Mensure").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Color").ToString & "'" & ", " & "'" & Format(CDate(tDS.Tables("Stock_G").Rows(II).Item("Date1").ToString), S_Date) & "'" & ", " & "'" & Format(CDate(tDS.Tables("Stock_G").Rows(II).Item("Date2").ToString), S_Date) & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("Type").ToString & "'" & ", " & "'" & tDS.Tables("Stock_G").Rows(II).Item("TypeE").ToString & "'" & ", " & tDS.Tables("Stock_G").Rows(II).Item("Discount").ToString & ", " & tDS.Tables("Stock_G").Rows(II).Item("VAT").ToString & ", " & tDS.Tables("Stock_G").Rows(II).Item("Qty").ToString & ", " & tDS.Tables("Stock_G").Rows(II).Item("UPrice").ToString & ", " & tDS.Tables("Stock_G").Rows(II).Item("Total").ToString & ", " & tDS.Tables("Stock_G").Rows(II).Item("TVAT").ToString & ", " & tDS.Tables("Stock_G").Rows(II).Item("SolRet").ToString & ", " & Change_To_String(CBool(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString)))
                        ' Cleared so the next line's lookup starts empty and Rows(0) belongs to
                        ' that line's Code.
                        DS.Tables("Stock_A").Clear()
                        ' FoFo takes the current invoice index before the Stock_D copy of line II.
                        FoFo = I
                        Add_To_Data(t_NumInv, "Stock_D", II)
                        NumP = NumP + 1
                    Next II
                    ' Both copies of the line list are cleared before the next invoice reads its
                    ' own.
                    tDS.Tables("Stock_G").Clear()
                    DS.Tables("Stock_G").Clear()
                    ' Marks the source invoice as exported so the SP = False filter skips it next
                    ' time.
                    tData_UpDate("Stock_F", "[SP] = " & tChange_To_String(True), " Where [Number] = " & tDS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                    ' Data_Delete Invoice AFtEr Ready == > 21 = Set
                    If Users_Check(21) = True Then
                        ' The removal works on the source by the source invoice Number and covers
                        ' its Stock_G lines and the Stock_D rows tied to it by NumInv.
                        tData_Delete("Stock_F", " Where [Number] = " & tDS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                        tData_Delete("Stock_G", " Where [Number] = " & tDS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                        tData_Delete("Stock_D", " Where [NumInv] = " & tDS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                    End If
                Else
                    ' On the RadioButton2 path, source ACC_E lines of Type 0 that still point at
                    ' this invoice through NumDoc are remapped: NumInv keeps the old number and
                    ' NumDoc gets the new one. Old invoice 12 and new invoice 57 give NumInv 12
                    ' and NumDoc 57; because NumInv is no longer 0, the line is not touched again.
                    tData_UpDate("ACC_E", "[NumInv] = [NumDoc], [NumDoc] = " & t_NumInv, " Where [Type] = 0 And [NumInv] = 0 And [NumDoc] = " & tDS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                    ' The invoice's ACC_D record is copied only when NumQ is nonzero, so never for
                    ' CodeInv 4, 6 or 7. It is read by the source NumRec, written as NumQ, and the
                    ' source row's UserName records NumQ.
                    If NumQ <> 0 Then
                        tRead_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & tDS.Tables("Stock_F").Rows(I).Item("NumRec").ToString, "ACC_D", tDS)
                        Add_To_Data(NumQ, "ACC_D", 0)
                        tData_UpDate("ACC_D", "[UserName] = " & ("'" & CStr(NumQ) & "'"), " Where [Number] = " & tDS.Tables("Stock_F").Rows(I).Item("NumRec").ToString)
                        tRead_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & tDS.Tables("Stock_F").Rows(I).Item("NumRec").ToString & " Order By [Num]", "ACC_E", tDS)
                        For II = 0 To tDS.Tables("ACC_E").Rows.Count - 1
                            Add_To_Data(NumQ, "ACC_E", II)
                            Add_Remove_ACC_E(False, 0, II, NumQ)
                        Next II
                        tDS.Tables("ACC_E").Clear()
                        tDS.Tables("ACC_D").Clear()
                    End If
                    ' All Stock_G lines of the invoice are copied under t_NumInv in Num order.
                    tRead_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & tDS.Tables("Stock_F").Rows(I).Item("Number").ToString & " Order By [Num]", "Stock_G", tDS)
                    For II = 0 To tDS.Tables("Stock_G").Rows.Count - 1
                        Add_To_Data(t_NumInv, "Stock_G", II)
                    Next II
                    tDS.Tables("Stock_G").Clear()
                    ' Add_Remove_Stock_F(False, I) runs after the lines are copied, with the
                    ' source row index; the matched path called it with True before.
                    Add_Remove_Stock_F(False, I)
                    ' Stock_I lines are copied after that call, under the same destination invoice
                    ' number.
                    tRead_To_DataSet("SELECT * FROM [Stock_I] Where [Number] = " & tDS.Tables("Stock_F").Rows(I).Item("Number").ToString & " Order By [Num]", "Stock_I", tDS)
                    For II = 0 To tDS.Tables("Stock_I").Rows.Count - 1
                        Add_To_Data(t_NumInv, "Stock_I", II)
                    Next II
                    tDS.Tables("Stock_I").Clear()
                    ' Writes the destination ACC_D number and, in UserName, the destination
                    ' invoice number back to the source invoice.
                    tData_UpDate("Stock_F", "[NumRec] = " & NumQ & ", [UserName] = " & "'" & t_NumInv & "'", " Where [Number] = " & tDS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                End If
                Application.DoEvents()
                ' The progress step is reached only when the invoice was not skipped by Continue
                ' For, so after a skip the bar ends short of full.
                Bar1.Value = Bar1.Value + 1
            Next I
            tDS.Clear()
            '_____________ Stock_L 
            If RadioButton2.Checked = True Then
                Label1.Text = "جاري استيراد جداول الفواتير الموجزة"
                If Check2.Checked = True And tDatabaseType = DatabaseTypes.Access Then
                    tRead_To_DataSet("Select * From Stock_L Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# Order By [Date], [Number]", "Stock_L", tDS)
                ElseIf Check2.Checked = True And tDatabaseType = DatabaseTypes.MySql Then
                    tRead_To_DataSet("Select * From Stock_L Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "Stock_L", tDS)
                ElseIf Check2.Checked = True Then
                    tRead_To_DataSet("Select * From Stock_L Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' Order By [Date], [Number]", "Stock_L", tDS)
                Else
                    tRead_To_DataSet("Select * From Stock_L Order By [Date], [Number]", "Stock_L", tDS)
                End If
                Bar1.Maximum = tDS.Tables("Stock_L").Rows.Count
                Bar1.Value = 0
                For I = 0 To tDS.Tables("Stock_L").Rows.Count - 1
                    If Check2.Checked = True Then
                        Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] = '" & tDS.Tables("Stock_L").Rows(I).Item("NumInv").ToString & "'" & " And [NoInv] = '" & tDS.Tables("Stock_L").Rows(I).Item("NoInv").ToString & "'", "Stock_L", DS)
                        If DS.Tables("Stock_L").Rows.Count = 0 Then
                            ' Constant 14 allocates the Stock_L row and constant 12 its ACC_D row.
                            t_NumInv = Add_Rec_Empty(14, "Stock_L")
                            NumQ = Add_Rec_Empty(12, "ACC_D")
                        Else
                            t_NumInv = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                            NumQ = DS.Tables("Stock_L").Rows(0).Item("NumRec").ToString
                            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D", DS)
                            Add_Remove_ACC_E(True, 0, 0, NumQ)
                            If DS.Tables("ACC_D").Rows.Count = 0 Then
                                NumQ = Add_Rec_Empty(12, "ACC_D")
                            End If
                            DS.Tables("ACC_D").Clear()
                            ' The matched record's Stock_M lines are deleted so the copied source
                            ' lines replace them.
                            Data_Delete("Stock_M", " Where [Number] = " & t_NumInv)
                        End If
                        DS.Tables("Stock_L").Clear()
                    Else
                        t_NumInv = Add_Rec_Empty(14, "Stock_L")
                        NumQ = Add_Rec_Empty(12, "ACC_D")
                    End If
                    Add_To_Data(t_NumInv, "Stock_L", I)
                    ' Same remapping as for invoices, applied to ACC_E lines of Type 1 or 3 that
                    ' point at this Stock_L record through NumDoc.
                    tData_UpDate("ACC_E", "[NumInv] = [NumDoc], [NumDoc] = " & t_NumInv, " Where ([Type] = 1 Or [Type] = 3) And [NumInv] = 0 And [NumDoc] = " & tDS.Tables("Stock_L").Rows(I).Item("Number").ToString)
                    tRead_To_DataSet("SELECT * FROM [Stock_M] Where [Number] = " & tDS.Tables("Stock_L").Rows(I).Item("Number").ToString & " Order By [Num]", "Stock_M", tDS)
                    For II = 0 To tDS.Tables("Stock_M").Rows.Count - 1
                        Add_To_Data(t_NumInv, "Stock_M", II)
                    Next II
                    tDS.Tables("Stock_M").Clear()
                    ' For a matched record whose ACC_D row was found, NumQ is that existing
                    ' number, so the source ACC_D is copied over it.
                    If NumQ <> 0 Then
                        tRead_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & tDS.Tables("Stock_L").Rows(I).Item("NumRec").ToString, "ACC_D", tDS)
                        Add_To_Data(NumQ, "ACC_D", 0)
                        tData_UpDate("ACC_D", "[UserName] = " & ("'" & CStr(NumQ) & "'"), " Where [Number] = " & tDS.Tables("Stock_L").Rows(I).Item("NumRec").ToString)
                        tRead_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & tDS.Tables("Stock_L").Rows(I).Item("NumRec").ToString & " Order By [Num]", "ACC_E", tDS)
                        For II = 0 To tDS.Tables("ACC_E").Rows.Count - 1
                            Add_To_Data(NumQ, "ACC_E", II)
                            Add_Remove_ACC_E(False, 0, II, NumQ)
                        Next II
                        tDS.Tables("ACC_E").Clear()
                        tDS.Tables("ACC_D").Clear()
                    End If
                    ' Writes the ACC_D number and the destination record number back to the source
                    ' Stock_L row.
                    tData_UpDate("Stock_L", "[NumRec] = " & NumQ & ", [UserName] = " & "'" & t_NumInv & "'", " Where [Number] = " & tDS.Tables("Stock_L").Rows(I).Item("Number").ToString)
                    Bar1.Value = Bar1.Value + 1
                    Application.DoEvents()
                Next I
                tDS.Clear()
            End If
            '=================|| Stock MySQL ACC ||==================
            '________________________________ ACC_D
            If RadioButton2.Checked = True Then
                Label1.Text = "جاري استيراد جداول السندات والإيصالات"
                If Check2.Checked = True Then
                    If tDatabaseType = DatabaseTypes.Access Then
                        tRead_To_DataSet("Select * From ACC_D Where [LastDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "# And [Code] <= 2 Order By [Date], [Number]", "ACC_D", tDS)
                    Else
                        tRead_To_DataSet("Select * From ACC_D Where [LastDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "' And [Code] <= 2 Order By [Date], [Number]", "ACC_D", tDS)
                    End If
                Else
                    tRead_To_DataSet("Select * From ACC_D Where [Code] <= 2 Order By [Date], [Number]", "ACC_D", tDS)
                End If
                Bar1.Maximum = tDS.Tables("ACC_D").Rows.Count
                Bar1.Value = 0
                ' Each source row is handed to Add_Remove_ACC_D by its index in
                ' tDS.Tables("ACC_D").
                For III = 0 To tDS.Tables("ACC_D").Rows.Count - 1
                    ' ACC_D
                    Add_Remove_ACC_D(III, False)
                    ' NumQ2 is never assigned in this method; the value written to the source
                    ' row's UserName is whatever it holds after Add_Remove_ACC_D returns.
                    tData_UpDate("ACC_D", "[UserName] = " & (CStr(NumQ2)), " Where [Number] = " & tDS.Tables("ACC_D").Rows(III).Item("Number").ToString)
                    ' Progres Bar
                    Bar1.Value = Bar1.Value + 1
                    Application.DoEvents()
                Next III
                ' Last use of tDS in the import.
                tDS.Clear()
            End If
            '________________________________
            '_________________________________________________ Statistical
            Str_ACC_A_Stock_A()
            ' الانتهاء
            tGSQLConnection.Close() : tMySQLConnection.Close() : tSQLiteConnection.Close() : tAccessConnection.Close()
            ' The temporary copy of a file source is removed; a server source (Ext True) has no
            ' copy.
            If Ext = False Then File.Delete(Dest_File)
            Me.Cursor = Cursors.Default
            ' If any step failed, the first error text replaces the success message, even though
            ' the import ran to the end.
            If Import_Err = "" Then MessageBox.Show("تمت عملية الإستيراد بنجاح", STitle, MessageBoxButtons.OK, MessageBoxIcon.Information) Else MsgBox(Import_Err, MsgBoxStyle.Critical, STitle)
            ' All four buttons are enabled again before the form closes.
            CmdEdit.Enabled = True : CmdServer.Enabled = True : CmdOk.Enabled = True : CmdCancel.Enabled = True
            ' The form closes after either message.
            Me.Close()
        End If
        ' Keeps the normal path from running into the error handler.
        Exit Sub
Import_Fail:
        ' Only the first error text is kept; later errors still update Last_Err.
        If Import_Err = "" Then Import_Err = Err.Description
        ' Last_Err is what the steps that reset it beforehand check to detect their own failure.
        Last_Err = Err.Number
        ' Execution continues with the statement after the one that failed, so the loops carry on
        ' to the next step or row.
        Resume Next
    End Sub
#End Region
End Class
