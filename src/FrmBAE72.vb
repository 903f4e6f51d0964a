' Shows a sales summary for a date range, grouped by category and invoice type, with payment
' totals below the grid. It can print that summary as a narrow receipt, print the grid, or export
' it. Flex_Ref drives everything: it asks Reading_Record for a WHERE clause built from the form's
' filters and loads the grouped rows from Stock_F_G into the reused DataTable. It then queries
' Stock_F with the same clause for cash, card, credit, discount, VAT, extra and grand totals.
' SWhere and the seven total fields stay as form state, so PrintPageHandler uses the filters and
' totals of the last refresh, not the controls' current values.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Public Class FrmBAE72
    ''' <summary>
    ''' WHERE clause of the latest refresh, starting with " Where". Reading_Record writes it through
    ''' ByRef, and the print handler reads it again for its per-type totals query.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' One table reused across refreshes. It is cleared before each load and again on closing, and
    ''' it is bound to DG.
    ''' </summary>
    Dim DT As New DataTable
    Dim STable As String
    Dim SGroupBy As String
    ''' <summary>
    ''' While False, the change handlers skip their refresh, so Load can set controls without
    ''' running queries. Reading_Record adds its Number = 0 condition only while this is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Cash through Total hold the rounded summary amounts of the last refresh. They feed the label
    ''' texts, visibility and widths, and the receipt's closing lines. They are reset to 0 before
    ''' each reload, so an empty result hides every label.
    ''' </summary>
    Dim Cash As Double
    Dim Credit As Double
    Dim Debit As Double
    Dim Discount As Double
    Dim VAT As Double
    Dim Other As Double
    Dim Total As Double
    ''' <summary>
    ''' Builds the whole WHERE clause into SS, replacing any earlier value. It starts with the date
    ''' range and then adds a chain of " And" conditions, so every later piece relies on the opening
    ''' Where. The three dialects differ in date delimiters and Send literals, and MySQL also gets a
    ''' final pass through Replace_MySql.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        ' Dates are formatted with R_Date. SQL Server and MySQL take them as quoted strings;
        ' Access needs them wrapped in # characters.
        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each unchecked invoice-type box removes one CodeInv: CheckBox1 drops 8, CheckBox2 drops
        ' 9 and CheckBox3 drops 10.
        If CheckBox1.Checked = False Then
            SS = SS & " And [CodeInv] <> 8"
        End If
        If CheckBox2.Checked = False Then
            SS = SS & " And [CodeInv] <> 9"
        End If
        If CheckBox3.Checked = False Then
            SS = SS & " And [CodeInv] <> 10"
        End If
        ' CheckBox6, 7 and 8 stand for cash (SolD), card (SolPay - SolD) and credit (SolNet -
        ' SolPay). With a mix of checked and unchecked boxes, a row is kept when any checked part
        ' is non-zero; with all three checked or all three unchecked, no condition is added. For
        ' example, with 6 off and 7 and 8 on, an invoice with SolD 50, SolPay 50 and SolNet 80 is
        ' kept, because its credit part is 30.
        If CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = True Then
            SS = SS & " And ([SolPay] - [SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        ElseIf CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = True Then
            SS = SS & " And ([SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        ElseIf CheckBox6.Checked = True And CheckBox7.Checked = True And CheckBox8.Checked = False Then
            SS = SS & " And ([SolD] <> 0 Or [SolPay] - [SolD] <> 0)"
        ElseIf CheckBox6.Checked = False And CheckBox7.Checked = False And CheckBox8.Checked = True Then
            SS = SS & " And [SolNet] - [SolPay] <> 0"
        ElseIf CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = False Then
            SS = SS & " And [SolPay] - [SolD] <> 0"
        ElseIf CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = False Then
            SS = SS & " And [SolD] <> 0"
        End If

        ' CheckBox4 keeps only rows whose Send is true, and CheckBox5 only rows where it is false.
        ' SQL Server compares against the quoted words; Access and MySQL use boolean literals.
        If CheckBox4.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [Send] = 'True'"
        End If
        If CheckBox4.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            SS = SS & " And [Send] = True"
        End If
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [Send] = 'False'"
        End If
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            SS = SS & " And [Send] = False"
        End If

        ' Quotes, and for MySQL backslashes, are doubled to keep the text inside the literal. An
        ' empty payment selection gives Like '%%', which matches every non-null TPayE. CodeInv >= 8
        ' keeps type 8 and above, and anything besides 8 and 9 is labeled Delivery.
        SS = SS & " And [TPayE] Like '%" & Replace(If(DatabaseType = DatabaseTypes.MySql, Replace(TPayE.Text, "\", "\\"), TPayE.Text), "'", "''") & "%' And [CodeInv] >= 8"

        ' An empty user name, which Load adds as a list entry, leaves the user unrestricted.
        ' Otherwise the name is escaped the same way as the payment text.
        If UserName.Text <> "" Then
            SS = SS & " And [UserName] = '" & Replace(If(DatabaseType = DatabaseTypes.MySql, Replace(UserName.Text, "\", "\\"), UserName.Text), "'", "''") & "'"
        End If
        ' Load sets Is_SP to True before its first refresh, so this condition applies only to
        ' refreshes that run while the flag is still False.
        If Is_SP = False Then
            SS = SS & " And [Number] = 0"
        End If
        ' Replace_MySql runs last, so it sees the whole clause, including the bracketed column
        ' names written the same way for every dialect.
        If DatabaseType = DatabaseTypes.MySql Then
            SS = Replace_MySql(SS)
        End If

    End Sub
    ''' <summary>
    ''' The print, export and receipt buttons follow the grid. With rows, they take their permission
    ''' from Users_CheckL(162); with no rows, they are disabled.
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
    ''' Rebuilds the grid and totals. It is called on load, by F5, by Enter in the date or payment
    ''' fields, by the refresh button and by filter changes after load. The order matters: the WHERE
    ''' clause is built first, the grid is unbound and the table cleared before loading, and the
    ''' totals query runs only when the grid has rows.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' The grid is detached from DT here, so the table is emptied and refilled while unbound
        ' and rebound only after loading.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' STable lists five output columns in a fixed order: SGroup, SQtyOut, SumOut, SCodeInv,
        ' CodeInv. The header setup below and the print handler read grid columns by these
        ' positions, so reordering them here shifts every label and printed field.
        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            ' Quantity counts only outgoing movement: rows whose NoInv equals the fixed marker
            ' text are excluded, and so are rows with any QtyIn. The sum is rounded to
            ' Users_Digits places, and Access uses IIf in place of CASE.
            STable = "[SGroup], Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN [QtyOut] ELSE 0 END), " & Users_Digits & ") AS SQtyOut"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            STable = "[SGroup], Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, [QtyOut], 0)), " & Users_Digits & ") AS SQtyOut"
        End If
        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            ' Users_Check(33) decides whether GG_Total is multiplied or divided by SolM to form
            ' SumOut. For example, GG_Total 20 with SolM 4 gives 80 or 5.
            If Users_Check(33) = True Then
                STable = STable & ", Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN GG_Total * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            Else
                STable = STable & ", Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN GG_Total / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            End If
        ElseIf DatabaseType = DatabaseTypes.Access Then
            If Users_Check(33) = True Then
                STable = STable & ", Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, GG_Total * [SolM], 0)), " & Users_Digits & ") AS SumOut"
            Else
                STable = STable & ", Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, GG_Total / [SolM], 0)), " & Users_Digits & ") AS SumOut"
            End If
        End If
        ' CodeInv 8 is labeled Eat in, 9 Takeaway, and any other code Delivery. The same
        ' expression must repeat in Group By because the label is not an aggregate.
        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            STable = STable & ", CASE WHEN [CodeInv] = 8 THEN 'Eat in' WHEN [CodeInv] = 9 THEN 'Takeaway' ELSE 'Delivery' END AS SCodeInv"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            STable = STable & ", IIf([CodeInv] = 8, 'Eat in', IIf ([CodeInv] = 9, 'Takeaway', 'Delivery')) AS SCodeInv"
        End If
        ' The raw code is selected as well, so the Order By can sort on it and the receipt can
        ' query totals per type. It is hidden in the grid.
        STable = STable & ", [CodeInv]"
        If DatabaseType = DatabaseTypes.MySql Then
            STable = Replace_MySql(STable)
        End If

        ' Rows are grouped by category and invoice type together, so a category sold under two
        ' types gives two rows.
        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            SGroupBy = " Group By [SGroup], CASE WHEN [CodeInv] = 8 THEN 'Eat in' WHEN [CodeInv] = 9 THEN 'Takeaway' ELSE 'Delivery' END, [CodeInv]"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SGroupBy = " Group By [SGroup], IIf([CodeInv] = 8, 'Eat in', IIf([CodeInv] = 9, 'Takeaway', 'Delivery')), [CodeInv]"
        End If

        If DatabaseType = DatabaseTypes.MySql Then
            SGroupBy = Replace_MySql(SGroupBy)
        End If

        ' The grid reads Stock_F_G limited to rows with an empty TypeE, ordered by CodeInv and
        ' then SGroup. That order keeps each invoice type's rows together, which the receipt's
        ' group breaks depend on.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By [CodeInv], [SGroup]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            ' The reader is closed right after DT.Load, so the same command and connection can run
            ' the totals query further down.
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By [CodeInv], [SGroup]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By CodeInv, SGroup", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If

        ' Headers, visibility, widths and sort modes address columns by index, matching the order
        ' set in STable.
        DG.Columns(0).HeaderText = "Category"
        DG.Columns(1).HeaderText = "Qty"
        DG.Columns(2).HeaderText = "Total Amount"
        DG.Columns(3).HeaderText = "Invoice Type"
        DG.Columns(4).HeaderText = "CodeInv"

        DG.Columns(4).Visible = False

        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 120

        ' Sorting is disabled on every column, so the grid keeps the query's type order that the
        ' receipt's row loop relies on.
        DG.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable

        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        '-------------------------------------------------------------------------------


        Cash = 0
        ' Zeroing first means that an empty grid leaves every total at 0, and the visibility step
        ' below then hides all seven labels.
        Credit = 0
        Debit = 0
        Discount = 0
        VAT = 0
        Other = 0
        Total = 0

        If DG.RowCount > 0 Then
            ' Totals come from Stock_F, not the grouped Stock_F_G, and use SWhere without the
            ' TypeE condition. Cash is SolD, card is SolPay - SolD and credit is SolNet - SolPay,
            ' so for each invoice the three parts add up to SolNet.
            Dim STotal As String = "Select Sum(SolNet) AS STotal, Sum(SolH) AS SSolH, Sum(MVAT) AS SMVAT, Sum(SolOther) AS SSolOther, Sum(SolD) AS SCash, Sum(SolPay - SolD) As SCredit, Sum(SolNet - SolPay) As SDebit From Stock_F" & SWhere
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The command created for the grid query is reused with new text. Its single row
                ' is read, and each sum is rounded to Users_Digits places.
                GSQLCmd.CommandText = STotal
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                Cash = Math.Round(GDR("SCash"), Users_Digits)
                Credit = Math.Round(GDR("SCredit"), Users_Digits)
                Debit = Math.Round(GDR("SDebit"), Users_Digits)
                Discount = Math.Round(GDR("SSolH"), Users_Digits)
                VAT = Math.Round(GDR("SMVAT"), Users_Digits)
                Other = Math.Round(GDR("SSolOther"), Users_Digits)
                Total = Math.Round(GDR("STotal"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = STotal
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                Cash = Math.Round(AccessDR("SCash"), Users_Digits)
                Credit = Math.Round(AccessDR("SCredit"), Users_Digits)
                Debit = Math.Round(AccessDR("SDebit"), Users_Digits)
                Discount = Math.Round(AccessDR("SSolH"), Users_Digits)
                VAT = Math.Round(AccessDR("SMVAT"), Users_Digits)
                Other = Math.Round(AccessDR("SSolOther"), Users_Digits)
                Total = Math.Round(AccessDR("STotal"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = STotal
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                Cash = Math.Round(MyDR("SCash"), Users_Digits)
                Credit = Math.Round(MyDR("SCredit"), Users_Digits)
                Debit = Math.Round(MyDR("SDebit"), Users_Digits)
                Discount = Math.Round(MyDR("SSolH"), Users_Digits)
                VAT = Math.Round(MyDR("SMVAT"), Users_Digits)
                Other = Math.Round(MyDR("SSolOther"), Users_Digits)
                Total = Math.Round(MyDR("STotal"), Users_Digits)
                MyDR.Close()
            End If
            ' Mirrors the payment filter in Reading_Record: each part whose box is unchecked is
            ' subtracted from Total and set to 0. For example, with 6 off and 7 and 8 on, Total
            ' 500 and Cash 120 become Total 380 and Cash 0. When all three boxes have the same
            ' state, nothing changes.
            If CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = True Then
                Total = Math.Round(Total - Cash, Users_Digits)
                Cash = 0
            ElseIf CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = True Then
                Total = Math.Round(Total - Credit, Users_Digits)
                Credit = 0
            ElseIf CheckBox6.Checked = True And CheckBox7.Checked = True And CheckBox8.Checked = False Then
                Total = Math.Round(Total - Debit, Users_Digits)
                Debit = 0
            ElseIf CheckBox6.Checked = False And CheckBox7.Checked = False And CheckBox8.Checked = True Then
                Total = Math.Round(Total - Cash - Credit, Users_Digits)
                Cash = 0
                Credit = 0
            ElseIf CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = False Then
                Total = Math.Round(Total - Cash - Debit, Users_Digits)
                Cash = 0
                Debit = 0
            ElseIf CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = False Then
                Total = Math.Round(Total - Credit - Debit, Users_Digits)
                Credit = 0
                Debit = 0
            End If
            ' Debit is shown under the caption Credit (the SolNet - SolPay part), and Credit under
            ' Credit Card (SolPay - SolD).
            TCash.Text = "Cash : " & Cash
            TCredit.Text = "Credit Card : " & Credit
            TDebit.Text = "Credit : " & Debit
            TDiscount.Text = "Discount : " & Discount
            TVAT.Text = "VAT : " & VAT
            TOther.Text = "Extra : " & Other
            TTotal.Text = "Grand Total : " & Total

        End If

        ' NoGroup counts the non-zero totals, which are at most seven, so a Byte is enough. A zero
        ' total is hidden rather than shown as 0.
        Dim NoGroup As Byte = 0

        If Cash = 0 Then
            TCash.Visible = False
        Else
            TCash.Visible = True
            NoGroup = NoGroup + 1
        End If

        If Credit = 0 Then
            TCredit.Visible = False
        Else
            TCredit.Visible = True
            NoGroup = NoGroup + 1
        End If

        If Debit = 0 Then
            TDebit.Visible = False
        Else
            TDebit.Visible = True
            NoGroup = NoGroup + 1
        End If

        If Discount = 0 Then
            TDiscount.Visible = False
        Else
            TDiscount.Visible = True
            NoGroup = NoGroup + 1
        End If

        If VAT = 0 Then
            TVAT.Visible = False
        Else
            TVAT.Visible = True
            NoGroup = NoGroup + 1
        End If

        If Other = 0 Then
            TOther.Visible = False
        Else
            TOther.Visible = True
            NoGroup = NoGroup + 1
        End If

        If Total = 0 Then
            TTotal.Visible = False
        Else
            TTotal.Visible = True
            NoGroup = NoGroup + 1
        End If

        ' Visible labels share SubTotal's width equally. For example, a width of 700 with four
        ' non-zero totals gives each label 175; hidden labels are resized too. When every total is
        ' 0, the division is skipped.
        If NoGroup <> 0 Then
            TCash.Width = Me.SubTotal.Width / NoGroup
            TCredit.Width = Me.SubTotal.Width / NoGroup
            TDebit.Width = Me.SubTotal.Width / NoGroup
            TVAT.Width = Me.SubTotal.Width / NoGroup
            TDiscount.Width = Me.SubTotal.Width / NoGroup
            TOther.Width = Me.SubTotal.Width / NoGroup
            TTotal.Width = Me.SubTotal.Width / NoGroup
        End If


        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs for every formatted cell and only resets the grid's row colors: cyan rows alternating
    ''' with white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form, and F5 repeats the query with the current filters.
    ''' </summary>
    Private Sub FrmBAE72_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Sets up the controls while Is_SP is False, so the CheckedChanged handler skips its refresh,
    ''' then switches Is_SP on and loads once.
    ''' </summary>
    Private Sub FrmBAE72_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Is_SP = False

        ' Get_Dates receives both date pickers' values together with the Stock_F table name.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")

        ' All invoice types and all three payment parts start checked, which adds no invoice-type
        ' or payment condition.
        CheckBox1.Checked = True
        CheckBox2.Checked = True
        CheckBox3.Checked = True

        CheckBox6.Checked = True
        CheckBox7.Checked = True
        CheckBox8.Checked = True

        ' Fills the user list from Users.UserName, then appends an empty entry that leaves the
        ' user filter off.
        Read_Text(UserName, "Users", "UserName")
        UserName.Items.Add("")

        Is_SP = True
        Flex_Ref()

    End Sub
    ''' <summary>
    ''' Empties the shared table when the form closes.
    ''' </summary>
    Private Sub FrmBAE72_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets Header and Footer before calling Print_DataGridView. The footer joins the texts of all
    ''' seven total labels, including any that are currently hidden.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click


        Header = "Daily Sales Report (Summary) - From " & FDate.Value & " To " & TDate.Value
        Footer = TCash.Text & "    " & TCredit.Text & "    " & TDebit.Text & "    " & TDiscount.Text & "    " & TVAT.Text & "    " & TOther.Text & "    " & TTotal.Text


        ClassPrinterE.Print_DataGridView(DG)

    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' Hands this grid to the export dialog and shows it modally.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Prints the receipt layout once, on the printer named by Users_Text01. The page handler is
    ''' attached only for this Print call and removed right after it.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click

        Dim prntdocument1 = New System.Drawing.Printing.PrintDocument()
        prntdocument1.PrinterSettings.PrinterName = Users_Text01
        AddHandler prntdocument1.PrintPage, AddressOf PrintPageHandler
        prntdocument1.Print()
        RemoveHandler prntdocument1.PrintPage, AddressOf PrintPageHandler

    End Sub

    ''' <summary>
    ''' Changing the payment selection refreshes at once, but only after Load has finished.
    ''' </summary>
    Private Sub TPay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPayE.SelectedIndexChanged
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' One handler serves the three invoice-type boxes and the three payment boxes; it refreshes
    ''' only after Load has set Is_SP.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox6.CheckedChanged, CheckBox7.CheckedChanged, CheckBox8.CheckedChanged
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Enter in either date picker or the payment box refreshes. Changing a date alone does not.
    ''' </summary>
    Private Sub TPay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown, FDate.KeyDown, TPayE.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub


    ''' <summary>
    ''' Draws the whole receipt on one page, 265 units wide starting at x 5, with TopLogo as the
    ''' running vertical position. Rows come from DG as shown, per-type totals are queried again
    ''' with the last refresh's SWhere, and the closing payment lines use the fields from that
    ''' refresh.
    ''' </summary>
    Private Sub PrintPageHandler(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        On Error Resume Next

        Dim FontBody As New Font("Tahoma", 8)
        Dim FontBodyBold = New Font("Tahoma", 8, FontStyle.Bold)
        Dim FontHdrBold = New Font("Tahoma", 14, FontStyle.Bold)

        Dim SFormat As New StringFormat
        SFormat.Alignment = StringAlignment.Center
        SFormat.LineAlignment = StringAlignment.Center
        SFormat.Trimming = StringTrimming.EllipsisCharacter


        Dim TopLogo As Integer
        ' When Logo.Png sits in the application folder, the logo fills the top 110 units;
        ' otherwise the text starts at 10.
        If System.IO.File.Exists(Application.StartupPath & "\Logo.Png") Then
            Dim Logo As Image = Image.FromFile(Application.StartupPath & "\Logo.Png")
            e.Graphics.DrawImage(Logo, 70, 5, 135, 100)
            Logo.Dispose()
            TopLogo = 110
        Else
            TopLogo = 10
        End If

        SFormat.Alignment = StringAlignment.Center

        If Users_ACC_T_Users_Header(0) <> "" And TopLogo = 10 Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(0), FontHdrBold, Brushes.Black, New RectangleF(5, TopLogo, 265, 20), SFormat)
            TopLogo = TopLogo + 20
        End If
        If Users_ACC_T_Users_Header(1) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(1), FontBody, Brushes.Black, New RectangleF(5, TopLogo, 265, 15), SFormat)
            TopLogo = TopLogo + 15
        End If
        If Users_ACC_T_Users_Header(2) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(2), FontBody, Brushes.Black, New RectangleF(5, TopLogo, 265, 15), SFormat)
            TopLogo = TopLogo + 15
        End If
        If Users_ACC_T_Users_Header(3) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(3), FontBody, Brushes.Black, New RectangleF(5, TopLogo, 265, 15), SFormat)
            TopLogo = TopLogo + 15
        End If
        If Users_ACC_T_Users_Header(4) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(4), FontBody, Brushes.Black, New RectangleF(5, TopLogo, 265, 15), SFormat)
            TopLogo = TopLogo + 15
        End If

        SFormat.Alignment = StringAlignment.Center
        TopLogo = TopLogo + 10

        ' The date range is printed, followed by the boxed report title 20 units below it.
        e.Graphics.DrawString("From " & FDate.Value & " To " & TDate.Value, FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 265, 20), SFormat)

        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TopLogo + 20, 265, 20))
        e.Graphics.DrawString("Daily Sales Report - Summary", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo + 20, 265, 20), SFormat)

        SFormat.Alignment = StringAlignment.Near
        ' The payment filter text is printed near the right edge, under the title box.
        e.Graphics.DrawString(TPayE.Text, FontBodyBold, Brushes.Black, New RectangleF(215, TopLogo + 40, 50, 20), SFormat)

        TopLogo = TopLogo + 60

        Dim NameType As String = ""
        Dim CodeInv As Integer = 0
        Dim NTLastRow As Boolean = False
        Dim SS As String

        ' Rows of each invoice type are contiguous because of the query order. A new type prints a
        ' bold heading, and the last row of a type triggers a subtotal block: either the final
        ' row, or a row followed by a different type.
        With DG
            For i = 0 To .RowCount - 1
                If NameType <> .Item(3, i).Value Then
                    NameType = .Item(3, i).Value
                    ' CodeInv is read from the hidden column of the heading row and used for this
                    ' group's subtotal query.
                    CodeInv = Val(.Item(4, i).Value)
                    SFormat.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(.Item(3, i).Value, FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 265, 20), SFormat)
                    TopLogo = TopLogo + 20
                End If
                SFormat.Alignment = StringAlignment.Near
                e.Graphics.DrawString(.Item(0, i).Value, FontBody, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
                SFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(.Item(1, i).Value, FontBodyBold, Brushes.Black, New RectangleF(160, TopLogo, 40, 20), SFormat)
                ' The amount is printed with two decimals; the quantity is printed as the grid
                ' holds it.
                e.Graphics.DrawString(Format(Val(.Item(2, i).Value), "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)

                If i + 1 = .RowCount Then
                    NTLastRow = True
                Else
                    If NameType <> .Item(3, i + 1).Value Then
                        NTLastRow = True
                    Else
                        NTLastRow = False
                    End If
                End If
                If NTLastRow = True Then
                    ' Uses the same WHERE as the grid totals plus this group's CodeInv, and
                    ' fetches only the four non-payment sums.
                    SS = "Select Sum(SolNet) AS STotal, Sum(SolH) AS SSolH, Sum(MVAT) AS SMVAT, Sum(SolOther) AS SSolOther From Stock_F" & SWhere & " And CodeInv = " & CodeInv
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        GSQLCmd.CommandText = SS
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        ' Discount, VAT, extra and total each get a line only when the rounded
                        ' value is non-zero. The discount is printed with a trailing minus sign.
                        If Math.Round(GDR("SSolH"), Users_Digits) <> 0 Then
                            TopLogo = TopLogo + 20
                            SFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Discount", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
                            SFormat.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(GDR("SSolH"), "0.00") & "-", FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
                        End If
                        If Math.Round(GDR("SMVAT"), Users_Digits) <> 0 Then
                            TopLogo = TopLogo + 20
                            SFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("VAT", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
                            SFormat.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(GDR("SMVAT"), "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
                        End If
                        If Math.Round(GDR("SSolOther"), Users_Digits) <> 0 Then
                            TopLogo = TopLogo + 20
                            SFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Extra", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
                            SFormat.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(GDR("SSolOther"), "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
                        End If
                        If Math.Round(GDR("STotal"), Users_Digits) <> 0 Then
                            TopLogo = TopLogo + 20
                            SFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Total", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
                            SFormat.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(GDR("STotal"), "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
                        End If
                        GDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessCmd.CommandText = SS
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        If Math.Round(AccessDR("SSolH"), Users_Digits) <> 0 Then
                            TopLogo = TopLogo + 20
                            SFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Discount", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
                            SFormat.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(AccessDR("SSolH"), "0.00") & "-", FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
                        End If
                        If Math.Round(AccessDR("SMVAT"), Users_Digits) <> 0 Then
                            TopLogo = TopLogo + 20
                            SFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("VAT", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
                            SFormat.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(AccessDR("SMVAT"), "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
                        End If
                        If Math.Round(AccessDR("SSolOther"), Users_Digits) <> 0 Then
                            TopLogo = TopLogo + 20
                            SFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Extra", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
                            SFormat.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(AccessDR("SSolOther"), "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
                        End If
                        If Math.Round(AccessDR("STotal"), Users_Digits) <> 0 Then
                            TopLogo = TopLogo + 20
                            SFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Total", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
                            SFormat.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(AccessDR("STotal"), "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
                        End If
                        AccessDR.Close()
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySQLCmd.CommandText = SS
                        MyDR = MySQLCmd.ExecuteReader
                        MyDR.Read()
                        If Math.Round(MyDR("SSolH"), Users_Digits) <> 0 Then
                            TopLogo = TopLogo + 20
                            SFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Discount", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
                            SFormat.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(MyDR("SSolH"), "0.00") & "-", FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
                        End If
                        If Math.Round(MyDR("SMVAT"), Users_Digits) <> 0 Then
                            TopLogo = TopLogo + 20
                            SFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("VAT", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
                            SFormat.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(MyDR("SMVAT"), "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
                        End If
                        If Math.Round(MyDR("SSolOther"), Users_Digits) <> 0 Then
                            TopLogo = TopLogo + 20
                            SFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Extra", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
                            SFormat.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(MyDR("SSolOther"), "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
                        End If
                        If Math.Round(MyDR("STotal"), Users_Digits) <> 0 Then
                            TopLogo = TopLogo + 20
                            SFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString("Total", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
                            SFormat.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(Format(MyDR("STotal"), "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
                        End If
                        MyDR.Close()
                    End If
                End If
                ' Every grid row advances the position by 20, including a group's last row after
                ' its subtotal lines.
                TopLogo = TopLogo + 20

            Next
        End With
        ' A rule separates the rows from the overall payment lines. Cash, Credit and Debit hold
        ' the values after the checkbox adjustment, and zero parts are skipped.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TopLogo, 265, 1))

        If Cash <> 0 Then
            SFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Cash", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
            SFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Cash, "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
            TopLogo = TopLogo + 20
        End If

        If Credit <> 0 Then
            SFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Credit Card", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
            SFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Credit, "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
            TopLogo = TopLogo + 20
        End If

        If Debit <> 0 Then
            SFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Credit", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
            SFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Debit, "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
            TopLogo = TopLogo + 20
        End If

        ' A second rule sits above the grand total, and a third one below it.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TopLogo, 265, 1))

        If Total <> 0 Then
            SFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Grand Total", FontBodyBold, Brushes.Black, New RectangleF(5, TopLogo, 155, 20), SFormat)
            SFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Total, "0.00"), FontBodyBold, Brushes.Black, New RectangleF(200, TopLogo, 70, 20), SFormat)
            TopLogo = TopLogo + 20
        End If

        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TopLogo, 265, 1))

        ' The receipt always ends after this one page; the fonts and the string format are
        ' disposed here.
        e.HasMorePages = False
        FontBody.Dispose() : FontBodyBold.Dispose() : FontHdrBold.Dispose() : SFormat.Dispose()

    End Sub

End Class
