Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Public Class FrmSLA7

    Private Ek As Boolean
    Private Xi As Integer
    Private Ni As Integer
    Private DT As New DataTable
    Private Is_SP As Boolean = False
    Private TSFilter As String
    Private SWhere As String
    Private Function Sql_Text(ByVal S As String) As String
        ' Doubles each single quote so the text can sit inside a quoted SQL literal, e.g. O'Neil
        ' becomes O''Neil. On MySQL, backslashes are doubled first, so a\b becomes a\\b before the
        ' quote step.
        If DatabaseType = DatabaseTypes.MySql Then S = Replace(S, "\", "\\")
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the full WHERE clause into S1, which is passed ByRef; Flex_Ref passes SWhere and then
    ''' appends TSFilter after it. Each filter is ANDed, so every active condition narrows the
    ''' result.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        ' Access needs # around date literals while SQL Server and MySQL use quotes. Both bounds
        ' are inclusive and use the R_Date format.
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each LIKE wraps the box text in %, so an empty box matches any non-null value. A NULL
        ' column fails LIKE, so rows with NULL in any of these six columns never appear. SSP(12)
        ' adds whatever extra condition it returns.
        S1 = S1 & " And [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & Sql_Text(SName.Text) & "%' And [Note] Like '%" & Sql_Text(Note.Text) & "%' And [Customer] Like '%" & Sql_Text(Customer.Text) & "%' And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) & "%' And [NumInv] Like '%" & Sql_Text(NumInv.Text) & "%'" & SSP(12)

        ' The invoice type is matched exactly, and only when one is chosen; otherwise rows of any
        ' type pass, still limited by the fixed list added below.
        If NoInv.Text <> "" Then
            S1 = S1 & " And [NoInv] = '" & Sql_Text(NoInv.Text) & "'"
        End If

        ' The permission checks restrict by the Send flag. A user without 127 sees only unsent
        ' rows, and one without 128 sees only sent rows. Lacking both adds contradictory
        ' conditions, so no rows return. SQL Server compares against the strings 'True'/'False';
        ' the other engines use bare booleans.
        If Not Users_CheckL(127) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If Not Users_CheckL(127) And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = False"
        End If
        If Not Users_CheckL(128) And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If Not Users_CheckL(128) And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = True"
        End If


        ' CheckBox1 keeps sent rows and CheckBox2 keeps unsent rows. With both ticked the
        ' conditions contradict each other and the grid comes back empty.
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = True"
        End If

        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If CheckBox2.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [Send] = False"
        End If

        ' SolNet - SolD is the remaining balance shown in the grid. CheckBox3 keeps rows whose
        ' balance is zero or below, and CheckBox4 keeps rows with a positive balance. Ticking both
        ' returns nothing.
        If CheckBox3.Checked Then
            S1 = S1 & " And [SolNet] <= [SolD]"
        End If

        If CheckBox4.Checked Then
            S1 = S1 & " And [SolNet] > [SolD]"
        End If

        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = 'True'"
        End If

        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then
            S1 = S1 & " And [SP] = True"
        End If

        ' This is always appended, so the form only ever lists the three invoice types named here,
        ' whatever NoInv holds.
        S1 = S1 & " And ([NoInv] = 'فاتورة شراء' Or [NoInv] = 'فاتورة مصروف' Or [NoInv] = 'مرتجع شراء')"

        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If

        ' The MySQL conversion runs last so that it sees the complete clause, including the
        ' bracketed column names added above.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub
    ''' <summary>
    ''' Refreshes only the current grid row from the record whose Number is Ni, avoiding a full
    ''' reload after an edit. The cell indexes 1–9 match the column order of Flex_Ref's SELECT. If
    ''' no record is found, Read fails and On Error Resume Next leaves the cells unchanged.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_L] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()

            DG.Item(1, DG.CurrentRow.Index).Value = GDR.Item("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = GDR.Item("NumInv")
            DG.Item(3, DG.CurrentRow.Index).Value = GDR.Item("NoInv")
            DG.Item(4, DG.CurrentRow.Index).Value = GDR.Item("Name")
            DG.Item(5, DG.CurrentRow.Index).Value = GDR.Item("Note")
            DG.Item(6, DG.CurrentRow.Index).Value = GDR.Item("SolNet")
            ' Column 7 repeats the Balance calculation. Only this branch rounds midpoints away
            ' from zero; the Access and MySQL branches use Math.Round's default, so 2.5 at 0
            ' digits becomes 3 here but 2 there.
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round(GDR.Item("SolNet") - GDR.Item("SolD"), Users_Digits, MidpointRounding.AwayFromZero)
            DG.Item(8, DG.CurrentRow.Index).Value = GDR.Item("Date")
            DG.Item(9, DG.CurrentRow.Index).Value = GDR.Item("SSend")

            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_L] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()

            DG.Item(1, DG.CurrentRow.Index).Value = AccessDR.Item("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = AccessDR.Item("NumInv")
            DG.Item(3, DG.CurrentRow.Index).Value = AccessDR.Item("NoInv")
            DG.Item(4, DG.CurrentRow.Index).Value = AccessDR.Item("Name")
            DG.Item(5, DG.CurrentRow.Index).Value = AccessDR.Item("Note")
            DG.Item(6, DG.CurrentRow.Index).Value = AccessDR.Item("SolNet")
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round(AccessDR.Item("SolNet") - AccessDR.Item("SolD"), Users_Digits)
            DG.Item(8, DG.CurrentRow.Index).Value = AccessDR.Item("Date")
            DG.Item(9, DG.CurrentRow.Index).Value = AccessDR.Item("SSend")

            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_L Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()

            DG.Item(1, DG.CurrentRow.Index).Value = MyDR.Item("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = MyDR.Item("NumInv")
            DG.Item(3, DG.CurrentRow.Index).Value = MyDR.Item("NoInv")
            DG.Item(4, DG.CurrentRow.Index).Value = MyDR.Item("Name")
            DG.Item(5, DG.CurrentRow.Index).Value = MyDR.Item("Note")
            DG.Item(6, DG.CurrentRow.Index).Value = MyDR.Item("SolNet")
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round(MyDR.Item("SolNet") - MyDR.Item("SolD"), Users_Digits)
            DG.Item(8, DG.CurrentRow.Index).Value = MyDR.Item("Date")
            DG.Item(9, DG.CurrentRow.Index).Value = MyDR.Item("SSend")

            MyDR.Close()
        End If
    End Sub
    ''' <summary>
    ''' P03 (select) needs at least one row. P04 (edit) needs rows plus permission 122. P05 (new)
    ''' needs permission 123 and a chosen invoice type, since NoInv is handed to the entry form as
    ''' tNoInv.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_CheckL(123)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(122)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If

        If NoInv.Text = "" Then
            P05.Enabled = False
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next

        ' Is_SP stays False during Load so that pre-filling the filter boxes does not fire a query
        ' for each change.
        If Is_SP = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' The grid is unbound and DT emptied before loading, so the new result replaces the old
        ' rows instead of adding to them.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' Clearing the error state first means the MsgBox after loading reports only a failure of
        ' this query.
        Err.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlCommand("SELECT [Number], [NumB], [NumInv], [NoInv], [Name], [Note], [SolNet], Round([SolNet] - [SolD], " & Users_Digits & ") AS Balance, [Date], [SSend] FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT [Number], [NumB], [NumInv], [NoInv], [Name], [Note], [SolNet], Round([SolNet] - [SolD], " & Users_Digits & ") AS Balance, [Date], [SSend] FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Number, NumB, NumInv, NoInv, Name, Note, SolNet, Round(SolNet - SolD, " & Users_Digits & ") AS Balance, Date, SSend FROM Stock_L" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)

            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        End If


        ' The headers, widths and visibility assume the SELECT column order: 0 Number, 1 NumB, 2
        ' NumInv, 3 NoInv, 4 Name, 5 Note, 6 SolNet, 7 Balance, 8 Date, 9 SSend.
        DG.Columns(1).HeaderText = "رقم متسلسل"
        DG.Columns(2).HeaderText = "رقم الفاتورة"
        DG.Columns(3).HeaderText = "نوعها"
        DG.Columns(4).HeaderText = "الحساب"
        DG.Columns(5).HeaderText = "ملاحظات"
        DG.Columns(6).HeaderText = "صافي الفاتورة"
        DG.Columns(7).HeaderText = "الرصيد المتبقي"
        DG.Columns(8).HeaderText = "التاريخ"
        DG.Columns(9).HeaderText = "#"

        ' Number stays hidden but is still read by P04 as the record key.
        DG.Columns(0).Visible = False

        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 80
        DG.Columns(3).Width = 70
        DG.Columns(4).Width = 150
        DG.Columns(6).Width = 90
        DG.Columns(7).Width = 90
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 50

        DG.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            TQty.Text = "عدد الفواتير : " & DG.Rows.Count
        Else
            TQty.Text = "عدد الفواتير : 0"
        End If

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' The two row colours are reapplied on every cell-formatting event, giving alternating
        ' blue and white rows.
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Xi holds how much the grid grew or shrank. Controls are then shifted or widened by that
    ''' delta. For example, widening the form by 100 widens GroupBox1 and DG by 100, moves each
    ''' label, date and code box 100 to the right, and widens the name, customer, salesman and note
    ''' boxes by 100.
    ''' </summary>
    Private Sub FrmSLA7_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        GroupBox1.Width = Me.Width - 40
        Xi = DG.Width

        DG.Width = GroupBox1.Width

        Xi = DG.Width - Xi

        Label8.Left = Label8.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label7.Left = Label7.Left + Xi
        TDate.Left = TDate.Left + Xi
        Label6.Left = Label6.Left + Xi
        NoInv.Left = NoInv.Left + Xi
        Label2.Left = Label2.Left + Xi
        NumInv.Left = NumInv.Left + Xi
        Label4.Left = Label4.Left + Xi
        SCode.Left = SCode.Left + Xi
        SName.Width = SName.Width + Xi
        Label5.Left = Label5.Left + Xi
        Customer.Width = Customer.Width + Xi
        Label1.Left = Label1.Left + Xi
        SalesMan.Width = SalesMan.Width + Xi
        Label3.Left = Label3.Left + Xi
        Note.Width = Note.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi

        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        TQty.Width = SubTotal.Width / 3

        ' The CheckBox5 filter is only visible to users with permission 56 or 66.
        CheckBox5.Visible = Users_CheckL(56) Or Users_CheckL(66)

    End Sub
    Private Sub FrmSLA7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape closes with Cancel and F5 reloads the grid with the current filters.
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub FrmSLA7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Is_SP = False

        Get_Dates(FDate.Value, TDate.Value, "Stock_L")

        ' The user's Users_Check(10) setting is saved in Ek and forced to False while this form is
        ' open, so P04/P05 take the ShowDialog branch unless something else sets it. FormClosing
        ' restores the saved value.
        Ek = Users_Check(10)
        Users_Check(10) = False

        TSFilter = ""

        ' The code, name and invoice-number filters are pre-filled from the shared values tCode,
        ' tName and gStr.
        SCode.Text = tCode
        SName.Text = tName
        NumInv.Text = gStr

        ' After Is_SP is switched on, exactly one Flex_Ref runs to fill the grid.
        Is_SP = True

        Flex_Ref()
    End Sub
    Private Sub FrmSLA7_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the shared filter form with T_NumRec set to 55. When it returns with PassGo, its
    ''' SFilter text is kept in TSFilter and appended after the WHERE clause on every later reload.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click

        T_NumRec = 55

        FrmFilterA.ShowDialog(Me)

        If PassGo = True Then
            TSFilter = SFilter

            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Closing with OK leaves the grid's current row as the chosen invoice.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then

            Me.DialogResult = System.Windows.Forms.DialogResult.OK

            DG.Focus()

            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Edits the selected record in FrmSNA7. Is_Save(13) is cleared first so that only a save made
    ''' in this session triggers the refresh. The key comes from hidden column 0 and is kept in Ni
    ''' for Write_DG. With Show, the call returns at once, so the save check runs before the user
    ''' can save.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim H As New FrmSNA7

        Is_Save(13) = False

        tNoInv = NoInv.Text

        DG.Focus()

        New_Edit(13) = P04.Enabled

        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        Ni = T_NumRec

        If Users_Check(10) = True Then
            H.Show(Me)
        Else
            H.ShowDialog(Me)
        End If

        If Is_Save(13) = True Then
            Write_DG()
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmSNA7 for a new record, with T_NumRec 0 and New_Edit(13) True. A successful save
    ''' triggers a full reload so that the new row appears in date and NumB order.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next

        Dim H As New FrmSNA7

        Is_Save(13) = False

        tNoInv = NoInv.Text

        New_Edit(13) = True
        T_NumRec = 0


        If Users_Check(10) = True Then
            H.Show(Me)
        Else
            H.ShowDialog(Me)
        End If

        If Is_Save(13) = True Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Resets the date range for Stock_L and reloads.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click

        Get_Dates(FDate.Value, TDate.Value, "Stock_L")

        Flex_Ref()
    End Sub
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Reloads on every keystroke in any of these text filters.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged, SCode.TextChanged, NumInv.TextChanged, Note.TextChanged, Customer.TextChanged, SalesMan.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub FDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDate.ValueChanged, FDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' These handlers skip the Is_SP test; Flex_Ref applies it itself.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, _
        CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then

            ' Suppressing the key stops the grid from moving to the next row, so the row the user
            ' pressed Enter on stays current when the form closes with OK.
            e.SuppressKeyPress = True

            Me.DialogResult = System.Windows.Forms.DialogResult.OK

            Me.Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then

            Me.DialogResult = System.Windows.Forms.DialogResult.OK

            Me.Close()
        End If
    End Sub
End Class
