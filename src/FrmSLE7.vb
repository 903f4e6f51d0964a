''' <summary>
''' Shows Stock_L invoice records in a grid, filtered by a date range, text boxes, check boxes, a
''' NoInv selection and an optional extra filter string, and lets the user pick, edit or add a
''' record. Every filter change goes through Flex_Ref, which rebuilds the WHERE clause into SWhere
''' with Reading_Record, appends TSFilter, reloads DT and rebinds DG. Is_SP stays false while Load
''' fills the controls, so change events do not reload until one final Flex_Ref. Results pass back
''' through DialogResult and shared globals such as T_NumRec, tNoInv, Is_Save and New_Edit, and
''' Users_Check(10) is saved on load and restored on closing.
''' </summary>
Public Class FrmSLE7

    ''' <summary>
    ''' Value of Users_Check(10) at load, put back in FormClosing because Load clears it.
    ''' </summary>
    Dim Ek As Boolean
    ''' <summary>
    ''' Xi is the change in grid width during a resize; Ni is the Number of the record being edited,
    ''' which Write_DG reads back.
    ''' </summary>
    Dim Xi, Ni As Integer
    ''' <summary>
    ''' One table reused across reloads; Flex_Ref clears it and loads it again rather than replacing
    ''' it.
    ''' </summary>
    Dim DT As New DataTable
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Extra SQL text from FrmFilterE, inserted verbatim between SWhere and the Order By, so it
    ''' must read as a continuation of the WHERE clause; empty until the filter dialog returns one.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String

#Region "Functions"
    ''' <summary>
    ''' Doubles single quotes so typed text stays inside the string literal, e.g. O'Neil becomes
    ''' O''Neil; for MySQL backslashes are doubled too, because MySQL treats a backslash as an
    ''' escape inside string literals.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        SqlText = Replace(S, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then SqlText = Replace(SqlText, "\", "\\")
    End Function

    ''' <summary>
    ''' Builds the WHERE clause into S1 (Flex_Ref passes SWhere), starting with the inclusive date
    ''' range; Access needs # delimiters around dates, the other two databases take quoted strings.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each box adds a Like '%text%' condition, so an empty box matches any non-null value and
        ' leaves that column unfiltered; whatever SSP(12) returns is appended after them.
        S1 = S1 & " And [Code] Like '%" & SqlText(SCode.Text) & "%' And [Name] Like '%" & SqlText(SName.Text) & "%' And [Note] Like '%" & SqlText(Note.Text) & "%' And [Customer] Like '%" & SqlText(Customer.Text) & "%' And [SalesMan] Like '%" & SqlText(SalesMan.Text) & "%' And [NumInv] Like '%" & SqlText(NumInv.Text) & "%'" & SSP(12)
        ' Invoice type is matched exactly, and only when one is chosen.
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInvE] = '" & NoInv.Text & "'"
        ' SQL Server compares the Send flag with the strings 'True'/'False', the others with
        ' boolean literals. CheckBox1 and CheckBox2 add opposite Send conditions, so ticking both
        ' returns no rows; CheckBox3 and CheckBox4 split rows on SolNet against SolD in the same
        ' way.
        If Not Users_CheckL(127) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(127) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(128) And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(128) And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [Send] = False"
        If CheckBox3.Checked Then S1 = S1 & " And [SolNet] <= [SolD]"
        If CheckBox4.Checked Then S1 = S1 & " And [SolNet] > [SolD]"
        If CheckBox5.Checked And DatabaseType = DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType <> DatabaseTypes.SQLServer Then S1 = S1 & " And [SP] = True"
        ' Limits the list to three fixed NoInv values.
        S1 = S1 & " And ([NoInv] = 'فاتورة شراء' Or [NoInv] = 'فاتورة مصروف' Or [NoInv] = 'مرتجع شراء')"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' The clause uses bracketed names for every database and is passed through Replace_MySql
        ' only for MySQL.
        If DatabaseType = DatabaseTypes.MySql Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' After an edit is saved, re-reads record Ni and writes its fields into the current row, so
    ''' the grid keeps its position without a full reload; cell indices 1 to 9 must follow the
    ''' column order of the SELECT in Flex_Ref.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_L] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = GDR("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = GDR("NumInv")
            DG.Item(3, DG.CurrentRow.Index).Value = GDR("NoInvE")
            DG.Item(4, DG.CurrentRow.Index).Value = GDR("Name")
            DG.Item(5, DG.CurrentRow.Index).Value = GDR("Note")
            DG.Item(6, DG.CurrentRow.Index).Value = GDR("SolNet")
            ' Only the SQL Server branch rounds midpoints away from zero; Access and MySQL use the
            ' default to-even mode, so 0.125 at two digits gives 0.13 here but 0.12 there.
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round((GDR("SolNet") - GDR("SolD")), Users_Digits, MidpointRounding.AwayFromZero)
            DG.Item(8, DG.CurrentRow.Index).Value = GDR("Date")
            DG.Item(9, DG.CurrentRow.Index).Value = GDR("SSendE")
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Stock_L] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = AccessDR("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = AccessDR("NumInv")
            DG.Item(3, DG.CurrentRow.Index).Value = AccessDR("NoInvE")
            DG.Item(4, DG.CurrentRow.Index).Value = AccessDR("Name")
            DG.Item(5, DG.CurrentRow.Index).Value = AccessDR("Note")
            DG.Item(6, DG.CurrentRow.Index).Value = AccessDR("SolNet")
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round((AccessDR("SolNet") - AccessDR("SolD")), Users_Digits)
            DG.Item(8, DG.CurrentRow.Index).Value = AccessDR("Date")
            DG.Item(9, DG.CurrentRow.Index).Value = AccessDR("SSendE")
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Stock_L Where Number = " & Ni
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = MyDR("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = MyDR("NumInv")
            DG.Item(3, DG.CurrentRow.Index).Value = MyDR("NoInvE")
            DG.Item(4, DG.CurrentRow.Index).Value = MyDR("Name")
            DG.Item(5, DG.CurrentRow.Index).Value = MyDR("Note")
            DG.Item(6, DG.CurrentRow.Index).Value = MyDR("SolNet")
            DG.Item(7, DG.CurrentRow.Index).Value = Math.Round((MyDR("SolNet") - MyDR("SolD")), Users_Digits)
            DG.Item(8, DG.CurrentRow.Index).Value = MyDR("Date")
            DG.Item(9, DG.CurrentRow.Index).Value = MyDR("SSendE")
            MyDR.Close()
        End If
    End Sub

    ''' <summary>
    ''' P05 (new) needs permission 123 and a selected invoice type; P03 (select) needs rows; P04
    ''' (edit) needs rows and permission 122.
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
        ' Comes last so it overrides the permission result set above.
        If NoInv.Text = "" Then P05.Enabled = False
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' Unbinds the grid and empties DT so DT.Load fills the same table afresh on each reload.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' Clears errors left over from Reading_Record under Resume Next, so the Err check below
        ' reports only the query and load.
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Balance is computed and rounded to Users_Digits in SQL; the hidden first column
            ' Number is what P04 reads to find the record.
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], [NumB], [NumInv], [NoInvE], [Name], [Note], [SolNet], Round([SolNet] - [SolD], " & Users_Digits & ") AS Balance, [Date], [SSendE] FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], [NumB], [NumInv], [NoInvE], [Name], [Note], [SolNet], Round([SolNet] - [SolD], " & Users_Digits & ") AS Balance, [Date], [SSendE] FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, NumB, NumInv, NoInvE, Name, Note, SolNet, Round(SolNet - SolD, " & Users_Digits & ") AS Balance, Date, SSendE FROM Stock_L" & SWhere & TSFilter & " Order By Date, NumB", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            DG.DataSource = DT
            MyDR.Close()
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            S_Enabled()
        End If
        ' Headers and widths are set by index and depend on the SELECT column order above.
        DG.Columns(1).HeaderText = "Serial No"
        DG.Columns(2).HeaderText = "Invoice No"
        DG.Columns(3).HeaderText = "Invoice Type"
        DG.Columns(4).HeaderText = "Account Name"
        DG.Columns(5).HeaderText = "Notes"
        DG.Columns(6).HeaderText = "Net Invoice"
        DG.Columns(7).HeaderText = "Balance"
        DG.Columns(8).HeaderText = "Date"
        DG.Columns(9).HeaderText = "#"
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 80
        DG.Columns(3).Width = 110
        DG.Columns(4).Width = 150
        DG.Columns(6).Width = 90
        DG.Columns(7).Width = 90
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 50
        DG.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        If DG.RowCount > 0 Then
            TQty.Text = "Invoices Total : " & DG.Rows.Count
        Else
            TQty.Text = "Invoices Total : 0"
        End If
        Cursor = Cursors.Default
    End Sub
#End Region

    ''' <summary>
    ''' Runs for every cell painted and sets grid-wide row colours, giving a light-blue and white
    ''' alternation.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Xi measures how much the grid widened: if DG was 800 wide and GroupBox1 becomes 900, Xi is
    ''' 100, the check boxes shift right by 100 and the text boxes grow by 100.
    ''' </summary>
    Private Sub FrmSLE7_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        GroupBox1.Width = Me.Width - 40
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
        ' The grid takes the remaining height below the toolbar, filter group and totals, less a
        ' fixed margin of 62.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        TQty.Width = Math.Round(SubTotal.Width / 3)
    End Sub

    ''' <summary>
    ''' Escape cancels and closes; F5 reloads with the current filters.
    ''' </summary>
    Private Sub FrmSLE7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP is held false while the dates and text boxes are filled so their change events do not
    ''' each reload; one Flex_Ref runs at the end.
    ''' </summary>
    Private Sub FrmSLE7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        ' Users_Check(10) is cleared while this form is open, so P04 and P05 open FrmSNE7 with
        ' ShowDialog, which returns only after the editor closes and lets the following Is_Save
        ' check see its result.
        Ek = Users_Check(10)
        Users_Check(10) = False
        TSFilter = ""
        ' Pre-fills code, name and invoice number from the globals tCode, tName and gStr.
        SCode.Text = tCode
        SName.Text = tName
        NumInv.Text = gStr
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmSLE7_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog with T_NumRec set to 155; only when PassGo is set is its SFilter
    ''' kept and the list reloaded.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 155
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
            DG.Focus()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Passes the hidden Number of the current row through T_NumRec and Ni; if the editor saves,
    ''' only that row is refreshed through Write_DG.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Ob As New FrmSNE7
        Is_Save(13) = False
        tNoInv = NoInv.Text
        DG.Focus()
        New_Edit(13) = P04.Enabled
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        Ni = T_NumRec
        If Users_Check(10) Then Ob.Show(Me) Else Ob.ShowDialog(Me)
        If Is_Save(13) Then Write_DG()
    End Sub

    ''' <summary>
    ''' T_NumRec 0 with New_Edit(13) true opens the editor for a new record; a save triggers a full
    ''' reload so the new row appears in date order.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Ob As New FrmSNE7
        Is_Save(13) = False
        tNoInv = NoInv.Text
        New_Edit(13) = True
        T_NumRec = 0
        If Users_Check(10) Then Ob.Show(Me) Else Ob.ShowDialog(Me)
        If Is_Save(13) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Resets the date range; if Get_Dates changes the values, the ValueChanged handlers reload as
    ''' well, so Flex_Ref may run more than once.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        Flex_Ref()
    End Sub

    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Every keystroke in any of these boxes reruns the query.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged, SCode.TextChanged, Note.TextChanged, Customer.TextChanged, SalesMan.TextChanged, NumInv.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub FDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Not gated here; Flex_Ref itself exits while Is_SP is false.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' SuppressKeyPress keeps the grid from also handling Enter and moving to the next row before
    ''' the form closes with OK.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Double-click confirms the current row like Enter and P03.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
