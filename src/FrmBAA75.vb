' Builds a sales summary report from the Stock_F table for the date range in FDate and TDate and
' shows it in the grid DG, grouped by day, month or year depending on TPay. Flex_Ref is the single
' refresh path: it calls Reading_Record to rebuild the shared SWhere clause, runs the grouping
' query for the active database type, labels the columns, then runs a second query for the grand
' totals shown in four labels. The Load handler, the date pickers, the F5 key, P07 and TPay all
' funnel into Flex_Ref. The print button P06 and the Excel export P09 read whatever the last
' refresh left in the grid and labels.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Public Class FrmBAA75
    ''' <summary>
    ''' DT1, DT2 and DT3 hold the day, month and year result sets respectively, so each grouping
    ''' level loads into its own table.
    ''' </summary>
    Dim DT1 As New DataTable, DT2 As New DataTable, DT3 As New DataTable, Ok As Boolean = False
    ''' <summary>
    ''' Holds the WHERE clause that Reading_Record writes and every query in Flex_Ref appends after
    ''' the table name.
    ''' </summary>
    Dim SWhere As String = ""
    ''' <summary>
    ''' While False, Reading_Record adds a Number = 0 condition; the Load handler keeps it False
    ''' until the first TPay selection has been made.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Writes the filter into SS by reference, replacing any earlier value. Under On Error Resume
    ''' Next a failing statement is skipped and execution continues with the next line.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Both ends of BETWEEN are inclusive. SQL Server and MySQL get the R_Date-formatted
            ' dates in single quotes, while Access gets them wrapped in # signs.
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Only rows whose NoInv holds this fixed label are counted in every query that uses the
        ' clause.
        SS &= " And [NoInv] = 'نقاط البيع'"
        If Is_SP = False Then
            SS &= " And [Number] = 0"
        End If
        ' The finished clause goes through Replace_MySql only for MySQL, whose queries below write
        ' column names without the square brackets used here.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub

    ''' <summary>
    ''' Print (P06) and Excel export (P09) are enabled only while the grid has at least one row, so
    ''' neither can act on an empty result.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = True : P09.Enabled = True
        Else
            P06.Enabled = False : P09.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Refreshes grid and totals. The grid is unbound and all three tables are cleared before any
    ''' query runs, so a switch between grouping levels never shows rows left over from another
    ''' table.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT1.Clear()
        DT2.Clear()
        DT3.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then

            ' TPay index 0 groups by calendar day, 1 by month and 2 by year, and the rows are
            ' ordered oldest first. Each row splits Sum(SolNet) by the TSaleE value. For example,
            ' one day with rows of 12.5 'Eat in Price', 7.25 'Takeaway Price' and 3 'Delivery
            ' Price' gives EatIn 12.5, Takeaway 7.25, Delivery 3, SSolNet 22.75 and CNumber 3. A
            ' row with any other TSaleE adds to SSolNet and CNumber but to none of the three
            ' channel columns.
            If TPay.SelectedIndex = 0 Then
                ' Users_Digits is the decimal-place count passed to Round, and it is concatenated
                ' straight into the SQL text.
                GSQLCmd = New SqlCommand("SELECT Day([Date]) AS SDay, Month([Date]) AS SMonth, Year([Date]) AS SYear, Round(Sum(CASE WHEN [TSaleE] = 'Eat in Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN [TSaleE] = 'Takeaway Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN [TSaleE] = 'Delivery Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet, Count([Number]) AS CNumber FROM Stock_F" & SWhere & " Group By Day([Date]), Month([Date]), Year([Date]) Order By Year([Date]), Month([Date]), Day([Date])", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader : DT1.Load(GDR) : DG.DataSource = DT1 : GDR.Close() : S_Enabled()
            ElseIf TPay.SelectedIndex = 1 Then
                GSQLCmd = New SqlCommand("SELECT Month([Date]) AS SMonth, Year([Date]) AS SYear, Round(Sum(CASE WHEN [TSaleE] = 'Eat in Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN [TSaleE] = 'Takeaway Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN [TSaleE] = 'Delivery Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet, Count([Number]) AS CNumber FROM Stock_F" & SWhere & " Group By Month([Date]), Year([Date]) Order By Year([Date]), Month([Date])", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader : DT2.Load(GDR) : DG.DataSource = DT2 : GDR.Close() : S_Enabled()
            ElseIf TPay.SelectedIndex = 2 Then
                GSQLCmd = New SqlCommand("SELECT Year([Date]) AS SYear, Round(Sum(CASE WHEN [TSaleE] = 'Eat in Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN [TSaleE] = 'Takeaway Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN [TSaleE] = 'Delivery Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet, Count([Number]) AS CNumber FROM Stock_F" & SWhere & " Group By Year([Date]) Order By Year([Date])", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader : DT3.Load(GDR) : DG.DataSource = DT3 : GDR.Close() : S_Enabled()
            End If

        ElseIf DatabaseType = DatabaseTypes.Access Then

            If TPay.SelectedIndex = 0 Then
                ' The Access branch uses IIf where the other engines use CASE WHEN; the columns
                ' and grouping are the same as in the SQL Server branch.
                AccessCmd = New OleDbCommand("SELECT Day([Date]) AS SDay, Month([Date]) AS SMonth, Year([Date]) AS SYear, Round(Sum(IIf ([TSaleE] = 'Eat in Price', [SolNet], 0)), " & Users_Digits & ") AS EatIn, Round(Sum(IIf ([TSaleE] = 'Takeaway Price', [SolNet], 0)), " & Users_Digits & ") AS Takeaway, Round(Sum(IIf ([TSaleE] = 'Delivery Price', [SolNet], 0)), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet, Count([Number]) AS CNumber FROM Stock_F" & SWhere & " Group By Day([Date]), Month([Date]), Year([Date]) Order By Year([Date]), Month([Date]), Day([Date])", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader : DT1.Load(AccessDR) : DG.DataSource = DT1 : AccessDR.Close() : S_Enabled()
            ElseIf TPay.SelectedIndex = 1 Then
                AccessCmd = New OleDbCommand("SELECT Month([Date]) AS SMonth, Year([Date]) AS SYear, Round(Sum(IIf ([TSaleE] = 'Eat in Price', [SolNet], 0)), " & Users_Digits & ") AS EatIn, Round(Sum(IIf ([TSaleE] = 'Takeaway Price', [SolNet], 0)), " & Users_Digits & ") AS Takeaway, Round(Sum(IIf ([TSaleE] = 'Delivery Price', [SolNet], 0)), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet, Count([Number]) AS CNumber FROM Stock_F" & SWhere & " Group By Month([Date]), Year([Date]) Order By Year([Date]), Month([Date])", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader : DT2.Load(AccessDR) : DG.DataSource = DT2 : AccessDR.Close() : S_Enabled()
            ElseIf TPay.SelectedIndex = 2 Then
                AccessCmd = New OleDbCommand("SELECT Year([Date]) AS SYear, Round(Sum(IIf ([TSaleE] = 'Eat in Price', [SolNet], 0)), " & Users_Digits & ") AS EatIn, Round(Sum(IIf ([TSaleE] = 'Takeaway Price', [SolNet], 0)), " & Users_Digits & ") AS Takeaway, Round(Sum(IIf ([TSaleE] = 'Delivery Price', [SolNet], 0)), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet, Count([Number]) AS CNumber FROM Stock_F" & SWhere & " Group By Year([Date]) Order By Year([Date])", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader : DT3.Load(AccessDR) : DG.DataSource = DT3 : AccessDR.Close() : S_Enabled()
            End If

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            If TPay.SelectedIndex = 0 Then
                ' The MySQL text uses bare column names, matching the clause already passed
                ' through Replace_MySql.
                MySQLCmd = New MySqlCommand("SELECT Day(Date) AS SDay, Month(Date) AS SMonth, Year(Date) AS SYear, Round(Sum(CASE WHEN TSaleE = 'Eat in Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN TSaleE = 'Takeaway Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN TSaleE = 'Delivery Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum(SolNet), " & Users_Digits & ") AS SSolNet, Count(Number) AS CNumber FROM Stock_F" & SWhere & " Group By Day(Date), Month(Date), Year(Date) Order By Year(Date), Month(Date), Day(Date)", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader : DT1.Load(MyDR) : DG.DataSource = DT1 : MyDR.Close() : S_Enabled()
            ElseIf TPay.SelectedIndex = 1 Then
                MySQLCmd = New MySqlCommand("SELECT Month(Date) AS SMonth, Year(Date) AS SYear, Round(Sum(CASE WHEN TSaleE = 'Eat in Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN TSaleE = 'Takeaway Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN TSaleE = 'Delivery Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum(SolNet), " & Users_Digits & ") AS SSolNet, Count(Number) AS CNumber FROM Stock_F" & SWhere & " Group By Month(Date), Year(Date) Order By Year(Date), Month(Date)", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader : DT2.Load(MyDR) : DG.DataSource = DT2 : MyDR.Close() : S_Enabled()
            ElseIf TPay.SelectedIndex = 2 Then
                MySQLCmd = New MySqlCommand("SELECT Year(Date) AS SYear, Round(Sum(CASE WHEN TSaleE = 'Eat in Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN TSaleE = 'Takeaway Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN TSaleE = 'Delivery Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum(SolNet), " & Users_Digits & ") AS SSolNet, Count(Number) AS CNumber FROM Stock_F" & SWhere & " Group By Year(Date) Order By Year(Date)", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader : DT3.Load(MyDR) : DG.DataSource = DT3 : MyDR.Close() : S_Enabled()
            End If

        End If

        ' Headers and widths are set by column index, so they must follow the SELECT order above.
        ' Day view has 8 columns (0 to 7), month view 7 and year view 6, and in each the last
        ' column, the invoice count, fills the remaining width.
        If TPay.SelectedIndex = 0 Then
            DG.Columns(0).HeaderText = "اليوم" : DG.Columns(1).HeaderText = "الشهر" : DG.Columns(2).HeaderText = "السنة" : DG.Columns(3).HeaderText = "مبيعات طاولة" : DG.Columns(4).HeaderText = "مبيعات سفري" : DG.Columns(5).HeaderText = "مبيعات توصيل" : DG.Columns(6).HeaderText = "إجمالي المبيعات" : DG.Columns(7).HeaderText = "عدد الفواتير"
            DG.Columns(0).Width = 60 : DG.Columns(1).Width = 60 : DG.Columns(2).Width = 60 : DG.Columns(3).Width = 150 : DG.Columns(4).Width = 150 : DG.Columns(5).Width = 150 : DG.Columns(6).Width = 150 : DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ElseIf TPay.SelectedIndex = 1 Then
            DG.Columns(0).HeaderText = "الشهر" : DG.Columns(1).HeaderText = "السنة" : DG.Columns(2).HeaderText = "مبيعات طاولة" : DG.Columns(3).HeaderText = "مبيعات سفري" : DG.Columns(4).HeaderText = "مبيعات توصيل" : DG.Columns(5).HeaderText = "إجمالي المبيعات" : DG.Columns(6).HeaderText = "عدد الفواتير"
            DG.Columns(0).Width = 60 : DG.Columns(1).Width = 60 : DG.Columns(2).Width = 150 : DG.Columns(3).Width = 150 : DG.Columns(4).Width = 150 : DG.Columns(5).Width = 150 : DG.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ElseIf TPay.SelectedIndex = 2 Then
            DG.Columns(0).HeaderText = "السنة" : DG.Columns(1).HeaderText = "مبيعات طاولة" : DG.Columns(2).HeaderText = "مبيعات سفري" : DG.Columns(3).HeaderText = "مبيعات توصيل" : DG.Columns(4).HeaderText = "إجمالي المبيعات" : DG.Columns(5).HeaderText = "عدد الفواتير"
            DG.Columns(0).Width = 60 : DG.Columns(1).Width = 150 : DG.Columns(2).Width = 150 : DG.Columns(3).Width = 150 : DG.Columns(4).Width = 150 : DG.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If

        ' The totals query runs only when the grid has rows. It reuses the command object the
        ' grouping query just created and changes only its CommandText, so it depends on that
        ' branch having run first.
        If DG.RowCount > 0 Then

            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The totals use the same filter and rounding as the grid, so each label equals
                ' the sum of the matching grid column, apart from rounding differences. Math.Round
                ' is applied again to the value read back.
                GSQLCmd.CommandText = "Select Round(Sum(CASE WHEN [TSaleE] = 'Eat in Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN [TSaleE] = 'Takeaway Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN [TSaleE] = 'Delivery Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet From [Stock_F]" & SWhere
                GDR = GSQLCmd.ExecuteReader() : GDR.Read() : EatIn.Text = "مبيعات طاولة : " & Math.Round(GDR("EatIn"), Users_Digits) : Takeaway.Text = "مبيعات سفري : " & Math.Round(GDR("Takeaway"), Users_Digits) : Delivery.Text = "مبيعات توصيل : " & Math.Round(GDR("Delivery"), Users_Digits) : Total.Text = "إجمالي المبيعات : " & Math.Round(GDR("SSolNet"), Users_Digits) : GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Round(Sum(IIf ([TSaleE] = 'Eat in Price', [SolNet], 0)), " & Users_Digits & ") AS EatIn, Round(Sum(IIf ([TSaleE] = 'Takeaway Price', [SolNet], 0)), " & Users_Digits & ") AS Takeaway, Round(Sum(IIf ([TSaleE] = 'Delivery Price', [SolNet], 0)), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet From [Stock_F]" & SWhere : AccessDR = AccessCmd.ExecuteReader() : AccessDR.Read() : EatIn.Text = "مبيعات طاولة : " & Math.Round(AccessDR("EatIn"), Users_Digits) : Takeaway.Text = "مبيعات سفري : " & Math.Round(AccessDR("Takeaway"), Users_Digits) : Delivery.Text = "مبيعات توصيل : " & Math.Round(AccessDR("Delivery"), Users_Digits) : Total.Text = "إجمالي المبيعات : " & Math.Round(AccessDR("SSolNet"), Users_Digits) : AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Round(Sum(CASE WHEN TSaleE = 'Eat in Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN TSaleE = 'Takeaway Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN TSaleE = 'Delivery Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum(SolNet), " & Users_Digits & ") AS SSolNet From Stock_F" & SWhere : MyDR = MySQLCmd.ExecuteReader() : MyDR.Read() : EatIn.Text = "مبيعات طاولة : " & Math.Round(MyDR("EatIn"), Users_Digits) : Takeaway.Text = "مبيعات سفري : " & Math.Round(MyDR("Takeaway"), Users_Digits) : Delivery.Text = "مبيعات توصيل : " & Math.Round(MyDR("Delivery"), Users_Digits) : Total.Text = "إجمالي المبيعات : " & Math.Round(MyDR("SSolNet"), Users_Digits) : MyDR.Close()
            End If

        Else
            ' With no rows, the labels are reset to zero instead of querying, so they never keep
            ' totals from an earlier range.
            EatIn.Text = "مبيعات طاولة : 0" : Takeaway.Text = "مبيعات سفري : 0" : Delivery.Text = "مبيعات توصيل : 0" : Total.Text = "إجمالي المبيعات : 0"
        End If
        ' Each of the four labels takes a quarter of SubTotal's width, with CInt rounding the
        ' result; for example, a width of 803 gives 200.75, which becomes 201 each.
        EatIn.Width = CInt(SubTotal.Width / 4) : Takeaway.Width = CInt(SubTotal.Width / 4) : Delivery.Width = CInt(SubTotal.Width / 4) : Total.Width = CInt(SubTotal.Width / 4)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs for every cell that is formatted and resets the grid-wide styles each time, which gives
    ''' cyan rows alternating with white ones.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reruns the report with the current dates and grouping.
    ''' </summary>
    Private Sub FrmBAA75_KeyDown(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub

    Private Sub FrmBAA75_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Is_SP is False while Get_Dates runs and while TPay.Text is set to the first item. Any
        ' refresh fired by that selection change therefore filters on Number = 0. Is_SP is then
        ' set to True and Flex_Ref runs again without that condition.
        Is_SP = False : Get_Dates(FDate.Value, TDate.Value, "Stock_F") : TPay.Text = TPay.Items(0) : Is_SP = True : Flex_Ref()
    End Sub

    ''' <summary>
    ''' Empties all three result tables when the form closes.
    ''' </summary>
    Private Sub FrmBAA75_FormClosing(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing
        DT1.Clear() : DT2.Clear() : DT3.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Header carries the FDate to TDate range, and Footer joins the four totals labels exactly as
    ''' the last refresh left them. Both are set before the grid is passed to Print_DataGridView.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "جدول المبيعات اليومية - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value : Footer = EatIn.Text & "    " & Takeaway.Text & "    " & Delivery.Text & "    " & Total.Text : ClassPrinterA.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Calls Get_Dates with both pickers and the Stock_F table name, then rebuilds the report.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F") : Flex_Ref()
    End Sub

    ''' <summary>
    ''' Hands the current grid to ExpExcelA and shows it modally over this form.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Handles the Enter key in both date pickers, so a typed date can be applied without using the
    ''' mouse.
    ''' </summary>
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Each change of grouping level rebuilds SWhere and the grid, because the column count and the
    ''' headers depend on the selected index.
    ''' </summary>
    Private Sub TPay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPay.SelectedIndexChanged
        Flex_Ref()
    End Sub

End Class
