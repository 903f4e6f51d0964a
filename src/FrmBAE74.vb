' Shows Z reports for a chosen date range in a grid, with a row of totals beneath it, working
' against SQL Server, Access or MySQL through shared connection objects. Flex_Ref drives it all:
' Reading_Record writes one WHERE clause into SWhere, then either the ACC_S rows (Option1 checked)
' or Stock_F rows grouped per date are loaded into their own DataTable. The grid columns are then
' relabelled by position, and a second query with the same clause fills the totals labels. Load,
' F5, Enter in the filter fields, the option buttons and the refresh button all lead into
' Flex_Ref, while printing and export work on whatever the grid currently holds.
#Region "Imports"
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
#End Region

Public Class FrmBAE74

#Region "Variables"
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Rebuilt by every Flex_Ref call and used by both the grid query and the totals query, so the
    ''' totals always cover the same rows the grid shows.
    ''' </summary>
    Dim SWhere As String = ""
    ''' <summary>
    ''' While False, Reading_Record adds a [Number] = 0 condition; Load sets it True after
    ''' Get_Dates, so Flex_Ref calls from Load onward leave that condition out.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' DT1 only ever receives the ACC_S detail columns and DT2 only the grouped Stock_F columns, so
    ''' each table keeps one fixed schema across refreshes and switching options never loads one
    ''' result shape into the other's columns.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
#End Region


#Region "Recording"
    ' Reading
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        ' Each known DatabaseType overwrites SS rather than appending, so repeated calls do not
        ' stack date conditions; Access gets its dates between # signs, the other engines between
        ' quotes, all formatted with R_Date.
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' MSSQLSERVER
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' MSACCESS
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' MySQL
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Quotes are doubled for every engine and backslashes are doubled only for MySQL, so
        ' typing A\1'2 on MySQL yields A\\1''2 inside the literal.
        Dim FindNum As String = NumInv.Text
        If DatabaseType = DatabaseTypes.MySql Then FindNum = FindNum.Replace("\", "\\")
        FindNum = FindNum.Replace("'", "''")
        ' The text matches anywhere in NumInv; an empty box gives '%%', which keeps every row
        ' whose NumInv is not NULL.
        SS = SS & " And [NumInv] Like '%" & FindNum & "%'"
        If Is_SP = False Then SS = SS & " And [Number] = 0"

        ' The MySQL clause is assembled with bracketed names like the others and only then passed
        ' whole to Replace_MySql, so any new condition belongs above this line.
        If DatabaseType = DatabaseTypes.MySql Then SS = Replace_MySql(SS)
    End Sub

    ' Enabled
    Private Sub S_Enabled()
        On Error Resume Next
        ' Print and export are offered only while the grid has rows.
        If DG.RowCount > 0 Then
            P06.Enabled = True
            P09.Enabled = True
        Else
            P06.Enabled = False
            P09.Enabled = False
        End If
    End Sub


    Private Sub Flex_Ref()
        On Error Resume Next

        ' Because of On Error Resume Next, a failing query does not stop the method, so the cursor
        ' reset at the end still runs.
        Me.Cursor = Cursors.WaitCursor

        ' SWhere must be rebuilt first, since both the grid query and the later totals query read
        ' it.
        Reading_Record(SWhere)

        ' The grid is detached from its source before the tables are cleared, so the grid is not
        ' bound to a table while its rows are being removed; Clear keeps the columns, and Load
        ' then refills the same schema.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DT1.Clear()
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT2.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' MSSQLSERVER
            If Option1.Checked = True Then
                GSQLCmd = New SqlCommand("SELECT [Number], [NumInv], [Date], [Money], [SolM], [RMoney], [Code1], [Name1], [Code2], [Total], [NoInv], [Name2] FROM ACC_S" & SWhere & " Order By [Date]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader()
                DT1.Load(GDR)
                DG.DataSource = DT1
                GDR.Close()

                S_Enabled()
            Else
                ' One row per date: cash is SolD, card is SolPay minus SolD, credit is SolNet
                ' minus SolPay. For a sale with SolNet 50, SolPay 30 and SolD 20 that gives 20, 10
                ' and 20, adding back to 50. Rows whose TSaleE matches none of the three texts
                ' count only in the total.
                GSQLCmd = New SqlCommand("SELECT Max([Number]) AS MNumber, Count([NumInv]) AS CNumInv, [Date], Round(Sum([SolD]), 2) AS SCash, Round(Sum([SolPay] - [SolD]), 2) AS SCredit, Round(Sum([SolNet] - [SolPay]), 2) AS SDebit, Round(Sum(CASE WHEN [TSaleE] = 'Eat in Price' THEN [SolNet] ELSE 0 END), 2) AS SEatin, Round(Sum(CASE WHEN [TSaleE] = 'Takeaway Price' THEN [SolNet] ELSE 0 END), 2) AS STakeaway, Round(Sum(CASE WHEN [TSaleE] = 'Delivery Price' THEN [SolNet] ELSE 0 END), 2) AS SDelivery, Round(Sum([SolNet]), 2) AS STotal, Round(Sum([MVAT]), 2) AS SMVAT, Round(Sum([SolH]), 2) AS SSolH FROM Stock_F" & SWhere & " Group By [Date] Order By [Date]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader()
                DT2.Load(GDR)
                DG.DataSource = DT2
                GDR.Close()

                S_Enabled()
            End If
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' MSACCESS
            If Option1.Checked = True Then
                AccessCmd = New OleDbCommand("SELECT [Number], [NumInv], [Date], [Money], [SolM], [RMoney], [Code1], [Name1], [Code2], [Total], [NoInv], [Name2] FROM ACC_S" & SWhere & " Order By [Date]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader()
                DT1.Load(AccessDR)
                DG.DataSource = DT1
                AccessDR.Close()

                S_Enabled()
            Else
                AccessCmd = New OleDbCommand("SELECT Max([Number]) AS MNumber, Count([NumInv]) AS CNumInv, [Date], Round(Sum([SolD]), 2) AS SCash, Round(Sum([SolPay] - [SolD]), 2) AS SCredit, Round(Sum([SolNet] - [SolPay]), 2) AS SDebit, Round(Sum(IIf([TSaleE] = 'Eat in Price', [SolNet], 0)), 2) AS SEatin, Round(Sum(IIf([TSaleE] = 'Takeaway Price', [SolNet], 0)), 2) AS STakeaway, Round(Sum(IIf([TSaleE] = 'Delivery Price', [SolNet], 0)), 2) AS SDelivery, Round(Sum([SolNet]), 2) AS STotal, Round(Sum([MVAT]), 2) AS SMVAT, Round(Sum([SolH]), 2) AS SSolH FROM Stock_F" & SWhere & " Group By [Date] Order By [Date]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader()
                DT2.Load(AccessDR)
                DG.DataSource = DT2
                AccessDR.Close()

                S_Enabled()
            End If
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' MySQL
            If Option1.Checked = True Then
                MySQLCmd = New MySqlCommand("SELECT Number, NumInv, Date, Money, SolM, RMoney, Code1, Name1, Code2, Total, NoInv, Name2 FROM ACC_S" & SWhere & " Order By Date", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader()
                DT1.Load(MyDR)
                DG.DataSource = DT1
                MyDR.Close()

                S_Enabled()
            Else
                MySQLCmd = New MySqlCommand("SELECT Max(Number) AS MNumber, Count(NumInv) AS CNumInv, Date, Round(Sum(SolD), 2) AS SCash, Round(Sum(SolPay - SolD), 2) AS SCredit, Round(Sum(SolNet - SolPay), 2) AS SDebit, Round(Sum(CASE WHEN TSaleE = 'Eat in Price' THEN SolNet ELSE 0 END), 2) AS SEatin, Round(Sum(CASE WHEN TSaleE = 'Takeaway Price' THEN SolNet ELSE 0 END), 2) AS STakeaway, Round(Sum(CASE WHEN TSaleE = 'Delivery Price' THEN SolNet ELSE 0 END), 2) AS SDelivery, Round(Sum(SolNet), 2) AS STotal, Round(Sum(MVAT), 2) AS SMVAT, Round(Sum(SolH), 2) AS SSolH FROM Stock_F" & SWhere & " Group By Date Order By Date", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader()
                DT2.Load(MyDR)
                DG.DataSource = DT2
                MyDR.Close()

                S_Enabled()
            End If
        End If

        ' Headers are set by position, so both SELECT lists must keep this order; in the grouped
        ' view, column 1 is Count(NumInv) although it is labelled Report No., and column 11 is
        ' Sum(SolH) rather than a figure without VAT.
        DG.Columns(1).HeaderText = "Report No."
        DG.Columns(2).HeaderText = "Report Date"
        DG.Columns(3).HeaderText = "Cash"
        DG.Columns(4).HeaderText = "Credit Card"
        DG.Columns(5).HeaderText = "Credit"
        DG.Columns(6).HeaderText = "Eatin"
        DG.Columns(7).HeaderText = "Takeaway"
        DG.Columns(8).HeaderText = "Delivery"
        DG.Columns(9).HeaderText = "Total"
        DG.Columns(10).HeaderText = "VAT"
        If Option1.Checked = True Then
            NoVAT.ToolTipText = "Total Without VAT"
            DG.Columns(11).HeaderText = "Without VAT"
        Else
            NoVAT.ToolTipText = "Total Discount"
            DG.Columns(11).HeaderText = "Total Discount"
        End If

        ' Column 0 is [Number] or Max([Number]), which is kept in the data but not shown.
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
        ' Column 1 takes whatever width the ten fixed 80-pixel columns leave.
        DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill


        ' Total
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
        If DG.RowCount > 0 Then
            TQty.Text = "Reports : " & DG.Rows.Count
            ' Errors left over from the grid step are discarded here, so the warning below reports
            ' only the totals query.
            Err.Clear()
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' MSSQLSERVER
                If Option1.Checked = True Then
                    ' Several ACC_S columns are converted before summing, while SolM and Total are
                    ' summed as stored. The conversion is CAST AS float here, Val in Access and
                    ' CAST AS DECIMAL with Users_Digits as the scale in MySQL.
                    GSQLCmd.CommandText = "Select Sum(CAST([Money] AS float)) AS SCash, Sum([SolM]) AS SCard, Sum(CAST([RMoney] AS float)) AS SCredit, Sum([Total]) AS STotal, Sum(CAST([NoInv] AS float)) AS SVAT, Sum(CAST([Code1] AS float)) AS Eatin, Sum(CAST([Name1] AS float)) AS Takeaway, Sum(CAST([Code2] AS float)) AS Delivery, Sum(CAST([Name2] AS float)) AS NoVAT From [ACC_S]" & SWhere
                Else
                    GSQLCmd.CommandText = "Select Round(Sum([SolD]), 2) AS SCash, Round(Sum([SolPay] - [SolD]), 2) AS SCard, Round(Sum([SolNet] - [SolPay]), 2) AS SCredit, Round(Sum(CASE WHEN [TSaleE] = 'Eat in Price' THEN [SolNet] ELSE 0 END), 2) AS Eatin, Round(Sum(CASE WHEN [TSaleE] = 'Takeaway Price' THEN [SolNet] ELSE 0 END), 2) AS Takeaway, Round(Sum(CASE WHEN [TSaleE] = 'Delivery Price' THEN [SolNet] ELSE 0 END), 2) AS Delivery, Round(Sum([SolNet]), 2) AS STotal, Round(Sum([MVAT]), 2) AS SVAT, Round(Sum([SolH]), 2) AS NoVAT FROM Stock_F" & SWhere
                End If

                ' The totals command reuses the command object created for the grid a few lines
                ' earlier, changing only its text, so it runs on the same connection.
                GDR = GSQLCmd.ExecuteReader()
                ' The warning only reports the failure; execution still continues into Read and
                ' the label updates, whose own errors are skipped.
                If Err.Number <> 0 Then MessageBox.Show(Err.Description, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GDR.Read()

                ' The aliases are the same in both variants of the totals query, so these
                ' assignments serve either option; values are rounded to Users_Digits decimals for
                ' display.
                NoVAT.Text = Math.Round(GDR("NoVAT"), Users_Digits)
                Cash.Text = Math.Round(GDR("SCash"), Users_Digits)
                Card.Text = Math.Round(GDR("SCard"), Users_Digits)
                Credit.Text = Math.Round(GDR("SCredit"), Users_Digits)
                Total.Text = Math.Round(GDR("STotal"), Users_Digits)
                VAT.Text = Math.Round(GDR("SVAT"), Users_Digits)
                Eatin.Text = Math.Round(GDR("Eatin"), Users_Digits)
                Takeaway.Text = Math.Round(GDR("Takeaway"), Users_Digits)
                Delivery.Text = Math.Round(GDR("Delivery"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' MSACCESS
                If Option1.Checked = True Then
                    AccessCmd.CommandText = "Select Sum(Val([Money])) AS SCash, Sum([SolM]) AS SCard, Sum(Val([RMoney])) AS SCredit, Sum([Total]) AS STotal, Sum(Val([NoInv])) AS SVAT, Sum(Val([Code1])) AS Eatin, Sum(Val([Name1])) AS Takeaway, Sum(Val([Code2])) AS Delivery, Sum(Val([Name2])) AS NoVAT From [ACC_S]" & SWhere
                Else
                    AccessCmd.CommandText = "SELECT Round(Sum([SolD]), 2) AS SCash, Round(Sum([SolPay] - [SolD]), 2) AS SCard, Round(Sum([SolNet] - [SolPay]), 2) AS SCredit, Round(Sum(IIf([TSaleE] = 'Eat in Price', [SolNet], 0)), 2) AS Eatin, Round(Sum(IIf([TSaleE] = 'Takeaway Price', [SolNet], 0)), 2) AS Takeaway, Round(Sum(IIf([TSaleE] = 'Delivery Price', [SolNet], 0)), 2) AS Delivery, Round(Sum([SolNet]), 2) AS STotal, Round(Sum([MVAT]), 2) AS SVAT, Round(Sum([SolH]), 2) AS NoVAT FROM Stock_F" & SWhere
                End If

                AccessDR = AccessCmd.ExecuteReader()
                If Err.Number <> 0 Then MessageBox.Show(Err.Description, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                AccessDR.Read()

                NoVAT.Text = Math.Round(AccessDR("NoVAT"), Users_Digits)
                Cash.Text = Math.Round(AccessDR("SCash"), Users_Digits)
                Card.Text = Math.Round(AccessDR("SCard"), Users_Digits)
                Credit.Text = Math.Round(AccessDR("SCredit"), Users_Digits)
                Total.Text = Math.Round(AccessDR("STotal"), Users_Digits)
                VAT.Text = Math.Round(AccessDR("SVAT"), Users_Digits)
                Eatin.Text = Math.Round(AccessDR("Eatin"), Users_Digits)
                Takeaway.Text = Math.Round(AccessDR("Takeaway"), Users_Digits)
                Delivery.Text = Math.Round(AccessDR("Delivery"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                ' MySQL
                If Option1.Checked = True Then
                    MySQLCmd.CommandText = "Select Sum(CAST(Money AS DECIMAL(12, " & Users_Digits & "))) AS SCash, Sum(SolM) AS SCard, Sum(CAST(RMoney AS DECIMAL(12, " & Users_Digits & "))) AS SCredit, Sum(Total) AS STotal, Sum(CAST(NoInv AS DECIMAL(12, " & Users_Digits & "))) AS SVAT, Sum(CAST(Code1 AS DECIMAL(12, " & Users_Digits & "))) AS Eatin, Sum(CAST(Name1 AS DECIMAL(12, " & Users_Digits & "))) AS Takeaway, Sum(CAST(Code2 AS DECIMAL(12, " & Users_Digits & "))) AS Delivery, Sum(CAST(Name2 AS DECIMAL(12, " & Users_Digits & "))) AS NoVAT From ACC_S" & SWhere
                Else
                    MySQLCmd.CommandText = "SELECT Round(Sum(SolD), 2) AS SCash, Round(Sum(SolPay - SolD), 2) AS SCard, Round(Sum(SolNet - SolPay), 2) AS SCredit, Round(Sum(CASE WHEN TSaleE = 'Eat in Price' THEN SolNet ELSE 0 END), 2) AS Eatin, Round(Sum(CASE WHEN TSaleE = 'Takeaway Price' THEN SolNet ELSE 0 END), 2) AS Takeaway, Round(Sum(CASE WHEN TSaleE = 'Delivery Price' THEN SolNet ELSE 0 END), 2) AS Delivery, Round(Sum(SolNet), 2) AS STotal, Round(Sum(MVAT), 2) AS SVAT, Round(Sum(SolH), 2) AS NoVAT FROM Stock_F" & SWhere
                End If

                MyDR = MySQLCmd.ExecuteReader()
                If Err.Number <> 0 Then MessageBox.Show(Err.Description, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                MyDR.Read()

                NoVAT.Text = Math.Round(MyDR("NoVAT"), Users_Digits)
                Cash.Text = Math.Round(MyDR("SCash"), Users_Digits)
                Card.Text = Math.Round(MyDR("SCard"), Users_Digits)
                Credit.Text = Math.Round(MyDR("SCredit"), Users_Digits)
                Total.Text = Math.Round(MyDR("STotal"), Users_Digits)
                VAT.Text = Math.Round(MyDR("SVAT"), Users_Digits)
                Eatin.Text = Math.Round(MyDR("Eatin"), Users_Digits)
                Takeaway.Text = Math.Round(MyDR("Takeaway"), Users_Digits)
                Delivery.Text = Math.Round(MyDR("Delivery"), Users_Digits)
                MyDR.Close()
            End If

        Else
            ' With no rows the totals query is not run.
            TQty.Text = "Reports : 0"
        End If

        ' The ten labels share SubTotal's width equally; at a width of 805, 80.5 goes through
        ' CInt's round-half-to-even and gives 80 per label.
        TQty.Width = CInt(SubTotal.Width / 10)
        Cash.Width = CInt(SubTotal.Width / 10)
        Card.Width = CInt(SubTotal.Width / 10)
        Credit.Width = CInt(SubTotal.Width / 10)
        Total.Width = CInt(SubTotal.Width / 10)
        VAT.Width = CInt(SubTotal.Width / 10)
        Eatin.Width = CInt(SubTotal.Width / 10)
        Takeaway.Width = CInt(SubTotal.Width / 10)
        Delivery.Width = CInt(SubTotal.Width / 10)
        NoVAT.Width = CInt(SubTotal.Width / 10)

        Me.Cursor = Cursors.Default

    End Sub
#End Region


#Region "Style DataGridView"
    ''' <summary>
    ''' Raised for every cell that is drawn, so the same two colours are reassigned over and over,
    ''' giving cyan rows alternating with white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As System.Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
