'--------------------
'Sales History
'--------------------
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

''' <summary>
''' Lists sales and purchase invoices from Stock_F that match the filter controls, then lets the
''' user open one (OK result), edit it, or add a new one. Every filter change rebuilds the grid
''' through Flex_Ref; the Is_SP flag holds off those reloads until loading has finished.
''' </summary>
Public Class FrmSLE1
    ''' <summary>
    ''' Keeps the caller's Users_Check(10) value from load so FormClosing can put it back.
    ''' </summary>
    Private Ek As Boolean
    ''' <summary>
    ''' Xi is the width change reused by the resize handler; Ni is the Number of the record being
    ''' edited, which Write_DG reads back.
    ''' </summary>
    Private Xi, Ni As Int32
    Private DT As New DataTable
    ''' <summary>
    ''' While False, Flex_Ref returns at once, so control changes made during load do not each run a
    ''' query.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' TSFilter is the extra condition from the filter dialog, appended as it stands after SWhere;
    ''' empty adds nothing. SWhere is rebuilt by Reading_Record on each refresh.
    ''' </summary>
    Private TSFilter, SWhere As String
    ''' <summary>
    ''' Builds the WHERE clause into S1. All conditions are joined with And, so each checked box
    ''' narrows the result; ticking both CheckBox1 and CheckBox2 asks for Send True and False
    ''' together and returns no rows.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        ' Date literals differ by engine: quoted strings for SQL Server and MySQL, #...# for
        ' Access, both formatted with R_Date.
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' An empty text box gives Like '%%', which matches any non-null value, so blank fields do
        ' not filter.
        S1 = S1 & " And [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & Sql_Text(SName.Text) & "%'" & _
               " And [Note] Like '%" & Sql_Text(Note.Text) & "%' And [CCode] Like '%" & Sql_Text(CCode.Text) & "%'" & _
               " And [Customer] Like '%" & Sql_Text(Customer.Text) & "%' And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) & "%'" & _
               " And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' And [CodeInv] < 2"

        ' The invoice type is matched exactly, not with Like; the blank entry skips this
        ' condition.
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInvE] = '" & Sql_Text(NoInv.Text) & "'"
        If Not Users_CheckL(51) Then S1 = S1 & " And [CodeInv] <> " & 1
        If Not Users_CheckL(61) Then S1 = S1 & " And [CodeInv] <> " & 0
        ' The condition is added unless both Users_CheckL(56) and Users_CheckL(66) are true. SQL
        ' Server compares with the quoted text 'False' while Access and MySQL use the bare
        ' boolean.
        If (Not Users_CheckL(56) Or Not Users_CheckL(66)) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'False'"
        If (Not Users_CheckL(56) Or Not Users_CheckL(66)) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = False"
        If (Not Users_CheckL(57) Or Not Users_CheckL(67)) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If (Not Users_CheckL(57) Or Not Users_CheckL(67)) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        If (Not Users_CheckL(58) Or Not Users_CheckL(68)) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If (Not Users_CheckL(58) Or Not Users_CheckL(68)) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"

        ' CheckBox1 to CheckBox5 each add one fixed condition, with the same quoting split by
        ' engine as the rights checks above.
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"

        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"

        If CheckBox3.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = True"

        If CheckBox4.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Audit] = False"

        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"

        ' Leaves only invoices whose net value differs from the amount paid, matching the nonzero
        ' Balance column.
        If CheckBox6.Checked Then S1 = S1 & " And [SolNet] <> [SolPay]"

        If Is_SP = False Then S1 = S1 & " And [Number] = 0"

        ' The finished clause still uses bracketed names, so for MySQL it is passed through
        ' Replace_MySql before use.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' Escapes text for a quoted SQL literal by doubling single quotes, e.g. O'Neil becomes
    ''' O''Neil. For MySQL, backslashes are doubled first, so a\b becomes a\\b before the quotes are
    ''' handled.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Refreshes only the current grid row from the Stock_F record whose Number is Ni, after an
    ''' edit. Cells 1 to 9 follow the column order of Flex_Ref's SELECT; hidden column 0 (Number) is
    ''' left as it is.
    ''' </summary>
    Private Sub Write_DG()
        ' If no record matches, Read returns False and each cell assignment fails and is skipped,
        ' so the row keeps its old values.
        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()

            DG.Item(1, DG.CurrentRow.Index).Value = GDR.Item("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = GDR.Item("NumInv")
            DG.Item(3, DG.CurrentRow.Index).Value = GDR.Item("NoInvE")
            DG.Item(4, DG.CurrentRow.Index).Value = GDR.Item("Name")
            DG.Item(5, DG.CurrentRow.Index).Value = GDR.Item("Customer")
            DG.Item(6, DG.CurrentRow.Index).Value = GDR.Item("SolNet")
            ' Balance is SolNet minus SolPay. Only this branch rounds AwayFromZero; the Access and
            ' MySQL branches use Math.Round's default midpoint rule, so with Users_Digits 0 a
            ' balance of 2.5 shows 3 here and 2 there.
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round((GDR.Item("SolNet") - GDR.Item("SolPay")), Users_Digits, MidpointRounding.AwayFromZero)

            DG.Item(8, DG.CurrentRow.Index).Value = GDR.Item("Date")
            DG.Item(9, DG.CurrentRow.Index).Value = GDR.Item("SSendE")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_F] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()

            DG.Item(1, DG.CurrentRow.Index).Value = AccessDR.Item("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = AccessDR.Item("NumInv")
            DG.Item(3, DG.CurrentRow.Index).Value = AccessDR.Item("NoInvE")
            DG.Item(4, DG.CurrentRow.Index).Value = AccessDR.Item("Name")
            DG.Item(5, DG.CurrentRow.Index).Value = AccessDR.Item("Customer")
            DG.Item(6, DG.CurrentRow.Index).Value = AccessDR.Item("SolNet")
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round((AccessDR.Item("SolNet") - AccessDR.Item("SolPay")), Users_Digits)
            DG.Item(8, DG.CurrentRow.Index).Value = AccessDR.Item("Date")
            DG.Item(9, DG.CurrentRow.Index).Value = AccessDR.Item("SSendE")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_F Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()

            DG.Item(1, DG.CurrentRow.Index).Value = MyDR.Item("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = MyDR.Item("NumInv")
            DG.Item(3, DG.CurrentRow.Index).Value = MyDR.Item("NoInvE")
            DG.Item(4, DG.CurrentRow.Index).Value = MyDR.Item("Name")
            DG.Item(5, DG.CurrentRow.Index).Value = MyDR.Item("Customer")
            DG.Item(6, DG.CurrentRow.Index).Value = MyDR.Item("SolNet")
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round((MyDR.Item("SolNet") - MyDR.Item("SolPay")), Users_Digits)
            DG.Item(8, DG.CurrentRow.Index).Value = MyDR.Item("Date")
            DG.Item(9, DG.CurrentRow.Index).Value = MyDR.Item("SSendE")
            MyDR.Close()
        End If
    End Sub
    ''' <summary>
    ''' P05 (new) needs right 53 or 63 and a chosen invoice type. P03 needs at least one row, and
    ''' P04 (edit) needs a row plus right 52 or 62.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_CheckL(53) Or Users_CheckL(63)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(52) Or Users_CheckL(62)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
        If NoInv.Text = "" Then P05.Enabled = False
    End Sub
    ''' <summary>
    ''' Reloads the whole grid: builds SWhere, clears the old binding and table, then loads the
    ''' query result into DT and binds it to DG.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' The grid is unbound before DT.Clear so it does not react to the table emptying, and
        ' DataSource is set again after loading.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing : DT.Clear()
        ' Clears earlier suppressed errors so the check after loading only reports failures from
        ' the query itself.
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], [NumB], [NumInv], [NoInvE], [Name], [Customer], [SolNet], Round([SolNet] - [SolPay], " & Users_Digits & ") AS Balance, [Date], [SSendE] FROM Stock_F" & _
                    SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            ' GSearch(3) holds a query with the same filter and order that returns only record
            ' numbers.
            GSearch(3) = "SELECT [Number] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"

            GDR = GSQLCmd.ExecuteReader : DT.Load(GDR) : DG.DataSource = DT : GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], [NumB], [NumInv], [NoInvE], [Name], [Customer], [SolNet], Round([SolNet] - [SolPay], " & Users_Digits & ") AS Balance, [Date], [SSendE] FROM Stock_F" & _
                    SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            GSearch(3) = "SELECT [Number] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"

            AccessDR = AccessCmd.ExecuteReader : DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, NumB, NumInv, NoInvE, Name, Customer, SolNet, Round(SolNet - SolPay, " & Users_Digits & ") AS Balance, Date, SSendE FROM Stock_F" & _
                    SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            GSearch(3) = "SELECT Number FROM Stock_F" & SWhere & TSFilter & " Order By Date, NumB"

            MyDR = MySQLCmd.ExecuteReader : DT.Load(MyDR) : DG.DataSource = DT : MyDR.Close()
        End If
        If Err.Number <> 0 Then
            MsgBox("Unable to load invoices: " & Err.Description, MsgBoxStyle.Exclamation) : Err.Clear()
        End If
        S_Enabled()

        ' Headers and widths are set by position, so they depend on the column order of the SELECT
        ' above. Column 0 is the hidden record Number, and column 4 fills the remaining width.
        DG.Columns(1).HeaderText = "Serial No" : DG.Columns(2).HeaderText = "Invoice No" : DG.Columns(3).HeaderText = "Invoice Type"
        DG.Columns(4).HeaderText = "Account Name" : DG.Columns(5).HeaderText = "Customer Name" : DG.Columns(6).HeaderText = "Net Invoice"
        DG.Columns(7).HeaderText = "Due To Pay" : DG.Columns(8).HeaderText = "Date" : DG.Columns(9).HeaderText = "#"
        DG.Columns(0).Visible = False : DG.Columns(1).Width = 70 : DG.Columns(2).Width = 80 : DG.Columns(3).Width = 110 : DG.Columns(5).Width = 150 : DG.Columns(6).Width = 90
        DG.Columns(7).Width = 90 : DG.Columns(8).Width = 80 : DG.Columns(9).Width = 50 : DG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            TQty.Text = "Invoices Total : " & DG.Rows.Count
        Else
            TQty.Text = "Invoices Total : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs on every cell format event and sets grid-wide colours, giving cyan rows that alternate
    ''' with white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Widens the group box and grid to the form, then shifts the check boxes and widens the text
    ''' fields by the same amount Xi. For example, if the grid grows from 800 to 900, Xi is 100 and
    ''' each check box moves 100 to the right.
    ''' </summary>
    Private Sub FrmSLE1_SizeChanged(sender As System.Object, e As System.EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next
        GroupBox1.Width = Me.Width - 40
        Xi = DG.Width : DG.Width = GroupBox1.Width : Xi = DG.Width - Xi : CheckBox1.Left = CheckBox1.Left + Xi : CheckBox2.Left = CheckBox2.Left + Xi : CheckBox3.Left = CheckBox3.Left + Xi
        CheckBox4.Left = CheckBox4.Left + Xi : CheckBox5.Left = CheckBox5.Left + Xi : CheckBox6.Left = CheckBox6.Left + Xi : SName.Width = SName.Width + Xi : Customer.Width = Customer.Width + Xi
        SalesMan.Width = SalesMan.Width + Xi : Note.Width = Note.Width + Xi : SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the height left after the toolbar, the group box, SubTotal and a fixed
        ' 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62 : TQty.Width = SubTotal.Width / 3
        ' CheckBox5 shows only when Reading_Record adds no forced [SP] = False condition.
        CheckBox5.Visible = Users_CheckL(56) Or Users_CheckL(66)
    End Sub
    Private Sub FrmSLE1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Filters are filled while Is_SP is False, so their change events do not query; one Flex_Ref
    ''' then runs at the end.
    ''' </summary>
    Private Sub FrmSLE1_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Is_SP = False

        ' The blank entry is always first, followed only by the invoice types the user's rights
        ' allow, in pairs.
        NoInv.Items.Clear() : NoInv.Items.Add("") : If Users_CheckL(61) Then NoInv.Items.Add("Sales") : If Users_CheckL(61) Then NoInv.Items.Add("Returned Sales")
        If Users_CheckL(51) Then NoInv.Items.Add("Purchases") : If Users_CheckL(51) Then NoInv.Items.Add("Returned Purchases")

        ' Users_Check(10) is saved in Ek and set to False for the life of this form, so P04 and
        ' P05 take the ShowDialog branch and can check Is_Save(9) after the editor closes.
        Call Read_Text(SalesMan, "Stock_F", "SalesMan") : Call Get_Dates(FDate.Value, TDate.Value, "Stock_F") : Ek = Users_Check(10) : Users_Check(10) = False
        ' Selects the first permitted type. If none is permitted, only the blank entry remains, so
        ' there is no type filter and P05 stays disabled.
        If NoInv.Items.Count > 1 Then NoInv.Text = NoInv.Items.Item(1)
        TSFilter = "" : NumInv.Text = gStr : SCode.Text = tCode : SName.Text = tName
        CCode.Text = tGroup : Customer.Text = tCodeR

        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub FrmSLE1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
    End Sub
    Private Sub P02_Click(sender As System.Object, e As System.EventArgs) Handles P02.Click
        ' T_NumRec tells FrmFilterE which filter set to use; both statements after Then run only
        ' when PassGo is set.
        T_NumRec = 107 : FrmFilterE.ShowDialog(Me)
        If PassGo Then TSFilter = SFilter : Call Flex_Ref()
    End Sub
    Private Sub P03_Click(sender As System.Object, e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK : DG.Focus() : Me.Close()
        End If
    End Sub
    Private Sub P04_Click(sender As System.Object, e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FSNE1 As New FrmSNE1
        ' The record number comes from hidden column 0 of the current row, and edit mode is
        ' allowed only when P04 is enabled.
        Is_Save(9) = False : tNoInv = NoInv.Text : DG.Focus() : New_Edit(9) = P04.Enabled : T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        Ni = T_NumRec
        If Users_Check(10) = True Then
            FSNE1.Show(Me)
        Else
            FSNE1.ShowDialog(Me)
        End If
        ' A save refreshes just the current row through Write_DG, keeping the grid position
        ' instead of reloading.
        If Is_Save(9) Then Call Write_DG()
    End Sub
    Private Sub P05_Click(sender As System.Object, e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FSNE1 As New FrmSNE1

        ' T_NumRec 0 with New_Edit(9) True opens the editor for a new record; a save reloads the
        ' full grid because the new row is not yet in DT.
        Is_Save(9) = False : tNoInv = NoInv.Text : New_Edit(9) = True : T_NumRec = 0
        If Users_Check(10) = True Then
            FSNE1.Show(Me)
        Else
            FSNE1.ShowDialog(Me)
        End If
        If Is_Save(9) Then Call Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As System.Object, e As System.EventArgs) Handles P06.Click
        ' Resets the date range with Get_Dates, then reloads.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F") : Call Flex_Ref()
    End Sub
    Private Sub SalesMan_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles SalesMan.SelectedIndexChanged, NoInv.SelectedIndexChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub SName_TextChanged(sender As System.Object, e As System.EventArgs) Handles SCode.TextChanged, SName.TextChanged, CCode.TextChanged, Customer.TextChanged, Note.TextChanged, NumInv.TextChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub FDate_ValueChanged(sender As System.Object, e As System.EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        ' No Is_SP check is needed here because Flex_Ref returns while Is_SP is False.
        Call Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' SuppressKeyPress stops the grid from moving to the next row before the form closes
            ' with OK.
            e.SuppressKeyPress = True : Me.DialogResult = Windows.Forms.DialogResult.OK : Me.Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(sender As Object, e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK : Me.Close()
        End If
    End Sub
End Class
