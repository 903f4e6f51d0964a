' Builds a per-product daily sales report for restaurant order types, shows it in a grid, and
' offers table printing, export and a narrow receipt printout. Reading_Record turns the date
' range, checkboxes and combo texts into a WHERE clause kept in SWhere. Flex_Ref uses that clause
' to load grouped quantities and amounts into DT. It then runs a second sum query that sets the
' Cash, Credit, Debit, Discount, VAT, Other and Total fields and the footer labels.
' PrintPageHandler reuses SWhere, the grid rows, those fields and the command objects from the
' last refresh, so it reflects that refresh and not any later change to the controls. Each of SQL
' Server, Access and MySQL gets its own SQL syntax and its own reader.
Imports System.IO
Imports System.Drawing.Printing
Public Class FrmBAE71
    ''' <summary>
    ''' WHERE clause from the most recent refresh. It always starts with " Where [Date] Between", so
    ''' every query that reuses it appends further conditions with " And".
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' DT is created once and cleared on each refresh rather than replaced. STable holds the select
    ''' list and SGroupBy the GROUP BY clause, both rebuilt by Flex_Ref.
    ''' </summary>
    Dim DT As New DataTable, STable, SGroupBy As String
    ''' <summary>
    ''' Stays False while the form loads, so the change handlers below skip refreshing as the
    ''' controls are filled. Any Reading_Record call made while it is False also adds a Number = 0
    ''' condition.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Overwrites SS through ByRef with a clause built in a fixed order: date range, order types,
    ''' payment kinds, sent flag, TPayE text, user, and then the Number and MySQL steps.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        ' A failing statement is skipped and the next one runs, so SS keeps whatever was appended
        ' before the failure.
        On Error Resume Next
        ' Both dates are formatted with R_Date. SQL Server and MySQL take them as quoted strings,
        ' Access takes them between # delimiters, and Between includes both end dates.
        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' An unchecked box removes one order type: CheckBox1 removes CodeInv 8, CheckBox2 removes
        ' 9 and CheckBox3 removes 10.
        If Not CheckBox1.Checked Then SS = SS & " And [CodeInv] <> 8"
        If Not CheckBox2.Checked Then SS = SS & " And [CodeInv] <> 9"
        If Not CheckBox3.Checked Then SS = SS & " And [CodeInv] <> 10"

        ' CheckBox6, 7 and 8 stand for the SolD, SolPay - SolD and SolNet - SolPay amounts, which
        ' Flex_Ref sums as Cash, Credit and Debit. A row is kept when any checked kind is nonzero.
        ' With all three checked or all three unchecked, no branch matches and no condition is
        ' added. For example, 6 and 8 checked with 7 unchecked keeps rows where SolD <> 0 or
        ' SolNet - SolPay <> 0.
        If Not CheckBox6.Checked And CheckBox7.Checked And CheckBox8.Checked Then
            SS = SS & " And ([SolPay] - [SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        ElseIf CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
            SS = SS & " And ([SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        ElseIf CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
            SS = SS & " And ([SolD] <> 0 Or [SolPay] - [SolD] <> 0)"
        ElseIf Not CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
            SS = SS & " And [SolNet] - [SolPay] <> 0"
        ElseIf Not CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
            SS = SS & " And [SolPay] - [SolD] <> 0"
        ElseIf CheckBox6.Checked And Not CheckBox7.Checked And Not CheckBox8.Checked Then
            SS = SS & " And [SolD] <> 0"
        End If

        ' CheckBox4 keeps only sent rows and CheckBox5 only unsent ones, and both conditions are
        ' added when both boxes are checked. SQL Server compares [Send] with the strings 'True'
        ' and 'False', while the other databases use boolean literals.
        If CheckBox4.Checked And DatabaseType = DatabaseTypes.SQLServer Then SS = SS & " And [Send] = 'True'"
        If CheckBox4.Checked And DatabaseType <> DatabaseTypes.SQLServer Then SS = SS & " And [Send] = True"
        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then SS = SS & " And [Send] = 'False'"
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then SS = SS & " And [Send] = False"

        ' Doubling single quotes, and for MySQL backslashes, keeps the selected text inside the SQL
        ' literal. Like with % on both sides matches the text anywhere in TPayE. CodeInv >= 8 keeps
        ' only restaurant order types.
        SS = SS & " And [TPayE] Like '%" & Replace(If(DatabaseType = DatabaseTypes.MySql, Replace(TPayE.Text, "\", "\\"), TPayE.Text), "'", "''") & "%' And [CodeInv] >= 8"

        ' An empty UserName text adds no user condition. Any other text must match [UserName]
        ' exactly, escaped the same way as TPayE.
        If UserName.Text <> "" Then SS = SS & " And [UserName] = '" & Replace(If(DatabaseType = DatabaseTypes.MySql, Replace(UserName.Text, "\", "\\"), UserName.Text), "'", "''") & "'"

        If Is_SP = False Then SS = SS & " And [Number] = 0"
        ' The finished clause goes through Replace_MySql, as STable and SGroupBy do in Flex_Ref,
        ' because all three are written with bracketed column names.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub
    ''' <summary>
    ''' The table print, export and receipt buttons are enabled only when the grid has rows and
    ''' Users_CheckL(162) returns True. An empty result always disables all three.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P10.Enabled = Users_CheckL(162)
        Else
            P06.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the WHERE clause, reloads the grid from Stock_F_G, then fills the payment and total
    ''' fields from Stock_F and sizes the labels. Printing depends on the grid, fields and command
    ''' objects this leaves behind.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' The grid is detached from DT before DT is cleared, and it is bound again only after the
        ' new rows have been loaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        ' The column order here fixes the grid indexes used below and in printing: 0 G_NumCode, 1
        ' SGroup, 2 G_Code, 3 G_Name, 4 Type, 5 SQtyOut, 6 SumOut, 7 SCodeInv, 8 CodeInv.
        STable = "[G_NumCode], [SGroup], [G_Code], [G_Name], [Type]"
        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            ' Sums QtyOut only for lines with QtyIn = 0 whose NoInv differs from the fixed marker
            ' text, and rounds the result to Users_Digits places.
            STable = STable & ", Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN [QtyOut] ELSE 0 END), " & Users_Digits & ") AS SQtyOut"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            STable = STable & ", Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, [QtyOut], 0)), " & Users_Digits & ") AS SQtyOut"
        End If

        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            ' Users_Check(33) chooses whether GG_Total is multiplied or divided by SolM before
            ' summing. For example, GG_Total 100 with SolM 4 adds 400 in the first case and 25 in
            ' the second.
            If Users_Check(33) Then
                STable = STable & ", Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN GG_Total * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            Else
                STable = STable & ", Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN GG_Total / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            End If
        ElseIf DatabaseType = DatabaseTypes.Access Then
            If Users_Check(33) Then
                STable = STable & ", Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, GG_Total * [SolM], 0)), " & Users_Digits & ") AS SumOut"
            Else
                STable = STable & ", Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, GG_Total / [SolM], 0)), " & Users_Digits & ") AS SumOut"
            End If
        End If

        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            ' Turns CodeInv into a printable label. Any value other than 8 or 9 becomes
            ' 'Delivery'.
            STable = STable & ", CASE WHEN [CodeInv] = 8 THEN 'Eat in' WHEN [CodeInv] = 9 THEN 'Takeaway' ELSE 'Delivery' END AS SCodeInv"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            STable = STable & ", IIf([CodeInv] = 8, 'Eat in', IIf ([CodeInv] = 9, 'Takeaway', 'Delivery')) AS SCodeInv"
        End If
        STable = STable & ", [CodeInv]"
        If DatabaseType = DatabaseTypes.MySql Then STable = Replace_MySql(STable)

        ' The GROUP BY repeats the full label expression instead of the SCodeInv alias, because
        ' SQL Server and Access do not accept select aliases there. Each output row is one product
        ' and type within one order type.
        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            SGroupBy = " Group By [G_NumCode], [SGroup], [G_Code], [G_Name], [Type], CASE WHEN [CodeInv] = 8 THEN 'Eat in' WHEN [CodeInv] = 9 THEN 'Takeaway' ELSE 'Delivery' END, [CodeInv]"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SGroupBy = " Group By [G_NumCode], [SGroup], [G_Code], [G_Name], [Type], IIf([CodeInv] = 8, 'Eat in', IIf([CodeInv] = 9, 'Takeaway', 'Delivery')), [CodeInv]"
        End If
        If DatabaseType = DatabaseTypes.MySql Then SGroupBy = Replace_MySql(SGroupBy)
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' TypeE = '' is added after the shared clause. Ordering by CodeInv first keeps each
            ' order type's rows together, and PrintPageHandler depends on that for its group
            ' headings and subtotals.
            GSQLCmd = New SqlClient.SqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By [CodeInv], [SGroup], [G_Name], [Type]", GSQLConnection)
            ' The reader is closed after DT has loaded and the grid is bound. Any error raised
            ' along the way is reported once in a message box, and then the buttons are updated.
            GDR = GSQLCmd.ExecuteReader : DT.Load(GDR) : DG.DataSource = DT : GDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By [CodeInv], [SGroup], [G_Name], [Type]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader : DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The ORDER BY names are written without brackets here, because this part of the text
            ' is not passed through Replace_MySql.
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By CodeInv, SGroup, G_Name, Type", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader : DT.Load(MyDR) : DG.DataSource = DT : MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        End If

        ' These indexes assume the nine columns in the STable order described above.
        DG.Columns(1).HeaderText = "Category" : DG.Columns(2).HeaderText = "Product Code" : DG.Columns(3).HeaderText = "Product Name"
        DG.Columns(4).HeaderText = "Type" : DG.Columns(5).HeaderText = "Qty" : DG.Columns(6).HeaderText = "Total Amount"
        DG.Columns(7).HeaderText = "Invoice Type" : DG.Columns(8).HeaderText = "CodeInv"

        DG.Columns(1).Width = 150 : DG.Columns(4).Width = 60 : DG.Columns(5).Width = 70 : DG.Columns(6).Width = 120 : DG.Columns(7).Width = 70 : DG.Columns(8).Visible = False
        ' G_NumCode and G_Code are hidden. Column 8 (CodeInv) is hidden too, but the receipt
        ' printout still reads it from the grid.
        DG.Columns(0).Visible = False : DG.Columns(2).Visible = False

        ' Disabling column sorting keeps the rows in the query order, which the receipt grouping
        ' relies on.
        DG.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable : DG.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable : DG.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable : DG.Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(6).SortMode = DataGridViewColumnSortMode.NotSortable : DG.Columns(7).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(8).SortMode = DataGridViewColumnSortMode.NotSortable : DG.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' The fields are reset first, so an empty grid leaves every total at zero and the
        ' visibility step below hides every label.
        Cash = 0 : Credit = 0 : Debit = 0 : Discount = 0 : VAT = 0 : Other = 0 : Total = 0
        If DG.RowCount > 0 Then
            ' Reads Stock_F rather than Stock_F_G, with the same clause and no TypeE condition.
            ' Cash, Credit and Debit split SolNet into SolD, SolPay - SolD and SolNet - SolPay.
            ' For example, SolD 30, SolPay 50 and SolNet 80 give 30, 20 and 30, with a Total of
            ' 80.
            Dim SC As String = "Select Sum(SolNet) AS STotal, Sum(SolH) AS SSolH, Sum(MVAT) AS SMVAT, Sum(SolOther) AS SSolOther, Sum(SolD) AS SCash, Sum(SolPay - SolD) As SCredit, Sum(SolNet - SolPay) As SDebit From Stock_F" & SWhere
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Reuses the command object created for the grid query and changes only its text.
                ' The aggregate returns a single row, so a single Read is enough.
                GSQLCmd.CommandText = SC : GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Me.Cash = Math.Round(GDR("SCash"), Users_Digits)
                Me.Credit = Math.Round(GDR("SCredit"), Users_Digits)
                Me.Debit = Math.Round(GDR("SDebit"), Users_Digits)
                Me.Discount = Math.Round(GDR("SSolH"), Users_Digits)
                Me.VAT = Math.Round(GDR("SMVAT"), Users_Digits)
                Me.Other = Math.Round(GDR("SSolOther"), Users_Digits)
                Me.Total = Math.Round(GDR("STotal"), Users_Digits) : GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = SC : AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Me.Cash = Math.Round(AccessDR("SCash"), Users_Digits)
                Me.Credit = Math.Round(AccessDR("SCredit"), Users_Digits)
                Me.Debit = Math.Round(AccessDR("SDebit"), Users_Digits)
                Me.Discount = Math.Round(AccessDR("SSolH"), Users_Digits)
                Me.VAT = Math.Round(AccessDR("SMVAT"), Users_Digits)
                Me.Other = Math.Round(AccessDR("SSolOther"), Users_Digits)
                Me.Total = Math.Round(AccessDR("STotal"), Users_Digits) : AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = SC : MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                Me.Cash = Math.Round(MyDR("SCash"), Users_Digits)
                Me.Credit = Math.Round(MyDR("SCredit"), Users_Digits)
                Me.Debit = Math.Round(MyDR("SDebit"), Users_Digits)
                Me.Discount = Math.Round(MyDR("SSolH"), Users_Digits)
                Me.VAT = Math.Round(MyDR("SMVAT"), Users_Digits)
                Me.Other = Math.Round(MyDR("SSolOther"), Users_Digits)
                Me.Total = Math.Round(MyDR("STotal"), Users_Digits) : MyDR.Close()
            End If
            If Err.Number <> 0 Then MsgBox(Err.Description)
            ' Mirrors the payment branches in Reading_Record. Unchecked kinds are zeroed and
            ' subtracted from Total, because kept rows can still carry amounts of unchecked kinds.
            ' For example, with CheckBox6 unchecked and totals 30/20/30/80, Total becomes 50 and
            ' Cash becomes 0.
            If Not CheckBox6.Checked And CheckBox7.Checked And CheckBox8.Checked Then
                Total = Math.Round(Total - Cash, Users_Digits)
                Cash = 0
            ElseIf CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
                Total = Math.Round(Total - Credit, Users_Digits)
                Credit = 0
            ElseIf CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
                Total = Math.Round(Total - Debit, Users_Digits)
                Debit = 0
            ElseIf Not CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
                Total = Math.Round(Total - Cash - Credit, Users_Digits)
                Cash = 0 : Credit = 0
            ElseIf Not CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
                Total = Math.Round(Total - Cash - Debit, Users_Digits)
                Cash = 0 : Debit = 0
            ElseIf CheckBox6.Checked And Not CheckBox7.Checked And Not CheckBox8.Checked Then
                Total = Math.Round(Total - Credit - Debit, Users_Digits)
                Credit = 0 : Debit = 0
            End If
            TCash.Text = "Cash : " & Cash
            TCredit.Text = "Credit Card : " & Credit
            TDebit.Text = "Credit : " & Debit
            TDiscount.Text = "Discount : " & Discount
            TVAT.Text = "VAT : " & VAT
            TOther.Text = "Extra : " & Other
            TTotal.Text = "Grand Total : " & Total
        End If
        ' Counts the labels that stay visible so SubTotal's width can be shared evenly among them.
        ' For example, a width of 700 with four nonzero values gives each label 175. When the
        ' count is 0, the widths are left unchanged.
        Dim CountI As Byte = 0
        ' In a single-line If, every statement after Else belongs to the Else branch, so CountI
        ' grows only for labels that are shown.
        If Cash = 0 Then TCash.Visible = False Else TCash.Visible = True : CountI = CountI + 1
        If Credit = 0 Then TCredit.Visible = False Else TCredit.Visible = True : CountI = CountI + 1
        If Debit = 0 Then TDebit.Visible = False Else TDebit.Visible = True : CountI = CountI + 1
        If Discount = 0 Then TDiscount.Visible = False Else TDiscount.Visible = True : CountI = CountI + 1
        If VAT = 0 Then TVAT.Visible = False Else TVAT.Visible = True : CountI = CountI + 1
        If Other = 0 Then TOther.Visible = False Else TOther.Visible = True : CountI = CountI + 1
        If Total = 0 Then TTotal.Visible = False Else TTotal.Visible = True : CountI = CountI + 1
        If CountI <> 0 Then
            TCash.Width = CInt(SubTotal.Width / CountI)
            TCredit.Width = CInt(SubTotal.Width / CountI)
            TDebit.Width = CInt(SubTotal.Width / CountI)
            TVAT.Width = CInt(SubTotal.Width / CountI)
            TDiscount.Width = CInt(SubTotal.Width / CountI)
            TOther.Width = CInt(SubTotal.Width / CountI)
            TTotal.Width = CInt(SubTotal.Width / CountI)
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the grid's row and alternating row background colors every time a cell is formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 runs a full refresh with the current filters.
    ''' </summary>
    Private Sub FrmBAE71_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP is False while the dates, checkboxes and user list are set, so their change events do
    ''' not each refresh. It is set to True just before the single refresh at the end.
    ''' </summary>
    Private Sub FrmBAE71_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates(Me.FDate.Value, Me.TDate.Value, "Stock_F")
        ' All order types and payment kinds start checked, so the first query adds no type or
        ' payment condition. CheckBox4 and CheckBox5 are left as they are.
        CheckBox1.Checked = True : CheckBox2.Checked = True : CheckBox3.Checked = True
        CheckBox6.Checked = True : CheckBox7.Checked = True : CheckBox8.Checked = True
        Read_Text(UserName, "Users", "UserName")
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmBAE71_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set for ClassPrinterE before it prints the grid. The footer joins
        ' all seven label texts, so hidden labels contribute their zero text.
        Header = "Daily Sales Report (Detailed) - From " & Me.FDate.Value & " To " & Me.TDate.Value
        Footer = TCash.Text & "    " & TCredit.Text & "    " & TDebit.Text & "    " & TDiscount.Text & "    " & TVAT.Text & "    " & TOther.Text & "    " & TTotal.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export dialog receives a reference to this grid and is shown modally over the form.
        ExpExcelE.DG = DG : ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        ' Sends the receipt to the printer named by Users_Text01. The page handler is attached
        ' only for this Print call and is removed once the call returns.
        Dim pd As New System.Drawing.Printing.PrintDocument
        pd.PrinterSettings.PrinterName = Users_Text01
        AddHandler pd.PrintPage, AddressOf PrintPageHandler
        pd.Print()
        RemoveHandler pd.PrintPage, AddressOf PrintPageHandler
    End Sub
    ''' <summary>
    ''' Changing the selected item in either combo refreshes the report, but only after loading has
    ''' finished.
    ''' </summary>
    Private Sub TPay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TPayE.SelectedIndexChanged, UserName.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged,
                                                                                   CheckBox3.CheckedChanged, CheckBox4.CheckedChanged,
                                                                                   CheckBox5.CheckedChanged, CheckBox6.CheckedChanged,
                                                                                   CheckBox7.CheckedChanged, CheckBox8.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in the payment, date or user fields refreshes the report without checking Is_SP.
    ''' </summary>
    Private Sub TPay_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TPayE.KeyDown, FDate.KeyDown, TDate.KeyDown, UserName.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    '-------------------------------------------------------
    Dim Cash, Credit, Debit, Discount, VAT, Other, Total As Double
    ''' <summary>
    ''' Draws the receipt 265 units wide. Yaxis1 is the running vertical position, and each block
    ''' draws at it and then moves it down. Product rows are grouped by the order-type label, each
    ''' group is closed with its own subtotals, and the overall payment totals from Flex_Ref come
    ''' last.
    ''' </summary>
    Private Sub PrintPageHandler(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        On Error Resume Next
        Dim Font As New Font("Tahoma", 8), Font1 As New Font("Tahoma", 8, FontStyle.Bold), newfont As New Font("Tahoma", 14, FontStyle.Bold)
        Dim Yaxis1 As Integer
        Dim SF As New StringFormat()
        SF.Alignment = StringAlignment.Center
        SF.LineAlignment = StringAlignment.Center
        SF.Trimming = StringTrimming.EllipsisCharacter
        ' When Logo.Png exists in the startup folder, it is drawn at 135 by 100 and disposed
        ' straight away, and the text starts at 110. Without it, the text starts at 10.
        If System.IO.File.Exists(Application.StartupPath & "\Logo.Png") Then
            Dim Logo As Image = Image.FromFile(Application.StartupPath & "\Logo.Png")
            e.Graphics.DrawImage(Logo, 70, 5, 135, 100) : Logo.Dispose() : Yaxis1 = 110
        Else
            Yaxis1 = 10
        End If
        SF.Alignment = StringAlignment.Center
        If Users_ACC_T_Users_Header(0) <> "" And Yaxis1 = 10 Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(0), newfont, Brushes.Black, New RectangleF(5, Yaxis1, 265, 20), SF) : Yaxis1 += 20
        End If
        If Users_ACC_T_Users_Header(1) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(1), Font, Brushes.Black, New RectangleF(5, Yaxis1, 265, 15), SF) : Yaxis1 += 15
        End If
        If Users_ACC_T_Users_Header(2) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(2), Font, Brushes.Black, New RectangleF(5, Yaxis1, 265, 15), SF) : Yaxis1 += 15
        End If
        If Users_ACC_T_Users_Header(3) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(3), Font, Brushes.Black, New RectangleF(5, Yaxis1, 265, 15), SF) : Yaxis1 += 15
        End If
        If Users_ACC_T_Users_Header(4) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(4), Font, Brushes.Black, New RectangleF(5, Yaxis1, 265, 15), SF) : Yaxis1 += 15
        End If
        SF.Alignment = StringAlignment.Center : Yaxis1 += 10
        ' Three rows follow: the date range at Yaxis1, the boxed title at +20 and the TPayE text
        ' at the right at +40. Yaxis1 then moves 60 past all three.
        e.Graphics.DrawString("From " & FDate.Value & " To " & TDate.Value, Font1, Brushes.Black, New RectangleF(5, Yaxis1, 265, 20), SF)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Yaxis1 + 20, 265, 20))
        e.Graphics.DrawString("Daily Sales Report - Detailed", Font1, Brushes.Black, New RectangleF(5, Yaxis1 + 20, 265, 20), SF)
        SF.Alignment = StringAlignment.Near
        e.Graphics.DrawString(TPayE.Text, Font1, Brushes.Black, New RectangleF(215, Yaxis1 + 40, 50, 20), SF) : Yaxis1 += 60

        ' SS1 holds the current group label and Yaxis6 that group's CodeInv for the subtotal
        ' query. XObjectType marks the last row of a group.
        Dim SS1 As String = "", SS As String, Yaxis6 As Integer = 0I, XObjectType As Boolean = False
        With DG
            For XXX As Integer = 0 To .RowCount - 1
                ' A heading is printed whenever the label in column 7 changes. SS1 starts empty,
                ' so the first row always gets a heading.
                If SS1 <> .Item(7, XXX).Value Then
                    SS1 = .Item(7, XXX).Value : Yaxis6 = Val(.Item(8, XXX).Value)
                    SF.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(.Item(7, XXX).Value, Font1, Brushes.Black, New RectangleF(5, Yaxis1, 265, 20), SF) : Yaxis1 += 20
                End If

                SF.Alignment = StringAlignment.Near
                ' Each product line shows the name from column 3, the quantity from column 5 and
                ' the amount from column 6 with two decimals.
                e.Graphics.DrawString(.Item(3, XXX).Value, Font, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
                SF.Alignment = StringAlignment.Far
                e.Graphics.DrawString(.Item(5, XXX).Value, Font1, Brushes.Black, New RectangleF(160, Yaxis1, 40, 20), SF)
                e.Graphics.DrawString(Format(Val(.Item(6, XXX).Value), "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)

                ' A row ends its group when it is the last grid row or when the next row's label
                ' differs. For example, labels Eat in, Eat in, Takeaway end groups at rows 1 and
                ' 2.
                If XXX + 1 = .RowCount Then
                    XObjectType = True
                Else
                    If SS1 <> .Item(7, XXX + 1).Value Then
                        XObjectType = True
                    Else
                        XObjectType = False
                    End If
                End If
                If XObjectType = True Then
                    ' Sums the group's discount, VAT, extras and net total from Stock_F, using the
                    ' shared clause limited to the group's CodeInv. Only nonzero values are
                    ' printed, and each one first moves Yaxis1 down 20.
                    SS = "Select Sum(SolNet) AS STotal, Sum(SolH) AS SSolH, Sum(MVAT) AS SMVAT, Sum(SolOther) AS SSolOther From Stock_F" & SWhere & " And CodeInv = " & Yaxis6
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Reuses the command objects that Flex_Ref created, so a refresh must have
                        ' run before the receipt is printed. The button that leads here is enabled
                        ' only after a refresh returns rows.
                        GSQLCmd.CommandText = SS : GDR = GSQLCmd.ExecuteReader : GDR.Read()
                        If Math.Round(GDR("SSolH"), Users_Digits) <> 0 Then
                            Yaxis1 += 20
                            SF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Discount", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
                            SF.Alignment = StringAlignment.Far
                            ' The discount is printed with a trailing minus sign because it
                            ' reduces the total.
                            e.Graphics.DrawString(Format(GDR("SSolH"), "0.00") & "-", Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
                        End If
                        If Math.Round(GDR("SMVAT"), Users_Digits) <> 0 Then
                            Yaxis1 += 20
                            SF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("VAT", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
                            SF.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(GDR("SMVAT"), "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
                        End If
                        If Math.Round(GDR("SSolOther"), Users_Digits) <> 0 Then
                            Yaxis1 += 20
                            SF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Extra", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
                            SF.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(GDR("SSolOther"), "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
                        End If
                        If Math.Round(GDR("STotal"), Users_Digits) <> 0 Then
                            Yaxis1 += 20
                            SF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Total", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
                            SF.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(GDR("STotal"), "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
                        End If
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = SS : AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                        If Math.Round(AccessDR("SSolH"), Users_Digits) <> 0 Then
                            Yaxis1 += 20
                            SF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Discount", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
                            SF.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(AccessDR("SSolH"), "0.00") & "-", Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
                        End If
                        If Math.Round(AccessDR("SMVAT"), Users_Digits) <> 0 Then
                            Yaxis1 += 20
                            SF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("VAT", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
                            SF.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(AccessDR("SMVAT"), "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
                        End If
                        If Math.Round(AccessDR("SSolOther"), Users_Digits) <> 0 Then
                            Yaxis1 += 20
                            SF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Extra", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
                            SF.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(AccessDR("SSolOther"), "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
                        End If
                        If Math.Round(AccessDR("STotal"), Users_Digits) <> 0 Then
                            Yaxis1 += 20
                            SF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Total", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
                            SF.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(AccessDR("STotal"), "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
                        End If
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = SS : MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                        If Math.Round(MyDR("SSolH"), Users_Digits) <> 0 Then
                            Yaxis1 += 20
                            SF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Discount", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
                            SF.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(MyDR("SSolH"), "0.00") & "-", Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
                        End If
                        If Math.Round(MyDR("SMVAT"), Users_Digits) <> 0 Then
                            Yaxis1 += 20
                            SF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("VAT", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
                            SF.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(MyDR("SMVAT"), "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
                        End If
                        If Math.Round(MyDR("SSolOther"), Users_Digits) <> 0 Then
                            Yaxis1 += 20
                            SF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Extra", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
                            SF.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(MyDR("SSolOther"), "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
                        End If
                        If Math.Round(MyDR("STotal"), Users_Digits) <> 0 Then
                            Yaxis1 += 20
                            SF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Total", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
                            SF.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(MyDR("STotal"), "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
                        End If
                        MyDR.Close()
                    End If
                End If

                ' Every product row moves the position down 20, including a row that was followed
                ' by subtotal lines.
                Yaxis1 += 20
            Next
        End With
        ' After a rule line, the overall Cash, Credit Card and Credit lines come from the fields
        ' set by Flex_Ref, already reduced for unchecked payment kinds, and only nonzero ones are
        ' printed.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Yaxis1, 265, 1))
        If Cash <> 0 Then
            SF.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Cash", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
            SF.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Cash, "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
            Yaxis1 += 20
        End If
        If Credit <> 0 Then
            SF.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Credit Card", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
            SF.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Credit, "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
            Yaxis1 += 20
        End If
        If Debit <> 0 Then
            SF.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Credit", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
            SF.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Debit, "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
            Yaxis1 += 20
        End If
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Yaxis1, 265, 1))
        ' The grand total uses Total after that same reduction.
        If Total <> 0 Then
            SF.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Grand Total", Font1, Brushes.Black, New RectangleF(5, Yaxis1, 155, 20), SF)
            SF.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Total, "0.00"), Font1, Brushes.Black, New RectangleF(200, Yaxis1, 70, 20), SF)
            Yaxis1 += 20
        End If
        ' The closing rule is drawn, and setting HasMorePages to False ends the job after this one
        ' page.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Yaxis1, 265, 1)) : e.HasMorePages = False
        ' The fonts and StringFormat created for this page are disposed once drawing is done.
        Font.Dispose() : Font1.Dispose() : newfont.Dispose() : SF.Dispose()
    End Sub
End Class
