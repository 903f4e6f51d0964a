' Builds an employee account statement in a temporary Access table for the account code typed in
' SCode. It reads journal entries from ACC_D_E on SQL Server, Access or MySQL and works out the
' balance before the chosen period. It then writes a carried-forward row, followed by one row per
' entry with a running balance. MoveAC drives each run: it builds the filter from the check boxes
' and from the document-type lists that Add_List1 fills, and hands each row to Add_To_Ti, which
' shares the running balance Rased, the row counter CN and the recordset TDataRc with it.
' SCode_TextChanged must succeed first, since it loads FRased and NumCode and enables CmdOk.
Imports ADODB
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Public Class FrmEAA2
    ''' <summary>
    ''' SQL filter suffix built by MoveAC and appended to every entry query; each clause it adds
    ''' begins with " And ", so it can follow the WHERE conditions directly.
    ''' </summary>
    Dim S3 As String
    Dim IsLast As Boolean
    ''' <summary>
    ''' Set by CmdOk_Click while MoveAC runs; MoveAC calls Application.DoEvents, so without this
    ''' flag a second click could start an overlapping run on the same tables and counters.
    ''' </summary>
    Dim IsBusy As Boolean

    ''' <summary>
    ''' Scratch DataSet for the ACC_B, Emp_B and Emp_C lookups; each table is cleared after use so
    ''' the next lookup's Rows(0) belongs only to that lookup.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' All entries for the code with no date limit; MoveAC uses them only to work out the balance
    ''' before the period.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Entries inside the period, or, in the previous-periods loop, all entries of one older
    ''' database; Add_To_Ti reads its row X.
    ''' </summary>
    Dim DT2 As New DataTable

    ''' <summary>
    ''' Employee number taken from ACC_B.Number, written to NCustomer on every statement row.
    ''' </summary>
    Dim NumCode As Integer

    ''' <summary>
    ''' Row counter written to the Number column; it is incremented before each insert, so rows are
    ''' numbered 1, 2, 3 in insertion order.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' Loaded from ACC_B by SCode_TextChanged, and copied into Rased at the start of each MoveAC
    ''' run.
    ''' </summary>
    Dim FRased As Double '  دمج الرصيد السابق والقيد
    ''' <summary>
    ''' Running balance in the selected currency: positive means debit, negative means credit.
    ''' </summary>
    Dim Rased As Double
    ''' <summary>
    ''' Conversion factor applied to entries whose currency differs from the one selected in SMoney.
    ''' </summary>
    Dim R1 As Double

    ''' <summary>
    ''' Recordset over the temporary table; MoveAC must open it before calling Add_To_Ti, which adds
    ''' rows to it.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset

    ''' <summary>
    ''' Hidden lists kept index-aligned with SMoney: LRMoney holds RMoney values and LSolM holds
    ''' rates, so one SelectedIndex picks matching entries in all three.
    ''' </summary>
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox

    ''' <summary>
    ''' Sam = 0 writes the carried-forward row from the current Rased and ignores X; Sam = 1 copies
    ''' DT2 row X, first adding its net amount to Rased and then storing the updated balance. Old is
    ''' True only when called from the previous-periods loop.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        ' Any statement that raises an error, such as a failed string-to-number conversion, is
        ' skipped, and the remaining fields are still set and the row is still updated.
        On Error Resume Next
        With TDataRc
            If Sam = 0 Then ' Add_FirstBalance
                .AddNew()
                CN = CN + 1
                .Fields("Number").Value = CN

                .Fields("NumRec").Value = 0
                .Fields("NumInv").Value = 0
                .Fields("RecInv").Value = ""
                .Fields("NoInv").Value = ""

                .Fields("Code").Value = 20
                ' The carried-forward row uses Code 20 and is dated with the period's start date.
                .Fields("Date").Value = FDate.Value

                .Fields("Maden").Value = 0
                .Fields("Daen").Value = 0

                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""

                ' Sign picks the side. For example, Rased = 150 gives the debit label with Maden =
                ' 150 and Rased = 150, while Rased = -40 gives the credit label with Daen = 40 and
                ' Rased = 40. At zero both amounts stay 0 and the label stays empty.
                If Rased > 0 Then
                    .Fields("SRased").Value = "مدين"

                    .Fields("Maden").Value = Math.Round(Rased, Users_Digits)
                    .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                End If
                If Rased < 0 Then
                    .Fields("SRased").Value = "دائن"

                    .Fields("Daen").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                    .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                End If

                .Fields("Money").Value = SMoney.Text
                .Fields("RMoney").Value = RMoney.Text
                .Fields("SolM").Value = Val(SolM.Text)

                .Fields("CCode").Value = SCode.Text
                .Fields("Customer").Value = SName.Text
                .Fields("NCustomer").Value = NumCode

                .Fields("NoteA").Value = "رصيد مدور"
                .Fields("CodeA").Value = ""
                .Fields("NameA").Value = ""
                .Fields("NumCodeA").Value = 0
                .Fields("Detail").Value = False

                .Fields("Stock").Value = ""
                .Fields("SGroup").Value = ""
                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = ""
                .Fields("NameI").Value = ""
                .Fields("Type").Value = ""
                .Fields("Serial").Value = ""
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = ""
                .Fields("Color").Value = ""

                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("Qty").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0

                .Fields("SSend").Value = ""
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""

                .Fields("SType").Value = 0
                .Fields("SNumInv").Value = ""
                .Fields("SNumDoc").Value = ""
                .Fields("NumDoc").Value = 0

                .Fields("IsView").Value = False

                .Fields("IsInvoice").Value = False
                .Update()

                Me.Text = "كشف حساب الموظف ..." & CN
            ElseIf Sam = 1 Then
                .AddNew()
                CN = CN + 1
                .Fields("Number").Value = CN

                .Fields("NumRec").Value = DT2.Rows(X)("NumB").ToString
                ' An entry whose NumInv is 0 uses its own Number instead; VB converts the string
                ' to compare it with 0.
                If DT2.Rows(X)("NumInv").ToString = 0 Then
                    .Fields("NumInv").Value = DT2.Rows(X)("Number").ToString
                Else
                    .Fields("NumInv").Value = DT2.Rows(X)("NumInv").ToString
                End If
                .Fields("RecInv").Value = DT2.Rows(X)("NumRec").ToString
                .Fields("NoInv").Value = DT2.Rows(X)("NoInv").ToString

                .Fields("Code").Value = DT2.Rows(X)("Code").ToString
                .Fields("Date").Value = DT2.Rows(X)("E_Date").ToString

                ' Same currency as selected: the amounts are added to Rased as they are. The
                ' subtraction works on strings because VB converts numeric text to numbers.
                If DT2.Rows(X)("E_Money").ToString = SMoney.Text Then
                    Rased = Rased + DT2.Rows(X)("E_Maden").ToString - DT2.Rows(X)("E_Daen").ToString

                    .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                    .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString

                    .Fields("Money").Value = SMoney.Text
                    .Fields("RMoney").Value = RMoney.Text
                    .Fields("SolM").Value = Val(SolM.Text)
                Else
                    ' Users_Check(33) picks the direction of the rate. With an entry rate of 3.75
                    ' and a selected rate of 1, R1 is 3.75 when the setting is on, so a 100 debit
                    ' adds 375. When it is off, R1 is 1/3.75, so the same debit adds about 26.67.
                    If Users_Check(33) Then R1 = Val(DT2.Rows(X)("E_SolM").ToString) / Val(SolM.Text) Else R1 = Val(SolM.Text) / Val(DT2.Rows(X)("E_SolM").ToString)
                    Rased = Rased + (DT2.Rows(X)("E_Maden").ToString - DT2.Rows(X)("E_Daen").ToString) * R1
                    ' With the mixed option, each row keeps its own amounts, currency and rate,
                    ' while Rased still accumulates the values converted with R1.
                    If SMoney.Text = "مختلفة" Then
                        .Fields("Maden").Value = DT2.Rows(X)("E_Maden").ToString
                        .Fields("Daen").Value = DT2.Rows(X)("E_Daen").ToString

                        .Fields("Money").Value = DT2.Rows(X)("E_Money").ToString
                        .Fields("RMoney").Value = DT2.Rows(X)("E_RMoney").ToString
                        .Fields("SolM").Value = DT2.Rows(X)("E_SolM").ToString
                    Else
                        ' Converted amounts are rounded to Users_Digits; Rased itself keeps the
                        ' unrounded value, so the rounding does not build up.
                        .Fields("Maden").Value = Math.Round(DT2.Rows(X)("E_Maden").ToString * R1, Users_Digits)
                        .Fields("Daen").Value = Math.Round(DT2.Rows(X)("E_Daen").ToString * R1, Users_Digits)

                        .Fields("Money").Value = SMoney.Text
                        .Fields("RMoney").Value = RMoney.Text
                        .Fields("SolM").Value = Val(SolM.Text)
                    End If
                End If

                .Fields("Rased").Value = 0
                .Fields("SRased").Value = ""
                If Rased > 0 Then
                    .Fields("SRased").Value = "مدين"
                    .Fields("Rased").Value = Math.Round(Rased, Users_Digits)
                End If
                If Rased < 0 Then
                    .Fields("SRased").Value = "دائن"
                    .Fields("Rased").Value = Math.Round(Math.Abs(Rased), Users_Digits)
                End If
                .Fields("CCode").Value = SCode.Text
                .Fields("Customer").Value = SName.Text
                .Fields("NCustomer").Value = NumCode
                .Fields("NoteA").Value = DT2.Rows(X)("E_Note").ToString
                .Fields("NumCodeA").Value = DT2.Rows(X)("NumCode").ToString
                .Fields("CodeA").Value = DT2.Rows(X)("E_Code").ToString
                .Fields("NameA").Value = DT2.Rows(X)("Name").ToString
                .Fields("Detail").Value = False

                .Fields("Stock").Value = ""
                .Fields("SGroup").Value = ""
                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = ""
                .Fields("NameI").Value = ""
                .Fields("Type").Value = ""
                .Fields("Serial").Value = ""
                .Fields("Note").Value = ""
                .Fields("Mensure").Value = ""
                .Fields("Color").Value = ""

                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("Qty").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0

                .Fields("SSend").Value = DT2.Rows(X)("SSend").ToString
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""

                .Fields("IsView").Value = False

                .Fields("IsInvoice").Value = False

                ' Code is read back from the field just set. For entry codes 11, 12 and 13, extra
                ' values are looked up in Emp_B by NumInv and in Emp_C by NumInv and this
                ' employee's code.
                If .Fields("Code").Value = 11 Or .Fields("Code").Value = 12 Or .Fields("Code").Value = 13 Then
                    If Old Then
                        ' Old routes the lookup through Read_To_Old_DataSet, used while the
                        ' previous-periods loop is reading an older database.
                        Read_To_Old_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & .Fields("NumInv").Value, "Emp_B", DS)
                        Read_To_Old_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & .Fields("NumInv").Value & " And " & "[CCode] = '" & Replace(SCode.Text, "'", "''") & "'", "Emp_C", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & .Fields("NumInv").Value, "Emp_B", DS)
                        Read_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & .Fields("NumInv").Value & " And " & "[CCode] = '" & Replace(SCode.Text, "'", "''") & "'", "Emp_C", DS)
                    End If
                    If DS.Tables("Emp_B").Rows.Count > 0 Then
                        ' SYear, SWeek and SMonth from Emp_B and SHour and Extra from Emp_C are
                        ' stored in the VAT, Qty, UPrice, Total and Discount columns of the
                        ' statement row.
                        .Fields("VAT").Value = DS.Tables("Emp_B").Rows(0)("SYear").ToString
                        .Fields("Qty").Value = DS.Tables("Emp_B").Rows(0)("SWeek").ToString
                        .Fields("UPrice").Value = DS.Tables("Emp_B").Rows(0)("SMonth").ToString
                        .Fields("Total").Value = DS.Tables("Emp_C").Rows(0)("SHour").ToString
                        .Fields("Discount").Value = DS.Tables("Emp_C").Rows(0)("Extra").ToString
                    End If
                    ' Cleared so that the next entry's lookup does not see this entry's rows at
                    ' Rows(0).
                    DS.Tables("Emp_B").Clear()
                    DS.Tables("Emp_C").Clear()
                End If

                .Fields("SType").Value = DT2.Rows(X)("Type").ToString
                .Fields("SNumDoc").Value = DT2.Rows(X)("SNumDoc").ToString
                .Fields("NumDoc").Value = DT2.Rows(X)("NumDoc").ToString
                .Fields("SNumInv").Value = ""
                .Update()
                Me.Text = "كشف حساب الموظف ..." & CN
            End If
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the statement in a fresh temporary table. It computes the balance before the period
    ''' from DT1, adds a carried-forward row if that balance is nonzero, then one row per period
    ''' entry from DT2. When Check19 is ticked it also copies the entries of chained older databases
    ''' into a second table.
    ''' </summary>
    Private Sub MoveAC()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        S3 = ""
        CN = 0
        ' The running balance starts from the account's stored FRased, and entries before the
        ' period are added to it.
        Rased = FRased
        ' State 1 is ADO's open state; the temp database is closed first so Open does not fail on
        ' an already open connection.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb", , , -1)

        TTi = Get_TableName()
        Create_Tables(TTi, 2)

        ' Unless Users_Check(36) is set, the filter starts with SSP(2).
        If Users_Check(36) = False Then
            S3 = SSP(2)
        End If
        ' Check20 unchecked hides entries whose debit and credit are both zero.
        If Check20.Checked = False Then S3 = S3 & " And (E_Maden + E_Daen) <> 0"
        ' Check21 unchecked keeps only entries whose SSend equals the posted label.
        If Check21.Checked = False Then S3 = S3 & " And SSend = 'مرحل'"

        ' Every unchecked item in either list excludes entries whose NoInv equals that item's
        ' text; checked items add no clause.
        For i As Integer = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then S3 = S3 & " And NoInv <> '" & List1.Items(i) & "'"
        Next
        For i As Integer = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then S3 = S3 & " And NoInv <> '" & List2.Items(i) & "'"
        Next

        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' The same query is written in three dialects: Access needs # date delimiters and a
        ' positional ? parameter, and MySQL takes unbracketed names. Only CCode is passed as a
        ' parameter; the dates are formatted with R_Date.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And [CCode] = @CCode" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
            GSQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)

            GDR = GSQLCmd.ExecuteReader
            DT2.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "# And [CCode] = ?" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
            AccessCmd.Parameters.AddWithValue("@CCode", SCode.Text)

            AccessDR = AccessCmd.ExecuteReader
            DT2.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And CCode = @CCode" & S3 & " Order By E_Date, NumB, Number, Num", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)

            MyDR = MySQLCmd.ExecuteReader
            DT2.Load(MyDR)
            MyDR.Close()
        End If

        ' The second query has no date limit and the same order, so DT1 lists every matching entry
        ' from the earliest onwards.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("Select * From ACC_D_E WHERE [CCode] = @CCode" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
            GSQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)

            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("Select * From ACC_D_E WHERE [CCode] = ?" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
            AccessCmd.Parameters.AddWithValue("@CCode", SCode.Text)

            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("Select * From ACC_D_E WHERE CCode = @CCode" & S3 & " Order By E_Date, NumB, Number, Num", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)

            MyDR = MySQLCmd.ExecuteReader
            DT1.Load(MyDR)
            MyDR.Close()
        End If

        ' DT1 and DT2 share the same sort order, so DT1 rows before the first in-period entry are
        ' the earlier ones. Example: if DT2 starts with Number 57, DT1 rows are summed until the
        ' first row with Number 57 is reached.
        If DT2.Rows.Count > 0 Then
            For X As Integer = 0 To DT1.Rows.Count - 1
                If DT1.Rows(X)("Number").ToString <> DT2.Rows(0)("Number").ToString Then
                    If DT1.Rows(X)("E_Money").ToString = SMoney.Text Then
                        Rased = Rased + DT1.Rows(X)("E_Maden").ToString - DT1.Rows(X)("E_Daen").ToString
                    Else
                        If Users_Check(33) Then R1 = Val(DT1.Rows(X)("E_SolM").ToString) / Val(SolM.Text) Else R1 = Val(SolM.Text) / Val(DT1.Rows(X)("E_SolM").ToString)
                        Rased = Rased + (DT1.Rows(X)("E_Maden").ToString - DT1.Rows(X)("E_Daen").ToString) * R1
                    End If
                Else
                    Exit For
                End If
                Application.DoEvents()
            Next
        Else
            ' With no entries in the period, every DT1 row dated on or before the end date counts
            ' towards the balance; the loop stops at the first later date because the rows are
            ' sorted by date.
            If DT1.Rows.Count > 0 Then
                For X As Integer = 0 To DT1.Rows.Count - 1
                    If CDate(DT1.Rows(X)("E_Date").ToString) <= TDate.Value Then

                        If DT1.Rows(X)("E_Money").ToString = SMoney.Text Then
                            Rased = Rased + DT1.Rows(X)("E_Maden").ToString - DT1.Rows(X)("E_Daen").ToString
                        Else
                            If Users_Check(33) Then R1 = Val(DT1.Rows(X)("E_SolM").ToString) / Val(SolM.Text) Else R1 = Val(SolM.Text) / Val(DT1.Rows(X)("E_SolM").ToString)
                            Rased = Rased + (DT1.Rows(X)("E_Maden").ToString - DT1.Rows(X)("E_Daen").ToString) * R1
                        End If
                    Else
                        Exit For
                    End If
                    Application.DoEvents()
                Next
            End If
        End If

        DT1.Clear()
        ' The carried-forward row is written only when the balance is nonzero.
        If Rased <> 0 Then Add_To_Ti(0, 0, False) ' Add_FirstBalance

        For X As Integer = 0 To DT2.Rows.Count - 1
            Add_To_Ti(1, X, False) ' Add_Records
            Application.DoEvents()
        Next

        DT2.Clear()
        TDataRc.Close()

        ' Walks a chain of older databases starting at Users_DataPass's database name in
        ' Users_DataBase. Each pass reads the next name from that database's Constants.SDataBase,
        ' and the loop ends when the name is empty or the connection fails.
        If Check19.Checked Then ' الفترات السابقة
            Dim I As Integer = 0
            Dim Db As String = Users_DataBase
            While Db <> ""
                ' Counter and balance restart for each database, and no carried-forward row is
                ' written here, so each database's running balance starts at zero.
                CN = 0
                Rased = 0
                OldGeneralConnection(Db, False)
                If PassGo Then
                    ' The second table is created only on the first successful pass; later passes
                    ' append to it.
                    If I = 0 Then
                        TTi1 = Get_TableName()
                        Create_Tables(TTi1, 2)
                    End If
                    Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "]")
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd = New SqlCommand("Select * From ACC_D_E WHERE [CCode] = @CCode" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", OldGSQLConnection)
                        OldGSQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)

                        OldGDR = OldGSQLCmd.ExecuteReader
                        DT2.Load(OldGDR)
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd = New OleDbCommand("Select * From ACC_D_E WHERE [CCode] = ?" & S3 & " Order By [E_Date], [NumB], [Number], [Num]", OldAccessConnection)
                        OldAccessCmd.Parameters.AddWithValue("@CCode", SCode.Text)

                        OldAccessDR = OldAccessCmd.ExecuteReader
                        DT2.Load(OldAccessDR)
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd = New MySqlCommand("Select * From ACC_D_E WHERE CCode = @CCode" & S3 & " Order By E_Date, NumB, Number, Num", OldMySQLConnection)
                        OldMySQLCmd.Parameters.AddWithValue("@CCode", SCode.Text)

                        OldMyDR = OldMySQLCmd.ExecuteReader
                        DT2.Load(OldMyDR)
                        OldMyDR.Close()
                    End If
                    For X As Integer = 0 To DT2.Rows.Count - 1
                        Add_To_Ti(1, X, True) ' Add_Records
                        Application.DoEvents()
                    Next
                    DT2.Clear()
                    TDataRc.Close()
                    I += 1
                    ' Parameters are cleared because the Constants query takes none; the first
                    ' row's SDataBase becomes the next database to open.
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        OldGSQLCmd.Parameters.Clear()
                        OldGSQLCmd.CommandText = "SELECT * FROM [Constants]"
                        OldGDR = OldGSQLCmd.ExecuteReader
                        OldGDR.Read() : Db = OldGDR("SDataBase")
                        OldGDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        OldAccessCmd.Parameters.Clear()
                        OldAccessCmd.CommandText = "SELECT * FROM [Constants]"
                        OldAccessDR = OldAccessCmd.ExecuteReader
                        OldAccessDR.Read() : Db = OldAccessDR("SDataBase")
                        OldAccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        OldMySQLCmd.Parameters.Clear()
                        OldMySQLCmd.CommandText = "SELECT * FROM Constants"
                        OldMyDR = OldMySQLCmd.ExecuteReader
                        OldMyDR.Read() : Db = OldMyDR("SDataBase")
                        OldMyDR.Close()
                    End If
                Else
                    ' When PassGo is false the loop ends, and that pass is not counted in I.
                    Db = ""
                    I -= 1
                End If
                ' All three old connections are closed on every pass so the next
                ' OldGeneralConnection call starts from closed connections.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
                OldMySQLConnection.Close()
            End While

            ' Rows were numbered per database, so they are renumbered 1, 2, 3 across all databases
            ' in Date, Number order.
            If I > 0 Then
                CN = 1
                Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi1 & "] Order By [Date], [Number]")
                While TDataRc.EOF = False
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Update()
                    TDataRc.MoveNext()
                    Application.DoEvents()
                    CN = CN + 1
                End While
                TDataRc.Close()
            End If
        End If

        dbTemp.Close()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Fills List1 with the document types the user's permissions allow, all checked. List2 gets
    ''' every type, checked if allowed and unchecked if not. In MoveAC an unchecked item in either
    ''' list excludes that type, so unpermitted types stay filtered unless ticked in List2.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()

        If Users_EmpChk(31) Then
            List1.Items.Add("ترحيل أجور", True)
            List2.Items.Add("ترحيل أجور", True)
        Else
            List2.Items.Add("ترحيل أجور", False)
        End If

        If Users_CheckL(41) Then
            List1.Items.Add("تسديد رواتب", True)
            List2.Items.Add("تسديد رواتب", True)
        Else
            List2.Items.Add("تسديد رواتب", False)
        End If

        If Users_EmpChk(51) Then
            List1.Items.Add("سلفة", True)
            List2.Items.Add("سلفة", True)
        Else
            List2.Items.Add("سلفة", False)
        End If

        If Users_CheckL(21) Then
            List1.Items.Add("سند قيد", True)
            List1.Items.Add("سند نقدي", True)
            List2.Items.Add("سند قيد", True)
            List2.Items.Add("سند نقدي", True)
        Else
            List2.Items.Add("سند قيد", False)
            List2.Items.Add("سند نقدي", False)
        End If

        If Users_CheckL(31) Then
            List1.Items.Add("إيصال قبض", True)
            List1.Items.Add("إيصال دفع", True)
            List2.Items.Add("إيصال قبض", True)
            List2.Items.Add("إيصال دفع", True)
        Else
            List2.Items.Add("إيصال قبض", False)
            List2.Items.Add("إيصال دفع", False)
        End If

        If Users_CheckL(61) = True Then
            List1.Items.Add("مبيعات", True)
            List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True)
            List1.Items.Add("مر.مبيعات نقدية", True)
            List2.Items.Add("مبيعات", True)
            List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True)
            List2.Items.Add("مر.مبيعات نقدية", True)
        Else
            ' When Users_CheckL(121) is set, the unchecked sales entries are not added here,
            ' because the block further down handles that case.
            If Users_CheckL(121) = False Then
                List2.Items.Add("مبيعات", False)
                List2.Items.Add("مر.مبيعات", False)
                List2.Items.Add("مبيعات نقدية", False)
                List2.Items.Add("مر.مبيعات نقدية", False)
            End If
        End If

        If Users_CheckL(51) Then
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)
            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        Else
            If Users_CheckL(121) = False Then
                List2.Items.Add("مشتريات", False)
                List2.Items.Add("مر.مشتريات", False)
            End If
        End If

        ' Users_CheckL(121) without 61 and 51 grants both sales and purchase types, added checked
        ' to both lists.
        If Users_CheckL(121) And Users_CheckL(61) = False And Users_CheckL(51) = False Then
            List1.Items.Add("مبيعات", True)
            List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True)
            List1.Items.Add("مر.مبيعات نقدية", True)
            List2.Items.Add("مبيعات", True)
            List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True)
            List2.Items.Add("مر.مبيعات نقدية", True)
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)
            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        End If

        If Users_CheckL(71) Then
            List1.Items.Add("إخراج", True)
            List1.Items.Add("مر.إخراج", True)
            List1.Items.Add("إدخال", True)
            List1.Items.Add("إخراج أمانات", True)
            List1.Items.Add("إدخال أمانات", True)
            List2.Items.Add("إخراج", True)
            List2.Items.Add("مر.إخراج", True)
            List2.Items.Add("إدخال", True)
            List2.Items.Add("إخراج أمانات", True)
            List2.Items.Add("إدخال أمانات", True)
        Else
            List2.Items.Add("إخراج", False)
            List2.Items.Add("مر.إخراج", False)
            List2.Items.Add("إدخال", False)
            List2.Items.Add("إخراج أمانات", False)
            List2.Items.Add("إدخال أمانات", False)
        End If

        If Users_CheckL(101) Then
            List1.Items.Add("نقاط البيع", True)
            List2.Items.Add("نقاط البيع", True)
        Else
            List2.Items.Add("نقاط البيع", False)
        End If

        ' Assumes each list got at least one item; with no items, the error is skipped under On
        ' Error Resume Next.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Sets the default date range, the type lists and the currency lists, then restores the last
    ''' used employee code.
    ''' </summary>
    Private Sub FrmEAA2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Get_Dates(FDate.Value, TDate.Value, "ACC_E")
        Add_List1()

        Read_Money(SMoney, LRMoney, LSolM)
        ' Adds the mixed option with an empty RMoney and a rate of 1 to the hidden lists, keeping
        ' the three lists index-aligned.
        SMoney.Items.Add("مختلفة")
        LRMoney.Items.Add("")
        LSolM.Items.Add("1")

        SMoney.Text = "مختلفة"

        SName.Text = ""
        NumCode = 0
        ' Assigning the code fires SCode_TextChanged, which loads the name, number and starting
        ' balance.
        SCode.Text = tCode
    End Sub
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        Dim FrmENA1 As New FrmENA2

        ' Prevents a second run while MoveAC is still yielding through DoEvents.
        If IsBusy Then Exit Sub
        IsBusy = True
        MoveAC()
        IsBusy = False
        Me.Text = "كشف حساب الموظف ..."

        ' The selections are copied to shared variables after the tables are built, and then
        ' FrmENA2 is shown.
        tCode = SCode.Text
        tName = SName.Text
        tCodeR = SMoney.Text
        T_NumRec = NumCode
        F_Date = FDate.Value
        T_Date = TDate.Value

        Checks(1) = Check01.Checked
        Checks(21) = Check21.Checked
        Checks(19) = Check19.Checked
        Checks(20) = Check20.Checked

        ' Users_Check(10) chooses between a modeless and a modal window.
        If Users_Check(10) Then FrmENA1.Show(Me) Else FrmENA1.ShowDialog(Me)
    End Sub
    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks the code up in ACC_B, counting only rows with Allow = 1. On a match it loads the
    ''' balance, name, number and currency and enables OK; on no match or empty text it clears them
    ''' and disables OK.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            ' Single quotes in the code are doubled so they stay inside the SQL string literal.
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [Allow] = 1", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                FRased = DS.Tables("ACC_B").Rows(0)("FRased").ToString

                SName.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                NumCode = Val(DS.Tables("ACC_B").Rows(0)("Number").ToString)
                tMoney = DS.Tables("ACC_B").Rows(0)("Money").ToString

                CmdOk.Enabled = True
            Else
                SName.Text = ""
                NumCode = 0
                CmdOk.Enabled = False
                FRased = 0
            End If
            DS.Tables("ACC_B").Clear()
        Else
            SName.Text = ""
            NumCode = 0
            CmdOk.Enabled = False
            FRased = 0
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the FrmELA1 search when Users_EmpChk(1) allows it.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(1) Then
            Dim FrmSearch As New FrmELA1
            Dim DResult As Integer

            tCode = SCode.Text
            tName = SName.Text

            gStr = ""

            DResult = FrmSearch.ShowDialog(Me)
            ' 1 and 6 are DialogResult.OK and DialogResult.Yes.
            If DResult = 1 Or DResult = 6 Then
                ' Takes column 1 of the selected grid row; setting SCode runs the ACC_B lookup.
                SCode.Text = FrmSearch.DG(1, FrmSearch.DG.CurrentRow.Index).Value
            End If
            FrmSearch.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Relies on the index alignment of SMoney, LRMoney and LSolM to pick the matching RMoney value
    ''' and rate.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    ''' <summary>
    ''' Keeps the rate nonzero; in Add_To_Ti, Val(SolM.Text) is the divisor when Users_Check(33) is
    ''' set.
    ''' </summary>
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    ''' <summary>
    ''' A Shift+left click passes List1 to Change_CheckedListBox and replaces List1 with the result.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        Call MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                'Handles Shift+LeftClick
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
