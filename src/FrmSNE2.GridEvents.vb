' Handles keyboard and mouse input for two grids on the form, DG1 (rows checked against Stock_A)
' and DG2 (rows checked against ACC_A), and filters what can be typed into the form's text boxes.
' Keys, double-clicks and right-clicks are routed by column: some open lookup forms, some fill a
' drop-down (ACombo1 or ACombo2) that is placed over the cell, and others edit, copy or delete
' rows and then recompute totals through SumNumbers. Handlers coordinate through shared fields
' rather than return values: bDoNotEdit, LastCol and LastRow describe the cell being edited, which
' PSetCellValue writes back, while gStr, gStr1, tCode, tSolM, tMoney, tGroup and T_NumRec carry
' context to dialogs and popup-menu commands. Every grid number passed to the helpers (1 or 2)
' must match the grid whose event is being handled.
Partial Public Class FrmSNE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dispatches DG1 function keys and Enter, with each branch exiting once handled; a failing
    ''' statement is skipped and the handler continues with the next one.
    ''' </summary>
    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        If DG1.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' bF2Edit is true only while pEditGrid runs for the F2 key and is cleared right after,
            ' so any other call to pEditGrid sees it false.
            bF2Edit = True
            pEditGrid(1, Chr(e.KeyCode), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            bF2Edit = False
            Exit Sub
        End If
        ' Copies the value of the cell directly above into the current cell; the RowIndex > 0 test
        ' keeps the first row from reading row -1.
        If (e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0) Then
            DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            Exit Sub
        End If
        ' For column 0 the stock list is loaded into ACombo1 before Activation_Item shows it, and
        ' the combo text is then preset to the cell's current value so editing starts from it.
        If (e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0) Then
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
            Exit Sub
        End If
        If (e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1) Then
            Read_Group(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            Exit Sub
        End If
        ' Columns 2, 3 and 4 open the same lookup form, passing the column 2 value, the column 3
        ' value or neither as the search text, and always the column 1 value as the third
        ' argument.
        If (e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2) Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            Exit Sub
        End If
        If (e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3) Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            Exit Sub
        End If
        If (e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4) Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            Exit Sub
        End If
        ' The column 9 list is filtered by the row's column 2 value, so that column must be filled
        ' for the list to match the row.
        If (e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9) Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
            Exit Sub
        End If
        ' The price dialog opens only when column 2 holds a value; this block has no Exit Sub, but
        ' the tests after it are for other keys, so nothing more runs for F4.
        If (e.KeyCode = Keys.F4 And (DG1.Item(2, DG1.CurrentRow.Index).Value <> "") And DG1.CurrentCell.ColumnIndex = 12) Then
            Dim iNG1 As New FrmPriceE
            ' The shared fields are set before ShowDialog so the dialog can read the row's column
            ' 2 and 9 values and the form's SCode, SolM and SMoney values when it loads.
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value : gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text : tSolM = Val(SolM.Text) : tMoney = SMoney.Text
            If (iNG1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
                ' On OK the dialog's List1 text is passed through CutS and Val before being stored
                ' in column 12, and Sum_Qty is then run for that cell and row.
                DG1.Item(12, DG1.CurrentRow.Index).Value = Val(CutS(iNG1.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
            End If
        End If
        If (e.KeyCode = Keys.F5) Then
            Cmd_Copy(DG1, SDate)
            Exit Sub
        End If
        If (e.KeyCode = Keys.F6) Then
            ' Totals for both grids are recomputed only when Cmd_Cut reports a change.
            If Cmd_Cut(DG1, SDate) Then SumNumbers(1, False) : SumNumbers(2, False)
            Exit Sub
        End If
        If (e.KeyCode = Keys.F7) Then
            If Cmd_Past(DG1, False) Then SumNumbers(1, False) : SumNumbers(2, False)
            Exit Sub
        End If
        If (e.KeyCode = Keys.F8) Then
            ' Deleting a DG1 row also recomputes the totals of grid 2 as well as grid 1.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SumNumbers(2, False)
            Exit Sub
        End If
        If (e.KeyCode = Keys.Enter) Then
            ' SuppressKeyPress stops the grid's own Enter handling from also moving the current
            ' cell, so only the move below takes place.
            e.SuppressKeyPress = True
            i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
            ' A result of -1 from CCell is treated as the end of the row: the cursor moves to the
            ' next row at the column given by CCell(DG1, -1).
            If (i = -1) Then
                gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                ' Carries columns 0 and 1 forward into a new row. For example, if row 3 holds "A"
                ' and "G" and Enter is pressed in its last column, row 4 gets "A" in column 0 if
                ' it is empty, and "G" in column 1 only when Users_Group is not empty.
                If (DG1.Item(0, DG1.CurrentRow.Index).Value = "") Then
                    DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                End If
                If (DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "") Then
                    DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                End If
            Else
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
            ' DoEvents lets the grid process the change of current cell before the handler
            ' returns.
            Application.DoEvents()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Mouse counterpart of the F4 branches in DG1_KeyDown, with the same column routing.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If DG1.CurrentCell Is Nothing Then Exit Sub
        If (DG1.CurrentCell.ColumnIndex = 0) Then
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
            Exit Sub
        End If
        If (DG1.CurrentCell.ColumnIndex = 1) Then
            Read_Group(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
            Exit Sub
        End If
        If (DG1.CurrentCell.ColumnIndex = 2) Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            Exit Sub
        End If
        If (DG1.CurrentCell.ColumnIndex = 3) Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            Exit Sub
        End If
        If (DG1.CurrentCell.ColumnIndex = 4) Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
            Exit Sub
        End If
        If (DG1.CurrentCell.ColumnIndex = 9) Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
            Exit Sub
        End If
        ' Same price dialog flow as the F4 key on column 12, run only when column 2 of the row
        ' holds a value.
        If (DG1.Item(2, DG1.CurrentRow.Index).Value <> "") And (DG1.CurrentCell.ColumnIndex = 12) Then
            Dim iNG1 As New FrmPriceE
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value : gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text : tSolM = Val(SolM.Text) : tMoney = SMoney.Text
            If (iNG1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
                DG1.Item(12, DG1.CurrentRow.Index).Value = Val(CutS(iNG1.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
            End If
        End If
    End Sub
    ''' <summary>
    ''' While bDoNotEdit is set, a click first commits the pending edit to the cell recorded in
    ''' LastCol and LastRow, which is the cell last edited rather than the cell that was clicked.
    ''' </summary>
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        If (bDoNotEdit = True) Then
            PSetCellValue(1, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        If DG1.CurrentCell Is Nothing Then Exit Sub
        ' Every typed character in DG1 is passed to pEditGrid with grid number 1 and the current
        ' cell's position.
        pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Sets the style for the whole grid on each formatting event, so rows alternate between cyan
    ''' and white.
    ''' </summary>
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.Cyan
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        ' A right-click first moves the current cell to the cell under the pointer, so the menu
        ' acts on the clicked row.
        Dim ht As System.Windows.Forms.DataGridView.HitTestInfo = DG1.HitTest(e.X, e.Y)
        If e.Button = System.Windows.Forms.MouseButtons.Right And ht.RowIndex >= 0 And ht.ColumnIndex >= 0 Then DG1.CurrentCell = DG1.Item(ht.ColumnIndex, ht.RowIndex)
        ' Rows with an empty column 2 get no popup menu and no lookup.
        If (DG1.Item(2, DG1.CurrentRow.Index).Value = "") Then Exit Sub
        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            ' Shows only the Edit_E, Move_E and ToolStripMenuItem2 entries of the shared menu; the
            ' other grid and Label11 hide these and show their own.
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
            ' Show returns without waiting for a choice, so the lookup below runs before the user
            ' can pick an item, and T_NumRec is ready for the chosen command.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = 0
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                ' Appending "" turns an empty or Nothing cell value into a string before it is
                ' bound to the parameter.
                GSQLCmd.Parameters.AddWithValue("@Code", DG1.Item(2, DG1.CurrentRow.Index).Value & "")
                GDR = GSQLCmd.ExecuteReader
                ' When no row matches, HasRows is False and T_NumRec stays 0 rather than keeping
                ' the value from an earlier lookup.
                GDR.Read()
                If GDR.HasRows = True Then T_NumRec = GDR("Number")
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", DG1.Item(2, DG1.CurrentRow.Index).Value & "")
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = True Then T_NumRec = AccessDR("Number")
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                ' The same query as in the other two branches, written without square brackets
                ' around the names for MySQL.
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", DG1.Item(2, DG1.CurrentRow.Index).Value & "")
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows = True Then T_NumRec = MyDR("Number")
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            ' tCode and tGroup hold the row's code and group for the menu commands.
            tCode = DG1.Item(2, DG1.CurrentRow.Index).Value : tGroup = DG1.Item(1, DG1.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Keys for the Text2 editor placed over a DG2 cell: Enter, Up and Down commit through
    ''' PSetCellValue before moving, while Escape leaves without committing.
    ''' </summary>
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If (i = -1) Then
                    ' Same next-cell rule as pressing Enter in the grid: -1 from CCell means move
                    ' to the next row at the column given by CCell(DG2, -1).
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Clearing bDoNotEdit keeps a later DG2 click from committing this discarded edit.
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow)
                ' Focus has to return to DG2 before SendKeys so that the arrow key moves the
                ' grid's current cell rather than acting on Text2.
                DG2.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling as Text2 for the ACombo2 drop-down, without the arrow keys.
    ''' </summary>
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If (i = -1) Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' DG2 version of the DG1 key dispatch, with the account lookup form for columns 2 and 3 and
    ''' the ACombo2 list for column 6.
    ''' </summary>
    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            bF2Edit = True
            pEditGrid(2, Chr(e.KeyCode), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            bF2Edit = False
            Exit Sub
        End If
        If (e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0) Then
            DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            Exit Sub
        End If
        If (e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2) Then
            Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
            Exit Sub
        End If
        If (e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3) Then
            Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
            Exit Sub
        End If
        If (e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6) Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            Exit Sub
        End If
        ' Deleting a DG2 row recomputes only the totals of grid 2.
        If (e.KeyCode = Keys.F8) Then
            DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
            SumNumbers(2, False)
            Exit Sub
        End If
        ' Unlike DG1, Enter in DG2 does not carry column values into the next row.
        If (e.KeyCode = Keys.Enter) Then
            e.SuppressKeyPress = True
            i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
            If (i = -1) Then
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
            Else
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Mouse counterpart of the F4 branches in DG2_KeyDown.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If (DG2.CurrentCell.ColumnIndex = 2) Then
            Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
            Exit Sub
        End If
        If (DG2.CurrentCell.ColumnIndex = 3) Then
            Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
            Exit Sub
        End If
        If (DG2.CurrentCell.ColumnIndex = 6) Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Commits a pending DG2 edit to the cell in LastCol and LastRow before the click takes effect.
    ''' </summary>
    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        If (bDoNotEdit = True) Then
            PSetCellValue(2, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Unlike DG1, a right-click does not move the current cell, so the menu and lookup use
    ''' whichever row was already current.
    ''' </summary>
    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Then Exit Sub
        If (DG2.Item(2, DG2.CurrentRow.Index).Value = "") Then Exit Sub
        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = False
            ' Shows the account entries EditAC and MoveAC with the separator and hides the stock
            ' and customer entries.
            EditAC.Visible = True 'EditAccount
            MoveAC.Visible = True
            Edit_E.Visible = False
            Move_E.Visible = False
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Sets T_NumRec from the Number column of the ACC_A row whose Code matches column 2,
            ' in the same way as the Stock_A lookup for DG1.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", DG2.Item(2, DG2.CurrentRow.Index).Value & "")
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows = True Then T_NumRec = GDR("Number")
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", DG2.Item(2, DG2.CurrentRow.Index).Value & "")
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = True Then T_NumRec = AccessDR("Number")
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", DG2.Item(2, DG2.CurrentRow.Index).Value & "")
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows = True Then T_NumRec = MyDR("Number")
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            tCode = DG2.Item(2, DG2.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Shared handler for several text inputs that discards the apostrophe character while letting
    ''' every other key through.
    ''' </summary>
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RMoney.KeyPress, NumInv.KeyPress, SName.KeyPress, Note.KeyPress, Customer.KeyPress, SalesMan.KeyPress, CCode.KeyPress, Text2.KeyPress, Text1.KeyPress, ACombo1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PayTime.KeyPress, SCode.KeyPress
        ' Accepts only backspace (8), the minus sign (45) and the digits 0 to 9 (48 to 57), so
        ' these fields take whole numbers only, possibly negative.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, SolOther.KeyPress, SolH.KeyPress, PCash.KeyPress, PCredit.KeyPress, Discount.KeyPress
        ' Same filter as NumB_KeyPress with the period (46) added, so these amount fields also
        ' accept a decimal point.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        ' A right-click on the label shows the same account menu as DG2 when NumCode is not 0;
        ' T_NumRec comes from NumCode and tCode from SCode, with no database lookup.
        If NumCode = 0 Then
            Exit Sub
        ElseIf (e.Button = Windows.Forms.MouseButtons.Right) Then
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
End Class
