' Handles keyboard and mouse input on the item grid DG and on the form's labels and pop-up menu.
' Characters typed in a cell are passed to pEditGrid. The overlay editors Text1 and ACombo1 write
' back through PSetCellValue into the cell at LastCol and LastRow, and bDoNotEdit tells a later
' grid click whether a value is still pending. Function keys and double-clicks open pickers or
' helper forms, whose inputs are placed in shared fields such as gStr, gStr1, tCode and T_NumRec
' just before each form is shown. The single pop-up menu PopMnu serves items, accounts and
' customers by switching which entries are visible.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class FrmSNA5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter moves on with a Tab and fills the first grid row's columns 0 and 1 with Users_Stock
    ''' and Users_Group when they are still empty.
    ''' </summary>
    Private Sub PayTime_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PayTime.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            If DG.Item(0, 0).Value = "" Then DG.Item(0, 0).Value = Users_Stock
            If DG.Item(1, 0).Value = "" Then DG.Item(1, 0).Value = Users_Group
        End If
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The editor's value is written to the cell it was opened for before the grid
                ' moves, so moving on keeps the typed value.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' CCell gives the next column to visit after the current one, or -1 at the end of
                ' the row. At -1 the cursor drops to the next row's first column (CCell with -1),
                ' and that row inherits columns 0 and 1 from the row just left when they are
                ' empty; column 1 is inherited only when Users_Group is set.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG(0, DG.CurrentRow.Index).Value
                    gStr1 = DG(1, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                Else : DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, so the typed value is
                ' dropped. It also clears bDoNotEdit so a later grid click does not commit it.
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                ' Up and Down commit first, then send the arrow key to the grid so the selection
                ' moves one row.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        ' Uses the same commit-and-move handling as Text1, except that Up and Down are left to the
        ' combo so they move through its list.
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG(0, DG.CurrentRow.Index).Value
                    gStr1 = DG(1, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                Else : DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Every key action needs a current cell, so nothing happens on an empty grid.
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' bF2Edit is set only for the duration of the pEditGrid call, marking that call as
                ' an F2 edit rather than a typed character.
                bF2Edit = True
                pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                ' F4 opens the picker for the current column: a list in ACombo1 for columns 0, 1
                ' and 9, the FrmBL1 search for columns 2 to 4 with column 1's value passed along,
                ' and the price form for column 12 once column 2 has a code.
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Read_Group(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(1, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmBL1(DG.Item(2, DG.CurrentRow.Index).Value, "", DG.Item(1, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1("", DG.Item(3, DG.CurrentRow.Index).Value, DG.Item(1, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1("", "", DG.Item(1, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then
                Read_Type(ACombo1, DG.Item(2, DG.CurrentRow.Index).Value)
                Activation_Item(1)
                ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.Item(2, DG.CurrentRow.Index).Value <> "" And DG.CurrentCell.ColumnIndex = 12 Then
                ' The item code, the column-9 value, SCode, the SolM rate and the currency are
                ' placed in shared fields before the dialog opens. On OK, the number cut from its
                ' List1 text goes to column 12 and Sum_Qty recomputes the row.
                Dim G As New FrmPriceA
                gStr = DG.Item(2, DG.CurrentRow.Index).Value
                gStr1 = DG.Item(9, DG.CurrentRow.Index).Value
                tCode = SCode.Text
                tSolM = Val(SolM.Text)
                tMoney = SMoney.Text
                If G.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    DG.Item(12, DG.CurrentRow.Index).Value = Val(CutS(G.List1.Text))
                    Sum_Qty(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index)
                End If
                G.Dispose()
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5, F6 and F7 copy, cut and paste through the shared helpers, passing SDate.
                ' Only cut and paste trigger a recount of the totals.
                Cmd_Copy(DG, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                If Cmd_Cut(DG, SDate) Then SumNumbers()
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past(DG, False) Then SumNumbers()
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row at once, without the confirmation CmdDel asks for.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SumNumbers()
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own move down, and navigation then follows the
                ' same CCell rule as the editors.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG(0, DG.CurrentRow.Index).Value
                    gStr1 = DG(1, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                Else : DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell Is Nothing Then Exit Sub
        ' Double-clicking mirrors F4: the current column decides which picker opens.
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(1, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG.Item(2, DG.CurrentRow.Index).Value, "", DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG.Item(3, DG.CurrentRow.Index).Value, DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG.Item(2, DG.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
        ElseIf DG.Item(2, DG.CurrentRow.Index).Value <> "" And DG.CurrentCell.ColumnIndex = 12 Then
            Dim G As New FrmPriceA
            gStr = DG.Item(2, DG.CurrentRow.Index).Value
            gStr1 = DG.Item(9, DG.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If G.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG.Item(12, DG.CurrentRow.Index).Value = Val(CutS(G.List1.Text))
                Sum_Qty(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index)
            End If
            G.Dispose()
        End If
    End Sub

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' While bDoNotEdit is set, a click anywhere in the grid first commits the pending editor
        ' value to the cell at LastCol and LastRow.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Every typed character goes to pEditGrid when a cell is current. Enter never arrives here
        ' because DG_KeyDown suppresses it.
        If DG.CurrentCell Is Nothing Then Exit Sub
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs on every cell format but only reassigns the grid-wide colours, giving light-green
        ' rows alternating with white ones.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        ' The item menu opens only on a row that has an item code in column 2. The row is the one
        ' under the pointer, or the current row when the pointer is not on a row.
        If DG.RowCount = 0 Then Exit Sub
        Dim hitRow As Integer = DG.HitTest(e.X, e.Y).RowIndex
        If hitRow < 0 Then hitRow = DG.CurrentRow.Index
        If DG(2, hitRow).Value = "" Then Exit Sub
        ' Only the right button opens the menu; other buttons do nothing beyond the checks above.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Only the item entries are shown. The account and customer entries are hidden because
            ' the same PopMnu is also opened from Label11 and Label9.
            ToolStripMenuItem2.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = False
            Edit_E.Visible = True
            Move_E.Visible = True
            EditAC.Visible = False
            MoveAC.Visible = False
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ' Show does not wait for a choice, so the record number and codes below are filled in
            ' before any menu item's Click handler can run.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = 0
            ' The same parameterised Stock_A lookup is written once per database provider. Only
            ' the branch matching DatabaseType runs, and any other value leaves T_NumRec at 0.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.Parameters.Clear()
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG.Item(2, hitRow).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' T_NumRec is reset to 0 above and set only when a matching Stock_A row exists, so
                ' an unknown code leaves no record selected.
                If GDR.HasRows Then T_NumRec = GDR.Item("Number")
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.Parameters.Clear()
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG.Item(2, hitRow).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR.Item("Number")
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.Parameters.Clear()
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = @Code"
                MySQLCmd.Parameters.AddWithValue("@Code", CStr(DG.Item(2, hitRow).Value))
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then T_NumRec = MyDR.Item("Number")
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            ' tCode and tGroup take the clicked row's columns 2 and 1 for use by the menu actions.
            tCode = DG.Item(2, hitRow).Value
            tGroup = DG.Item(1, hitRow).Value
        End If
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        Text1.KeyPress, ACombo1.KeyPress, NumInv.KeyPress, SName.KeyPress, Note.KeyPress, RMoney.KeyPress, CCode.KeyPress, Customer.KeyPress, SalesMan.KeyPress
        ' Single quotes are discarded as they are typed in these boxes and in the grid editors.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress
        ' Keeps backspace (8), minus (45) and the digits 0 to 9, and swallows any other key.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, Discount.KeyPress, SolH.KeyPress
        ' Uses the same filter plus the decimal point (46), so values such as -2.5 can be typed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        ' With no account loaded (NumCode = 0) the click is ignored. Otherwise the right button
        ' shows only the account entries and sets T_NumRec and tCode for them.
        If NumCode = 0 Then
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True
            Edit_E.Visible = False
            Move_E.Visible = False
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = NumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown
        ' Works like Label11 but for the customer: NCustomer must be non-zero, and the customer
        ' entries plus ToolStripMenuItem4 are shown.
        If NCustomer = 0 Then
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = False
            MoveAC.Visible = False
            Edit_E.Visible = False
            Move_E.Visible = False
            EditCustomer.Visible = True
            MoveCustomer.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = True
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        ' Each edit action resets the target form's shared slots (Is_Save, New_Edit, GSearch at
        ' that form's own index) before showing it. Users_Check(10) chooses a modeless window over
        ' a modal one.
        Dim G As New FrmANA1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) Then
            G.Show(Me)
        Else
            G.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim G As New FrmAAA2
        If Users_Check(10) Then
            G.Show(Me)
        Else
            G.ShowDialog(Me)
        End If
    End Sub

    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        ' Allow selects which record form opens: 0 uses FrmANA5 with slots 1 and 2, and any other
        ' value uses FrmENA1 with slots 23 and 4 and the Users_EmpChk permission.
        If Allow = 0 Then
            Dim G As New FrmANA5
            tCodeR = ""
            Is_Save(1) = False
            New_Edit(1) = Users_CheckL(2)
            GSearch(2) = ""
            If Users_Check(10) Then
                G.Show(Me)
            Else
                G.ShowDialog(Me)
            End If
        Else
            Dim G As New FrmENA1
            tCodeR = ""
            Is_Save(23) = False
            New_Edit(23) = Users_EmpChk(2)
            GSearch(4) = ""
            If Users_Check(10) Then
                G.Show(Me)
            Else
                G.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim G As New FrmAAA7
        If Users_Check(10) Then
            G.Show(Me)
        Else
            G.ShowDialog(Me)
        End If
    End Sub

    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim G As New FrmBNA1
        Is_Save(3) = False
        GSearch(1) = ""
        ' New_Edit(3) takes its value from Users_CheckL(12), whereas the account forms use index
        ' 2.
        New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) Then
            G.Show(Me)
        Else
            G.ShowDialog(Me)
        End If
    End Sub

    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim G As New FrmBAA44
        ' tMensure and tColor are emptied before FrmBAA44 opens.
        tMensure = ""
        tColor = ""
        If Users_Check(10) Then
            G.Show(Me)
        Else
            G.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label40.Click
        ' NumRec is 0 after CmdNew_Click resets the card, and then no form opens. Otherwise
        ' FrmSEA3 receives the record number, SDate's value and CardG_SP = True through shared
        ' fields, and is disposed once it closes.
        If NumRec = 0 Then Exit Sub
        Dim G As New FrmSEA3
        tNumInv = NumRec
        F_Date = SDate.Value
        CardG_SP = True
        G.ShowDialog(Me)
        G.Dispose()
    End Sub
End Class
