''' <summary>
''' Shows restaurant-style sales from Stock_F totalled per day, month or year, split into eat-in,
''' takeaway and delivery amounts with an invoice count. Reading_Record builds a shared WHERE clause
''' in SWhere from the two date pickers. Flex_Ref then runs the grouped query on whichever database
''' engine is active, binds the result to DG, and runs a second query with the same clause for the
''' summary labels. Refreshes come from load, the F5 key, Enter in either date picker, the refresh
''' button and a change of the grouping combo TPay. Printing and Excel export read the grid and
''' labels as the last refresh left them.
''' </summary>
Public Class FrmBAE75
    ''' <summary>
    ''' DT1 holds the per-day result, DT2 the per-month result and DT3 the per-year result; Flex_Ref
    ''' clears all three on every refresh and fills only the one matching TPay.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim DT3 As New DataTable
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Last WHERE clause built by Reading_Record; the grid query and the totals query in the same
    ''' refresh both append it, so they cover the same rows.
    ''' </summary>
    Dim SWhere As String = ""
    ''' <summary>
    ''' Kept False during Load's setup so that any refresh raised in that window adds the extra
    ''' Number = 0 condition; it is set True before Load's own refresh.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Writes the clause into SS by reference, replacing any earlier value; with On Error Resume
    ''' Next, a failed step leaves SS partly built rather than stopping.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Both ends of the range are inclusive and formatted with R_Date; SQL Server and MySQL
            ' take quoted literals, Access takes #-delimited ones.
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Restricts the rows to those whose NoInv equals this fixed literal, so only invoices of
        ' that one kind are summed.
        SS &= " And [NoInv] = '" & "نقاط البيع" & "'"
        If Not Is_SP Then SS &= " And [Number] = 0"

        ' The MySQL text is passed through Replace_MySql as a whole after all conditions are
        ' appended, so those conditions go through it as well.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub

    ''' <summary>
    ''' Printing (P06) and export (P09) are enabled only while the grid has at least one row, so
    ''' neither works on an empty result.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = True
            P09.Enabled = True
        Else
            P06.Enabled = False
            P09.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the clause, detaches and empties the grid, then loads one of three groupings chosen
    ''' by TPay.SelectedIndex: 0 per day, 1 per month, 2 per year. Each sale's SolNet goes into
    ''' EatIn, Takeaway or Delivery by its TSaleE text, and SSolNet sums every row. For example, one
    ''' 'Eat in Price' sale of 10 and one 'Delivery Price' sale of 5 on the same day give EatIn 10,
    ''' Takeaway 0, Delivery 5, SSolNet 15, CNumber 2. SSolNet also counts rows whose TSaleE matches
    ''' none of the three texts, so it can exceed their sum.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)

        ' The binding is fully cleared before the tables are emptied, so the grid is not showing a
        ' table while that table is cleared.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT1.Clear()
        DT2.Clear()
        DT3.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            If TPay.SelectedIndex = 0 Then
                ' Users_Digits is placed straight into the SQL as the decimal places for Round.
                ' Ordering is by year, then month, then day, so the rows run in date order.
                GSQLCmd = New SqlClient.SqlCommand("SELECT Day([Date]) AS SDay, Month([Date]) AS SMonth, Year([Date]) AS SYear, Round(Sum(CASE WHEN [TSaleE] = 'Eat in Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN [TSaleE] = 'Takeaway Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN [TSaleE] = 'Delivery Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet, Count([Number]) AS CNumber FROM Stock_F" & SWhere & " Group By Day([Date]), Month([Date]), Year([Date]) Order By Year([Date]), Month([Date]), Day([Date])", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT1.Load(GDR)
                DG.DataSource = DT1
                GDR.Close()
                S_Enabled()
            ElseIf TPay.SelectedIndex = 1 Then
                GSQLCmd = New SqlClient.SqlCommand("SELECT Month([Date]) AS SMonth, Year([Date]) AS SYear, Round(Sum(CASE WHEN [TSaleE] = 'Eat in Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN [TSaleE] = 'Takeaway Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN [TSaleE] = 'Delivery Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet, Count([Number]) AS CNumber FROM Stock_F" & SWhere & " Group By Month([Date]), Year([Date]) Order By Year([Date]), Month([Date])", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT2.Load(GDR)
                DG.DataSource = DT2
                GDR.Close()
                S_Enabled()
            ElseIf TPay.SelectedIndex = 2 Then
                GSQLCmd = New SqlClient.SqlCommand("SELECT Year([Date]) AS SYear, Round(Sum(CASE WHEN [TSaleE] = 'Eat in Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN [TSaleE] = 'Takeaway Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN [TSaleE] = 'Delivery Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet, Count([Number]) AS CNumber FROM Stock_F" & SWhere & " Group By Year([Date]) Order By Year([Date])", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT3.Load(GDR)
                DG.DataSource = DT3
                GDR.Close()
                S_Enabled()
            End If
        ElseIf DatabaseType = DatabaseTypes.Access Then
            If TPay.SelectedIndex = 0 Then
                AccessCmd = New OleDb.OleDbCommand("SELECT Day([Date]) AS SDay, Month([Date]) AS SMonth, Year([Date]) AS SYear, Round(Sum(IIf ([TSaleE] = 'Eat in Price', [SolNet], 0)), " & Users_Digits & ") AS EatIn, Round(Sum(IIf ([TSaleE] = 'Takeaway Price', [SolNet], 0)), " & Users_Digits & ") AS Takeaway, Round(Sum(IIf ([TSaleE] = 'Delivery Price', [SolNet], 0)), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet, Count([Number]) AS CNumber FROM Stock_F" & SWhere & " Group By Day([Date]), Month([Date]), Year([Date]) Order By Year([Date]), Month([Date]), Day([Date])", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT1.Load(AccessDR)
                DG.DataSource = DT1
                AccessDR.Close()
                S_Enabled()
            ElseIf TPay.SelectedIndex = 1 Then
                AccessCmd = New OleDb.OleDbCommand("SELECT Month([Date]) AS SMonth, Year([Date]) AS SYear, Round(Sum(IIf ([TSaleE] = 'Eat in Price', [SolNet], 0)), " & Users_Digits & ") AS EatIn, Round(Sum(IIf ([TSaleE] = 'Takeaway Price', [SolNet], 0)), " & Users_Digits & ") AS Takeaway, Round(Sum(IIf ([TSaleE] = 'Delivery Price', [SolNet], 0)), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet, Count([Number]) AS CNumber FROM Stock_F" & SWhere & " Group By Month([Date]), Year([Date]) Order By Year([Date]), Month([Date])", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT2.Load(AccessDR)
                DG.DataSource = DT2
                AccessDR.Close()
                S_Enabled()
            ElseIf TPay.SelectedIndex = 2 Then
                AccessCmd = New OleDb.OleDbCommand("SELECT Year([Date]) AS SYear, Round(Sum(IIf ([TSaleE] = 'Eat in Price', [SolNet], 0)), " & Users_Digits & ") AS EatIn, Round(Sum(IIf ([TSaleE] = 'Takeaway Price', [SolNet], 0)), " & Users_Digits & ") AS Takeaway, Round(Sum(IIf ([TSaleE] = 'Delivery Price', [SolNet], 0)), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet, Count([Number]) AS CNumber FROM Stock_F" & SWhere & " Group By Year([Date]) Order By Year([Date])", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT3.Load(AccessDR)
                DG.DataSource = DT3
                AccessDR.Close()
                S_Enabled()
            End If
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            If TPay.SelectedIndex = 0 Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Day(Date) AS SDay, Month(Date) AS SMonth, Year(Date) AS SYear, Round(Sum(CASE WHEN TSaleE = 'Eat in Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN TSaleE = 'Takeaway Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN TSaleE = 'Delivery Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum(SolNet), " & Users_Digits & ") AS SSolNet, Count(Number) AS CNumber FROM Stock_F" & SWhere & " Group By Day(Date), Month(Date), Year(Date) Order By Year(Date), Month(Date), Day(Date)", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT1.Load(MyDR)
                DG.DataSource = DT1
                MyDR.Close()
                S_Enabled()
            ElseIf TPay.SelectedIndex = 1 Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Month(Date) AS SMonth, Year(Date) AS SYear, Round(Sum(CASE WHEN TSaleE = 'Eat in Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN TSaleE = 'Takeaway Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN TSaleE = 'Delivery Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum(SolNet), " & Users_Digits & ") AS SSolNet, Count(Number) AS CNumber FROM Stock_F" & SWhere & " Group By Month(Date), Year(Date) Order By Year(Date), Month(Date)", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT2.Load(MyDR)
                DG.DataSource = DT2
                MyDR.Close()
                S_Enabled()
            ElseIf TPay.SelectedIndex = 2 Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Year(Date) AS SYear, Round(Sum(CASE WHEN TSaleE = 'Eat in Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN TSaleE = 'Takeaway Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN TSaleE = 'Delivery Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum(SolNet), " & Users_Digits & ") AS SSolNet, Count(Number) AS CNumber FROM Stock_F" & SWhere & " Group By Year(Date) Order By Year(Date)", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT3.Load(MyDR)
                DG.DataSource = DT3
                MyDR.Close()
                S_Enabled()
            End If
        End If

        ' Column positions follow each query's SELECT order, so a column added to or moved in a
        ' query must be matched here. The last column (the invoice count) fills the remaining
        ' width.
        If TPay.SelectedIndex = 0 Then
            DG.Columns(0).HeaderText = "Day"
            DG.Columns(1).HeaderText = "Month"
            DG.Columns(2).HeaderText = "Year"
            DG.Columns(3).HeaderText = "Eat In Sale"
            DG.Columns(4).HeaderText = "Takeaway Sale"
            DG.Columns(5).HeaderText = "Delivery Sale"
            DG.Columns(6).HeaderText = "Total Sales"
            DG.Columns(7).HeaderText = "Invoices Qty"

            DG.Columns(0).Width = 60
            DG.Columns(1).Width = 60
            DG.Columns(2).Width = 60
            DG.Columns(3).Width = 150
            DG.Columns(4).Width = 150
            DG.Columns(5).Width = 150
            DG.Columns(6).Width = 150

            DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ElseIf TPay.SelectedIndex = 1 Then
            DG.Columns(0).HeaderText = "Month"
            DG.Columns(1).HeaderText = "Year"
            DG.Columns(2).HeaderText = "Eat In Sale"
            DG.Columns(3).HeaderText = "Takeaway Sale"
            DG.Columns(4).HeaderText = "Delivery Sale"
            DG.Columns(5).HeaderText = "Total Sales"
            DG.Columns(6).HeaderText = "Invoices Qty"

            DG.Columns(0).Width = 60
            DG.Columns(1).Width = 60
            DG.Columns(2).Width = 150
            DG.Columns(3).Width = 150
            DG.Columns(4).Width = 150
            DG.Columns(5).Width = 150

            DG.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ElseIf TPay.SelectedIndex = 2 Then
            DG.Columns(0).HeaderText = "Year"
            DG.Columns(1).HeaderText = "Eat In Sale"
            DG.Columns(2).HeaderText = "Takeaway Sale"
            DG.Columns(3).HeaderText = "Delivery Sale"
            DG.Columns(4).HeaderText = "Total Sales"
            DG.Columns(5).HeaderText = "Invoices Qty"

            DG.Columns(0).Width = 60
            DG.Columns(1).Width = 150
            DG.Columns(2).Width = 150
            DG.Columns(3).Width = 150
            DG.Columns(4).Width = 150

            DG.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End If

        ' The totals query reuses the command object created for the grid query, keeping its
        ' connection, and only swaps its text. It has no GROUP BY, so it returns one row covering
        ' the whole filtered range.
        If DG.RowCount > 0 Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Round(Sum(CASE WHEN [TSaleE] = 'Eat in Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN [TSaleE] = 'Takeaway Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN [TSaleE] = 'Delivery Price' THEN [SolNet] ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet From [Stock_F]" & SWhere
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' Values rounded in SQL are rounded again client-side with the same digit count
                ' before being shown in the labels.
                EatIn.Text = "Eat In : " & Math.Round(GDR("EatIn"), Users_Digits)
                Takeaway.Text = "Takeaway : " & Math.Round(GDR("Takeaway"), Users_Digits)
                Delivery.Text = "Delivery : " & Math.Round(GDR("Delivery"), Users_Digits)
                Total.Text = "Total Sales : " & Math.Round(GDR("SSolNet"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Round(Sum(IIf ([TSaleE] = 'Eat in Price', [SolNet], 0)), " & Users_Digits & ") AS EatIn, Round(Sum(IIf ([TSaleE] = 'Takeaway Price', [SolNet], 0)), " & Users_Digits & ") AS Takeaway, Round(Sum(IIf ([TSaleE] = 'Delivery Price', [SolNet], 0)), " & Users_Digits & ") AS Delivery, Round(Sum([SolNet]), " & Users_Digits & ") AS SSolNet From [Stock_F]" & SWhere
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                EatIn.Text = "Eat In : " & Math.Round(AccessDR("EatIn"), Users_Digits)
                Takeaway.Text = "Takeaway : " & Math.Round(AccessDR("Takeaway"), Users_Digits)
                Delivery.Text = "Delivery : " & Math.Round(AccessDR("Delivery"), Users_Digits)
                Total.Text = "Total Sales : " & Math.Round(AccessDR("SSolNet"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Round(Sum(CASE WHEN TSaleE = 'Eat in Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS EatIn, Round(Sum(CASE WHEN TSaleE = 'Takeaway Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Takeaway, Round(Sum(CASE WHEN TSaleE = 'Delivery Price' THEN SolNet ELSE 0 END), " & Users_Digits & ") AS Delivery, Round(Sum(SolNet), " & Users_Digits & ") AS SSolNet From Stock_F" & SWhere
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                EatIn.Text = "Eat In : " & Math.Round(MyDR("EatIn"), Users_Digits)
                Takeaway.Text = "Takeaway : " & Math.Round(MyDR("Takeaway"), Users_Digits)
                Delivery.Text = "Delivery : " & Math.Round(MyDR("Delivery"), Users_Digits)
                Total.Text = "Total Sales : " & Math.Round(MyDR("SSolNet"), Users_Digits)
                MyDR.Close()
            End If
        Else
            ' With no rows, the labels are reset to zero without querying, so no totals from an
            ' earlier range remain on screen.
            EatIn.Text = "Eat In : 0"
            Takeaway.Text = "Takeaway : 0"
            Delivery.Text = "Delivery : 0"
            Total.Text = "Total Sales : 0"
        End If

        ' Each label gets a quarter of SubTotal's width; the Double result is converted to Integer
        ' with half-to-even rounding, e.g. 802 / 4 = 200.5 becomes 200.
        EatIn.Width = SubTotal.Width / 4
        Takeaway.Width = SubTotal.Width / 4
        Delivery.Width = SubTotal.Width / 4
        Total.Width = SubTotal.Width / 4

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs for every formatted cell and resets the grid-wide styles, which gives rows alternating
    ''' cyan and white.
    ''' </summary>
    Private Sub DG_CellFormatting( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) _
        Handles DG.CellFormatting

        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 runs a full refresh with the current pickers and grouping.
    ''' </summary>
    Private Sub FrmBAE75_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close() _
        Else If e.KeyCode = Keys.F5 Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Passes the two picker values and the table name to Get_Dates, selects the first grouping,
    ''' then sets Is_SP to True. Setting TPay.Text can raise SelectedIndexChanged, so a refresh may
    ''' already run while Is_SP is False before the explicit one below.
    ''' </summary>
    Private Sub FrmBAE75_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        TPay.Text = TPay.Items(0)
        Is_SP = True

        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Emptying all three tables on close releases the loaded rows, whichever grouping was last
    ''' shown.
    ''' </summary>
    Private Sub FrmBAE75_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT1.Clear()
        DT2.Clear()
        DT3.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are assigned before the print call, which is given only the grid; the
        ' footer copies the label texts, so it shows the totals from the last refresh.
        Header = "Daily Sales Table - From " & FDate.Value & " To " & TDate.Value

        Footer = EatIn.Text & "    " & Takeaway.Text & "    " & Delivery.Text & "    " & Total.Text

        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Calls Get_Dates again with the pickers and the table name, then refreshes with whatever
    ''' values the pickers then hold.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")

        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' The export dialog gets the grid itself and is shown modally over this form.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Pressing Enter in either date picker reruns the query for the current range without using
    ''' the refresh button.
    ''' </summary>
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Changing the grouping reloads the grid, because each grouping fills a different table with a
    ''' different column layout.
    ''' </summary>
    Private Sub TPay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TPay.SelectedIndexChanged
        Flex_Ref()
    End Sub
End Class
