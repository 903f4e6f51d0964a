Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports MySqlBackup

Public Class FrmBAE54

    ''' <summary>
    ''' Width of GroupBox1 before a resize, then reused as the change in width that is applied to
    ''' the grid and the other controls.
    ''' </summary>
    Private Xi As Integer
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Gate for Flex_Ref and for the combo box handlers: it stays False while Load fills the
    ''' controls, so their change events run no query until the form is ready.
    ''' </summary>
    Dim Is_SP As Boolean = False

    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Adapt As New SqlClient.SqlDataAdapter
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim AAdapt As New OleDb.OleDbDataAdapter
    Dim MAdapt As New MySql.Data.MySqlClient.MySqlDataAdapter

    ''' <summary>
    ''' Extra condition text from FrmFilterE, appended right after the WHERE clause in both the grid
    ''' query and the totals query.
    ''' </summary>
    Private TSFilter As String
    Private SWhere As String
    ''' <summary>
    ''' Passed to Read_Records together with the four lists, and spliced into Flex_Ref's SELECT as
    ''' the column list after [Number].
    ''' </summary>
    Private STable As String

    ''' <summary>
    ''' Doubles each single quote so typed text stays inside its quoted literal (O'Brien becomes
    ''' O''Brien); for MySql it also doubles backslashes, since MySql treats the backslash as an
    ''' escape in string literals.
    ''' </summary>
    Private Function Safe_Text(ByVal S As String) As String
        Safe_Text = Replace(S, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then Safe_Text = Replace(Safe_Text, "\", "\\")
    End Function

    ''' <summary>
    ''' Builds the whole WHERE clause into S1, which is ByRef and receives SWhere from Flex_Ref; On
    ''' Error Resume Next means a failing step leaves S1 partly built and the query still runs.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' Access needs # around date literals while SQL Server and MySql take quoted strings; both
        ' ends use R_Date, so the range includes both bounds.
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' An empty text box gives Like '%%', which matches any non-null value, so blank boxes do
        ' not narrow the result; CodeInv values 3 through 7 are always excluded.
        S1 = S1 & " And [Code] Like '%" & Safe_Text(SCode.Text) & "%' And [Name] Like '%" & Safe_Text(SName.Text) & "%' And [Note] Like '%" & Safe_Text(Note.Text) & "%' And [CCode] Like '%" & Safe_Text(CCode.Text) & "%' And [Customer] Like '%" & Safe_Text(Customer.Text) & "%' And [SalesMan] Like '%" & Safe_Text(SalesMan.Text) & "%' And [NumInv] Like '%" & Safe_Text(NumInv.Text) & "%' And ([CodeInv] < 3 or [CodeInv] > 7)"
        ' The blank first item of NoInv means no invoice-type condition.
        If NoInv.Text <> "" Then
            S1 = S1 & " And [NoInvE] = '" & NoInv.Text & "'"
        End If

        ' Each flag that is False removes the matching CodeInv values from the result.
        If Users_CheckL(51) = False Then S1 = S1 & " And [CodeInv] <> 1"
        If Users_CheckL(61) = False Then S1 = S1 & " And [CodeInv] <> 0"
        If Users_CheckL(71) = False Then S1 = S1 & " And [CodeInv] <> 2"
        If Users_CheckL(101) = False Then S1 = S1 & " And [CodeInv] <> 8 And [CodeInv] <> 9"

        ' SQL Server compares these Boolean columns with the quoted strings 'True' and 'False',
        ' while Access and MySql take bare True and False, so every condition below comes in a
        ' pair of lines.
        If (Users_CheckL(56) = False Or Users_CheckL(66) = False Or Users_CheckL(76) = False Or Users_CheckL(106) = False) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'False'"
        If (Users_CheckL(56) = False Or Users_CheckL(66) = False Or Users_CheckL(76) = False Or Users_CheckL(106) = False) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = False"

        If (Users_CheckL(57) = False Or Users_CheckL(67) = False Or Users_CheckL(77) = False Or Users_CheckL(107) = False) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If (Users_CheckL(57) = False Or Users_CheckL(67) = False Or Users_CheckL(77) = False Or Users_CheckL(107) = False) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"

        If (Users_CheckL(58) = False Or Users_CheckL(68) = False Or Users_CheckL(78) = False Or Users_CheckL(108) = False) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If (Users_CheckL(58) = False Or Users_CheckL(68) = False Or Users_CheckL(78) = False Or Users_CheckL(108) = False) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"


        ' The six check boxes only add conditions; checking both boxes of a pair adds conditions
        ' that contradict each other, and no rows come back.
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"

        If CheckBox2.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"


        If CheckBox3.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = True"

        If CheckBox4.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"

        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"

        If CheckBox6.Checked Then
            S1 = S1 & " And [SolNet] <> [SolPay]"
        End If

        ' Flex_Ref returns early while Is_SP is False, so this branch changes nothing on the paths
        ' this form uses.
        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If

        If DatabaseType = DatabaseTypes.MySql Then
            ' The MySql clause is still written with bracketed names up to here, and Replace_MySql
            ' receives the whole clause.
            S1 = Replace_MySql(S1)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the column layout lists; the four lists stay index-aligned, one entry per grid
    ''' column.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' Entry 0 matches the [Number] column that Flex_Ref always selects first; width 0 keeps it
        ' hidden, and P04_Click and DG_KeyDown still read it from column 0.
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' 138 is the same record id that P02 and P08 put into T_NumRec before opening their
        ' dialogs.
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 138)
    End Sub

    ''' <summary>
    ''' Get_Fields must run before the first Flex_Ref, because the column list and the captions come
    ''' from it.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        ' Sized from FrmMain's toolbar width and window height, leaving a 20-pixel margin on each
        ' side.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        ' CheckBox5 filters on [SP], so it appears only when at least one of the four flags that
        ' Reading_Record checks for [SP] is True.
        CheckBox5.Visible = Users_CheckL(56) Or Users_CheckL(66) Or Users_CheckL(76) Or Users_CheckL(106)
    End Sub

    Private Sub FrmBAE54_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Keeps the grid and the controls in GroupBox1 tracking the form width: Xi is the change
        ' in the group box width. Example: growing from 800 to 900 gives Xi = 100, so the grid and
        ' text boxes widen by 100 and the check boxes move right by 100.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi

        CheckBox1.Left = CheckBox1.Left + Xi
        CheckBox2.Left = CheckBox2.Left + Xi
        CheckBox3.Left = CheckBox3.Left + Xi
        CheckBox4.Left = CheckBox4.Left + Xi
        CheckBox5.Left = CheckBox5.Left + Xi
        CheckBox6.Left = CheckBox6.Left + Xi

        SName.Width = SName.Width + Xi
        Customer.Width = Customer.Width + Xi
        SalesMan.Width = SalesMan.Width + Xi
        Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi

        ' 62 covers the borders and spacing not taken by the toolbar, the group box and the totals
        ' strip.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The three total labels each take a third of the SubTotal width.
        TQty.Width = CInt(SubTotal.Width / 3)
        STotal.Width = CInt(SubTotal.Width / 3)
        SolRet.Width = CInt(SubTotal.Width / 3)
    End Sub

    ''' <summary>
    ''' Sets the toolbar buttons from the row count and the Users_CheckL flags.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(164)
            P09.Enabled = Users_CheckL(164)

            P04.Enabled = Users_CheckL(52) Or Users_CheckL(62) Or Users_CheckL(72) Or Users_CheckL(102)
        Else
            P04.Enabled = False
            P09.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
        End If

        ' Runs after the If block, so P08's state comes from this flag alone, whatever the row
        ' count.
        P08.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
    End Sub

    ''' <summary>
    ''' Reloads the grid and the three total labels from Stock_F using the current WHERE clause and
    ''' TSFilter.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)


        ' The old binding and rows are cleared before the DataTable is reloaded in place, so the
        ' grid never shows leftover rows from the previous query.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()

        ' Errors are tracked through Err from here on; a failed query is reported once in a
        ' message box and then skipped past.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Rows are ordered by [Date], then [NumB].
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT

            GDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT

            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT

            MyDR.Close()

            If Err.Number <> 0 Then MsgBox(Err.Description)
            S_Enabled()
        End If

        ' Applies the widths and the second caption list to the columns, in Field_List order.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)


        If DG.RowCount > 0 Then
            ' The count is rows shown in the grid.
            TQty.Text = "Invoices Total : " & DG.Rows.Count
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The totals query reuses the command object from the grid query; Users_Check(33)
                ' decides whether each row is multiplied or divided by SolM. Example: SolNet 100
                ' and SolM 2 add 200 when multiplying and 50 when dividing.
                If Users_Check(33) Then
                    GSQLCmd.CommandText = "Select Sum([SolNet] * [SolM]) AS STotal, Sum([SolRet] * [SolM]) AS SSolRet From [Stock_F]" & SWhere & TSFilter
                Else
                    GSQLCmd.CommandText = "Select Sum([SolNet] / [SolM]) AS STotal, Sum([SolRet] / [SolM]) AS SSolRet From [Stock_F]" & SWhere & TSFilter
                End If
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' Rounded to Users_Digits decimal places.
                STotal.Text = "Total Amount : " & Math.Round(GDR("STotal"), Users_Digits)
                SolRet.Text = "Profits Total : " & Math.Round(GDR("SSolRet"), Users_Digits)
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                If Users_Check(33) Then
                    AccessCmd.CommandText = "Select Sum([SolNet] * [SolM]) AS STotal, Sum([SolRet] * [SolM]) AS SSolRet From [Stock_F]" & SWhere & TSFilter
                Else
                    AccessCmd.CommandText = "Select Sum([SolNet] / [SolM]) AS STotal, Sum([SolRet] / [SolM]) AS SSolRet From [Stock_F]" & SWhere & TSFilter
                End If
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                STotal.Text = "Total Amount : " & Math.Round(AccessDR("STotal"), Users_Digits)
                SolRet.Text = "Profits Total : " & Math.Round(AccessDR("SSolRet"), Users_Digits)
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If Users_Check(33) Then
                    MySQLCmd.CommandText = "Select Sum(SolNet * SolM) AS STotal, Sum(SolRet * SolM) AS SSolRet From Stock_F" & SWhere & TSFilter
                Else
                    MySQLCmd.CommandText = "Select Sum(SolNet / SolM) AS STotal, Sum(SolRet / SolM) AS SSolRet From Stock_F" & SWhere & TSFilter
                End If
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                STotal.Text = "Total Amount : " & Math.Round(MyDR("STotal"), Users_Digits)
                SolRet.Text = "Profits Total : " & Math.Round(MyDR("SSolRet"), Users_Digits)
                MyDR.Close()

            End If
        Else
            ' With no rows, the labels are reset without running the sums query.
            TQty.Text = "Invoices Total : 0"
            STotal.Text = "Total Amount : 0"
            SolRet.Text = "Profits Total : 0"
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the whole grid's style on every cell-format event: cyan rows alternating with white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmBAE54_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the form and F5 reloads it.
        If e.KeyCode = 27 Then
            Me.Close()
        ElseIf e.KeyCode = 116 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Sets up the filters and the layout first, and only then enables Flex_Ref and runs the first
    ''' load.
    ''' </summary>
    Private Sub FrmBAE54_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Is_SP = False

        NoInv.Items.Clear()
        ' Blank entry first, so no invoice type is selected at the start.
        NoInv.Items.Add("")
        If Users_CheckL(61) Then NoInv.Items.Add("Sales")
        If Users_CheckL(61) Then NoInv.Items.Add("Returned Sales")
        If Users_CheckL(61) Then NoInv.Items.Add("Cash Sales")
        If Users_CheckL(61) Then NoInv.Items.Add("Returned Cash Sales")
        If Users_CheckL(51) Then NoInv.Items.Add("Purchases")
        If Users_CheckL(51) Then NoInv.Items.Add("Returned Purchases")
        If Users_CheckL(71) Then NoInv.Items.Add("Products Out")
        If Users_CheckL(71) Then NoInv.Items.Add("Products In")
        If Users_CheckL(71) Then NoInv.Items.Add("Secretariats Out")
        If Users_CheckL(71) Then NoInv.Items.Add("Secretariats In")
        If Users_CheckL(101) Then NoInv.Items.Add("POS Cash")

        Read_Text(SalesMan, "Stock_F", "SalesMan")
        ' Gets the initial FDate and TDate range for Stock_F.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")

        Auto_Size()

        TSFilter = ""
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmBAE54_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog for record 138; when PassGo is set, its SFilter replaces the current
    ''' extra filter and the grid reloads.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 138
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens the record behind the current row in one of two edit forms; double-clicking the grid
    ''' takes the same path.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error GoTo P04_Err
        If DG.RowCount = 0 Then Exit Sub
        tNoInv = NoInv.Text
        DG.Focus()

        ' Column 0 is the hidden [Number] key, so the record id is read from it.
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            ' If no row comes back, tNumInv keeps its previous value and the form choice below
            ' uses that value.
            If GDR.HasRows Then tNumInv = GDR!CodeInv
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then tNumInv = AccessDR!CodeInv
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_F Where Number = " & DG(0, DG.CurrentRow.Index).Value
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then tNumInv = MyDR!CodeInv
            MyDR.Close()
        End If

        ' Codes 8 and up open FrmSNE2 and use slot 18 of New_Edit, Is_Save and GSearch; lower
        ' codes open FrmSNE1 and use slot 9.
        If tNumInv >= 8 Then
            Dim FormC As New FrmSNE2

            New_Edit(18) = Users_CheckL(102)
            Is_Save(18) = False
            GSearch(5) = ""
            ' Users_Check(10) chooses a modeless window with a FormClosed handler to refresh
            ' later, or a modal one that refreshes right after it closes.
            If Users_Check(10) Then
                AddHandler FormC.FormClosed, AddressOf Edit_Closed
                FormC.Show(Me)
            Else
                FormC.ShowDialog(Me)
                If Is_Save(18) = True Then Flex_Ref()
            End If
        Else
            Dim FormC As New FrmSNE1

            Is_Save(9) = False
            GSearch(3) = ""

            New_Edit(9) = P04.Enabled
            If Users_Check(10) Then
                AddHandler FormC.FormClosed, AddressOf Edit_Closed
                FormC.Show(Me)
            Else
                FormC.ShowDialog(Me)
                If Is_Save(9) = True Then Flex_Ref()
            End If
        End If
        Exit Sub

P04_Err:
        MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' Picks the Is_Save slot from the type of the form that closed, and reloads if that form
    ''' saved.
    ''' </summary>
    Private Sub Edit_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        If Is_Save(If(TypeOf sender Is FrmSNE2, 18, 9)) = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Prints the grid with the three total labels in the footer.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* Invoices & Profits *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & SolRet.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the date range the same way Load does, then reloads.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' The column setup for record 138 may have changed, so the field lists are rebuilt before the
    ''' reload.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 138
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
    ''' Both combo boxes reload on selection once Is_SP is set, including the changes made while
    ''' Load fills them.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SalesMan.SelectedIndexChanged, NoInv.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub

    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles SCode.KeyDown, SName.KeyDown, FDate.KeyDown, TDate.KeyDown, NumInv.KeyDown, Note.KeyDown, _
    Customer.KeyDown, CCode.KeyDown, SalesMan.KeyDown

        ' Enter in any search field applies the filters.
        If e.KeyCode = 13 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Each check box toggle reloads at once, and CheckBox5 is included whether it is visible or
    ''' not.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged, CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox6.CheckedChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter on the grid does the same lookup as P04_Click; SuppressKeyPress stops the grid from
    ''' moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            tNoInv = NoInv.Text
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then tNumInv = GDR!CodeInv
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then tNumInv = AccessDR!CodeInv
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_F Where Number = " & DG(0, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then tNumInv = MyDR!CodeInv
                MyDR.Close()
            End If

            If tNumInv >= 8 Then
                Dim FormC As New FrmSNE2

                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""
                ' When shown modeless, Show returns at once, so the Is_Save check below runs while
                ' the edit form is still open, and no FormClosed handler is attached here.
                If Users_Check(10) Then
                    FormC.Show(Me)
                Else
                    FormC.ShowDialog(Me)
                End If

                If Is_Save(18) = True Then Flex_Ref()
            Else
                Dim FormC As New FrmSNE1

                Is_Save(9) = False
                GSearch(3) = ""
                New_Edit(9) = P04.Enabled
                If Users_Check(10) Then
                    FormC.Show(Me)
                Else
                    FormC.ShowDialog(Me)
                End If

                If Is_Save(9) = True Then Flex_Ref()
            End If

        End If
    End Sub
End Class
