Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.data.OleDb
''' <summary>
''' Lists invoice headers from Stock_L in the grid DG, filtered by the search controls, the user's
''' permissions and an optional extra filter. It shows count, total, paid and remaining figures for
''' the same rows, and offers add, edit, delete, renumber, print, report and export actions.
''' </summary>
Public Class FrmSAA6
    Dim Xi As Integer
    Dim F As Integer
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Is_SP guards refreshing. It stays False while Load fills NoInv and the other controls, so
    ''' their change events do not query. Load sets it True just before the first Flex_Ref.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These four lists are used only as in-memory arrays and are never shown. Entry i in each list
    ''' describes the same grid column: its field name, width and two captions. Get_Fields fills
    ''' them, and Flex_Size_Caption reads the field, second-caption and width lists.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere is rebuilt from the controls on every Flex_Ref. TSFilter holds the extra condition
    ''' taken from FrmFilterA, appended after SWhere until it is replaced; Load resets it to empty.
    ''' STable is handed to Read_Records in Get_Fields and then used as the column list after
    ''' [Number] in the SELECT.
    ''' </summary>
    Dim TSFilter, SWhere, STable As String
    ''' <summary>
    ''' Builds the whole WHERE clause into the ByRef S1 in a fixed order: date range, LIKE text
    ''' filters, type group, permissions, checkboxes, fixed exclusions, and then the MySQL
    ''' conversion last so it sees the complete text.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' Date literals follow each provider: quoted for SQL Server and MySQL, wrapped in # for
        ' Access. Bracketed names are written for all three providers and are converted for MySQL
        ' at the end.
        If DatabaseType = DatabaseTypes.SQLServer Then S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'" Else If DatabaseType = DatabaseTypes.Access Then S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" Else If DatabaseType = DatabaseTypes.MySql Then S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ' Each text box becomes a Like '%text%' test with single quotes doubled, so an empty box
        ' matches any value. For example, SCode "A'B" gives [Code] Like '%A''B%'. The text
        ' returned by SSP(12) is appended as is.
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%' And [SalesMan] Like '%" & Replace(SalesMan.Text, "'", "''") & "%' And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%'" & SSP(12)
        ' F, copied from FoFo in Load, limits which NoInv values may appear. F 0 to 3 each allow
        ' the same group that Load puts into the NoInv dropdown, and F 4 adds no restriction here.
        If F = 0 Then S1 = S1 & " And ([NoInv] = 'مبيعات' or [NoInv] = 'مر.مبيعات' or [NoInv] = 'مبيعات نقدية' or [NoInv] = 'مر.مبيعات نقدية')"
        If F = 1 Then S1 = S1 & " And ([NoInv] = 'مشتريات' or [NoInv] = 'مر.مشتريات')"
        If F = 2 Then S1 = S1 & " And ([NoInv] = 'عرض سعر')"
        If F = 3 Then S1 = S1 & " And ([NoInv] = 'طلب شراء')"
        ' A NoInv picked in the dropdown narrows the result to that single type, on top of the F
        ' group.
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInv] = '" & Replace(NoInv.Text, "'", "''") & "'"
        ' Missing permissions 127 and 128 restrict [Send] to one value each. If both are missing,
        ' both conditions are added and no row can match. SQL Server compares against the strings
        ' 'True' and 'False'; the other providers use bare boolean literals.
        If Users_CheckL(127) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(127) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        If Users_CheckL(128) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(128) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        If Users_CheckL(130) = False And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If Users_CheckL(130) = False And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"
        ' CheckBox1 keeps only rows with [Send] true and CheckBox2 only rows with [Send] false.
        ' With both checked, nothing matches.
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        ' [SolNet] and [SolD] are the columns that Flex_Ref sums as total and paid. CheckBox3
        ' therefore keeps rows whose remaining amount is zero, and CheckBox4 keeps rows that still
        ' have a remainder.
        If CheckBox3.Checked = True Then S1 = S1 & " And [SolNet] = [SolD]"
        If CheckBox4.Checked = True Then S1 = S1 & " And [SolNet] <> [SolD]"
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"
        ' These three NoInv values are excluded whatever F or the dropdown say.
        S1 = S1 & " And [NoInv] <> 'فاتورة شراء' And [NoInv] <> 'فاتورة مصروف' And [NoInv] <> 'مرتجع شراء'"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' Index 0 is fixed as Number with width 0 and empty captions. This matches the SELECT, which
    ''' always puts [Number] first, and is the column that the edit and delete code read through
    ''' DG.Item(0, ...). Read_Records then appends the remaining columns and fills STable.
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
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 10)
    End Sub
    ''' <summary>
    ''' Must run before the first Flex_Ref, because it calls Get_Fields, which supplies STable.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        ' Sizes the form to the main window with a 20-pixel margin on each side.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' CheckBox5 is shown only to users holding permission 126.
        CheckBox5.Visible = Users_CheckL(126)
    End Sub
    ''' <summary>
    ''' Xi is the change in GroupBox1's width after it is stretched to the form width minus 40.
    ''' Controls on the right shift by Xi and the text fields and grid widen by Xi. For example, if
    ''' GroupBox1 grows from 760 to 860, every right-side label moves 100 pixels right.
    ''' </summary>
    Private Sub FrmSAA6_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width : GroupBox1.Width = Me.Width - 40 : Xi = GroupBox1.Width - Xi : DG.Width = DG.Width + Xi
        Label8.Left = Label8.Left + Xi : FDate.Left = FDate.Left + Xi
        Label7.Left = Label7.Left + Xi : TDate.Left = TDate.Left + Xi
        Label6.Left = Label6.Left + Xi : NoInv.Left = NoInv.Left + Xi
        Label2.Left = Label2.Left + Xi : NumInv.Left = NumInv.Left + Xi
        Label4.Left = Label4.Left + Xi : SCode.Left = SCode.Left + Xi
        SName.Width = SName.Width + Xi : Label5.Left = Label5.Left + Xi
        CCode.Left = CCode.Left + Xi : Customer.Width = Customer.Width + Xi
        Label1.Left = Label1.Left + Xi : SalesMan.Width = SalesMan.Width + Xi
        Label3.Left = Label3.Left + Xi : Note.Width = Note.Width + Xi
        ' The grid takes the height left after the toolbar, the filter box and the summary strip,
        ' less 62 pixels.
        SubTotal.Width = SubTotal.Width + Xi : DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' Splits the summary strip into four equal labels; an 800-pixel strip gives 200 pixels
        ' each.
        TQty.Width = SubTotal.Width / 4 : STotal.Width = SubTotal.Width / 4 : SPaid.Width = SubTotal.Width / 4 : SBalance.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' Sets the action buttons from permissions and the grid state. Row-dependent actions are
    ''' disabled when the grid is empty. P08 is set after the If, so its state depends only on the
    ''' permission. P05 and P11 also need a NoInv chosen.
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
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False : P10.Enabled = False : P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        If NoInv.Text = "" Then P05.Enabled = False
        If NoInv.Text = "" Then P11.Enabled = False
    End Sub
    ''' <summary>
    ''' Main refresh path. It rebuilds SWhere, unbinds and empties DT, and runs the provider's
    ''' SELECT. It loads and binds the rows, updates the buttons, applies column sizes and captions,
    ''' and then runs a second query for the totals. The totals query uses the same SWhere and
    ''' TSFilter, so the totals cover the same rows as the grid.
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
        ' Err is cleared here so that the check after the query reports only failures from this
        ' refresh; on failure the totals are left untouched.
        DT.Clear() : Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Rows are ordered by [Date] and then [NumB]. The command object created here is
            ' reused below, and by P03, for the totals query.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        Else If DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        Else If DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            S_Enabled()
        End If
        If Err.Number <> 0 Then Me.Cursor = Cursors.Default : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit Sub
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' Worked totals: two rows with SolNet 100 and 150 and SolD 100 and 50 show a total of 250,
        ' paid 150 and remaining 100, each rounded to Users_Digits.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الفواتير : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                STotal.Text = "إجمالي الفواتير : " & Math.Round(GDR("STotal"), Users_Digits)
                SPaid.Text = "إجمالي المسدد : " & Math.Round(GDR("SSolPay"), Users_Digits)
                SBalance.Text = "إجمالي المتبقي : " & Math.Round(GDR("STotal") - GDR("SSolPay"), Users_Digits)
                GDR.Close()
            Else If DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                STotal.Text = "إجمالي الفواتير : " & Math.Round(AccessDR("STotal"), Users_Digits)
                SPaid.Text = "إجمالي المسدد : " & Math.Round(AccessDR("SSolPay"), Users_Digits)
                SBalance.Text = "إجمالي المتبقي : " & Math.Round(AccessDR("STotal") - AccessDR("SSolPay"), Users_Digits)
                AccessDR.Close()
            Else If DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Sum(SolNet) AS STotal, Sum(SolD) AS SSolPay From Stock_L" & SWhere & TSFilter
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                STotal.Text = "إجمالي الفواتير : " & Math.Round(MyDR("STotal"), Users_Digits)
                SPaid.Text = "إجمالي المسدد : " & Math.Round(MyDR("SSolPay"), Users_Digits)
                SBalance.Text = "إجمالي المتبقي : " & Math.Round(MyDR("STotal") - MyDR("SSolPay"), Users_Digits)
                MyDR.Close()
            End If
        Else
            TQty.Text = "عدد الفواتير : 0"
            STotal.Text = "إجمالي الفواتير : 0"
            SPaid.Text = "إجمالي المسدد : 0"
            SBalance.Text = "إجمالي المتبقي : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Reapplies the grid-wide colours on every cell format: alternating rows are white and the
    ''' others light blue.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 refreshes.
    ''' </summary>
    Private Sub FrmSAA6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        Else If e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP is set False first so that filling NoInv and SalesMan does not trigger queries. Only
    ''' Is_SP = True followed by Flex_Ref at the end loads data.
    ''' </summary>
    Private Sub FrmSAA6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False
        NoInv.Items.Clear()
        ' Item 0 is an empty entry, meaning no single type. Items after it are added per F group,
        ' so F 4 gets every type.
        NoInv.Items.Add("")
        F = FoFo
        If F = 0 Or F = 4 Then NoInv.Items.Add("مبيعات")
        If F = 0 Or F = 4 Then NoInv.Items.Add("مر.مبيعات")
        If F = 0 Or F = 4 Then NoInv.Items.Add("مبيعات نقدية")
        If F = 0 Or F = 4 Then NoInv.Items.Add("مر.مبيعات نقدية")
        If F = 1 Or F = 4 Then NoInv.Items.Add("مشتريات")
        If F = 1 Or F = 4 Then NoInv.Items.Add("مر.مشتريات")
        If F = 2 Or F = 4 Then NoInv.Items.Add("عرض سعر")
        If F = 3 Or F = 4 Then NoInv.Items.Add("طلب شراء")
        Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        Read_Text(SalesMan, "Stock_L", "SalesMan")
        Auto_Size()
        ' F 4 starts with the empty entry (all types). Any other F starts with Items(1), the first
        ' type of its group; with F 2, for example, that is its only type.
        If F = 4 Then NoInv.Text = NoInv.Items(0) Else NoInv.Text = NoInv.Items(1)
        TSFilter = ""
        Is_SP = True
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Empties the loaded rows when the form closes.
    ''' </summary>
    Private Sub FrmSAA6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec = 10 is set in shared state before FrmFilterA opens. The filter is applied only
    ''' when the dialog leaves PassGo True, and it persists through later refreshes.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 10 : FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected invoices. The confirmation appears only when Users_Check(1) is set;
    ''' otherwise it proceeds at once. T_NumRec first holds the answer and then, inside the loop,
    ''' each row's Number.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) = True Then T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) Else T_NumRec = Windows.Forms.DialogResult.Yes
        If T_NumRec = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor : Dim DR As DataGridViewRow
            Open_Net()
            For Each DR In DG.SelectedRows
                T_NumRec = DG.Item(0, DR.Index).Value
                ' The Stock_L row must be read before anything is deleted, because its NumRec
                ' links to the ACC_D record and to the Stock_D rows removed below. If the read
                ' fails, the row is skipped and nothing is deleted for it.
                Err.Clear() : Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, "Stock_L", DS)
                tNumInv = DS.Tables("Stock_L").Rows(0)("NumRec").ToString
                If Err.Number <> 0 Then DS.Clear() : Continue For
                ' Deletion order per invoice: balance removal, then the linked ACC_D row, then the
                ' Stock_L row, then the Stock_D rows whose NumInv is 0, CodeA is empty and UPrice
                ' equals that NumRec.
                RemoveAccountsBalance(T_NumRec, tNumInv, 0, 0)
                Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                Data_Delete("Stock_L", " Where [Number] = " & T_NumRec)
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)
                DS.Clear()
                Application.DoEvents()
                DG.Rows.RemoveAt(DR.Index)
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' Recomputes the totals without reloading the grid. It reuses SWhere, TSFilter and the
            ' command object from the last Flex_Ref, so it depends on a refresh having run before.
            If DG.RowCount > 0 Then
                TQty.Text = "عدد الفواتير : " & DG.Rows.Count
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader : GDR.Read()
                    STotal.Text = "إجمالي الفواتير : " & Math.Round(GDR("STotal"), Users_Digits)
                    SPaid.Text = "إجمالي المسدد : " & Math.Round(GDR("SSolPay"), Users_Digits)
                    SBalance.Text = "إجمالي المتبقي : " & Math.Round(GDR("STotal") - GDR("SSolPay"), Users_Digits)
                    GDR.Close()
                Else If DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter
                    AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                    STotal.Text = "إجمالي الفواتير : " & Math.Round(AccessDR("STotal"), Users_Digits)
                    SPaid.Text = "إجمالي المسدد : " & Math.Round(AccessDR("SSolPay"), Users_Digits)
                    SBalance.Text = "إجمالي المتبقي : " & Math.Round(AccessDR("STotal") - AccessDR("SSolPay"), Users_Digits)
                    AccessDR.Close()
                Else If DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Sum(SolNet) AS STotal, Sum(SolD) AS SSolPay From Stock_L" & SWhere & TSFilter
                    MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                    STotal.Text = "إجمالي الفواتير : " & Math.Round(MyDR("STotal"), Users_Digits)
                    SPaid.Text = "إجمالي المسدد : " & Math.Round(MyDR("SSolPay"), Users_Digits)
                    SBalance.Text = "إجمالي المتبقي : " & Math.Round(MyDR("STotal") - MyDR("SSolPay"), Users_Digits)
                    MyDR.Close()
                End If
            Else
                TQty.Text = "عدد الفواتير : 0"
                STotal.Text = "إجمالي الفواتير : 0"
                SPaid.Text = "إجمالي المسدد : 0"
                SBalance.Text = "إجمالي المتبقي : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmSNA6 through shared state: Is_Save(13) is reset, tNoInv is set to the chosen type,
    ''' New_Edit(13) follows P04's enabled state, and T_NumRec is the current row's Number. Also
    ''' handles a double-click on the grid.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim frm As New FrmSNA6
        Is_Save(13) = False : tNoInv = NoInv.Text : DG.Focus()
        New_Edit(13) = P04.Enabled : T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' Users_Check(10) picks modeless or modal. With Show, control returns at once, so the
        ' Is_Save check runs before the user acts in that window.
        If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
        If Is_Save(13) = True Then Flex_Ref()
    End Sub
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim frm As New FrmSNA6
        Is_Save(13) = False : tNoInv = NoInv.Text
        ' T_NumRec 0 with New_Edit(13) True opens FrmSNA6 for a new invoice.
        New_Edit(13) = True : T_NumRec = 0
        If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
        If Is_Save(13) = True Then Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer must be set before printing; the footer joins the four summary labels.
        Header = "* قائمة الفواتير الموجزة *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text & "    " & SBalance.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Restores the date range and refreshes.
        Get_Dates(FDate.Value, TDate.Value, "Stock_L") : Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 10 : FrmFixedA.ShowDialog(Me)
        ' Get_Fields runs before Flex_Ref so that the column list changed in FrmFixedA, and with
        ' it STable, is used by the query.
        If PassGo = True Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        ' Uses SWhere and TSFilter from the last refresh, not the current control values, against
        ' Stock_L_M, and passes report 59.
        Read_To_DataSet("SELECT * FROM Stock_L_M" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_L_M", DS) : ClassReportA.Print_Crystal(DS, 59, True) : DS.Clear()
    End Sub
    ''' <summary>
    ''' Renumbers every Stock_L row of the chosen NoInv in [Date], [NumB] order, with T_Num counting
    ''' from 1. S_Enabled disables this action when NoInv is empty.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        Dim T1 As String = ""
        If MsgBox(LMessage(19), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Dim T_Num As Integer, Tikey As Integer
            Me.Cursor = Cursors.WaitCursor : Open_Net() : T_Num = 1
            Read_To_DataSet("SELECT * FROM [Stock_L] Where [NoInv] = '" & Replace(NoInv.Text, "'", "''") & "' Order By [Date], [NumB]", "Stock_L", DS)
            For i As Integer = 0 To DS.Tables("Stock_L").Rows.Count - 1
                If Users_Check(4) = True Then
                    ' With Users_Check(4), the number is generated as an optional year prefix
                    ' followed by T_Num, formatted with tUsers_ACC_T_InvDigit when that mask is
                    ' set. For example, year 24, mask "0000" and T_Num 7 give "240007"; with year
                    ' 0 and no mask the result is "7". Otherwise the row keeps its existing
                    ' NumInv.
                    If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit <> "" Then T1 = Users_ACC_T_Year & T_Num.ToString(tUsers_ACC_T_InvDigit) Else If Users_ACC_T_Year = 0 And tUsers_ACC_T_InvDigit <> "" Then T1 = T_Num.ToString(tUsers_ACC_T_InvDigit) Else If Users_ACC_T_Year <> 0 And tUsers_ACC_T_InvDigit = "" Then T1 = Users_ACC_T_Year & T_Num Else T1 = T_Num
                Else
                    T1 = Replace(DS.Tables("Stock_L").Rows(i)("NumInv").ToString, "'", "''")
                End If
                ' Looks up the linked ACC_D row through NumRec. If none exists, a new one is
                ' created, filled from the invoice with [Code] 9 and a NumB from Read_NumB_ACC_D,
                ' and its Number becomes the new link. If one exists, its NumRec and Note are
                ' updated, together with the SNumDoc of the Type 1 ACC_E rows for this invoice.
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_L").Rows(i)("NumRec").ToString, "ACC_D", DS)
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    Read_NumB_ACC_D(NoInv.Text, Tikey, TTi) : tNumInv = Add_Rec_Empty(12, "ACC_D")
                    Data_UpDate("ACC_D", "[NumB] = " & Tikey & ", [NumRec] = '" & T1 & "', [Date] = '" & Format(CDate(DS.Tables("Stock_L").Rows(i)("Date").ToString), S_Date) & "', [NumInv] = " & Val(DS.Tables("Stock_L").Rows(i)("Number").ToString) & ", [Code] = 9, [NoInv] = '" & Replace(DS.Tables("Stock_L").Rows(i)("NoInv").ToString, "'", "''") & "', [NoInvE] = '" & Replace(DS.Tables("Stock_L").Rows(i)("NoInvE").ToString, "'", "''") & "', [Money] = '" & Replace(DS.Tables("Stock_L").Rows(i)("Money").ToString, "'", "''") & "', [RMoney] = '" & Replace(DS.Tables("Stock_L").Rows(i)("RMoney").ToString, "'", "''") & "', [SolM] = " & DS.Tables("Stock_L").Rows(i)("SolM").ToString & ", [Note] = '" & Replace(DS.Tables("Stock_L").Rows(i)("Note").ToString, "'", "''") & "', [SSend] = '" & Replace(DS.Tables("Stock_L").Rows(i)("SSend").ToString, "'", "''") & "', [SSendE] = '" & Replace(DS.Tables("Stock_L").Rows(i)("SSendE").ToString, "'", "''") & "', [SP] = " & Change_To_String(DS.Tables("Stock_L").Rows(i)("SP").ToString) & ", [Send] = " & Change_To_String(DS.Tables("Stock_L").Rows(i)("Send").ToString), " Where [Number] = " & tNumInv)
                Else
                    tNumInv = DS.Tables("Stock_L").Rows(i)("NumRec").ToString
                    Data_UpDate("ACC_D", "[NumRec] = '" & T1 & "', [Note] = '" & Replace(DS.Tables("Stock_L").Rows(i)("Note").ToString, "'", "''") & "'", " Where [Number] = " & tNumInv)
                    Data_UpDate("ACC_E", "[SNumDoc] = '" & T1 & "'", " Where [NumDoc] = " & DS.Tables("Stock_L").Rows(i)("Number").ToString & " And [Type] = 1")
                End If
                T_NumRec = DS.Tables("Stock_L").Rows(i)("Number").ToString
                ' Writes the sequence number, the new invoice number and the ACC_D link back to
                ' Stock_L, so a newly created ACC_D row stays linked.
                Data_UpDate("Stock_L", "[NumB] = " & T_Num & ", [NumInv] = '" & T1 & "', [NumRec] = " & tNumInv, " Where [Number] = " & T_NumRec)
                ' ACC_D is cleared on each pass so that the Rows.Count test reflects only the next
                ' invoice.
                DS.Tables("ACC_D").Clear() : Application.DoEvents() : T_Num += 1
            Next
            DS.Clear() : Flex_Ref() : Close_Net() : Me.Cursor = Windows.Forms.Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Handles both SalesMan and NoInv selection; the Is_SP guard stops refreshes while Load fills
    ''' these lists.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesMan.SelectedIndexChanged, NoInv.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Pressing Return in any of these filter fields refreshes the grid.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown, NumInv.KeyDown, Customer.KeyDown, CCode.KeyDown, SalesMan.KeyDown
        If e.KeyCode = Keys.Return Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Every checkbox toggle refreshes; during Load, Flex_Ref's own Is_SP check blocks the query.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter opens the current row exactly as P04 does. SuppressKeyPress keeps the key from being
    ''' passed on as a key press.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim frm As New FrmSNA6
            New_Edit(13) = P04.Enabled
            Is_Save(13) = False : tNoInv = NoInv.Text : T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
            If Is_Save(13) = True Then Flex_Ref()
        End If
    End Sub
End Class
