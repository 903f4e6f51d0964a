' Builds a sales report for a date range and shows it grouped per item and invoice code, with
' payment, discount, tax and total figures in a status strip. It can also print the grid, export
' it, or print a narrow receipt-style report. Every filter change reaches Flex_Ref, which calls
' Reading_Record to rebuild the shared WHERE clause in SWhere, loads the grid, then fills Cash,
' Credit, Debit, Discount, VAT, Other and Total. PrintPageHandler reuses SWhere, the grid rows and
' those totals, so it reflects the most recent refresh. Is_SP stops change handlers from
' refreshing while Load sets the controls.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb

Public Class FrmBAA71
    ''' <summary>
    ''' WHERE clause written by Reading_Record and read by both Flex_Ref queries and by
    ''' PrintPageHandler's per-group queries; it is rebuilt at the start of every Flex_Ref.
    ''' </summary>
    Dim SWhere As String

    ''' <summary>
    ''' Writes the clause into SS by reference. It starts with " Where [Date] Between ...", so every
    ''' later fragment can begin with " And". Access dates are wrapped in # while SQL Server and
    ''' MySQL use quotes, all formatted with R_Date.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)

        ' With Resume Next, a failing step is skipped and SS keeps what was built up to that
        ' point.
        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each unchecked box among 1 to 3 removes one invoice code (8, 9 or 10). With all three
        ' checked, only the ">= 8" condition added below limits the code.
        If CheckBox1.Checked = False Then
            SS = SS & " And [CodeInv] <> 8"
        End If
        If CheckBox2.Checked = False Then
            SS = SS & " And [CodeInv] <> 9"
        End If
        If CheckBox3.Checked = False Then
            SS = SS & " And [CodeInv] <> 10"
        End If

        ' Boxes 6, 7 and 8 pick payment parts: [SolD], [SolPay]-[SolD] and [SolNet]-[SolPay],
        ' which Flex_Ref totals as Cash, Credit and Debit. A row is kept if any chosen part is
        ' nonzero. If all three or none are checked, no condition is added. Example: 6 off, 7 and
        ' 8 on keeps rows where SolPay-SolD or SolNet-SolPay is nonzero.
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

        ' Box 4 keeps only rows where [Send] is true. SQL Server compares against a quoted string,
        ' the others against a boolean keyword.
        If CheckBox4.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [Send] = 'True'"
        End If
        If CheckBox4.Checked = True And Not DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [Send] = True"
        End If

        ' Box 5 is the opposite filter, keeping rows where [Send] is false. If boxes 4 and 5 are
        ' both checked, both conditions are added together.
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [Send] = 'False'"
        End If
        If CheckBox5.Checked = True And Not DatabaseType = DatabaseTypes.SQLServer Then
            SS = SS & " And [Send] = False"
        End If

        ' The payer text always goes inside a Like '%...%' pattern. Single quotes are doubled, and
        ' on MySQL backslashes are doubled first, so the text stays within the quoted pattern. The
        ' fixed "[CodeInv] >= 8" is attached here.
        SS = SS & " And [TPay] Like '%" & Replace(If(DatabaseType = DatabaseTypes.MySql, Replace(TPay.Text, "\", "\\"), TPay.Text), "'", "''") & "%' And [CodeInv] >= 8"
        ' A blank user name adds no user condition. Otherwise the match is exact.
        If UserName.Text <> "" Then
            SS = SS & " And [UserName] = '" & Replace(If(DatabaseType = DatabaseTypes.MySql, Replace(UserName.Text, "\", "\\"), UserName.Text), "'", "''") & "'"
        End If
        ' Added only while Is_SP is False. Load sets Is_SP to True before it calls Flex_Ref.
        If Is_SP = False Then
            SS = SS & " And [Number] = 0" '  أول مدة
        End If
        ' The finished clause goes through Replace_MySql, just as Flex_Ref does with its select
        ' list and group-by, so all three pieces reach MySQL in the same form.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub

    ''' <summary>
    ''' Enables the print, export and receipt buttons only when the grid has rows, and then only as
    ''' Users_CheckL(162) allows. Flex_Ref calls it after each grid load.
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
    ''' Reused by every refresh. It is cleared before each load and again when the form closes.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Select list and group-by built fresh on each refresh for the current database type.
    ''' </summary>
    Dim STable As String
    Dim SGroupBy As String

    ''' <summary>
    ''' Reloads the grid and the status-bar totals from the current filter. Any error is skipped by
    ''' On Error Resume Next, so the steps after it still run; a failed grid or totals query is
    ''' reported.
    ''' </summary>
    Private Sub Flex_Ref()

        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        ' The grid is unbound before DT is cleared, so the rows are removed and reloaded with no
        ' grid attached. It is bound again once the load is done.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        ' Select-list order fixes the grid column indexes used later: 0 G_NumCode, 1 SGroup, 2
        ' G_Code, 3 G_Name, 4 Type, 5 SQtyOut, 6 SumOut, 7 SCodeInv, 8 CodeInv. The header setup
        ' and PrintPageHandler read columns by these numbers, so reordering here shifts both.
        STable = "[G_NumCode], [SGroup], [G_Code], [G_Name], [Type]"
        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            ' SQtyOut adds QtyOut only for rows whose NoInv differs from the 'أول المدة' marker
            ' and whose QtyIn is 0; other rows add 0. The sum is rounded to Users_Digits places.
            ' Access uses IIf where the others use CASE.
            STable = STable & ", Round(Sum(CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN [QtyOut] ELSE 0 END), " & Users_Digits & ") AS SQtyOut"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            STable = STable & ", Round(Sum(IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, [QtyOut], 0)), " & Users_Digits & ") AS SQtyOut"
        End If

        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            ' Users_Check(33) decides whether GG_Total is multiplied or divided by [SolM].
            ' Example: GG_Total 50 and SolM 2 gives 100 when true and 25 when false.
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
            ' Codes 8 and 9 get their own labels, and every other code gets the third label. The
            ' same expression is repeated in SGroupBy because every non-aggregated select item
            ' must also appear in the grouping.
            STable = STable & ", CASE WHEN [CodeInv] = 8 THEN 'طاولات' WHEN [CodeInv] = 9 THEN 'سفري' ELSE 'توصيل' END AS SCodeInv"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            STable = STable & ", IIf([CodeInv] = 8, 'طاولات', IIf ([CodeInv] = 9, 'سفري', 'توصيل')) AS SCodeInv"
        End If

        STable = STable & ", [CodeInv]"
        If DatabaseType = DatabaseTypes.MySql Then STable = Replace_MySql(STable)

        If DatabaseType = DatabaseTypes.SQLServer Or DatabaseType = DatabaseTypes.MySql Then
            ' Grouping covers the item columns plus the invoice code, so one item sold under two
            ' codes yields two rows.
            SGroupBy = " Group By [G_NumCode], [SGroup], [G_Code], [G_Name], [Type], CASE WHEN [CodeInv] = 8 THEN 'طاولات' WHEN [CodeInv] = 9 THEN 'سفري' ELSE 'توصيل' END, [CodeInv]"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SGroupBy = " Group By [G_NumCode], [SGroup], [G_Code], [G_Name], [Type], IIf([CodeInv] = 8, 'طاولات', IIf([CodeInv] = 9, 'سفري', 'توصيل')), [CodeInv]"
        End If
        If DatabaseType = DatabaseTypes.MySql Then SGroupBy = Replace_MySql(SGroupBy)

        If DatabaseType = DatabaseTypes.SQLServer Then

            ' Only rows with TypeE = '' are read from Stock_F_G. Sorting by CodeInv first keeps
            ' each code's rows together, which the printed report depends on.
            GSQLCmd = New SqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By [CodeInv], [SGroup], [G_Name], [Type]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' Err.Number is checked once after the command, load, bind and close. Because of
            ' Resume Next, any of these can fail and the rest still run. S_Enabled is then called
            ' regardless.
            If Err.Number <> 0 Then MsgBox(Err.Description)

            Call S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd = New OleDbCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By [CodeInv], [SGroup], [G_Name], [Type]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)

            Call S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            ' MySQL gets the same query with unbracketed Order By names.
            MySQLCmd = New MySqlCommand("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And TypeE = ''" & SGroupBy & " Order By CodeInv, SGroup, G_Name, Type", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader()
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)

            Call S_Enabled()

        End If

        ' Headers and widths are set by the select-list index, so they follow its order.
        DG.Columns(1).HeaderText = "المجموعة"
        DG.Columns(2).HeaderText = "رمز المادة"
        DG.Columns(3).HeaderText = "إسم المادة"
        DG.Columns(4).HeaderText = "الوحدة"
        DG.Columns(5).HeaderText = "الكمية"
        DG.Columns(6).HeaderText = "القيمة الإجمالية"
        DG.Columns(7).HeaderText = "نوع الفاتورة"
        DG.Columns(8).HeaderText = "CodeInv"


        DG.Columns(1).Width = 150
        DG.Columns(4).Width = 60
        DG.Columns(5).Width = 70
        DG.Columns(6).Width = 120
        DG.Columns(7).Width = 70

        ' Columns 0, 2 and 8 are hidden. Column 8 still holds the numeric code that
        ' PrintPageHandler reads for each group.
        DG.Columns(8).Visible = False
        DG.Columns(0).Visible = False
        DG.Columns(2).Visible = False
        ' Sorting is turned off on every column so the grid keeps the query's Order By.
        ' PrintPageHandler detects group changes from that order.
        DG.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(5).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(6).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(7).SortMode = DataGridViewColumnSortMode.NotSortable
        DG.Columns(8).SortMode = DataGridViewColumnSortMode.NotSortable

        DG.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill


        ' Totals are reset first. An empty grid then leaves all seven at 0, and every total label
        ' is hidden below.
        Cash = 0
        Credit = 0
        Debit = 0
        Discount = 0
        VAT = 0
        Other = 0
        Total = 0

        ' The totals come from Stock_F, not Stock_F_G, using the same SWhere without the TypeE
        ' condition. They are queried only when the grid has rows.
        If DG.RowCount > 0 Then

            Dim SS As String

            ' Cash, credit and debit are defined here as SolD, SolPay-SolD and SolNet-SolPay.
            ' These match the parts tested by boxes 6, 7 and 8 in Reading_Record.
            SS = "Select Sum(SolNet) AS STotal, Sum(SolH) AS SSolH, Sum(MVAT) AS SMVAT, Sum(SolOther) AS SSolOther, Sum(SolD) AS SCash, Sum(SolPay - SolD) As SCredit, Sum(SolNet - SolPay) As SDebit From Stock_F" & SWhere

            If DatabaseType = DatabaseTypes.SQLServer Then

                ' Reuses the command created for the grid query and only replaces its text.
                GSQLCmd.CommandText = SS
                GDR = GSQLCmd.ExecuteReader()
                GDR.Read()
                ' If a field cannot be rounded, Resume Next skips that assignment and the variable
                ' stays 0. The Err check after the branches then shows the message.
                Cash = Math.Round(GDR("SCash"), Users_Digits)
                Credit = Math.Round(GDR("SCredit"), Users_Digits)
                Debit = Math.Round(GDR("SDebit"), Users_Digits)
                Discount = Math.Round(GDR("SSolH"), Users_Digits)
                VAT = Math.Round(GDR("SMVAT"), Users_Digits)
                Other = Math.Round(GDR("SSolOther"), Users_Digits)
                Total = Math.Round(GDR("STotal"), Users_Digits)
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then

                AccessCmd.CommandText = SS
                AccessDR = AccessCmd.ExecuteReader()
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

                MySQLCmd.CommandText = SS
                MyDR = MySQLCmd.ExecuteReader()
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
            If Err.Number <> 0 Then MsgBox(Err.Description)

            ' When one or two of boxes 6 to 8 are unchecked, the unchecked parts are taken out of
            ' Total and set to 0. Example: Total 100, Cash 30, box 6 off with 7 and 8 on gives
            ' Total 70 and Cash 0. All on or all off leaves the figures as queried.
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

            ' Label texts are only rewritten when rows exist. With no rows they keep their old
            ' text but are hidden, because every total is then 0.
            TCash.Text = "نقداً : " & Cash
            TCredit.Text = "بطاقة إئتمان : " & Credit
            TDebit.Text = "على الحساب : " & Debit
            TDiscount.Text = "الحسميات : " & Discount
            TVAT.Text = "الضرائب : " & VAT
            TOther.Text = "الإضافي : " & Other
            TTotal.Text = "الإجمالي : " & Total

        End If

        ' XX counts the nonzero totals (at most seven). The visible labels share SubTotal's width
        ' equally. Example: Cash, VAT and Total nonzero with SubTotal 900 wide gives each a width
        ' of 300. When XX is 0, resizing is skipped so there is no division by zero.
        Dim XX As Byte = 0

        If Cash = 0 Then TCash.Visible = False Else TCash.Visible = True : XX += 1
        If Credit = 0 Then TCredit.Visible = False Else TCredit.Visible = True : XX += 1
        If Debit = 0 Then TDebit.Visible = False Else TDebit.Visible = True : XX += 1
        If Discount = 0 Then TDiscount.Visible = False Else TDiscount.Visible = True : XX += 1
        If VAT = 0 Then TVAT.Visible = False Else TVAT.Visible = True : XX += 1
        If Other = 0 Then TOther.Visible = False Else TOther.Visible = True : XX += 1
        If Total = 0 Then TTotal.Visible = False Else TTotal.Visible = True : XX += 1

        If XX <> 0 Then
            TCash.Width = SubTotal.Width / XX
            TCredit.Width = SubTotal.Width / XX
            TDebit.Width = SubTotal.Width / XX
            TVAT.Width = SubTotal.Width / XX
            TDiscount.Width = SubTotal.Width / XX
            TOther.Width = SubTotal.Width / XX
            TTotal.Width = SubTotal.Width / XX
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Runs for every cell formatted and sets the same grid-wide colours each time: cyan rows
    ''' alternating with white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form, and F5 refreshes whatever the state of Is_SP.
    ''' </summary>
    Private Sub FrmBAA71_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP is kept False while the dates, checkboxes and user list are filled, so their change
    ''' handlers do not refresh once per control. A single explicit Flex_Ref follows.
    ''' </summary>
    Private Sub FrmBAA71_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Is_SP = False

        ' Get_Dates receives both date pickers' values and the table name, and sets the starting
        ' range from Stock_F.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")

        CheckBox1.Checked = True
        CheckBox2.Checked = True
        CheckBox3.Checked = True
        CheckBox6.Checked = True
        CheckBox7.Checked = True
        CheckBox8.Checked = True

        Call Read_Text(UserName, "Users", "UserName")
        ' The extra empty entry lets the user pick no name, which Reading_Record treats as no user
        ' filter.
        UserName.Items.Add("")

        Is_SP = True

        Flex_Ref()

    End Sub

    Private Sub FrmBAA71_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Empties the shared table as the form closes.
        DT.Clear()

    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Set by Flex_Ref and read by the status labels and PrintPageHandler, so a printout shows the
    ''' figures from the last refresh.
    ''' </summary>
    Dim Cash, Credit, Debit, Discount, VAT, Other, Total As Double

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer must be set before ClassPrinterA.Print_DataGridView runs. The footer
        ' joins the text of all seven labels, hidden or not.
        Header = "تقرير المبيعات اليومي (تفصيلي)" & " - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Footer = TCash.Text & "    " & TCredit.Text & "    " & TDebit.Text & "    " & TDiscount.Text & "    " & TVAT.Text & "    " & TOther.Text & "    " & TTotal.Text
        ClassPrinterA.Print_DataGridView(Me.DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The grid is handed to ExpExcelA before it is shown modally over this form.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        ' Prints to the printer named by Users_Text01. PrintDocument.Print runs the page events
        ' before it returns, so the handler is attached only for this job and removing it
        ' afterwards stops repeated clicks from stacking handlers.
        Dim Doc As System.Drawing.Printing.PrintDocument = New System.Drawing.Printing.PrintDocument
        Doc.PrinterSettings.PrinterName = Users_Text01
        AddHandler Doc.PrintPage, AddressOf PrintPageHandler
        Doc.Print()
        RemoveHandler Doc.PrintPage, AddressOf PrintPageHandler
    End Sub

    ''' <summary>
    ''' Choosing a payer or user from the list refreshes, but only once Is_SP is True. Typed text
    ''' waits for Enter.
    ''' </summary>
    Private Sub TPay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TPay.SelectedIndexChanged, UserName.SelectedIndexChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' One handler serves all eight checkboxes. Each check change refreshes after Load.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged, CheckBox7.CheckedChanged, CheckBox8.CheckedChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in the payer, date or user box refreshes immediately, without checking Is_SP.
    ''' </summary>
    Private Sub TPay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TPay.KeyDown, TDate.KeyDown, FDate.KeyDown, UserName.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Gate for the selection and checkbox handlers, also read by Reading_Record. It is False until
    ''' Load finishes setting the controls.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Draws the whole report on one page in a 265-wide strip starting at x = 5. Y is the running
    ''' vertical position. After the header come grid rows grouped by invoice code, each group's
    ''' sums queried with SWhere, and then the refresh's payment totals.
    ''' </summary>
    Private Sub PrintPageHandler(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        On Error Resume Next
        Dim TFont As New Font("Tahoma", 8)
        Dim TFont_Bold As New Font("Tahoma", 8, FontStyle.Bold)
        Dim TFont_Bold_14 As New Font("Tahoma", 14, FontStyle.Bold)

        Dim StrFormat As New StringFormat()
        StrFormat.Alignment = StringAlignment.Center
        StrFormat.LineAlignment = StringAlignment.Center
        StrFormat.Trimming = StringTrimming.EllipsisCharacter
        StrFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft

        Dim Y As Integer

        If System.IO.File.Exists(Application.StartupPath & "\Logo.Png") Then
            Dim Logo As Image = Image.FromFile(Application.StartupPath & "\Logo.Png")
            e.Graphics.DrawImage(Logo, 70, 5, 135, 100)
            Logo.Dispose()
            Y = 110
        Else
            Y = 10
        End If

        StrFormat.Alignment = StringAlignment.Center
        If Not Users_ACC_T_Users_Header(0) = "" And Y = 10 Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(0), TFont_Bold_14, Brushes.Black, New RectangleF(5, Y, 265, 20), StrFormat)
            Y += 20
        End If
        If Not Users_ACC_T_Users_Header(1) = "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(1), TFont, Brushes.Black, New RectangleF(5, Y, 265, 15), StrFormat)
            Y += 15
        End If
        If Not Users_ACC_T_Users_Header(2) = "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(2), TFont, Brushes.Black, New RectangleF(5, Y, 265, 15), StrFormat)
            Y += 15
        End If
        If Not Users_ACC_T_Users_Header(3) = "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(3), TFont, Brushes.Black, New RectangleF(5, Y, 265, 15), StrFormat)
            Y += 15
        End If
        If Not Users_ACC_T_Users_Header(4) = "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(4), TFont, Brushes.Black, New RectangleF(5, Y, 265, 15), StrFormat)
            Y += 15
        End If
        StrFormat.Alignment = StringAlignment.Center

        ' Draws the date-range line, then a boxed title 20 lower, then the payer text in a 50-wide
        ' right-aligned box 40 lower. Adding 60 moves Y past all three rows.
        Y += 10
        e.Graphics.DrawString("من " & FDate.Value & " لغاية " & TDate.Value, TFont_Bold, Brushes.Black, New RectangleF(5, Y, 265, 20), StrFormat)

        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Y + 20, 265, 20))
        e.Graphics.DrawString("تقرير المبيعات اليومي - تفصيلي", TFont_Bold, Brushes.Black, New RectangleF(5, Y + 20, 265, 20), StrFormat)

        StrFormat.Alignment = StringAlignment.Far
        e.Graphics.DrawString(TPay.Text, TFont_Bold, Brushes.Black, New RectangleF(5, Y + 40, 50, 20), StrFormat)

        Y += 60

        ' SSCodeInv holds the current group's label and SCodeInv its numeric code. The code is
        ' used in the group-sum query.
        Dim SSCodeInv As String = ""
        Dim SCodeInv As Integer = 0
        Dim NextPage As Boolean = False

        For i As Integer = 0 To DG.RowCount - 1
            ' A group heading is printed whenever the label differs from the previous row's. This
            ' relies on the grid keeping the CodeInv order from the query.
            If SSCodeInv <> DG.Item(7, i).Value Then
                SSCodeInv = DG.Item(7, i).Value ' القيمة الحالية
                SCodeInv = Val(DG.Item(8, i).Value)
                StrFormat.Alignment = StringAlignment.Near
                e.Graphics.DrawString(DG.Item(7, i).Value, TFont_Bold, Brushes.Black, New RectangleF(5, Y, 265, 20), StrFormat) : Y += 20
            End If

            StrFormat.Alignment = StringAlignment.Near
            ' Each row has three fields: item name at x 115 to 270, quantity at 75 to 115, and
            ' value at 5 to 75.
            e.Graphics.DrawString(DG.Item(3, i).Value, TFont, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat)
            e.Graphics.DrawString(DG.Item(5, i).Value, TFont_Bold, Brushes.Black, New RectangleF(75, Y, 40, 20), StrFormat)
            e.Graphics.DrawString(DG.Item(6, i).Value, TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)

            ' NextPage marks the group's last row, either the final grid row or a row followed by
            ' a different label. Only then are the group sums printed; no new page is started.
            If i + 1 = DG.RowCount Then
                NextPage = True
            Else
                If SSCodeInv <> DG.Item(7, i + 1).Value Then
                    NextPage = True
                Else
                    NextPage = False
                End If
            End If

            If NextPage = True Then
                ' Sums for one invoice code, with SWhere narrowed by CodeInv. Each nonzero sum
                ' gets its own line, with Y moved down before drawing. The discount is written
                ' with a trailing minus, so 5 prints as "5-".
                Dim SS As String = "Select Sum(SolNet) AS STotal, Sum(SolH) AS SSolH, Sum(MVAT) AS SMVAT, Sum(SolOther) AS SSolOther From Stock_F" & SWhere & " And CodeInv = " & SCodeInv
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = SS
                    GDR = GSQLCmd.ExecuteReader()
                    GDR.Read()
                    If Math.Round(GDR("SSolH"), Users_Digits) <> 0 Then Y += 20 : e.Graphics.DrawString("حسم", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat) : e.Graphics.DrawString(Math.Round(GDR("SSolH"), Users_Digits) & "-", TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
                    If Math.Round(GDR("SMVAT"), Users_Digits) <> 0 Then Y += 20 : e.Graphics.DrawString("ضريبة", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat) : e.Graphics.DrawString(Math.Round(GDR("SMVAT"), Users_Digits), TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
                    If Math.Round(GDR("SSolOther"), Users_Digits) <> 0 Then Y += 20 : e.Graphics.DrawString("إضافي", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat) : e.Graphics.DrawString(Math.Round(GDR("SSolOther"), Users_Digits), TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
                    If Math.Round(GDR("STotal"), Users_Digits) <> 0 Then Y += 20 : e.Graphics.DrawString("المجموع", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat) : e.Graphics.DrawString(Math.Round(GDR("STotal"), Users_Digits), TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
                    GDR.Close()

                ElseIf DatabaseType = DatabaseTypes.Access Then

                    AccessCmd.CommandText = SS
                    AccessDR = AccessCmd.ExecuteReader()
                    AccessDR.Read()
                    If Math.Round(AccessDR("SSolH"), Users_Digits) <> 0 Then Y += 20 : e.Graphics.DrawString("حسم", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat) : e.Graphics.DrawString(Math.Round(AccessDR("SSolH"), Users_Digits) & "-", TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
                    If Math.Round(AccessDR("SMVAT"), Users_Digits) <> 0 Then Y += 20 : e.Graphics.DrawString("ضريبة", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat) : e.Graphics.DrawString(Math.Round(AccessDR("SMVAT"), Users_Digits), TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
                    If Math.Round(AccessDR("SSolOther"), Users_Digits) <> 0 Then Y += 20 : e.Graphics.DrawString("إضافي", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat) : e.Graphics.DrawString(Math.Round(AccessDR("SSolOther"), Users_Digits), TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
                    If Math.Round(AccessDR("STotal"), Users_Digits) <> 0 Then Y += 20 : e.Graphics.DrawString("المجموع", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat) : e.Graphics.DrawString(Math.Round(AccessDR("STotal"), Users_Digits), TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
                    AccessDR.Close()

                ElseIf DatabaseType = DatabaseTypes.MySql Then

                    MySQLCmd.CommandText = SS
                    MyDR = MySQLCmd.ExecuteReader()
                    MyDR.Read()
                    If Math.Round(MyDR("SSolH"), Users_Digits) <> 0 Then Y += 20 : e.Graphics.DrawString("حسم", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat) : e.Graphics.DrawString(Math.Round(MyDR("SSolH"), Users_Digits) & "-", TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
                    If Math.Round(MyDR("SMVAT"), Users_Digits) <> 0 Then Y += 20 : e.Graphics.DrawString("ضريبة", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat) : e.Graphics.DrawString(Math.Round(MyDR("SMVAT"), Users_Digits), TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
                    If Math.Round(MyDR("SSolOther"), Users_Digits) <> 0 Then Y += 20 : e.Graphics.DrawString("إضافي", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat) : e.Graphics.DrawString(Math.Round(MyDR("SSolOther"), Users_Digits), TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
                    If Math.Round(MyDR("STotal"), Users_Digits) <> 0 Then Y += 20 : e.Graphics.DrawString("المجموع", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat) : e.Graphics.DrawString(Math.Round(MyDR("STotal"), Users_Digits), TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
                    MyDR.Close()

                End If

            End If

            ' Each row, together with any group sums printed after it, is followed by a 20-unit
            ' step.
            Y += 20

        Next

        ' A rule follows. Then come Cash, Credit and Debit from the last refresh, each only if
        ' nonzero, a second rule, the grand Total if nonzero, and a closing rule.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Y, 265, 1))

        If Cash <> 0 Then
            e.Graphics.DrawString("نقداً", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat)
            e.Graphics.DrawString(Cash, TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
            Y += 20
        End If

        If Credit <> 0 Then
            e.Graphics.DrawString("بطاقة إئتمان", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat)
            e.Graphics.DrawString(Credit, TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
            Y += 20
        End If

        If Debit <> 0 Then
            e.Graphics.DrawString("على الحساب", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat)
            e.Graphics.DrawString(Debit, TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
            Y += 20
        End If

        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Y, 265, 1))

        If Total <> 0 Then
            e.Graphics.DrawString("المجموع العام", TFont_Bold, Brushes.Black, New RectangleF(115, Y, 155, 20), StrFormat)
            e.Graphics.DrawString(Total, TFont_Bold, Brushes.Black, New RectangleF(5, Y, 70, 20), StrFormat)
            Y += 20
        End If

        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Y, 265, 1))

        TFont.Dispose()
        TFont_Bold.Dispose()
        TFont_Bold_14.Dispose()

        ' Ends the job after this page. Every row is drawn on this single page.
        e.HasMorePages = False
    End Sub

End Class
