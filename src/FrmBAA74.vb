' Lists daily reports for a date range in a grid and shows their column totals in labels under it.
' The Option1 view shows raw ACC_S rows, and the other view shows per-date sums computed from
' Stock_F. Flex_Ref drives both: Reading_Record writes the shared SWhere filter from the date
' pickers and the NumInv search text, then Flex_Ref runs a grid query and a totals query with that
' same filter. Each query has a variant per DatabaseType (SQL Server, Access or MySQL). DT1 holds
' the ACC_S result and DT2 the grouped result; both are emptied before every reload and on close.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient

Public Class FrmBAA74

    ''' <summary>
    ''' Overwrites SS rather than appending to it, so the caller's previous filter is discarded;
    ''' Flex_Ref passes the SWhere field here before every query.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)

        On Error Resume Next

        '--------------------------------------------------------------------------------------------

        Dim Num As String = NumInv.Text
        ' MySQL string literals treat a backslash as an escape, so backslashes are doubled for
        ' MySQL only.
        If DatabaseType = DatabaseTypes.MySql Then Num = Replace(Num, "\", "\\")
        ' Doubling single quotes keeps the search text inside the literal: O'Brien becomes
        ' O''Brien.
        Num = Replace(Num, "'", "''")

        If (DatabaseType = DatabaseTypes.SQLServer) Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' Access date literals are delimited with # rather than quotes; the other two engines
            ' get the same R_Date-formatted text in quotes.
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' A substring match: searching 12 also matches 112 and 1203, and an empty box matches
        ' every non-null NumInv.
        SS = SS & " And [NumInv] Like '%" & Num & "%'"
        '--------------------------------------------------------------------------------------------
        If Is_SP = False Then SS = SS & " And [Number] = 0"

        ' The clause uses bracketed identifiers for all engines, and for MySQL the finished clause
        ' is passed through Replace_MySql before use.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)

    End Sub

    ''' <summary>
    ''' Printing (P06) and export (P09) are only offered when the grid has at least one row.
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

    Private Sub Flex_Ref()
        ' Any failed query, missing column or DBNull sum is skipped, so the affected total labels
        ' show 0. A failed totals query is reported.
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor

        '---------------------------------------------------------------------------------------
        Call Reading_Record(SWhere)

        ' Clearing DT1 and DT2 before loading matters because DataTable.Load appends to existing
        ' rows when no key matches, so each refresh would otherwise stack on the last one.
        With DG
            .DataBindings.Clear()
            .DataMember = ""
            DT1.Clear()
            .ClearSelection()
            .DataSource = Nothing
            '----------------------------
            DT2.Clear()
        End With

        '-------------------------------------------------------------

        If DatabaseType = DatabaseTypes.SQLServer Then


            ' Option1 shows one grid row per ACC_S record; otherwise Stock_F rows are grouped to
            ' one grid row per date.
            If Option1.Checked = True Then
                GSQLCmd = New SqlCommand("SELECT [Number], [NumInv], [Date], [Money], [SolM], [RMoney], [Code1], [Name1], [Code2], [Total], [NoInv], [Name2] FROM ACC_S" & SWhere & " Order By [Date]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT1.Load(GDR)
                DG.DataSource = DT1
                GDR.Close()
                '-----------------------------------------------------------------------------------------------------------------------------------------
                Call S_Enabled()
                '-----------------------------------------------------------------------------------------------------------------------------------------
            Else
                ' Per date, SCash sums SolD, SCredit sums SolPay - SolD and SDebit sums SolNet -
                ' SolPay; a row with SolD 10, SolPay 25, SolNet 30 adds 10, 15 and 5, and 30 to
                ' STotal. SolNet is also split by the TSaleE text, so a row whose TSaleE matches
                ' none of the three strings counts in STotal only.
                GSQLCmd = New SqlCommand("SELECT Max([Number]) AS MNumber, Count([NumInv]) AS CNumInv, [Date], Round(Sum([SolD]), 2) AS SCash, Round(Sum([SolPay] - [SolD]), 2) AS SCredit, Round(Sum([SolNet] - [SolPay]), 2) AS SDebit, Round(Sum(CASE WHEN [TSaleE] = 'Eat in Price' THEN [SolNet] ELSE 0 END), 2) AS SEatin, Round(Sum(CASE WHEN [TSaleE] = 'Takeaway Price' THEN [SolNet] ELSE 0 END), 2) AS STakeaway, Round(Sum(CASE WHEN [TSaleE] = 'Delivery Price' THEN [SolNet] ELSE 0 END), 2) AS SDelivery, Round(Sum([SolNet]), 2) AS STotal, Round(Sum([MVAT]), 2) AS SMVAT, Round(Sum([SolH]), 2) AS SSolH FROM Stock_F" & SWhere & " Group By [Date] Order By [Date]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT2.Load(GDR)
                DG.DataSource = DT2
                GDR.Close()
                '-----------------------------------------------------------------------------------------------------------------------------------------
                Call S_Enabled()
                '-----------------------------------------------------------------------------------------------------------------------------------------
            End If

        ElseIf DatabaseType = DatabaseTypes.Access Then
            If Option1.Checked = True Then
                AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [NumInv], [Date], [Money], [SolM], [RMoney], [Code1], [Name1], [Code2], [Total], [NoInv], [Name2] FROM ACC_S" & SWhere & " Order By [Date]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT1.Load(AccessDR)
                DG.DataSource = DT1
                AccessDR.Close()
                '-----------------------------------------------------------------------------------------------------------------------------------------
                Call S_Enabled()
                '-----------------------------------------------------------------------------------------------------------------------------------------
            Else
                ' Same columns as the SQL Server query, with IIf in place of CASE for Access.
                AccessCmd = New OleDb.OleDbCommand("SELECT Max([Number]) AS MNumber, Count([NumInv]) AS CNumInv, [Date], Round(Sum([SolD]), 2) AS SCash, Round(Sum([SolPay] - [SolD]), 2) AS SCredit, Round(Sum([SolNet] - [SolPay]), 2) AS SDebit, Round(Sum(IIf([TSaleE] = 'Eat in Price', [SolNet], 0)), 2) AS SEatin, Round(Sum(IIf([TSaleE] = 'Takeaway Price', [SolNet], 0)), 2) AS STakeaway, Round(Sum(IIf([TSaleE] = 'Delivery Price', [SolNet], 0)), 2) AS SDelivery, Round(Sum([SolNet]), 2) AS STotal, Round(Sum([MVAT]), 2) AS SMVAT, Round(Sum([SolH]), 2) AS SSolH FROM Stock_F" & SWhere & " Group By [Date] Order By [Date]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT2.Load(AccessDR)
                DG.DataSource = DT2
                AccessDR.Close()
                '-----------------------------------------------------------------------------------------------------------------------------------------
                Call S_Enabled()
                '-----------------------------------------------------------------------------------------------------------------------------------------
            End If

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            If Option1.Checked = True Then
                ' Same query without bracketed identifiers for MySQL.
                MySQLCmd = New MySqlCommand("SELECT Number, NumInv, Date, Money, SolM, RMoney, Code1, Name1, Code2, Total, NoInv, Name2 FROM ACC_S" & SWhere & " Order By Date", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT1.Load(MyDR)
                DG.DataSource = DT1
                MyDR.Close()
                '-----------------------------------------------------------------------------------------------------------------------------------------
                Call S_Enabled()
                '-----------------------------------------------------------------------------------------------------------------------------------------
            Else
                MySQLCmd = New MySqlCommand("SELECT " & _
                               "Max(Number) AS MNumber, Count(NumInv) AS CNumInv, Date, Round(Sum(SolD), 2) AS SCash, " & _
                               "Round(Sum(SolPay - SolD), 2) AS SCredit, " & _
                               "Round(Sum(SolNet - SolPay), 2) AS SDebit, Round(Sum(CASE WHEN TSaleE = 'Eat in Price' THEN SolNet ELSE 0 END), 2) AS SEatin, " & _
                               "Round(Sum(CASE WHEN TSaleE = 'Takeaway Price' THEN SolNet ELSE 0 END), 2) AS STakeaway, " & _
                               "Round(Sum(CASE WHEN TSaleE = 'Delivery Price' THEN SolNet ELSE 0 END), 2) AS SDelivery, " & _
                               "Round(Sum(SolNet), 2) AS STotal, Round(Sum(MVAT), 2) AS SMVAT, Round(Sum(SolH), 2) AS SSolH " & _
                               "FROM Stock_F" & SWhere & " Group By Date Order By Date", MySQLConnection)

                MyDR = MySQLCmd.ExecuteReader
                DT2.Load(MyDR)
                DG.DataSource = DT2
                MyDR.Close()
                '---------------------------------------------------------------------------------------------------------------------------------------------------------
                Call S_Enabled()
                '--------------------------------------------------------------------------------------------
            End If
        End If

        '-----------------------------------------------------------------------------------------------------------------------------------------
        DG.Columns(1).HeaderText = "رقم التقرير"
        DG.Columns(2).HeaderText = "تاريخ التقرير"
        DG.Columns(3).HeaderText = "نقداً"
        DG.Columns(4).HeaderText = "بطاقة إئتمان"
        DG.Columns(5).HeaderText = "على الحساب"
        DG.Columns(6).HeaderText = "طاولات"
        DG.Columns(7).HeaderText = "سفري"
        DG.Columns(8).HeaderText = "توصيل"
        DG.Columns(9).HeaderText = "الإجمالي"
        DG.Columns(10).HeaderText = "الضريبة"

        ' Column 11 is Name2 in the ACC_S view and SSolH in the grouped view, so its header and
        ' the NoVAT label tooltip change with the option.
        If Option1.Checked = True Then
            NoVAT.ToolTipText = "الإجمالي بدون ضريبة"
            DG.Columns(11).HeaderText = "بدون ضريبة"
        Else
            NoVAT.ToolTipText = "إجمالي الحسم"
            DG.Columns(11).HeaderText = "إجمالي الحسم"
        End If

        ' Column 0 (Number or MNumber) stays in the table but is hidden.
        DG.Columns(0).Visible = False

        DG.Columns(2).Width = 80
        DG.Columns(3).Width = 80
        DG.Columns(4).Width = 80
        DG.Columns(5).Width = 80
        DG.Columns(6).Width = 80
        DG.Columns(7).Width = 80
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 80
        DG.Columns(10).Width = 80
        DG.Columns(11).Width = 80
        ' Columns 2 to 11 are fixed at 80 pixels, and the report-number column takes whatever
        ' width is left.
        DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The labels start at zero, so a null sum, a failed query or no rows leaves 0 on screen.
        Cash.Text = "0"
        Card.Text = "0"
        Credit.Text = "0"
        Total.Text = "0"
        VAT.Text = "0"
        Eatin.Text = "0"
        Takeaway.Text = "0"
        Delivery.Text = "0"
        NoVAT.Text = "0"
        ' The totals query runs only when the grid query returned rows; it reuses the command
        ' object created for the grid by changing its CommandText.
        If DG.RowCount > 0 Then
            ' In the grouped view this counts dates, not invoices.
            TQty.Text = "التقارير : " & DG.Rows.Count
            ' Resetting Err here means the check after ExecuteReader reports only an error from
            ' that call.
            Err.Clear()
            If DatabaseType = DatabaseTypes.SQLServer Then

                If Option1.Checked = True Then
                    ' Money, RMoney, NoInv, Code1, Name1, Code2 and Name2 are cast to float before
                    ' summing, while SolM and Total are summed as stored. The aliases tie each
                    ' column to a label: Money to Cash, SolM to Card, RMoney to Credit, NoInv to
                    ' VAT, Code1/Name1/Code2 to Eatin/Takeaway/Delivery, Name2 to NoVAT.
                    GSQLCmd.CommandText = "Select Sum(CAST([Money] AS float)) AS SCash, Sum([SolM]) AS SCard, Sum(CAST([RMoney] AS float)) AS SCredit, Sum([Total]) AS STotal, Sum(CAST([NoInv] AS float)) AS SVAT, Sum(CAST([Code1] AS float)) AS Eatin, Sum(CAST([Name1] AS float)) AS Takeaway, Sum(CAST([Code2] AS float)) AS Delivery, Sum(CAST([Name2] AS float)) AS NoVAT From [ACC_S]" & SWhere
                Else

                    ' The grouped view's formulas summed over the whole range. The aliases shift
                    ' so the label code below is shared: the grid's SCredit (SolPay - SolD)
                    ' becomes SCard, and its SDebit (SolNet - SolPay) becomes SCredit.
                    GSQLCmd.CommandText = "Select Round(Sum([SolD]), 2) AS SCash, Round(Sum([SolPay] - [SolD]), 2) AS SCard, Round(Sum([SolNet] - [SolPay]), 2) AS SCredit, Round(Sum(CASE WHEN [TSaleE] = 'Eat in Price' THEN [SolNet] ELSE 0 END), 2) AS Eatin, Round(Sum(CASE WHEN [TSaleE] = 'Takeaway Price' THEN [SolNet] ELSE 0 END), 2) AS Takeaway, Round(Sum(CASE WHEN [TSaleE] = 'Delivery Price' THEN [SolNet] ELSE 0 END), 2) AS Delivery, Round(Sum([SolNet]), 2) AS STotal, Round(Sum([MVAT]), 2) AS SVAT, Round(Sum([SolH]), 2) AS NoVAT FROM Stock_F" & SWhere
                End If
                GDR = GSQLCmd.ExecuteReader
                If Err.Number <> 0 Then MsgBox(Err.Description)
                ' An aggregate query without Group By returns exactly one row, so a single Read
                ' positions on the totals.
                GDR.Read()

                ' Each total is rounded to Users_Digits decimals for display; with Users_Digits 2,
                ' a sum of 12.3456 shows as 12.35.
                NoVAT.Text = Math.Round(GDR!NoVAT, Users_Digits)
                Cash.Text = Math.Round(GDR!SCash, Users_Digits)
                Card.Text = Math.Round(GDR!SCard, Users_Digits)
                Credit.Text = Math.Round(GDR!SCredit, Users_Digits)
                Total.Text = Math.Round(GDR!STotal, Users_Digits)
                VAT.Text = Math.Round(GDR!SVAT, Users_Digits)

                Eatin.Text = Math.Round(GDR!Eatin, Users_Digits)
                Takeaway.Text = Math.Round(GDR!Takeaway, Users_Digits)
                Delivery.Text = Math.Round(GDR!Delivery, Users_Digits)

                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then

                If Option1.Checked = True Then
                    ' Access Val reads the leading number of a text value, so text that does not
                    ' start with digits counts as 0 in the sum.
                    AccessCmd.CommandText = "Select Sum(Val([Money])) AS SCash, Sum([SolM]) AS SCard, Sum(Val([RMoney])) AS SCredit, Sum([Total]) AS STotal, Sum(Val([NoInv])) AS SVAT, Sum(Val([Code1])) AS Eatin, Sum(Val([Name1])) AS Takeaway, Sum(Val([Code2])) AS Delivery, Sum(Val([Name2])) AS NoVAT From [ACC_S]" & SWhere
                Else
                    ' Same shifted aliases as the SQL Server totals, with IIf instead of CASE.
                    AccessCmd.CommandText = "SELECT Round(Sum([SolD]), 2) AS SCash, Round(Sum([SolPay] - [SolD]), 2) AS SCard, Round(Sum([SolNet] - [SolPay]), 2) AS SCredit, Round(Sum(IIf([TSaleE] = 'Eat in Price', [SolNet], 0)), 2) AS Eatin, Round(Sum(IIf([TSaleE] = 'Takeaway Price', [SolNet], 0)), 2) AS Takeaway, Round(Sum(IIf([TSaleE] = 'Delivery Price', [SolNet], 0)), 2) AS Delivery, Round(Sum([SolNet]), 2) AS STotal, Round(Sum([MVAT]), 2) AS SVAT, Round(Sum([SolH]), 2) AS NoVAT FROM Stock_F" & SWhere
                End If
                AccessDR = AccessCmd.ExecuteReader
                If Err.Number <> 0 Then MsgBox(Err.Description)
                AccessDR.Read()

                NoVAT.Text = Math.Round(AccessDR!NoVAT, Users_Digits)
                Cash.Text = Math.Round(AccessDR!SCash, Users_Digits)
                Card.Text = Math.Round(AccessDR!SCard, Users_Digits)
                Credit.Text = Math.Round(AccessDR!SCredit, Users_Digits)
                Total.Text = Math.Round(AccessDR!STotal, Users_Digits)
                VAT.Text = Math.Round(AccessDR!SVAT, Users_Digits)

                Eatin.Text = Math.Round(AccessDR!Eatin, Users_Digits)
                Takeaway.Text = Math.Round(AccessDR!Takeaway, Users_Digits)
                Delivery.Text = Math.Round(AccessDR!Delivery, Users_Digits)

                AccessDR.Close()


            ElseIf DatabaseType = DatabaseTypes.MySql Then

                If Option1.Checked = True Then
                    ' Each text column is cast to DECIMAL(12, Users_Digits) before summing; with
                    ' Users_Digits 2 that allows ten digits before the point.
                    MySQLCmd.CommandText = "Select Sum(CAST(Money AS DECIMAL(12, " & Users_Digits & "))) AS SCash, Sum(SolM) AS SCard, Sum(CAST(RMoney AS DECIMAL(12, " & Users_Digits & "))) AS SCredit, Sum(Total) AS STotal, Sum(CAST(NoInv AS DECIMAL(12, " & Users_Digits & "))) AS SVAT, Sum(CAST(Code1 AS DECIMAL(12, " & Users_Digits & "))) AS Eatin, Sum(CAST(Name1 AS DECIMAL(12, " & Users_Digits & "))) AS Takeaway, Sum(CAST(Code2 AS DECIMAL(12, " & Users_Digits & "))) AS Delivery, Sum(CAST(Name2 AS DECIMAL(12, " & Users_Digits & "))) AS NoVAT From ACC_S" & SWhere
                Else
                    ' Same shifted aliases as the SQL Server totals query.
                    MySQLCmd.CommandText = "SELECT Round(Sum(SolD), 2) AS SCash, Round(Sum(SolPay - SolD), 2) AS SCard, Round(Sum(SolNet - SolPay), 2) AS SCredit, Round(Sum(CASE WHEN TSaleE = 'Eat in Price' THEN SolNet ELSE 0 END), 2) AS Eatin, Round(Sum(CASE WHEN TSaleE = 'Takeaway Price' THEN SolNet ELSE 0 END), 2) AS Takeaway, Round(Sum(CASE WHEN TSaleE = 'Delivery Price' THEN SolNet ELSE 0 END), 2) AS Delivery, Round(Sum(SolNet), 2) AS STotal, Round(Sum(MVAT), 2) AS SVAT, Round(Sum(SolH), 2) AS NoVAT FROM Stock_F" & SWhere
                End If
                MyDR = MySQLCmd.ExecuteReader
                If Err.Number <> 0 Then MsgBox(Err.Description)
                MyDR.Read()

                NoVAT.Text = Math.Round(MyDR!NoVAT, Users_Digits)
                Cash.Text = Math.Round(MyDR!SCash, Users_Digits)
                Card.Text = Math.Round(MyDR!SCard, Users_Digits)
                Credit.Text = Math.Round(MyDR!SCredit, Users_Digits)
                Total.Text = Math.Round(MyDR!STotal, Users_Digits)
                VAT.Text = Math.Round(MyDR!SVAT, Users_Digits)

                Eatin.Text = Math.Round(MyDR!Eatin, Users_Digits)
                Takeaway.Text = Math.Round(MyDR!Takeaway, Users_Digits)
                Delivery.Text = Math.Round(MyDR!Delivery, Users_Digits)

                MyDR.Close()
            End If

        Else
            ' With no rows, no totals query runs and the labels keep the zeros set above.
            TQty.Text = "التقارير : 0"
        End If

        ' The ten labels each take a tenth of SubTotal's width; the result is converted to an
        ' integer width, so 1000 gives 100 each.
        TQty.Width = SubTotal.Width / 10
        Cash.Width = SubTotal.Width / 10
        Card.Width = SubTotal.Width / 10
        Credit.Width = SubTotal.Width / 10
        Total.Width = SubTotal.Width / 10
        VAT.Width = SubTotal.Width / 10

        Eatin.Width = SubTotal.Width / 10
        Takeaway.Width = SubTotal.Width / 10
        Delivery.Width = SubTotal.Width / 10
        NoVAT.Width = SubTotal.Width / 10

        ' On Error Resume Next carries execution here even after a failed step, so the wait cursor
        ' is always reset.
        Me.Cursor = Cursors.Default

    End Sub

    Dim Ok As Boolean = False
    ''' <summary>
    ''' The shared filter written by Reading_Record and appended to every grid and totals query.
    ''' </summary>
    Dim SWhere As String = ""
    ''' <summary>
    ''' Read by Reading_Record to decide whether to add the Number = 0 condition.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Sets the grid's row colours on every cell-format event: cyan rows alternating with white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' Escape closes the form; F5 reloads with the current dates, search text and option.
    ''' </summary>
    Private Sub FrmBAA74_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Is_SP is held False only while Get_Dates runs with the two pickers' values and the ACC_S
    ''' table name, then set True before the first refresh.
    ''' </summary>
    Private Sub FrmBAA74_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "ACC_S")
        Is_SP = True
        Flex_Ref()

    End Sub

    ''' <summary>
    ''' Empties both tables so their rows are released when the form closes.
    ''' </summary>
    Private Sub FrmBAA74_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        DT1.Clear()
        DT2.Clear()

    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Header and Footer are set before Print_DataGridView is called. The footer repeats the
    ''' on-screen totals in this order: count, cash, card, credit, eat-in, takeaway, delivery,
    ''' total, VAT, last column.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click

        Header = "جدول التقارير اليومية - خلال الفترة من " & FDate.Value & " ولغاية " & TDate.Value
        Footer = TQty.Text & "    " & Cash.Text & "    " & Card.Text & "    " & Credit.Text & "    " & Eatin.Text & "    " & Takeaway.Text & "    " & Delivery.Text & "    " & Total.Text & "    " & VAT.Text & "    " & NoVAT.Text

        ClassPrinterA.Print_DataGridView(DG)

    End Sub

    ''' <summary>
    ''' Unlike Load, this does not change Is_SP, so it keeps whatever value it already has.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "ACC_S")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Hands the grid itself to the export dialog and waits for it to close.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' DT1 receives ACC_S rows (Option1) and DT2 the per-date rows. Both live as long as the form,
    ''' and Flex_Ref clears and reloads them instead of creating new tables.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable

    ''' <summary>
    ''' Enter in the search box or in either date picker reloads with the current filter.
    ''' </summary>
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, TDate.KeyDown, FDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' A change to either option reloads the grid, and Flex_Ref reads Option1.Checked to choose the
    ''' query.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged
        Flex_Ref()
    End Sub

End Class
