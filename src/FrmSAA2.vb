Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Management

''' <summary>
''' Lists the invoice records in Stock_F whose CodeInv is between 8 and 10 in a grid, filtered by a
''' date range, text boxes, check boxes and an extra filter string, and shows count and
''' payment-split totals under the grid. Reading_Record builds the WHERE clause into SWhere, and
''' Flex_Ref runs a row query and a sum query on whichever connection DatabaseType selects. Almost
''' every input change, key press and toolbar action ends in Flex_Ref, and Is_SP holds it off while
''' the form is loading. The column lists filled by Get_Fields supply the grid captions and widths,
''' and STable supplies the selected columns. Toolbar buttons open an editor form, delete selected
''' invoices with their linked records, renumber invoices and their ACC_D entries, and print, export
''' or report the list.
''' </summary>
Public Class FrmSAA2

    ''' <summary>
    ''' Holds how much GroupBox1's width changed during a resize, so the other controls can be
    ''' shifted or stretched by the same amount.
    ''' </summary>
    Dim Xi As Integer
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' While False, Flex_Ref exits at once and Reading_Record adds "[Number] = 0". Load keeps it
    ''' False until the controls are set, so each change handler it fires does not run its own
    ''' query.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Width_List, Field_List, Caption1_List and Caption2_List are parallel lists: entry i of each
    ''' describes grid column i, and entry 0 is always the Number column that Get_Fields adds.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL text appended after SWhere in every query. It is empty at load and replaced by the
    ''' filter dialog in P02.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause rebuilt by each Flex_Ref and reused by the totals in P03 and by the report
    ''' query in P12.
    ''' </summary>
    Dim SWhere As String
    Dim STable As String

    ''' <summary>
    ''' Makes user text safe to place inside a quoted SQL literal by doubling single quotes, so
    ''' O'Neil becomes O''Neil. On MySQL it also doubles backslashes, because MySQL treats a
    ''' backslash in a string as an escape character.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String

        S = Replace(S, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return S

    End Function
    ''' <summary>
    ''' Writes the full WHERE clause into S1, which is passed ByRef. It is built from the date
    ''' pickers, the text boxes, the CodeInv choice, the permission checks and the check boxes, with
    ''' each condition joined by And. Date literals are delimited with # for Access and with quotes
    ''' for the other engines.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)

        ' Errors while building the clause are skipped, so a failing step simply adds nothing and
        ' the rest of the clause is still built.
        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each text box becomes a Like '%text%' test, so partial text matches anywhere in the
        ' field, and an empty box gives '%%', which accepts any non-null value.
        S1 = S1 & " And [Name] Like '%" & Sql_Text(SName.Text) & "%' And [Note] Like '%" & Sql_Text(Note.Text) & "%' And [Customer] Like '%" & Sql_Text(Customer.Text) & "%' And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' And [TPay] Like '%" & Sql_Text(TPay.Text) & "%'"

        ' Indexes 1, 2 and 3 pin CodeInv to 8, 9 and 10 respectively. Index 0, further down,
        ' accepts the whole range 8 to 10, and any other index adds no CodeInv condition.
        If CodeInv.SelectedIndex = 1 Then
            S1 = S1 & " And [CodeInv] = 8"
        End If

        If CodeInv.SelectedIndex = 2 Then
            S1 = S1 & " And [CodeInv] = 9"
        End If

        If CodeInv.SelectedIndex = 3 Then
            S1 = S1 & " And [CodeInv] = 10"
        End If

        ' Val reads the leading number, so "3x" filters on PayTime 3, while empty, zero or
        ' non-numeric text adds no condition.
        If Val(PayTime.Text) <> 0 Then
            S1 = S1 & " And [PayTime] = " & CStr(Val(PayTime.Text))
        End If

        If CodeInv.SelectedIndex = 0 Then
            S1 = S1 & " And [CodeInv] >= 8 And [CodeInv] <= 10"
        End If

        ' SQL Server compares Send with the quoted strings 'True' and 'False', while Access and
        ' MySQL use bare boolean literals. The two permission checks and CheckBox1 and CheckBox2
        ' are independent, and every condition that applies is ANDed in.
        If Not Users_CheckL(107) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'False'"
        End If

        If Not Users_CheckL(107) And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = False"
        End If

        If Not Users_CheckL(108) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'True'"
        End If

        If Not Users_CheckL(108) And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = True"
        End If

        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'True'"
        End If

        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = True"
        End If

        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'False'"
        End If

        If CheckBox2.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = False"
        End If

        ' CheckBox3 keeps only rows whose FPay equals the FPay picker date, and CheckBox4 keeps
        ' only rows where it differs. Access again needs # delimiters.
        If CheckBox3.Checked And DatabaseType = DatabaseTypes.Access Then
            S1 = S1 & " And [FPay] = #" & Format(FPay.Value, R_Date) & "#"
        End If

        If CheckBox3.Checked And DatabaseType <> DatabaseTypes.Access Then
            S1 = S1 & " And [FPay] = '" & Format(FPay.Value, R_Date) & "'"
        End If

        If CheckBox4.Checked And DatabaseType = DatabaseTypes.Access Then
            S1 = S1 & " And [FPay] <> #" & Format(FPay.Value, R_Date) & "#"
        End If

        If CheckBox4.Checked And DatabaseType <> DatabaseTypes.Access Then
            S1 = S1 & " And [FPay] <> '" & Format(FPay.Value, R_Date) & "'"
        End If

        ' CheckBox6, 7 and 8 stand for the cash part SolD, the card part SolPay - SolD and the
        ' on-account part SolNet - SolPay. With two boxes checked, a row must have a non-zero
        ' amount in either checked part; with one box checked, in that part only. All three
        ' checked, or none, adds nothing. Example: 6 off, 7 and 8 on keeps rows with a non-zero
        ' card or on-account part.
        If Not CheckBox6.Checked And CheckBox7.Checked And CheckBox8.Checked Then
            S1 = S1 & " And ([SolPay] - [SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        End If

        If CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
            S1 = S1 & " And ([SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        End If

        If CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
            S1 = S1 & " And ([SolD] <> 0 Or [SolPay] - [SolD] <> 0)"
        End If

        If Not CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
            S1 = S1 & " And [SolNet] - [SolPay] <> 0"
        End If

        If Not CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
            S1 = S1 & " And [SolPay] - [SolD] <> 0"
        End If

        If CheckBox6.Checked And Not CheckBox7.Checked And Not CheckBox8.Checked Then
            S1 = S1 & " And [SolD] <> 0"
        End If

        ' Outside a normal refresh, the clause is narrowed to Number 0.
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"

        ' Replace_MySql runs last, so it sees the bracketed names written by every branch above.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)

    End Sub
    ''' <summary>
    ''' Rebuilds the column description lists from scratch. Number is seeded first with width 0, so
    ''' grid column 0 always carries the record number that the other handlers read, and
    ''' Read_Records then adds the configured columns for list 24, the same value P02 and P08 place
    ''' in T_NumRec.
    ''' </summary>
    Private Sub Get_Fields()

        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 24)

    End Sub
    ''' <summary>
    ''' Loads the column lists, then places the form 20 pixels inside the main window. Example: a
    ''' toolstrip 1200 wide gives a width of 1160. Setting Width and Height raises SizeChanged,
    ''' which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()

        On Error Resume Next

        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

    End Sub
    ''' <summary>
    ''' Measures how far GroupBox1 grows or shrinks (new width minus old) and applies that delta to
    ''' the controls. Labels and inputs on the right are moved, and text fields are stretched.
    ''' Example: GroupBox1 at 900 with a form width of 1000 becomes 960, so Xi is 60 and each listed
    ''' control moves or widens by 60.
    ''' </summary>
    Private Sub FrmSAA2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        On Error Resume Next

        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi

        Label8.Left = Label8.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label7.Left = Label7.Left + Xi
        TDate.Left = TDate.Left + Xi
        Label2.Left = Label2.Left + Xi

        NumInv.Left = NumInv.Left + Xi
        PayTime.Left = PayTime.Left + Xi

        Label4.Left = Label4.Left + Xi
        SName.Width = SName.Width + Xi
        Label5.Left = Label5.Left + Xi
        Customer.Width = Customer.Width + Xi

        Label3.Left = Label3.Left + Xi
        Note.Width = Note.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi

        ' The grid takes the height left after the toolstrip, the filter group and the totals bar,
        ' with a 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' The five total labels share SubTotal's width equally. Assigning the Double result to an
        ' Integer width rounds it, so 1003 / 5 = 200.6 becomes 201.
        TQty.Width = SubTotal.Width / 5
        TCash.Width = SubTotal.Width / 5
        TCredit.Width = SubTotal.Width / 5
        TDebit.Width = SubTotal.Width / 5
        STotal.Width = SubTotal.Width / 5

    End Sub
    ''' <summary>
    ''' Enables toolbar buttons from the user's permission checks. Buttons that act on rows also
    ''' need at least one grid row.
    ''' </summary>
    Private Sub S_Enabled()

        On Error Resume Next

        P05.Enabled = Users_CheckL(103)

        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(104)
            P04.Enabled = Users_CheckL(102)
            P06.Enabled = Users_CheckL(105)
            P09.Enabled = Users_CheckL(105)
            P12.Enabled = Users_CheckL(105)
            P10.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P11.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If

        ' P08 is set after the row test, so it follows its permission even when the grid is empty
        ' and overrides the False set above.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        ' An empty CodeInv text turns off P05 and P10 whatever their permissions allowed.
        If CodeInv.Text = "" Then P05.Enabled = False
        If CodeInv.Text = "" Then P10.Enabled = False

    End Sub
    ''' <summary>
    ''' Reloads the grid and the totals for the current filter. It rebuilds SWhere, reloads DT with
    ''' Number plus the STable columns ordered by Date then NumB, and stores the same query
    ''' returning only Number in GSearch(5). Sum queries then fill the count and payment labels.
    ''' </summary>
    Private Sub Flex_Ref()

        On Error Resume Next

        If Not Is_SP Then Exit Sub

        Dim CreditTotal As Double
        Dim CashTotal As Double
        Dim TCheck As Double
        Dim TSolNet As Double
        Dim S1 As String

        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' The grid is detached and DT emptied before loading, because DataTable.Load adds to the
        ' rows already present and would otherwise stack new results on the old ones.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GSearch(5) = "SELECT [Number] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' Under Resume Next, a failure anywhere in the query steps falls through to here and
            ' is shown once, and the grid stays empty.
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            GSearch(5) = "SELECT [Number] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The MySQL branch writes the column names without brackets.
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            GSearch(5) = "SELECT Number FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB"
            MyDR = MySQLCmd.ExecuteReader()
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            S_Enabled()
        End If

        ' Applies the captions and widths from the parallel lists to the freshly bound columns.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        ' The labels are reset to zero first, so an empty result still shows zeros. They read
        ' invoice count, invoice total, cash, credit card and on account.
        TQty.Text = "عدد الفواتير : 0"
        STotal.Text = "إجمالي الفواتير : 0"
        TCash.Text = "نقداً : 0"
        TCredit.Text = "بطاقة إئتمان : 0"
        TDebit.Text = "على الحساب : 0"

        If DG.RowCount > 0 Then

            TQty.Text = "عدد الفواتير : " & DG.Rows.Count

            ' One aggregate row over the same filter splits SolNet into cash (SolD), card (SolPay
            ' - SolD) and on account (SolNet - SolPay). For each row these three parts add up to
            ' SolNet.
            S1 = "Select Sum(SolNet) AS STotal, Sum(SolD) AS SCash, Sum(SolPay - SolD) As SCredit, Sum(SolNet - SolPay) As SDebit From Stock_F" & SWhere & TSFilter

            Err.Clear()
            CreditTotal = 0
            CashTotal = 0
            TCheck = 0
            TSolNet = 0

            ' Reuses the command object created by the row query and only swaps its text, so this
            ' step depends on that query having built the command.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = S1
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                CashTotal = Math.Round(GDR!SCash, Users_Digits)
                CreditTotal = Math.Round(GDR!SCredit, Users_Digits)
                TCheck = Math.Round(GDR!SDebit, Users_Digits)
                TSolNet = Math.Round(GDR!STotal, Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = S1
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                CashTotal = Math.Round(AccessDR!SCash, Users_Digits)
                CreditTotal = Math.Round(AccessDR!SCredit, Users_Digits)
                TCheck = Math.Round(AccessDR!SDebit, Users_Digits)
                TSolNet = Math.Round(AccessDR!STotal, Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = S1
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                CashTotal = Math.Round(MyDR!SCash, Users_Digits)
                CreditTotal = Math.Round(MyDR!SCredit, Users_Digits)
                TCheck = Math.Round(MyDR!SDebit, Users_Digits)
                TSolNet = Math.Round(MyDR!STotal, Users_Digits)
                MyDR.Close()
            End If
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)

            ' The row filter only decides which invoices are listed, and the sums still include
            ' every part of those invoices. The parts of unchecked types are therefore taken out
            ' of the total and shown as 0. Example: total 1000, cash 300, card 500, on account 200
            ' with CheckBox6 off gives a total of 700 and cash 0. All three checked, or none,
            ' changes nothing.
            If Not CheckBox6.Checked And CheckBox7.Checked And CheckBox8.Checked Then
                TSolNet = Math.Round(TSolNet - CashTotal, Users_Digits)
                CashTotal = 0
            ElseIf CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
                TSolNet = Math.Round(TSolNet - CreditTotal, Users_Digits)
                CreditTotal = 0
            ElseIf CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
                TSolNet = Math.Round(TSolNet - TCheck, Users_Digits)
                TCheck = 0
            ElseIf Not CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
                TSolNet = Math.Round(TSolNet - CashTotal - CreditTotal, Users_Digits)
                CashTotal = 0
                CreditTotal = 0
            ElseIf Not CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
                TSolNet = Math.Round(TSolNet - CashTotal - TCheck, Users_Digits)
                CashTotal = 0
                TCheck = 0
            ElseIf CheckBox6.Checked And Not CheckBox7.Checked And Not CheckBox8.Checked Then
                TSolNet = Math.Round(TSolNet - CreditTotal - TCheck, Users_Digits)
                CreditTotal = 0
                TCheck = 0
            End If

            TDebit.Text = "على الحساب : " & CStr(TCheck)
            TCash.Text = "نقداً : " & CStr(CashTotal)
            TCredit.Text = "بطاقة إئتمان : " & CStr(CreditTotal)
            STotal.Text = "إجمالي الفواتير : " & CStr(TSolNet)

        End If

        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Runs for every painted cell and sets the grid-wide row colours, alternating powder blue and
    ''' white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        DG.DefaultCellStyle.BackColor = Color.PowderBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 refreshes the list.
    ''' </summary>
    Private Sub FrmSAA2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If

    End Sub
    ''' <summary>
    ''' Sets up the form with Is_SP False, so the CheckedChanged and SelectedIndexChanged handlers
    ''' fired by the assignments below return at once. It then turns Is_SP on and runs a single
    ''' refresh.
    ''' </summary>
    Private Sub FrmSAA2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Is_SP = False
        TSFilter = ""

        Auto_Size()

        ' Get_Dates fills both date pickers for the Stock_F table before the first query.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")

        CheckBox6.Checked = True
        CheckBox7.Checked = True
        CheckBox8.Checked = True

        ' The starting CodeInv choice comes from FoFo, and the payment-type filter starts with
        ' Users_Kind.
        CodeInv.SelectedIndex = FoFo
        TPay.Text = Users_Kind

        Is_SP = True

        Flex_Ref()

    End Sub
    Private Sub FrmSAA2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        DT.Clear()

    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' T_NumRec 24 is passed to the filter dialog. When it reports PassGo, its SFilter becomes
    ''' TSFilter and is appended after SWhere from then on.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click

        T_NumRec = 24
        FrmFilterA.ShowDialog(Me)
        If PassGo Then

            TSFilter = SFilter
            Flex_Ref()

        End If

    End Sub
    ''' <summary>
    ''' Deletes each selected invoice together with its linked accounting and item records, removes
    ''' the grid rows that were deleted without error, and recomputes the totals.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click

        On Error Resume Next

        Dim DRow As DataGridViewRow
        Dim CashTotal As Double
        Dim CreditTotal As Double
        Dim CheckTotal As Double
        Dim S1 As String
        Dim TSTotal As Double

        ' The question is asked only when Users_Check(1) is true; otherwise T_NumRec is set to 6,
        ' the value of vbYes, so deletion goes ahead without asking.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = vbYes Then

            Me.Cursor = Cursors.WaitCursor

            Open_Net()

            For Each DRow In Me.DG.SelectedRows

                ' Column 0 holds the record number. Err is cleared so the test at the end of the
                ' loop reflects only this invoice's steps.
                T_NumRec = DG(0, DRow.Index).Value
                Err.Clear()

                Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & T_NumRec, "Stock_F", DS)
                ' A row missing from the database is skipped.
                If DS.Tables("Stock_F") Is Nothing OrElse DS.Tables("Stock_F").Rows.Count = 0 Then Continue For

                ' NumRec links the invoice to its ACC_D entry. Balances are reversed before the
                ' linked rows are deleted, in this order: the ACC_D entry, the header, the Stock_I
                ' items, the Stock_D rows with NumInv 0, empty CodeA and UPrice equal to that
                ' link, and finally the vouchers.
                tNumInv = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
                Call RemoveItemsAndAccountsBalance(T_NumRec, tNumInv, 0, 0.0)

                Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                Data_Delete("Stock_F", " Where [Number] = " & T_NumRec)
                Data_Delete("Stock_I", " Where [Number] = " & T_NumRec)
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)

                Call RemoveVouchersBalance(T_NumRec, 0)

                ' DS is emptied so the next invoice's read does not see this one's rows.
                DS.Clear()

                System.Windows.Forms.Application.DoEvents()

                ' The grid row goes away only if no step for this invoice raised an error.
                If Err.Number = 0 Then DG.Rows.RemoveAt(DRow.Index)

            Next

            Me.Cursor = Cursors.Default

            S_Enabled()

            Close_Net()

            TQty.Text = "عدد الفواتير : 0"
            STotal.Text = "إجمالي الفواتير : 0"
            TCash.Text = "نقداً : 0"
            TCredit.Text = "بطاقة إئتمان : 0"
            TDebit.Text = "على الحساب : 0"

            ' Totals are recomputed the same way as in Flex_Ref. The count comes from the grid
            ' after removal, and the sums come from the database with the same SWhere and
            ' TSFilter.
            If DG.RowCount > 0 Then

                TQty.Text = "عدد الفواتير : " & DG.Rows.Count

                S1 = "Select Sum(SolNet) AS STotal, Sum(SolD) AS SCash, Sum(SolPay - SolD) As SCredit, Sum(SolNet - SolPay) As SDebit From Stock_F" & SWhere & TSFilter

                CashTotal = 0
                CreditTotal = 0
                CheckTotal = 0
                TSTotal = 0

                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = S1
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    CashTotal = Math.Round(GDR!SCash, Users_Digits)
                    CreditTotal = Math.Round(GDR!SCredit, Users_Digits)
                    CheckTotal = Math.Round(GDR!SDebit, Users_Digits)
                    TSTotal = Math.Round(GDR!STotal, Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = S1
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    CashTotal = Math.Round(AccessDR!SCash, Users_Digits)
                    CreditTotal = Math.Round(AccessDR!SCredit, Users_Digits)
                    CheckTotal = Math.Round(AccessDR!SDebit, Users_Digits)
                    TSTotal = Math.Round(AccessDR!STotal, Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = S1
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    CashTotal = Math.Round(MyDR!SCash, Users_Digits)
                    CreditTotal = Math.Round(MyDR!SCredit, Users_Digits)
                    CheckTotal = Math.Round(MyDR!SDebit, Users_Digits)
                    TSTotal = Math.Round(MyDR!STotal, Users_Digits)
                    MyDR.Close()
                End If

                ' Same adjustment as in Flex_Ref: the parts of unchecked payment types are removed
                ' from the total and shown as 0.
                If Not CheckBox6.Checked And CheckBox7.Checked And CheckBox8.Checked Then
                    TSTotal = Math.Round(TSTotal - CashTotal, Users_Digits)
                    CashTotal = 0
                ElseIf CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
                    TSTotal = Math.Round(TSTotal - CreditTotal, Users_Digits)
                    CreditTotal = 0
                ElseIf CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
                    TSTotal = Math.Round(TSTotal - CheckTotal, Users_Digits)
                    CheckTotal = 0
                ElseIf Not CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
                    TSTotal = Math.Round(TSTotal - CashTotal - CreditTotal, Users_Digits)
                    CashTotal = 0
                    CreditTotal = 0
                ElseIf Not CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
                    TSTotal = Math.Round(TSTotal - CashTotal - CheckTotal, Users_Digits)
                    CashTotal = 0
                    CheckTotal = 0
                ElseIf CheckBox6.Checked And Not CheckBox7.Checked And Not CheckBox8.Checked Then
                    TSTotal = Math.Round(TSTotal - CreditTotal - CheckTotal, Users_Digits)
                    CreditTotal = 0
                    CheckTotal = 0
                End If

                TDebit.Text = "على الحساب : " & CStr(CheckTotal)
                TCash.Text = "نقداً : " & CStr(CashTotal)
                TCredit.Text = "بطاقة إئتمان : " & CStr(CreditTotal)
                STotal.Text = "إجمالي الفواتير : " & CStr(TSTotal)

            End If

        End If

    End Sub
    ''' <summary>
    ''' Opens the current invoice in FrmSNA2 through the shared T_NumRec, taken from column 0, and
    ''' is also wired to a double-click on the grid. New_Edit(18) receives P04's enabled state.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick

        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        Dim NewForm As New FrmSNA2

        Is_Save(18) = False
        tNoInv = CodeInv.Text
        DG.Focus()
        New_Edit(18) = P04.Enabled

        tTPay = TPay.Text
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)

        ' Users_Check(10) chooses between a modeless and a modal form. Show returns at once, so in
        ' that case the Is_Save(18) test below sees the False set above and does not refresh.
        If Users_Check(10) Then
            NewForm.Show(Me)
        Else
            NewForm.ShowDialog(Me)
        End If

        If Is_Save(18) Then Flex_Ref()

    End Sub
    ''' <summary>
    ''' Opens FrmSNA2 for a new invoice: T_NumRec 0 with New_Edit(18) True, passing the current
    ''' CodeInv text and payment type along.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click

        On Error Resume Next

        Dim NewForm As New FrmSNA2

        tNoInv = CodeInv.Text
        New_Edit(18) = True
        T_NumRec = 0
        Is_Save(18) = False
        tTPay = TPay.Text

        If Users_Check(10) Then
            NewForm.Show(Me)
        Else
            NewForm.ShowDialog(Me)
        End If

        If Is_Save(18) Then Flex_Ref()

    End Sub
    ''' <summary>
    ''' Prints the grid with a fixed title as the header (a list of point-of-sale invoices) and the
    ''' current total labels joined as the footer.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click

        Header = "* قائمة فواتير نقاط البيع *"

        Footer = TQty.Text & "    " & TCash.Text & "    " & TCredit.Text & "    " & TDebit.Text & "    " & STotal.Text

        Call ClassPrinterA.Print_DataGridView(DG)

    End Sub
    ''' <summary>
    ''' Resets the date range through Get_Dates and reloads.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click

        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()

    End Sub
    ''' <summary>
    ''' Opens the column setup for list 24. After PassGo the column lists are rebuilt before the
    ''' refresh, so the query uses the new STable.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click

        T_NumRec = 24
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If

    End Sub
    ''' <summary>
    ''' Hands the grid to the Excel export form, which is shown modally.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click

        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)

    End Sub
    ''' <summary>
    ''' Passes the date range and a code to FrmCollA through shared variables. FoFo is the CodeInv
    ''' index plus 7, so index 1 gives 8, index 2 gives 9 and index 3 gives 10. The list reloads if
    ''' the dialog reports PassGo.
    ''' </summary>
    Private Sub P10_Click(sender As System.Object, e As System.EventArgs) Handles P10.Click

        Dim NewForm = New FrmCollA

        F_Date = FDate.Value
        T_Date = TDate.Value
        FoFo = CodeInv.SelectedIndex + 7

        NewForm.ShowDialog(Me)

        If PassGo Then Flex_Ref()

    End Sub
    ''' <summary>
    ''' Renumbers every Stock_F row with CodeInv 0 or at least 8, across all dates and ignoring the
    ''' on-screen filter, as 1, 2, 3… in Date then NumB order. For each row it creates or updates
    ''' the linked ACC_D entry and writes the new numbers back to Stock_F.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P11.Click

        On Error Resume Next

        Dim NumInv As String = ""
        Dim NumBn As Integer = 1
        ' These locals hide the form's TCash and CodeInv controls inside this method.
        Dim TCash As Integer
        Dim CodeInv As Integer
        Dim S1 As String, I As Integer

        If MsgBox(LMessage(19), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = vbYes Then

            Me.Cursor = Cursors.WaitCursor

            Open_Net()

            ' From here on any error leaves the loop and goes to P11_Err.
            On Error GoTo P11_Err
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [CodeInv] = 0 Or [CodeInv] >= 8 Order By [Date], [NumB]", "Stock_F", DS)

            For I = 0 To DS.Tables("Stock_F").Rows.Count - 1

                ' Rows with CodeInv 8 or more get ACC_D code 8. CodeInv 0 gets 0 + 5 = 5.
                If CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) >= 8 Then
                    CodeInv = 8
                Else
                    CodeInv = Val(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) + 5
                End If

                ' With Users_Check(4), NumInv is regenerated as Users_ACC_T_Year followed by NumBn
                ' formatted with tUsers_ACC_T_InvDigit. Example: 7, "000" and NumBn 12 give
                ' "7012". Either part drops out when it is 0 or empty. Otherwise the stored NumInv
                ' is kept.
                If Users_Check(4) Then
                    If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                        NumInv = Users_ACC_T_Year & NumBn.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                        NumInv = NumBn.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                        NumInv = Users_ACC_T_Year & NumBn
                    Else
                        NumInv = NumBn
                    End If
                Else
                    NumInv = DS.Tables("Stock_F").Rows(I).Item("NumInv").ToString
                End If

                Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_F").Rows(I).Item("NumRec").ToString, "ACC_D", DS)

                ' If there is no linked ACC_D entry, one is created with Add_Rec_Empty, given a
                ' NumB from Read_NumB_ACC_D, and filled from the invoice's header fields. Its
                ' number becomes the new link in tNumInv.
                If DS.Tables("ACC_D").Rows.Count = 0 Then

                    Read_NumB_ACC_D(DS.Tables("Stock_F").Rows(I).Item("NoInv").ToString, TCash, TTi)

                    tNumInv = Add_Rec_Empty(12, "ACC_D")
                    Data_UpDate("ACC_D", "[NumB] = " & TCash & ", [Code] = " & CodeInv & ", [NumRec] = '" & Sql_Text(NumInv) & "', [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(I).Item("Date").ToString), S_Date) & "', [NumInv] = " & DS.Tables("Stock_F").Rows(I).Item("Number").ToString & ", [NoInv] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("NoInv").ToString) & "', [NoInvE] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("NoInvE").ToString) & "', [Money] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("Money").ToString) & "', [RMoney] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("RMoney").ToString) & "', [SolM] = " & DS.Tables("Stock_F").Rows(I).Item("SolM").ToString & ", [Note] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("Note").ToString) & "', [SSend] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("SSend").ToString) & "', [SSendE] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("SSendE").ToString) & "', [SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(I).Item("SP").ToString)) & ", [Send] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(I).Item("Send").ToString)), " Where [Number] = " & tNumInv)
                Else

                    ' If the entry exists, only its NumRec and Note change, along with the SNumDoc
                    ' of the Type 0 ACC_E rows that point at this invoice.
                    tNumInv = DS.Tables("Stock_F").Rows(I).Item("NumRec").ToString
                    Data_UpDate("ACC_D", "[NumRec] = '" & Sql_Text(NumInv) & "', [Note] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("Note").ToString) & "'", " Where [Number] = " & tNumInv)
                    Data_UpDate("ACC_E", "[SNumDoc] = '" & Sql_Text(NumInv) & "'", " Where [NumDoc] = " & DS.Tables("Stock_F").Rows(I).Item("Number").ToString & " And [Type] = 0")

                End If

                T_NumRec = DS.Tables("Stock_F").Rows(I).Item("Number").ToString
                ' Writes the new sequence number, the invoice number and the ACC_D link back to
                ' the invoice.
                Data_UpDate("Stock_F", "[NumB] = " & NumBn & ", [NumInv] = '" & Sql_Text(NumInv) & "', [NumRec] = " & tNumInv, " Where [Number] = " & T_NumRec)

                ' ACC_D is emptied so the next lookup in the shared DataSet starts empty.
                DS.Tables("ACC_D").Clear()

                ' DoEvents lets the window repaint during a long run.
                System.Windows.Forms.Application.DoEvents()

                NumBn = NumBn + 1

            Next
            ' The normal path returns to Resume Next for cleanup.
            On Error Resume Next

            DS.Clear()

            Flex_Ref()

            Close_Net()

            Me.Cursor = Cursors.Default

        End If
        ' Keeps the normal path from running into the error block below.
        Exit Sub
' Shows the error, then Resume P11_Fail clears the error state and runs the same cleanup. Rows
' updated before the failure keep their new numbers.
P11_Err:
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Resume P11_Fail
P11_Fail:
        On Error Resume Next
        DS.Clear()
        Flex_Ref()
        Close_Net()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Loads full rows for the current filter into DS for report 57, then empties DS.
    ''' </summary>
    Private Sub P12_Click(sender As System.Object, e As System.EventArgs) Handles P12.Click

        Read_To_DataSet("SELECT * FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F", DS)
        ClassReportA.Print_Crystal(DS, 57, True)
        DS.Clear()

    End Sub
    ''' <summary>
    ''' Enter in any filter field or date picker reruns the query.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown, Customer.KeyDown, PayTime.KeyDown, TPay.KeyDown

        If e.KeyCode = Keys.Return Then Flex_Ref()

    End Sub
    ''' <summary>
    ''' Each listed check box change reruns the query, and during Load the Is_SP guard turns these
    ''' calls into no-ops.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox6.CheckedChanged, CheckBox7.CheckedChanged, CheckBox8.CheckedChanged
        Flex_Ref()
    End Sub
    Private Sub TPay_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TPay.SelectedIndexChanged, CodeInv.SelectedIndexChanged
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter on the grid opens the current invoice exactly as P04 does. SuppressKeyPress keeps the
    ''' grid from handling the Enter key itself.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown

        On Error Resume Next

        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then

            e.SuppressKeyPress = True

            Dim NewForm As New FrmSNA2

            Is_Save(18) = False
            tNoInv = CodeInv.Text
            New_Edit(18) = P04.Enabled
            tTPay = TPay.Text

            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)

            If Users_Check(10) Then
                NewForm.Show(Me)
            Else
                NewForm.ShowDialog(Me)
            End If

            If Is_Save(18) Then Flex_Ref()

        End If

    End Sub
End Class