#End Region


#Region "Form KeyDown"
    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid and totals with the current filters.
    ''' </summary>
    Private Sub FrmBAE74_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
#End Region


#Region "Form Load"
    ''' <summary>
    ''' Get_Dates runs while Is_SP is False, with ACC_S as its table argument; the first Flex_Ref
    ''' runs only after Is_SP is switched to True.
    ''' </summary>
    Private Sub FrmBAE74_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "ACC_S")
        Is_SP = True

        Flex_Ref()
    End Sub
#End Region


#Region "FormClosing"
    ''' <summary>
    ''' Only the rows are cleared; the tables and their columns stay with the form instance.
    ''' </summary>
    Private Sub FrmBAE74_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT1.Clear()
        DT2.Clear()
    End Sub
#End Region


#Region "Buttons Click"
    ' Click P01
    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ' Print All DataGridView
    Private Sub P06_Click(sender As System.Object, e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set just before printing, so they carry the current date range and
        ' the totals in grid column order.
        Header = "Z. Reports Table - From " & FDate.Value & " To " & TDate.Value
        Footer = TQty.Text & "    " & Cash.Text & "    " & Card.Text & "    " & Credit.Text & "    " & Eatin.Text & "    " & Takeaway.Text & "    " & Delivery.Text & "    " & Total.Text & "    " & VAT.Text & "    " & NoVAT.Text
        ClassPrinterE.Print_DataGridView(Me.DG)
    End Sub

    ' Refresh
    Private Sub P07_Click(sender As System.Object, e As System.EventArgs) Handles P07.Click
        ' Unlike F5, Enter and the option buttons, this button calls Get_Dates with the same
        ' arguments as Load before reloading.
        Get_Dates(FDate.Value, TDate.Value, "ACC_S")
        Flex_Ref()
    End Sub

    ' Export To Excel
    Private Sub P09_Click(sender As System.Object, e As System.EventArgs) Handles P09.Click
        ' The export form receives this grid and opens as a modal dialog owned by this form.
        ExpExcelE.DG = Me.DG
        ExpExcelE.ShowDialog(Me)
    End Sub
#End Region


#Region "Key Down"
    ''' <summary>
    ''' Enter in the number filter or either date picker reloads the grid and totals straight away.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Both options share this handler, and Flex_Ref reads Option1.Checked itself, so it makes no
    ''' difference which control raised the event.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged
        Call Flex_Ref()
    End Sub
#End Region


End Class
