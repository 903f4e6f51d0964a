Imports System.Math
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

''' <summary>
''' Lists purchase invoice, purchase return and expense invoice headers from Stock_L in a grid,
''' filtered by a date range, several text boxes, status check boxes, an invoice-type combo and an
''' extra filter string. It also shows the count and the Total/SolD sums for the same rows. Load
''' reads F from FoFo, fills the type combo, gets the dates, builds the column lists, then enables
''' Is_SP and calls Flex_Ref. Flex_Ref builds the WHERE text through Reading_Record into SWhere,
''' appends TSFilter, loads the rows into DT and re-queries the sums with the same clause. The
''' buttons open editor forms through the shared globals T_NumRec, tNoInv, New_Edit(13) and
''' Is_Save(13), and also delete, renumber, print and export; a save reported by a child form
''' triggers a reload.
''' </summary>
Public Class FrmSAE7
    '*****************************************************************************
    Private Xi As Integer
    '*****************************************************************************
    '*****************************************************************************
    Private F As Integer
    ''' <summary>
    ''' Scratch DataSet that P03, P10 and P11 fill with Read_To_DataSet; each of them clears it
    ''' after use so the next read starts empty.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Holds the rows bound to DG; Flex_Ref empties it before every reload and FormClosing empties
    ''' it on exit.
    ''' </summary>
    Private DT As New DataTable
    ''' <summary>
    ''' Stays False while Load sets up the combo and dates, so events raised by that setup do not
    ''' query early; Flex_Ref and the NoInv handler exit while it is False.
    ''' </summary>
    Private Is_SP As Boolean = False
    '*****************************************************************************
    Private Width_List As New ListBox
    ''' <summary>
    ''' Parallel lists, one entry per grid column at the same index. Get_Fields puts Number at index
    ''' 0, matching the first column of the SELECT, with width "0" and empty captions.
    ''' </summary>
    Private Field_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    '*****************************************************************************
    Private TSFilter As String
    ''' <summary>
    ''' The last WHERE clause built by Flex_Ref. The sum queries and the P03 and P10 handlers reuse
    ''' it, so their totals and report cover the same rows as the grid.
    ''' </summary>
    Private SWhere As String
    '*****************************************************************************
    Private STable As String
    '*****************************************************************************
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        '......................
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Both date bounds are inclusive and formatted with R_Date. SQL Server and MySQL quote
            ' them as strings, while Access needs # delimiters. The MySQL branch keeps the
            ' bracketed names here because Replace_MySql rewrites the whole clause at the end.
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each text box becomes a contains-match, LIKE '%text%', with single quotes doubled so the
        ' literal stays closed. An empty box gives LIKE '%%', which matches every non-null value.
        S1 = S1 & " And [Code] Like '%" & SCode.Text.Replace("'", "''") & "%' And [Name] Like '%" & SName.Text.Replace("'", "''") & "%' And [Note] Like '%" & Note.Text.Replace("'", "''") & "%' And [Customer] Like '%" & Customer.Text.Replace("'", "''") & "%' And [SalesMan] Like '%" & SalesMan.Text.Replace("'", "''") & "%' And [NumInv] Like '%" & NumInv.Text.Replace("'", "''") & "%'" & SSP(12)
        '
        If F = 0 Then S1 = S1 & " And ([NoInvE] = 'Purchase Invoice')"
        ' F comes from FoFo in Load: 0, 1 and 2 each pin one NoInvE type, and 3 adds no condition
        ' here. A chosen NoInv value adds another equality, so with F=0 and a different type
        ' chosen, no rows can match.
        If F = 1 Then S1 = S1 & " And ([NoInvE] = 'Purchase Return')"
        If F = 2 Then S1 = S1 & " And ([NoInvE] = 'Expenses Invoice')"
        '
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInvE] = '" & NoInv.Text.Replace("'", "''") & "'"
        '
        If Not Users_CheckL(127) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        ' Without permission 127 only unsent rows ([Send] false) are kept; without 128 only sent
        ' rows are kept. SQL Server compares against the strings 'True'/'False', while Access and
        ' MySQL use boolean literals. Lacking both permissions appends both conditions, so the
        ' list is empty.
        If Not Users_CheckL(127) And Not DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        '
        If Not Users_CheckL(128) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(128) And Not DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        '
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        ' CheckBox1 keeps sent rows and CheckBox2 keeps unsent ones; with both checked no row can
        ' match.
        If CheckBox1.Checked And Not DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        '
        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And Not DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        '
        If CheckBox3.Checked Then S1 = S1 & " And [Total] <= [SolD]"
        ' CheckBox3 keeps rows whose Total does not exceed SolD and CheckBox4 keeps rows where it
        ' does. For example, Total 500 with SolD 500 passes CheckBox3 only.
        If CheckBox4.Checked Then S1 = S1 & " And [Total] > [SolD]"
        '
        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        ' CheckBox5 limits the list to SP rows; Auto_Size shows it only when permission 126 is
        ' granted.
        If CheckBox5.Checked And Not DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"
        '
        S1 = S1 & " And ([NoInvE] = 'Expenses Invoice' Or [NoInvE] = 'Purchase Return' Or [NoInvE] = 'Purchase Invoice')"
        '
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        '
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    '*****************************************************************************
    Private Sub Get_Fields()
        On Error Resume Next
        ' Rebuilds the four column lists from scratch. Number is added first so index 0 lines up
        ' with the leading [Number] column of the Flex_Ref SELECT. Read_Records then appends the
        ' configured columns for code 155. P08 calls this again after the column dialog.
        Field_List.Items.Clear()
        '
        Width_List.Items.Clear()
        '
        Caption1_List.Items.Clear()
        '
        Caption2_List.Items.Clear()
        '
        Field_List.Items.Add("Number")
        '
        Width_List.Items.Add("0")
        '
        Caption1_List.Items.Add("")
        '
        Caption2_List.Items.Add("")
        '
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 155)
        '
        '
    End Sub
    '*****************************************************************************
    Private Sub Auto_Size()
        On Error Resume Next
        '
        Get_Fields()
        '
        Top = 20
        ' Places the form 20 pixels in from the top-left and sizes it from the main window, which
        ' raises SizeChanged and so re-lays the controls.
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        '
        CheckBox5.Visible = Users_CheckL(126)
        '
    End Sub
    '*****************************************************************************
    Private Sub FrmSAE7_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Xi first holds the old group-box width, then the change in width. Every stretched
        ' control grows by that change and every anchored check box moves by it. For example, a
        ' box 900 wide on a form now 1000 wide becomes 960, so Xi is 60 and DG grows by 60.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        CheckBox1.Left = CheckBox1.Left + Xi
        CheckBox2.Left = CheckBox2.Left + Xi
        CheckBox3.Left = CheckBox3.Left + Xi
        CheckBox4.Left = CheckBox4.Left + Xi
        CheckBox5.Left = CheckBox5.Left + Xi
        SName.Width = SName.Width + Xi
        Customer.Width = Customer.Width + Xi
        SalesMan.Width = SalesMan.Width + Xi
        Note.Width = Note.Width + Xi
        '
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes whatever height is left after the toolbar, the filter group, the totals
        ' bar and a 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The four summary labels split the totals bar evenly; an 800-pixel bar gives each label
        ' 200.
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4
        SBalance.Width = SubTotal.Width / 4
    End Sub
    '*****************************************************************************
    Private Sub S_Enabled()
        On Error Resume Next
        ' New-record buttons P05 and P12 depend only on permission 123 here; the NoInv check at
        ' the end can still turn them off.
        P05.Enabled = Users_CheckL(123)
        P12.Enabled = Users_CheckL(123)
        '
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
            P03.Enabled = Users_CheckL(124)
            P04.Enabled = Users_CheckL(122)
            P06.Enabled = Users_CheckL(125)
            P09.Enabled = Users_CheckL(125)
            P10.Enabled = Users_CheckL(125)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            ' P08 is re-set from its permission right after this block, so an empty grid does not
            ' keep it disabled.
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        '
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        '
        If NoInv.Text = "" Then P05.Enabled = False
        ' With no invoice type chosen (the blank "all" entry), creating (P05, P12) and renumbering
        ' (P11) are turned off whatever the permissions, since each of them works on one type.
        If NoInv.Text = "" Then P11.Enabled = False
        If NoInv.Text = "" Then P12.Enabled = False
    End Sub
    '*****************************************************************************
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Skips every reload during Load until Is_SP is switched on.
        If Not Is_SP Then Exit Sub
        '
        Me.Cursor = Cursors.WaitCursor
        '
        Reading_Record(SWhere)
        '
        DG.DataBindings.Clear()
        ' Unbinds the grid before DT is emptied, and rebinds only after the new rows are loaded.
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        '
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' TSFilter is appended straight after SWhere, which already starts with Where, so
            ' TSFilter must be empty or begin with its own connector. Rows sort by date, then
            ' NumB.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The MySQL branch writes column names without brackets, because Replace_MySql was
            ' applied only to SWhere.
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        '
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        '
        If DG.RowCount > 0 Then
            ' The count comes from the bound grid rows, not from a separate query.
            TQty.Text = "Invoices Total : " & DG.Rows.Count
            '
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Reuses the command object from the list query with new text and the same clause.
                ' The balance is the Total sum minus the SolD sum: 1500 and 1200 give 300, rounded
                ' to Users_Digits.
                GSQLCmd.CommandText = "Select Sum([Total]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                STotal.Text = "Total Amount : " & Round(GDR("STotal"), Users_Digits)
                SPaid.Text = "Total Paid : " & Round(GDR("SSolPay"), Users_Digits)
                SBalance.Text = "Total Balance : " & Round(GDR("STotal") - GDR("SSolPay"), Users_Digits)
                GDR.Close()
                '
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([Total]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                STotal.Text = "Total Amount : " & Round(AccessDR("STotal"), Users_Digits)
                SPaid.Text = "Total Paid : " & Round(AccessDR("SSolPay"), Users_Digits)
                SBalance.Text = "Total Balance : " & Round(AccessDR("STotal") - AccessDR("SSolPay"), Users_Digits)
                AccessDR.Close()
                '
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(Total) AS STotal, Sum(SolD) AS SSolPay From Stock_L" & SWhere & TSFilter
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                STotal.Text = "Total Amount : " & Round(MyDR("STotal"), Users_Digits)
                SPaid.Text = "Total Paid : " & Round(MyDR("SSolPay"), Users_Digits)
                SBalance.Text = "Total Balance : " & Round(MyDR("STotal") - MyDR("SSolPay"), Users_Digits)
                MyDR.Close()
            End If
        Else
            ' With no rows the sum query is skipped and every label shows 0.
            TQty.Text = "Invoices Total : 0"
            STotal.Text = "Total Amount : 0"
            SPaid.Text = "Total Paid : 0"
            SBalance.Text = "Total Balance : 0"
        End If
        '
        Me.Cursor = Cursors.Default
        '
    End Sub
    ''' <summary>
    ''' Each formatting event re-applies grid-wide colors so rows alternate light blue and white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        '
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        '
    End Sub
    '*****************************************************************************
    Private Sub FrmSAE7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 reloads with the current filters.
        If e.KeyCode = Keys.Escape Then
            Close()
            '
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
            '
        End If
    End Sub
    '*****************************************************************************
    Private Sub FrmSAE7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Holds off refreshes while the combo is refilled, because setting NoInv.Text raises
        ' SelectedIndexChanged.
        Is_SP = False
        NoInv.Items.Clear()
        ' The blank first item stands for all types; Reading_Record adds no NoInvE equality for
        ' it.
        NoInv.Items.Add("")
        F = FoFo
        ' F=3 offers all three types; any other F offers only its own type after the blank entry.
        If F = 0 Or F = 3 Then NoInv.Items.Add("Purchase Invoice")
        If F = 1 Or F = 3 Then NoInv.Items.Add("Purchase Return")
        If F = 2 Or F = 3 Then NoInv.Items.Add("Expenses Invoice")
        ' Get_Dates fills the From/To pickers for Stock_L before the first query uses them.
        Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        If F = 3 Then
            ' F=3 starts on the blank "all" item; otherwise item 1, the single allowed type, is
            ' selected.
            NoInv.Text = NoInv.Items(0)
        Else
            NoInv.Text = NoInv.Items(1)
        End If
        Auto_Size()
        TSFilter = ""
        ' Enables refreshing only once the dates, columns and filter are ready, then loads the
        ' grid once.
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmSAE7_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the grid table when the form closes.
        DT.Clear()
    End Sub
    '*****************************************************************************
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub
    '*****************************************************************************
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' Passes 155, the same code Get_Fields uses, to the filter dialog through T_NumRec. PassGo
        ' tells whether the dialog was accepted, and SFilter is kept in TSFilter for every later
        ' refresh until replaced.
        T_NumRec = 155
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    '*****************************************************************************
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) Then
            ' Asks for confirmation only when Users_Check(1) is set; otherwise it proceeds as if
            ' Yes was answered. T_NumRec briefly holds the answer before being reused for record
            ' numbers.
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = vbYes
        End If
        '
        If T_NumRec = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            ' One Open_Net covers every deletion in the loop; Close_Net follows it.
            Open_Net()
            '
            Dim SRowS As DataGridViewRow
            '
            For Each SRowS In DG.SelectedRows
                ' Column 0 of the grid is Number, the Stock_L key.
                T_NumRec = DG.Item(0, SRowS.Index).Value
                '....
                Dim SNumRec As String = ""
                ' Err is cleared per row so the Err.Number test further down reflects only this
                ' row's reads and deletes.
                Err.Clear()
                ' Loads the header to get its NumRec, the ACC_D record number linked to it. A row
                ' with an empty NumRec is skipped without deleting anything.
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, "Stock_L", DS)
                SNumRec = DS.Tables("Stock_L").Rows(0)("NumRec").ToString
                If SNumRec = "" Then
                    DS.Clear()
                    Continue For
                End If
                tNumInv = SNumRec
                '
                RemoveAccountsBalance(T_NumRec, tNumInv, 0, 0)
                '
                Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                ' Removes the linked ACC_D entry, the Stock_L header, the Stock_D rows tied to
                ' NumRec through UPrice with NumInv 0 and empty CodeA, and the Stock_I rows with
                ' Amount -1 for this header.
                Data_Delete("Stock_L", " Where [Number] = " & T_NumRec)
                '
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)
                Data_Delete("Stock_I", " Where [Amount] = -1 And [Number] = " & T_NumRec)
                '
                DS.Clear()
                Application.DoEvents()
                '
                If Err.Number = 0 Then DG.Rows.RemoveAt(SRowS.Index)
            Next
            '
            Me.Cursor = Cursors.Default
            S_Enabled()
            '
            Close_Net()
            '
            If DG.RowCount > 0 Then
                ' The totals are recomputed with the command objects left by the last Flex_Ref,
                ' over SWhere and TSFilter.
                TQty.Text = "Invoices Total : " & DG.Rows.Count
                '
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([Total]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    STotal.Text = "Total Amount : " & Round(GDR("STotal"), Users_Digits)
                    SPaid.Text = "Total Paid : " & Round(GDR("SSolPay"), Users_Digits)
                    SBalance.Text = "Total Balance : " & Round(GDR("STotal") - GDR("SSolPay"), Users_Digits)
                    GDR.Close()
                    '
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([Total]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    STotal.Text = "Total Amount : " & Round(AccessDR("STotal"), Users_Digits)
                    SPaid.Text = "Total Paid : " & Round(AccessDR("SSolPay"), Users_Digits)
                    SBalance.Text = "Total Balance : " & Round(AccessDR("STotal") - AccessDR("SSolPay"), Users_Digits)
                    AccessDR.Close()
                    '
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(Total) AS STotal, Sum(SolD) AS SSolPay From Stock_L" & SWhere & TSFilter
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    STotal.Text = "Total Amount : " & Round(MyDR("STotal"), Users_Digits)
                    SPaid.Text = "Total Paid : " & Round(MyDR("SSolPay"), Users_Digits)
                    SBalance.Text = "Total Balance : " & Round(MyDR("STotal") - MyDR("SSolPay"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "Invoices Total : 0"
                STotal.Text = "Total Amount : 0"
                SPaid.Text = "Total Paid : 0"
                SBalance.Text = "Total Balance : 0"
            End If
            '
        End If
        '
    End Sub
    '*****************************************************************************
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        ' Opening an editor needs a current row, so an empty grid does nothing.
        If DG.RowCount = 0 Then Exit Sub
        '
        Dim NewMDI As New FrmSNE7
        '
        Is_Save(13) = False
        ' The editor reads the type, the edit flag and the record number from these globals, so
        ' they must be set before it is shown.
        tNoInv = NoInv.Text
        '
        DG.Focus()
        ' The edit flag mirrors whether P04 is enabled, which comes from permission 122 in
        ' S_Enabled.
        New_Edit(13) = P04.Enabled
        '
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        '
        If Users_Check(10) Then
            ' Users_Check(10) chooses modeless Show, which returns at once, over modal ShowDialog,
            ' which waits for the editor. The Is_Save check below sees only what is set when the
            ' call returns.
            NewMDI.Show(Me)
        Else
            NewMDI.ShowDialog(Me)
        End If
        '
        If Is_Save(13) Then Flex_Ref()
        '
    End Sub
    '*****************************************************************************
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        ' Opens FrmSME7 for a new record: T_NumRec 0 with New_Edit(13) True.
        Dim NewMDI As New FrmSME7
        '
        Is_Save(13) = False
        tNoInv = NoInv.Text
        '
        New_Edit(13) = True
        T_NumRec = 0
        '
        If Users_Check(10) Then
            NewMDI.Show(Me)
        Else
            NewMDI.ShowDialog(Me)
        End If
        '
        If Is_Save(13) Then Flex_Ref()
        '
    End Sub
    '*****************************************************************************
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' The printer uses the Header and Footer globals; the footer joins the four summary
        ' labels.
        Header = "* Purchase & Expenses Invoices *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text & "    " & SBalance.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    '*****************************************************************************
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets the date range from Get_Dates and reloads, but keeps the text boxes and TSFilter.
        Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        Flex_Ref()
    End Sub
    '*****************************************************************************
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' Opens the column-layout dialog for code 155; on acceptance the column lists are rebuilt
        ' before the reload so the grid picks up the new layout.
        T_NumRec = 155
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    '*****************************************************************************
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export dialog receives this grid directly and exports from it.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    '*****************************************************************************
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        '
        Read_To_DataSet("SELECT * FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_L", DS)
        '
        If NoInv.Text = "Purchase Invoice" Or NoInv.Text = "Purchase Return" Then
            ' Report 169 serves both purchase types, 170 serves expenses and 171 serves the blank
            ' "all" selection. Each uses all Stock_L columns under the grid's current filter.
            ClassReportE.Print_Crystal(DS, 169, True)
            DS.Clear()
            '
        ElseIf NoInv.Text = "Expenses Invoice" Then
            ClassReportE.Print_Crystal(DS, 170, True)
            DS.Clear()
            '
        Else
            ClassReportE.Print_Crystal(DS, 171, True)
            DS.Clear()

            '
        End If
    End Sub
    '*****************************************************************************
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        Dim tNumInv_Account As String = ""
        Dim i, r, tNumb As Integer
        '
        If MsgBox(LMessage(19), vbQuestion + vbYesNo, STitle) = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            '
            i = 1
            ' Renumbers every Stock_L row whose NoInv equals the chosen type in date, then NumB
            ' order; i counts from 1.
            Read_To_DataSet("SELECT * FROM [Stock_L] Where [NoInv] = '" & NoInv.Text.Replace("'", "''") & "' Order By [Date], [NumB]", "Stock_L", DS)
            '
            For r = 0 To DS.Tables("Stock_L").Rows.Count - 1
                '
                If Users_Check(4) Then
                    ' With Users_Check(4) a new number is built from the year prefix and the digit
                    ' format string. For example, year 5 with format "000" gives "5007" for i=7;
                    ' otherwise the existing NumInv is kept.
                    If Not Users_ACC_T_Year = 0 And Not tUsers_ACC_T_InvDigit = "" Then
                        tNumInv_Account = Users_ACC_T_Year & i.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Users_ACC_T_Year = 0 And Not tUsers_ACC_T_InvDigit = "" Then
                        tNumInv_Account = i.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Not Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit = "" Then
                        tNumInv_Account = Users_ACC_T_Year & i
                    Else
                        tNumInv_Account = i
                    End If
                Else
                    tNumInv_Account = DS.Tables("Stock_L").Rows(r)("NumInv").ToString
                End If
                '
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_L").Rows(r)("NumRec").ToString, "ACC_D", DS)
                ' If none exists, a new ACC_D record is created with Add_Rec_Empty and filled from
                ' the Stock_L row, with NumInv set to the Stock_L Number and Code 9. Its NumB
                ' comes from Read_NumB_ACC_D for this type.
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    Read_NumB_ACC_D(NoInv.Text, tNumb, TTi)
                    tNumInv = Add_Rec_Empty(12, "ACC_D")
                    Data_UpDate("ACC_D", "[NumB] = " & tNumb & ", [NumRec] = '" & tNumInv_Account.Replace("'", "''") & "', [Date] = '" & Format(CDate(DS.Tables("Stock_L").Rows(r)("Date").ToString), S_Date) & "', [NumInv] = " & Val(DS.Tables("Stock_L").Rows(r)("Number").ToString) & ", [Code] = 9, [NoInv] = '" & DS.Tables("Stock_L").Rows(r)("NoInv").ToString.Replace("'", "''") & "', [NoInvE] = '" & DS.Tables("Stock_L").Rows(r)("NoInvE").ToString.Replace("'", "''") & "', [Money] = '" & DS.Tables("Stock_L").Rows(r)("Money").ToString.Replace("'", "''") & "', [RMoney] = '" & DS.Tables("Stock_L").Rows(r)("RMoney").ToString.Replace("'", "''") & "', [SolM] = " & Val(DS.Tables("Stock_L").Rows(r)("SolM").ToString) & ", [Note] = '" & DS.Tables("Stock_L").Rows(r)("Note").ToString.Replace("'", "''") & "', [SSend] = '" & DS.Tables("Stock_L").Rows(r)("SSend").ToString.Replace("'", "''") & "', [SSendE] = '" & DS.Tables("Stock_L").Rows(r)("SSendE").ToString.Replace("'", "''") & "', [SP] = " & Change_To_String(DS.Tables("Stock_L").Rows(r)("SP").ToString) & ", [Send] = " & Change_To_String(DS.Tables("Stock_L").Rows(r)("Send").ToString), " Where [Number] = " & tNumInv)
                Else
                    ' If it exists, only its NumRec and Note are updated, and the ACC_E rows of
                    ' Type 3 for this document get the same number.
                    tNumInv = DS.Tables("Stock_L").Rows(r)("NumRec").ToString
                    '
                    Data_UpDate("ACC_D", "[NumRec] = '" & tNumInv_Account.Replace("'", "''") & "', [Note] = '" & DS.Tables("Stock_L").Rows(r)("Note").ToString.Replace("'", "''") & "'", " Where [Number] = " & tNumInv)
                    '
                    Data_UpDate("ACC_E", "[SNumDoc] = '" & tNumInv_Account.Replace("'", "''") & "'", " Where [NumDoc] = " & DS.Tables("Stock_L").Rows(r)("Number").ToString & " And [Type] = 3")
                    '
                End If
                '
                T_NumRec = DS.Tables("Stock_L").Rows(r)("Number").ToString
                ' Writes back the running NumB, the new invoice number and the ACC_D link, so a
                ' newly created ACC_D record becomes linked here.
                Data_UpDate("Stock_L", "[NumB] = " & i & ", [NumInv] = '" & tNumInv_Account.Replace("'", "''") & "', [NumRec] = " & tNumInv, " Where [Number] = " & T_NumRec)
                '....................................................................
                DS.Tables("ACC_D").Clear()
                Application.DoEvents()
                i = i + 1
            Next r
            '
            DS.Clear()
            ' Reloads the grid with the new numbers before Close_Net.
            Flex_Ref()
            '
            Close_Net()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    '*****************************************************************************
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        ' Opens FrmSNE7 for a new record: T_NumRec 0 with New_Edit(13) True.
        Dim NewMDI As New FrmSNE7
        '
        Is_Save(13) = False
        tNoInv = NoInv.Text
        '
        New_Edit(13) = True
        T_NumRec = 0
        '
        If Users_Check(10) Then
            NewMDI.Show(Me)
        Else
            NewMDI.ShowDialog(Me)
        End If
        '
        If Is_Save(13) Then Flex_Ref()
        '
    End Sub
    '*****************************************************************************
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        ' Ignores the selection changes made by Load while it fills the combo.
        If Not Is_SP Then Exit Sub
        Flex_Ref()
    End Sub
    '*****************************************************************************
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown, NumInv.KeyDown, Customer.KeyDown, SalesMan.KeyDown
        ' Enter in any search box or date picker applies the filters at once.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    '*****************************************************************************
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        ' Every status check box reloads on change; during Load, Flex_Ref returns early.
        Flex_Ref()
    End Sub
    '*****************************************************************************
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Enter on the grid opens the current row like P04 does. SuppressKeyPress stops the grid
        ' from also moving to the next row.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            '
            Dim NewMDI As New FrmSNE7
            '
            New_Edit(13) = P04.Enabled
            Is_Save(13) = False
            tNoInv = NoInv.Text
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then
                NewMDI.Show(Me)
            Else
                NewMDI.ShowDialog(Me)
            End If
            '
            If Is_Save(13) Then Flex_Ref()
            '
        End If
    End Sub
    '*****************************************************************************
End Class
