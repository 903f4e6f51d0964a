Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb


''' <summary>
''' Search list over Stock_L rows. It builds a WHERE clause from the filter controls and the user's
''' permission flags, loads the matching rows into DT and shows totals for them. It also opens the
''' edit, delete, renumber, print and export actions. Is_SP stays False while Load fills the
''' controls, so the events those changes raise don't start queries before the form is ready.
''' </summary>
Public Class FrmSAE6
    ''' <summary>
    ''' Holds the growth in GroupBox1's width, computed in SizeChanged and added to the dependent
    ''' controls.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Copied from FoFo on Load. Values 0 to 3 limit NoInvE to one family of invoice types in both
    ''' the NoInv list and Reading_Record. Value 4 lists every type and adds no family condition.
    ''' </summary>
    Dim F As Integer
    ''' <summary>
    ''' Scratch DataSet shared by delete, renumber and report printing. It is cleared after each use
    ''' so rows from one action are not counted by the next.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Bound to DG by Flex_Ref. It is cleared and refilled on each refresh rather than replaced, so
    ''' the same instance stays bound.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Gate flag: Flex_Ref and the selection handler return at once while it is False. Load sets it
    ''' True only after every filter control has its starting value.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The four lists are parallel: entry i in each describes the same grid column. Get_Fields
    ''' fills them and Flex_Ref passes them to Flex_Size_Caption.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra clause text taken from the filter dialog. It is appended after SWhere in every query
    ''' and reset to empty on Load.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Last clause built by Reading_Record. The totals queries, the post-delete totals and the
    ''' report reuse it, so they cover the same rows the grid shows.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Inserted as the column list of Flex_Ref's SELECT. Inside this class it is only handed to
    ''' Read_Records, so any value it holds comes from there.
    ''' </summary>
    Dim STable As String

    ''' <summary>
    ''' Overwrites S1 with a complete clause rather than appending to it. It starts with the date
    ''' range, then ANDs the text LIKE filters, the invoice-type family, the permission flags and
    ''' the checkbox conditions. For example, with F = 1 and NoInv set to "Purchases", both the
    ''' Purchases/Returned Purchases OR group and the exact NoInvE test are added, so the exact type
    ''' narrows within the family.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        ' Both bounds are inclusive and formatted with R_Date. Access needs #...# date delimiters,
        ' while SQL Server and MySQL take quoted strings.
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each text box adds LIKE '%text%'. An empty box gives '%%', which does not narrow the
        ' results on text. Single quotes are doubled so a typed apostrophe stays inside the
        ' literal.
        S1 = S1 & " And [Code] Like '%" & SCode.Text.Replace("'", "''") & "%' And [Name] Like '%" & SName.Text.Replace("'", "''") & "%' And [Note] Like '%" & Note.Text.Replace("'", "''") & "%' And [CCode] Like '%" & CCode.Text.Replace("'", "''") & "%' And [Customer] Like '%" & Customer.Text.Replace("'", "''") & "%' And [SalesMan] Like '%" & SalesMan.Text.Replace("'", "''") & "%' And [NumInv] Like '%" & NumInv.Text.Replace("'", "''") & "%'" & SSP(12)

        ' F = 4 matches none of these four lines, so that mode shows every type except the ones
        ' always excluded further down.
        If F = 0 Then S1 = S1 & " And ([NoInvE] = 'Sales' or [NoInvE] = 'Returned Sales' or [NoInvE] = 'Cash Sales' or [NoInvE] = 'Returned Cash Sales')"
        If F = 1 Then S1 = S1 & " And ([NoInvE] = 'Purchases' or [NoInvE] = 'Returned Purchases')"
        If F = 2 Then S1 = S1 & " And ([NoInvE] = 'Quote')"
        If F = 3 Then S1 = S1 & " And ([NoInvE] = 'Purchase Order')"

        ' The empty first entry of NoInv means "all types in the family"; only a chosen type adds
        ' an exact match.
        If NoInv.Text <> "" Then
            S1 = S1 & " And [NoInvE] = '" & NoInv.Text.Replace("'", "''") & "'"
        End If

        ' Each flag test appears twice because SQL Server compares against the strings
        ' 'True'/'False' while the other engines use bare boolean literals. If neither flag 127
        ' nor flag 128 is granted, both Send tests are added and no row can match.
        If Users_CheckL(127) = False And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'False'"
        End If

        If Users_CheckL(127) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = False"
        End If

        If Users_CheckL(128) = False And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'True'"
        End If

        If Users_CheckL(128) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = True"
        End If

        If Users_CheckL(130) = False And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = 'False'"
        End If

        If Users_CheckL(130) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Audit] = False"
        End If

        ' CheckBox1 and CheckBox2 add opposite Send tests. With both checked the clause matches
        ' nothing.
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'True'"
        End If

        If CheckBox1.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = True"
        End If

        If CheckBox2.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'False'"
        End If

        If CheckBox2.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = False"
        End If

        ' Example: a row with SolNet 100 and SolD 100 passes CheckBox3, and one with SolD 60
        ' passes CheckBox4. These are the same two columns whose sums give the balance total.
        If CheckBox3.Checked = True Then
            S1 = S1 & " And [SolNet] = [SolD]"
        End If

        If CheckBox4.Checked = True Then
            S1 = S1 & " And [SolNet] <> [SolD]"
        End If

        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = 'True'"
        End If

        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = True"
        End If

        ' These three types are excluded whatever NoInv holds, so selecting one of them through
        ' the list text still returns no rows.
        S1 = S1 & " And [NoInvE] <> 'Expenses Invoice' And [NoInvE] <> 'Purchase Return' And [NoInvE] <> 'Purchase Invoice'"

        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If

        ' Runs last so Replace_MySql receives the whole finished clause.
        If DatabaseType = DatabaseTypes.MySql Then
            S1 = Replace_MySql(S1)
        End If

    End Sub

    ''' <summary>
    ''' Resets the four lists, then puts Number first with width "0" before Read_Records adds the
    ''' rest for list 110. This order matches "SELECT [Number], " &amp; STable, so column 0 of DG is
    ''' always Number, which the delete and edit handlers read as the key.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("Number") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 110)
    End Sub

    ''' <summary>
    ''' Loads the column lists before Load's first Flex_Ref. It then sizes the form from FrmMain;
    ''' changing Width and Height raises SizeChanged, which lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()
        'Auto Size 
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(126)
    End Sub

    ''' <summary>
    ''' Works by difference. Example: GroupBox1 is 900 wide and the form grows to 1040, so GroupBox1
    ''' becomes 1000 and Xi = 100. DG and the four text boxes then widen by 100 and the checkboxes
    ''' shift right by 100. Shrinking gives a negative Xi, which reverses the change.
    ''' </summary>
    Private Sub FrmSAE6_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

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
        SubTotal.Width = SubTotal.Width + Xi

        ' DG takes the height left below the tool strip, the group box and the totals strip, minus
        ' a fixed 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        ' Each total label gets a quarter of SubTotal's width. The Double result is rounded when
        ' assigned to the Integer Width, e.g. 403 / 4 = 100.75 becomes 101.
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4
        SBalance.Width = SubTotal.Width / 4
    End Sub

    ''' <summary>
    ''' Enables buttons from permission flags. Row-dependent buttons are forced off when DG is
    ''' empty. P08 is set after the If block, so its state depends only on the permission, even with
    ''' no rows. The NoInv checks come last so they override P05 and P11 when no single type is
    ''' chosen.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_CheckL(123)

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
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If

        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        If NoInv.Text = "" Then P05.Enabled = False
        If NoInv.Text = "" Then P11.Enabled = False
    End Sub

    ''' <summary>
    ''' Full refresh. It rebuilds SWhere, unbinds DG before clearing DT and reloads DT for the
    ''' active engine. It then applies captions and widths, and finally runs a second SUM query with
    ''' the same SWhere and TSFilter so the totals describe exactly the loaded rows. Err.Clear
    ''' before the load means the message box reports only errors raised from the load onward.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        DT.Clear()
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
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
            ' MySQL gets unbracketed column names here; SWhere has already passed through
            ' Replace_MySql.
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)

        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

        If DG.RowCount > 0 Then
            TQty.Text = "Invoices Total : " & DG.Rows.Count

            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Reuses the command just executed by changing its CommandText; the earlier reader
                ' is already closed.
                GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()

                ' Balance is SUM(SolNet) minus SUM(SolD), each rounded to Users_Digits. Example:
                ' sums of 1500 and 1200 show a balance of 300.
                STotal.Text = "Total Amount : " & Math.Round(GDR("STotal"), Users_Digits)
                SPaid.Text = "Total Paid : " & Math.Round(GDR("SSolPay"), Users_Digits)
                SBalance.Text = "Total Balance : " & Math.Round(GDR("STotal") - GDR("SSolPay"), Users_Digits)
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                STotal.Text = "Total Amount : " & Math.Round(AccessDR("STotal"), Users_Digits)
                SPaid.Text = "Total Paid : " & Math.Round(AccessDR("SSolPay"), Users_Digits)
                SBalance.Text = "Total Balance : " & Math.Round(AccessDR("STotal") - AccessDR("SSolPay"), Users_Digits)
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SolNet) AS STotal, Sum(SolD) AS SSolPay From Stock_L" & SWhere & TSFilter
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()

                STotal.Text = "Total Amount : " & Math.Round(MyDR("STotal"), Users_Digits)
                SPaid.Text = "Total Paid : " & Math.Round(MyDR("SSolPay"), Users_Digits)
                SBalance.Text = "Total Balance : " & Math.Round(MyDR("STotal") - MyDR("SSolPay"), Users_Digits)
                MyDR.Close()
            End If
        Else
            ' With no rows the SUM query is skipped and every total label shows 0.
            TQty.Text = "Invoices Total : 0"
            STotal.Text = "Total Amount : 0"
            SPaid.Text = "Total Paid : 0"
            SBalance.Text = "Total Balance : 0"
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the grid-wide styles: rows show light blue, with alternating rows white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reruns the query with the current filters.
    ''' </summary>
    Private Sub FrmSAE6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP is cleared first so filling NoInv, the dates and SalesMan, and setting NoInv.Text, do
    ''' not each trigger a query. One Flex_Ref runs at the end. NoInv always starts with an empty
    ''' entry. F = 4 selects that entry, and any other F selects the first real type. Example: F = 1
    ''' gives "", Purchases, Returned Purchases, and Purchases is selected.
    ''' </summary>
    Private Sub FrmSAE6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        NoInv.Items.Clear()
        NoInv.Items.Add("")

        F = FoFo
        If F = 0 Or F = 4 Then NoInv.Items.Add("Sales")
        If F = 0 Or F = 4 Then NoInv.Items.Add("Returned Sales")
        If F = 0 Or F = 4 Then NoInv.Items.Add("Cash Sales")
        If F = 0 Or F = 4 Then NoInv.Items.Add("Returned Cash Sales")
        If F = 1 Or F = 4 Then NoInv.Items.Add("Purchases")
        If F = 1 Or F = 4 Then NoInv.Items.Add("Returned Purchases")
        If F = 2 Or F = 4 Then NoInv.Items.Add("Quote")
        If F = 3 Or F = 4 Then NoInv.Items.Add("Purchase Order")

        Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        Read_Text(SalesMan, "Stock_L", "SalesMan")

        Auto_Size()
        If F = 4 Then
            NoInv.Text = NoInv.Items(0)
        Else
            NoInv.Text = NoInv.Items(1)
        End If
        ' Any filter from a previous opening is dropped.
        TSFilter = ""

        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmSAE6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the bound table when the form closes.
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Filter dialog for list 110. Only when PassGo is True is SFilter adopted and the list
    ''' refreshed; otherwise the previous TSFilter stays.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 110
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected rows. A confirmation is asked only when Users_Check(1) is set;
    ''' otherwise 6, the Yes value of MsgBoxResult, is assumed. For each row, Number from column 0
    ''' finds the Stock_L record, whose NumRec is the linked ACC_D Number. RemoveAccountsBalance
    ''' runs before the ACC_D, Stock_L and Stock_D deletes. The grid row is removed even when no
    ''' record was found. Totals are then recomputed without reloading DT.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next

        If Users_Check(1) = True Then T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        If Users_Check(1) = False Then T_NumRec = 6

        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()

            Dim row As DataGridViewRow
            For Each row In DG.SelectedRows
                Dim Found As Boolean = False
                T_NumRec = DG(0, row.Index).Value
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, "Stock_L", DS)
                Found = DS.Tables("Stock_L").Rows.Count > 0

                If Found Then
                    tNumInv = DS.Tables("Stock_L").Rows(0).Item("NumRec").ToString

                    RemoveAccountsBalance(T_NumRec, tNumInv, 0, 0)
                    Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                    Data_Delete("Stock_L", " Where [Number] = " & T_NumRec)
                    Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)
                End If

                ' Read_To_DataSet fills the same Stock_L table each time. Clearing it keeps the
                ' next row's Found test from seeing this row's data.
                DS.Clear()
                Application.DoEvents()
                DG.Rows.RemoveAt(row.Index)
            Next

            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()

            ' Same totals logic as Flex_Ref, using the old SWhere. Deleted records no longer
            ' match, so the sums fall by their amounts.
            If DG.RowCount > 0 Then
                TQty.Text = "Invoices Total : " & DG.Rows.Count

                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()

                    STotal.Text = "Total Amount : " & Math.Round(GDR("STotal"), Users_Digits)
                    SPaid.Text = "Total Paid : " & Math.Round(GDR("SSolPay"), Users_Digits)
                    SBalance.Text = "Total Balance : " & Math.Round(GDR("STotal") - GDR("SSolPay"), Users_Digits)
                    GDR.Close()
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()

                    STotal.Text = "Total Amount : " & Math.Round(AccessDR("STotal"), Users_Digits)
                    SPaid.Text = "Total Paid : " & Math.Round(AccessDR("SSolPay"), Users_Digits)
                    SBalance.Text = "Total Balance : " & Math.Round(AccessDR("STotal") - AccessDR("SSolPay"), Users_Digits)
                    AccessDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(SolNet) AS STotal, Sum(SolD) AS SSolPay From Stock_L" & SWhere & TSFilter
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()

                    STotal.Text = "Total Amount : " & Math.Round(MyDR("STotal"), Users_Digits)
                    SPaid.Text = "Total Paid : " & Math.Round(MyDR("SSolPay"), Users_Digits)
                    SBalance.Text = "Total Balance : " & Math.Round(MyDR("STotal") - MyDR("SSolPay"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "Invoices Total : 0"
                STotal.Text = "Total Amount : 0"
                SPaid.Text = "Total Paid : 0"
                SBalance.Text = "Total Balance : 0"
            End If
        End If
    End Sub


    ''' <summary>
    ''' Edit for the current row, also reached by double-clicking DG. Is_Save(13) is reset so only a
    ''' save made in this session triggers a refresh. New_Edit(13) takes P04's enabled state.
    ''' T_NumRec is the Number in column 0, and Val gives 0 for a blank. With the modeless Show, the
    ''' Is_Save check runs at once while FrmSNE6 is still open.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FrmSNE6 As New FrmSNE6

        Is_Save(13) = False
        tNoInv = NoInv.Text
        DG.Focus()
        New_Edit(13) = P04.Enabled
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) = True Then FrmSNE6.Show(Me) Else FrmSNE6.ShowDialog(Me)
        If Is_Save(13) = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' New invoice: T_NumRec = 0 together with New_Edit(13) = True is what FrmSNE6 receives.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmSNE6 As New FrmSNE6

        Is_Save(13) = False
        tNoInv = NoInv.Text
        New_Edit(13) = True
        T_NumRec = 0

        If Users_Check(10) = True Then FrmSNE6.Show(Me) Else FrmSNE6.ShowDialog(Me)
        If Is_Save(13) = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Header and Footer are shared values read by the printer class. The footer joins the four
    ''' total labels as they currently read.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* Summary Invoices *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text & "    " & SBalance.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the date range through Get_Dates, then reloads.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Column setup for list 110. On PassGo, Get_Fields must run before Flex_Ref so the new column
    ''' list, captions and widths are used in the SELECT and the layout.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 110
        FrmFixedE.ShowDialog(Me)

        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The report reads Stock_L_M with the grid's own clause and filter, so it covers the same
    ''' selection. DS is cleared afterwards for the next action.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        Read_To_DataSet("SELECT * FROM Stock_L_M" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_L_M", DS)
        ClassReportE.Print_Crystal(DS, 159, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Renumbers every Stock_L row of the selected NoInv type. Only the type filter applies, not
    ''' the other filters. Rows are taken in Date, NumB order and get NumB 1, 2, 3 and so on. Each
    ''' row's linked ACC_D record is created or updated so its numbers stay in step, and Flex_Ref
    ''' reloads at the end. P11 is enabled only when a type is chosen.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        Dim SNumInv As String = "", Ti, MxTi As Integer

        If MsgBox(LMessage(19), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            Ti = 1
            Read_To_DataSet("SELECT * FROM [Stock_L] Where [NoInvE] = '" & NoInv.Text.Replace("'", "''") & "' Order By [Date], [NumB]", "Stock_L", DS)

            For i As Integer = 0 To DS.Tables("Stock_L").Rows.Count - 1
                ' With Users_Check(4), the number is rebuilt from the counter, with an optional
                ' year prefix and an optional digit mask. Example: year 3, mask "0000" and Ti 12
                ' give "30012". Without Users_Check(4), the existing NumInv is kept and only NumB
                ' changes.
                If Users_Check(4) = True Then
                    If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then
                        SNumInv = Users_ACC_T_Year & Ti.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then
                        SNumInv = Ti.ToString(tUsers_ACC_T_InvDigit)
                    ElseIf Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then
                        SNumInv = Users_ACC_T_Year & Ti
                    Else
                        SNumInv = Ti
                    End If
                Else
                    SNumInv = DS.Tables("Stock_L").Rows(i).Item("NumInv").ToString
                End If

                ' Looks up the ACC_D record whose Number equals this row's NumRec; an empty result
                ' means no link exists yet.
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_L").Rows(i).Item("NumRec").ToString, "ACC_D", DS)
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    Read_NumB_ACC_D(NoInv.Text, MxTi, TTi)
                    ' Creates a new ACC_D record and fills it from the Stock_L row, with NumB
                    ' taken from Read_NumB_ACC_D and Code 9. Its new Number becomes tNumInv.
                    tNumInv = Add_Rec_Empty(12, "ACC_D")

                    Data_UpDate("ACC_D", "[NumB] = " & MxTi & ", [NumRec] = '" & SNumInv.Replace("'", "''") & "', [Date] = '" & Format(CDate(DS.Tables("Stock_L").Rows(i).Item("Date").ToString), S_Date) & "', [NumInv] = " & DS.Tables("Stock_L").Rows(i).Item("Number").ToString & ", [Code] = 9, [NoInv] = '" & DS.Tables("Stock_L").Rows(i).Item("NoInv").ToString.Replace("'", "''") & "', [NoInvE] = '" & DS.Tables("Stock_L").Rows(i).Item("NoInvE").ToString.Replace("'", "''") & "', [Money] = '" & DS.Tables("Stock_L").Rows(i).Item("Money").ToString.Replace("'", "''") & "', [RMoney] = '" & DS.Tables("Stock_L").Rows(i).Item("RMoney").ToString.Replace("'", "''") & "', [SolM] = " & DS.Tables("Stock_L").Rows(i).Item("SolM").ToString & ", [Note] = '" & DS.Tables("Stock_L").Rows(i).Item("Note").ToString.Replace("'", "''") & "', [SSend] = '" & DS.Tables("Stock_L").Rows(i).Item("SSend").ToString.Replace("'", "''") & "', [SSendE] = '" & DS.Tables("Stock_L").Rows(i).Item("SSendE").ToString.Replace("'", "''") & "', [SP] = " & Change_To_String(DS.Tables("Stock_L").Rows(i).Item("SP").ToString) & ", [Send] = " & Change_To_String(DS.Tables("Stock_L").Rows(i).Item("Send").ToString), " Where [Number] = " & tNumInv)
                Else
                    tNumInv = DS.Tables("Stock_L").Rows(i).Item("NumRec").ToString
                    ' For an existing link, only the number and note are copied, and the matching
                    ' ACC_E rows with Type 1 get the new number in SNumDoc.
                    Data_UpDate("ACC_D", "[NumRec] = '" & SNumInv.Replace("'", "''") & "', [Note] = '" & DS.Tables("Stock_L").Rows(i).Item("Note").ToString.Replace("'", "''") & "'", " Where [Number] = " & tNumInv)
                    Data_UpDate("ACC_E", "[SNumDoc] = '" & SNumInv.Replace("'", "''") & "'", " Where [NumDoc] = " & DS.Tables("Stock_L").Rows(i).Item("Number").ToString & " And [Type] = 1")
                End If

                T_NumRec = DS.Tables("Stock_L").Rows(i).Item("Number").ToString
                ' Writes NumRec back as well, so a newly created ACC_D record becomes linked to
                ' this row.
                Data_UpDate("Stock_L", "[NumB] = " & Ti & ", [NumInv] = '" & SNumInv.Replace("'", "''") & "', [NumRec] = " & tNumInv, " Where [Number] = " & T_NumRec)
                ' Emptied each pass so the next row's Rows.Count check sees only its own lookup.
                DS.Tables("ACC_D").Clear()
                Application.DoEvents()
                Ti += 1
            Next

            DS.Clear()
            Flex_Ref()

            Close_Net()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Changing the type or salesman selection refreshes once Is_SP is True.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged, SalesMan.SelectedIndexChanged
        If Is_SP = False Then Exit Sub

        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Text and date filters refresh only on Enter, not on every keystroke.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Note.KeyDown, Customer.KeyDown, CCode.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, SalesMan.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Needs no Is_SP check, because Flex_Ref itself returns while Is_SP is False.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged, CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged, CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter opens the current row for editing, the same way P04 does. SuppressKeyPress stops DG
    ''' from handling Enter itself and moving down, so CurrentRow is still the row the user was on.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FrmSNE6 As New FrmSNE6
            New_Edit(13) = P04.Enabled
            Is_Save(13) = False
            tNoInv = NoInv.Text
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) = True Then FrmSNE6.Show(Me) Else FrmSNE6.ShowDialog(Me)
            If Is_Save(13) = True Then Flex_Ref()
        End If
    End Sub


End Class
