' Lists records from the Stock_L table that match a filter built from the form's text boxes, date
' pickers and check boxes, plus an extra clause from a filter dialog, and lets the user pick one,
' edit it or add a new one. Reading_Record builds the WHERE clause, and Flex_Ref runs the query on
' whichever of SQL Server, Access or MySQL DatabaseType selects. Flex_Ref loads the rows into the
' shared DataTable DT bound to DG, then relabels the columns and updates the buttons through
' S_Enabled. Is_SP gates refreshes, so setting the initial filter values during Load does not
' trigger queries. After an edit, Write_DG re-reads only the edited record into the current grid
' row; after an add, the whole list reloads.
Imports System.Data.SqlClient
Public Class FrmSLA6
    ''' <summary>
    ''' Holds the value Users_Check(10) had at load, so FormClosing can restore it after the form
    ''' has forced it to False.
    ''' </summary>
    Dim Ek As Boolean
    ''' <summary>
    ''' Xi is the change in grid width during a resize; Ni is the Number of the record last opened
    ''' for editing, which Write_DG re-reads.
    ''' </summary>
    Dim Xi, Ni As Integer
    ''' <summary>
    ''' Reused across refreshes: Flex_Ref clears it and reloads it rather than creating a new table.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' While False, Flex_Ref returns at once, so change events fired while Load fills in controls
    ''' run no query.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' SWhere is rebuilt by Reading_Record on every refresh; TSFilter keeps the dialog's clause and
    ''' is appended after SWhere until another filter is accepted.
    ''' </summary>
    Dim TSFilter, SWhere As String

    ''' <summary>
    ''' Doubles single quotes so text stays inside a quoted literal, e.g. O'Neil becomes O''Neil;
    ''' MySQL also treats backslash as an escape, so backslashes are doubled there too.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        SqlText = Replace(S, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then SqlText = Replace(SqlText, "\", "\\")
    End Function

    ''' <summary>
    ''' Overwrites S1 with a full WHERE clause. Every text filter is a Like '%text%' match, so an
    ''' empty box gives '%%', which accepts any non-null value.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' SQL Server and MySQL take quoted date strings, while Access needs # delimiters; all
            ' three use the R_Date format.
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & _
                         "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & _
                                       "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & _
                         "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        S1 = S1 & " And [Code] Like '%" & SqlText(SCode.Text) & "%' And [Name] Like '%" & SqlText(SName.Text) & _
            "%' And [Note] Like '%" & SqlText(Note.Text) & "%' And [Customer] Like '%" & SqlText(Customer.Text) & _
            "%' And [SalesMan] Like '%" & SqlText(SalesMan.Text) & _
            "%' And [NumInv] Like '%" & SqlText(NumInv.Text) & "%' And [CCode] Like '%" & SqlText(CCode.Text) & "%'" & SSP(12)

        ' Invoice type is matched exactly, and only when one is chosen.
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInv] = '" & SqlText(NoInv.Text) & "'"

        ' Without permission 127 only rows with Send false are kept, and without 128 only rows
        ' with Send true; a user lacking both gets both conditions and therefore no rows. SQL
        ' Server compares against quoted 'True'/'False', the others against boolean literals.
        If Not Users_CheckL(127) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(127) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(128) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(128) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"

        ' Ticking CheckBox1 and CheckBox2 together likewise leaves no rows.
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"

        ' Balance is SolNet minus SolD, so CheckBox3 keeps rows with a balance of zero or less and
        ' CheckBox4 keeps rows with a positive balance.
        If CheckBox3.Checked Then S1 = S1 & " And [SolNet] <= [SolD]"
        If CheckBox4.Checked Then S1 = S1 & " And [SolNet] > [SolD]"
        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"

        ' These three invoice-type values are always excluded, whatever the other filters say.
        S1 = S1 & " And ([NoInv] <> 'فاتورة شراء' And [NoInv] <> 'فاتورة مصروف' And [NoInv] <> 'مرتجع شراء')"

        If Not Is_SP Then S1 = S1 & " And [Number] = 0"

        ' Applied last, after every part has been appended, so the whole clause passes through
        ' Replace_MySql.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)

    End Sub

    ''' <summary>
    ''' Copies the fields of record Ni into columns 1 to 9 of the current row, in the same order as
    ''' Flex_Ref's SELECT. This relies on DG.CurrentRow still being the row that was edited.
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
            ' SQL Server rounds halves away from zero, while the Access and MySQL branches use
            ' Math.Round's default round-to-even; with 0 digits, 2.5 gives 3 here but 2 there.
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round((GDR.Item("SolNet") - GDR.Item("SolD")), Users_Digits, MidpointRounding.AwayFromZero)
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
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round((AccessDR.Item("SolNet") - AccessDR.Item("SolD")), Users_Digits)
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
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round((MyDR.Item("SolNet") - MyDR.Item("SolD")), Users_Digits)
            DG.Item(8, DG.CurrentRow.Index).Value = MyDR.Item("Date")
            DG.Item(9, DG.CurrentRow.Index).Value = MyDR.Item("SSend")

            MyDR.Close()

        End If

    End Sub

    ''' <summary>
    ''' P03 needs at least one row; P04 needs rows and permission 122; P05 needs permission 123 and
    ''' a chosen invoice type.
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
        If NoInv.Text = "" Then P05.Enabled = False

    End Sub

    ''' <summary>
    ''' Reloads the whole grid from the current filters; F5, P02, P05, P06 and every filter control
    ''' lead here.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Not Is_SP Then Exit Sub

        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        ' The grid is unbound before DT is cleared, so it does not react to the table emptying.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' Earlier errors are cleared so the message below reports only a failure of this query.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Number comes first and becomes hidden column 0, the key that P04 reads; Balance is
            ' rounded in SQL to Users_Digits.
            GSQLCmd = New SqlCommand("SELECT [Number], [NumB], [NumInv], [NoInv], [Name], [Note], [SolNet], Round([SolNet] - [SolD], " & CStr(Users_Digits) & ") AS Balance, [Date], [SSend] FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [NumB], [NumInv], [NoInv], [Name], [Note], [SolNet], Round([SolNet] - [SolD], " & CStr(Users_Digits) & ") AS Balance, [Date], [SSend] FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, NumB, NumInv, NoInv, Name, Note, SolNet, Round(SolNet - SolD, " & CStr(Users_Digits) & ") AS Balance, Date, SSend FROM Stock_L" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()

        End If
        ' Headers and widths are set by index, so they depend on the column order in the SELECT.
        DG.Columns(1).HeaderText = "رقم متسلسل"
        DG.Columns(2).HeaderText = "رقم الفاتورة"
        DG.Columns(3).HeaderText = "نوعها"
        DG.Columns(4).HeaderText = "الحساب"
        DG.Columns(5).HeaderText = "ملاحظات"
        DG.Columns(6).HeaderText = "صافي الفاتورة"
        DG.Columns(7).HeaderText = "الرصيد المتبقي"
        DG.Columns(8).HeaderText = "التاريخ"
        DG.Columns(9).HeaderText = "#"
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

        Cursor = Cursors.Default

    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every cell painted and resets the grid-wide colors: light blue rows alternating
        ' with white.
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Xi is how much the grid widened, e.g. a form 40 pixels wider makes GroupBox1 and DG 40
    ''' wider, so Xi = 40. Controls on the right move by Xi and the stretchable text boxes grow by
    ''' Xi.
    ''' </summary>
    Private Sub FrmSLA6_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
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
        CCode.Left = CCode.Left + Xi
        Customer.Width = Customer.Width + Xi

        Label1.Left = Label1.Left + Xi
        SalesMan.Width = SalesMan.Width + Xi

        Label3.Left = Label3.Left + Xi
        Note.Width = Note.Width + Xi

        SubTotal.Width = SubTotal.Width + Xi
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        TQty.Width = SubTotal.Width / 3
        ' CheckBox5 is shown only to users holding permission 56 or 66.
        CheckBox5.Visible = Users_CheckL(56) Or Users_CheckL(66)

    End Sub

    Private Sub FrmSLA6_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape cancels the form and F5 refreshes the list.
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()

        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()

        End If

    End Sub

    Private Sub FrmSLA6_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        Is_SP = False
        ' Is_SP is still False here, so the date changes made by Get_Dates do not refresh yet.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_L")

        ' Users_Check(10) stays False while this form is open, so P04 and P05 open the editor with
        ' ShowDialog. Is_Save(13) is then read only after the editor has closed.
        Ek = Users_Check(10)
        Users_Check(10) = False

        TSFilter = ""
        ' The initial filter values come from shared variables; Is_SP is set True only after they
        ' are assigned, giving exactly one refresh.
        SCode.Text = tCode
        SName.Text = tName
        NumInv.Text = gStr

        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmSLA6_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As System.EventArgs) Handles P02.Click
        ' When the dialog sets PassGo, its SFilter is stored and applied to this and every later
        ' refresh.
        T_NumRec = 10
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(sender As Object, e As System.EventArgs) Handles P03.Click
        ' Closing with OK while a row exists leaves that row current in DG.
        If DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
            DG.Focus()
            Me.Close()
        End If
    End Sub

    Private Sub P04_Click(sender As Object, e As System.EventArgs) Handles P04.Click
        On Error Resume Next

        ' Passes the hidden Number of the current row through T_NumRec, with New_Edit(13)
        ' following P04's enabled state. After a saved edit, only that grid row is refreshed, not
        ' the whole list.
        If DG.RowCount = 0 Then Exit Sub

        Dim frm As FrmSNA6 = New FrmSNA6
        Is_Save(13) = False

        tNoInv = NoInv.Text

        DG.Focus()

        New_Edit(13) = P04.Enabled
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        Ni = T_NumRec

        If Users_Check(10) Then
            frm.Show(Me)
        Else
            frm.ShowDialog(Me)
        End If

        If Is_Save(13) Then Write_DG()

    End Sub

    Private Sub P05_Click(sender As Object, e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim frm As FrmSNA6 = New FrmSNA6
        Is_Save(13) = False

        tNoInv = NoInv.Text

        New_Edit(13) = True
        ' T_NumRec = 0 with New_Edit(13) True opens the editor for a new record. A new record has
        ' no grid row to update in place, so a save reloads the whole list.
        T_NumRec = 0
        If Users_Check(10) Then
            frm.Show(Me)
        Else
            frm.ShowDialog(Me)
        End If

        If Is_Save(13) Then Flex_Ref()

    End Sub

    Private Sub P06_Click(sender As Object, e As System.EventArgs) Handles P06.Click
        ' Resets the date range and refreshes; the pickers' ValueChanged handler may already have
        ' refreshed once.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        Flex_Ref()
    End Sub

    Private Sub NoInv_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub SName_TextChanged(sender As System.Object, e As System.EventArgs) Handles SCode.TextChanged, SName.TextChanged, Note.TextChanged, Customer.TextChanged, SalesMan.TextChanged, NumInv.TextChanged, CCode.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub FDate_ValueChanged(sender As System.Object, e As System.EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        ' No Is_SP check is needed here because Flex_Ref returns by itself while Is_SP is False.
        Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row, so the row the user
            ' pressed Enter on stays current.
            e.SuppressKeyPress = True
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub DG_MouseDoubleClick(sender As System.Object, e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
