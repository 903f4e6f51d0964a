Imports System.Data.SQLite
Imports System.Security.Cryptography
Imports Analog
Imports ADODB
Imports MySql.Data.MySqlClient
''' <summary>
''' Lists Stock_L invoice rows in a grid, filtered by a date range, several text boxes, the NoInv
''' selection and five check boxes. Closing with DialogResult.OK leaves DG's current row as the
''' chosen invoice. P04 and P05 open FrmSNE6 to edit the selected row or add a new one.
''' </summary>
Public Class FrmSLE6
    ''' <summary>
    ''' Keeps the caller's Users_Check(10) value. Load forces that flag to False and FormClosing
    ''' writes this value back, so the change lasts only while this form is open.
    ''' </summary>
    Dim Ek As Boolean
    '---------------------------------------------
    Dim Xi As Integer, Ni As Integer
    ''' <summary>
    ''' One table is reused for every refresh. Flex_Ref clears it, reloads it from a reader and
    ''' rebinds it to DG.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Gate for refreshing. It stays False while Load fills the text boxes and dates, so their
    ''' Changed events do not each run a query. Reading_Record also reads it.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Extra SQL text from FrmFilterE, appended right after SWhere. Load sets it to empty, so no
    ''' extra condition applies until P02 is accepted.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause that Reading_Record rebuilds on every Flex_Ref, so the query always reflects
    ''' the current contents of the boxes.
    ''' </summary>
    Dim SWhere As String
    '--------------------------------------------------------------
    Private Sub Reading_Record(ByRef S1 As String)
        ' Errors are skipped, so a failing step leaves S1 as far as it was built.
        On Error Resume Next
        ' Q escapes user text for a quoted literal by doubling single quotes, so O'Brien becomes
        ' O''Brien. For MySql, backslashes are doubled first, so a\b becomes a\\b.
        Dim Q As Func(Of String, String) = Function(T As String) If(DatabaseType = DatabaseTypes.MySql, T.Replace("\", "\\"), T).Replace("'", "''")
        '------------------------------------------------
        If DatabaseType = DatabaseTypes.SQLServer Then
            'SQL Server
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "'" _
                    & " And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            'MS Access                
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "#" _
                    & " And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            'MySql
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "'" _
                    & " And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each box adds a LIKE '%text%' test. An empty box gives '%%', which matches any value but
        ' not NULL under SQL rules, so rows with NULL in any of these columns never appear.
        S1 = S1 & " And [Code] Like '%" & Q(SCode.Text) & "%'" _
                  & " And [Name] Like '%" & Q(SName.Text) & "%'" _
                  & " And [Note] Like '%" & Q(Note.Text) & "%'" _
                  & " And [Customer] Like '%" & Q(Customer.Text) & "%'" _
                  & " And [SalesMan] Like '%" & Q(SalesMan.Text) & "%'" _
                  & " And [NumInv] Like '%" & Q(NumInv.Text) & "%'" _
                  & " And [CCode] Like '%" & Q(CCode.Text) & "%'" & SSP(12)

        ' NoInv is an exact match on NoInvE and applies only when a value is selected.
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInvE] = '" & NoInv.Text & "'"

        '-----------------------------------
        If Users_CheckL(127) = False And DatabaseType = DatabaseTypes.SQLServer Then
            'SQL Server
            S1 = S1 & " And [Send] = 'False'"
        End If

        ' SQL Server compares Send with the quoted strings 'True'/'False', while Access and MySql
        ' use bare boolean literals. If Users_CheckL(127) is False, only unsent rows remain. If
        ' both 127 and 128 are False, both Send tests apply and no row can match.
        If Users_CheckL(127) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            'MS Access, MySql
            S1 = S1 & " And [Send] = False"
        End If
        '------------------------------------
        If Users_CheckL(128) = False And DatabaseType = DatabaseTypes.SQLServer Then
            'SQL Server
            S1 = S1 & " And [Send] = 'True'"
        End If

        If Users_CheckL(128) = False And DatabaseType <> DatabaseTypes.SQLServer Then
            'MS Access, MySql
            S1 = S1 & " And [Send] = True"
        End If
        '-----------------------------------------
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            'SQL Server
            S1 = S1 & " And [Send] = 'True'"
        End If

        ' CheckBox1 keeps sent rows and CheckBox2 keeps unsent rows. With both checked, the two
        ' conditions cancel out and the grid is empty.
        If CheckBox1.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            'MS Access, MySql
            S1 = S1 & " And [Send] = True"
        End If
        '-----------------------------------------
        If CheckBox2.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            'SQL Server
            S1 = S1 & " And [Send] = 'False'"
        End If

        If CheckBox2.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            'MS Access, MySql
            S1 = S1 & " And [Send] = False"
        End If
        '-----------------------------------
        If CheckBox3.Checked = True Then S1 = S1 & " And [SolNet] <= [SolD]"
        '-----------------------------------
        If CheckBox4.Checked = True Then S1 = S1 & " And [SolNet] > [SolD]"
        '-----------------------------------
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypes.SQLServer Then
            'SQL Server
            S1 = S1 & " And [SP] = 'True'"
        End If

        ' CheckBox5 keeps only rows whose SP flag is set, using the same literal style per
        ' database as Send.
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypes.SQLServer Then
            'MS Access, MySql
            S1 = S1 & " And [SP] = True"
        End If
        '-----------------------------------
        S1 = S1 & " And ([NoInv] <> 'فاتورة شراء' And [NoInv] <> 'فاتورة مصروف' And [NoInv] <> 'مرتجع شراء')"

        '-----------------------------------                                                                  
        If Is_SP = False Then
            ' While Is_SP is False, only rows with Number 0 are matched.
            S1 = S1 & " And [Number] = 0"
        End If

        ' The bracketed text built above is passed through Replace_MySql before it reaches a MySql
        ' query.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    '-----------------------------------------------------------
    Private Sub Write_DG()
        ' Updates only the grid's current row after an edit in FrmSNE6, so the list keeps its
        ' order and position without a full reload.
        On Error Resume Next
        ' Column 0 holds the hidden Number key from the Flex_Ref query. Val turns an empty cell
        ' into 0.
        Ni = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If DatabaseType = DatabaseTypes.SQLServer Then
            'SQL Server
            GSQLCmd.CommandText = "SELECT * FROM [Stock_L] Where [Number] = " & Ni
            ' GDR is a shared reader and must be closed before the connection runs another
            ' command. If no row is found, the Item calls fail and are skipped, so the cells keep
            ' their old values.
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = GDR.Item("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = GDR.Item("NumInv")
            DG.Item(3, DG.CurrentRow.Index).Value = GDR.Item("NoInvE")
            DG.Item(4, DG.CurrentRow.Index).Value = GDR.Item("Name")
            DG.Item(5, DG.CurrentRow.Index).Value = GDR.Item("Note")
            DG.Item(6, DG.CurrentRow.Index).Value = GDR.Item("SolNet")
            ' Balance is SolNet minus SolD, rounded to Users_Digits. Example with SolNet 120.5,
            ' SolD 20.25 and one digit: AwayFromZero gives 100.3 here. The Access and MySql
            ' branches use default rounding, which gives 100.2.
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round(GDR.Item("SolNet") - GDR.Item("SolD"), Users_Digits, MidpointRounding.AwayFromZero)
            DG.Item(8, DG.CurrentRow.Index).Value = GDR.Item("Date")
            DG.Item(9, DG.CurrentRow.Index).Value = GDR.Item("SSendE")
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            'MS Access
            AccessCmd.CommandText = "SELECT * FROM [Stock_L] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = AccessDR.Item("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = AccessDR.Item("NumInv")
            DG.Item(3, DG.CurrentRow.Index).Value = AccessDR.Item("NoInvE")
            DG.Item(4, DG.CurrentRow.Index).Value = AccessDR.Item("Name")
            DG.Item(5, DG.CurrentRow.Index).Value = AccessDR.Item("Note")
            DG.Item(6, DG.CurrentRow.Index).Value = AccessDR.Item("SolNet")
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round(AccessDR.Item("SolNet") - AccessDR.Item("SolD"), Users_Digits)
            DG.Item(8, DG.CurrentRow.Index).Value = AccessDR.Item("Date")
            DG.Item(9, DG.CurrentRow.Index).Value = AccessDR.Item("SSendE")
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            'MySql
            MySQLCmd.CommandText = "SELECT * FROM Stock_L Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = MyDR.Item("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = MyDR.Item("NumInv")
            DG.Item(3, DG.CurrentRow.Index).Value = MyDR.Item("NoInvE")
            DG.Item(4, DG.CurrentRow.Index).Value = MyDR.Item("Name")
            DG.Item(5, DG.CurrentRow.Index).Value = MyDR.Item("Note")
            DG.Item(6, DG.CurrentRow.Index).Value = MyDR.Item("SolNet")
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round(MyDR.Item("SolNet") - MyDR.Item("SolD"), Users_Digits)
            DG.Item(8, DG.CurrentRow.Index).Value = MyDR.Item("Date")
            DG.Item(9, DG.CurrentRow.Index).Value = MyDR.Item("SSendE")
            MyDR.Close()
        End If
    End Sub
    '------------------------------------------------
    Private Sub S_Enabled()
        On Error Resume Next
        ' P05 (new) starts from Users_CheckL(123). The NoInv check at the end runs last, so an
        ' empty NoInv always disables it.
        P05.Enabled = Users_CheckL(123)
        '-----------------------------------------------------
        If DG.RowCount > 0 Then
            P03.Enabled = True
            ' P03 (select) needs at least one row. P04 (edit) also needs Users_CheckL(122).
            P04.Enabled = Users_CheckL(122)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
        '-----------------------------------------------------
        If NoInv.Text = "" Then P05.Enabled = False
    End Sub
    '----------------------------------------------
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Exits while Load is still filling fields. This also covers the check box handlers, which
        ' call this method without testing Is_SP.
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' Rebuilds SWhere from the current boxes before the grid is detached.
        Reading_Record(SWhere)
        '-----------------------------------------
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        '------------------------------------------
        DT.Clear()
        ' Clears earlier errors so the Err.Number test below reports only failures from this
        ' query.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            'SQL Server
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [NumB], [NumInv], [NoInvE], [Name], [Note], [SolNet], Round([SolNet] - [SolD], " _
                                               & Users_Digits & ") AS Balance, [Date], [SSendE] FROM Stock_L" _
                                               & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            ' The select order is fixed: Number at index 0 (hidden), then the nine shown columns.
            ' Write_DG and P04 read and write cells by these same indexes.
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            ' The error is shown, but the method still goes on to set up columns and the count.
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            'MS Access           
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [NumB], [NumInv], [NoInvE], [Name], [Note], [SolNet], Round([SolNet] - [SolD], " _
                                               & Users_Digits & ") AS Balance, [Date], [SSendE] FROM Stock_L" _
                                               & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            'MySql
            MySQLCmd = New MySqlCommand("SELECT Number, NumB, NumInv, NoInvE, Name, Note, SolNet, Round(SolNet - SolD, " _
                                        & Users_Digits & ") AS Balance, Date, SSendE FROM Stock_L" _
                                        & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        End If
        '----------------------------------------------
        DG.Columns.Item(1).HeaderText = "Serial No"
        DG.Columns.Item(2).HeaderText = "Invoice No"
        DG.Columns.Item(3).HeaderText = "Invoice Type"
        DG.Columns.Item(4).HeaderText = "Account Name"
        DG.Columns.Item(5).HeaderText = "Notes"
        DG.Columns.Item(6).HeaderText = "Net Invoice"
        DG.Columns.Item(7).HeaderText = "Balance"
        DG.Columns.Item(8).HeaderText = "Date"
        DG.Columns.Item(9).HeaderText = "#"
        ' Number stays hidden but is still read by Write_DG and P04.
        DG.Columns.Item(0).Visible = False
        '---------------------------------------------------
        DG.Columns.Item(1).Width = 70
        DG.Columns.Item(2).Width = 80
        DG.Columns.Item(3).Width = 110
        DG.Columns.Item(4).Width = 150
        ' Column 5 gets no width because it is set to Fill below and takes the remaining space.
        DG.Columns.Item(6).Width = 90
        DG.Columns.Item(7).Width = 90
        DG.Columns.Item(8).Width = 80
        DG.Columns.Item(9).Width = 50
        '--------------------------------------------------
        DG.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        '--------------------------------------------------
        If DG.RowCount > 0 Then
            ' The label shows the number of rows loaded by the last refresh.
            TQty.Text = "Invoices Total : " & DG.Rows.Count
        Else
            TQty.Text = "Invoices Total : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    '---------------------------------------
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets grid-wide colors on every formatting event, giving alternating light blue and white
        ' rows.
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '----------------------------------
    Private Sub FrmSLE6_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        GroupBox1.Width = Me.Width - 40
        ' Xi becomes the width change. For example, if the form widens by 100, GroupBox1 and DG
        ' grow by 100, Xi is 100, the check boxes move right by 100 and the text boxes widen by
        ' 100.
        Xi = DG.Width
        DG.Width = GroupBox1.Width
        Xi = DG.Width - Xi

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

        ' The grid takes the height left after the toolbar, the filter group and the totals bar,
        ' minus a fixed 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        TQty.Width = SubTotal.Width / 3
    End Sub
    '---------------------------------------------
    Private Sub FrmSLE6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape cancels and closes the form. F5 runs a refresh.
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    '----------------------------------------------------------------
    Private Sub FrmSLE6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '----------------------------------------------------------------
        Is_SP = False
        ' Called while Is_SP is False, so date changes made here do not trigger a refresh.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        '-------------------------------------------- 
        Ek = Users_Check(10)
        ' Forced False for this form's lifetime, so P04 and P05 open FrmSNE6 with ShowDialog. The
        ' Is_Save(13) test after the call then runs only once that dialog has closed.
        Users_Check(10) = False
        '------------------------------------------- 
        TSFilter = ""
        ' Text boxes are filled from the shared values tCode, tName and gStr. Their TextChanged
        ' handlers are held back by Is_SP, and the single Flex_Ref below loads the grid once.
        SCode.Text = tCode
        SName.Text = tName
        NumInv.Text = gStr
        Is_SP = True
        Flex_Ref()
    End Sub
    '-----------------------------------------------------
    Private Sub FrmSLE6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Restores the caller's value that Load overrode.
        Users_Check(10) = Ek
    End Sub
    '---------------------------------------------------------------
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    '---------------------------------
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' The value 110 is passed to FrmFilterE through the shared T_NumRec. When PassGo comes
        ' back True, SFilter becomes TSFilter and is appended to every later query.
        T_NumRec = 110
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    '-----------------------------------
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        ' OK is returned only when there is a row, so the caller always has a current row to read.
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            DG.Focus()
            Me.Close()
        End If
    End Sub
    '----------------------------------------
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        ' Without a row, the FrmSNE6 setup below would read a missing current row.
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmS As New FrmSNE6
        '----------------------------------------------
        Is_Save(13) = False
        tNoInv = NoInv.Text
        DG.Focus()
        ' Edit mode in FrmSNE6 follows P04's enabled state, and T_NumRec passes the Number of the
        ' selected row.
        New_Edit(13) = P04.Enabled
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) = True Then
            FrmS.Show(Me)
        Else
            FrmS.ShowDialog(Me)
        End If
        ' After a save, only the current row is reloaded, through Write_DG.
        If Is_Save(13) = True Then Write_DG()
    End Sub
    '--------------------------------------
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmS As New FrmSNE6
        '--------------------------------------------
        Is_Save(13) = False
        tNoInv = NoInv.Text
        ' Opens FrmSNE6 with T_NumRec 0 and New_Edit set, for a new invoice of the selected NoInv
        ' type.
        New_Edit(13) = True
        T_NumRec = 0
        If Users_Check(10) = True Then
            FrmS.Show(Me)
        Else
            FrmS.ShowDialog(Me)
        End If
        ' A saved new row needs a full Flex_Ref to appear, because Write_DG only rewrites an
        ' existing row.
        If Is_Save(13) = True Then Flex_Ref()
    End Sub
    '------------------------------------------------------
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Resets the date range. The ValueChanged handlers may already have refreshed, and
        ' Flex_Ref then runs once more.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        Flex_Ref()
    End Sub

    Private Sub NoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoInv.SelectedIndexChanged
        ' Each field handler refreshes only after Load has finished.
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SCode.TextChanged, CCode.TextChanged, Note.TextChanged, Customer.TextChanged, SalesMan.TextChanged, NumInv.TextChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        ' No Is_SP test here, because Flex_Ref itself exits while Is_SP is False.
        Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row, so the row under the
            ' cursor stays the chosen one when the form closes with OK.
            e.SuppressKeyPress = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        ' A double click confirms the current row in the same way as Enter, but only if the grid
        ' has rows.
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
