' Handles keyboard and mouse input for the grid DG, its two overlay editors Text1 and ACombo1, and
' the shared right-click menu PopMnu. Enter moves to the column CCell returns; when CCell returns
' -1 the cursor goes to the next row at column CCell(DG, -1), and that row's empty columns 0 and 1
' are filled from the row it left. The editors commit through PSetCellValue(LastCol, LastRow), and
' bDoNotEdit tells DG_CellClick whether a commit is still pending. Function keys and double-clicks
' open pickers or run copy, cut, paste and delete on rows. Before a menu item or picker opens
' another form, its context is passed through shared fields such as gStr, gStr1, tCode and
' T_NumRec.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Enum
Imports System
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Drawing.ColorTranslator
Partial Public Class FrmSNE5
    Inherits System.Windows.Forms.Form

    Private Sub PayTime_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PayTime.KeyDown
        ' Any error here is skipped, for example DG.Item failing when the grid has no rows yet.
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            ' Tab moves focus on from PayTime. Then the first row's stock and group cells get the
            ' user's defaults, but only if they are still empty.
            SendKeys.Send("{TAB}")
            If DG.Item(0, 0).Value = "" Then DG.Item(0, 0).Value = Users_Stock
            If DG.Item(1, 0).Value = "" Then DG.Item(1, 0).Value = Users_Group
        End If
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select e.KeyCode
            Case Keys.Enter
                ' The edited value is committed to the cell at LastCol/LastRow before focus goes
                ' back to DG and the current cell moves.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' Columns 0 and 1 are saved before CurrentCell changes, because afterwards
                    ' CurrentRow points at the new row.
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    gStr1 = DG.Item(1, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows.Item(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                    ' Column 0 is always carried down when empty, but column 1 only when
                    ' Users_Group is set. Example: previous row "S1","G1", blank new row,
                    ' Users_Group "": the new row gets "S1" and column 1 stays blank.
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                Else
                    DG.CurrentCell = DG.Rows.Item(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, which discards the typed
                ' value. Clearing bDoNotEdit stops DG_CellClick from committing it later.
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' The arrow key is re-sent to DG after the commit so the grid itself moves the
                ' row.
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same commit and next-cell logic as Text1_KeyDown. Up and Down are not handled here.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    gStr1 = DG.Item(1, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows.Item(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                Else
                    DG.CurrentCell = DG.Rows.Item(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' On an empty grid every key below is ignored.
        If DG.RowCount > 0 Then

            If e.KeyCode = Keys.F2 Then


                ' bF2Edit is True only while this call runs, which marks this entry into pEditGrid
                ' as coming from F2 rather than from DG_KeyPress.
                bF2Edit = True
                pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False

            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then

                ' F3 copies the same column's value from the row above. The RowIndex > 0 test
                ' excludes the first row.
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value

            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then

                ' For column 0, Read_Stock fills ACombo1 and Activation_Item(1) is called. The
                ' combo is then preset to the cell's current value.
                Read_Stock(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value

            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then

                Read_Group(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(1, DG.CurrentRow.Index).Value

            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then

                ' Columns 2, 3 and 4 all call Activation_FrmBL1 with the row's group from column
                ' 1. They pass the item code, the column 3 value, or neither.
                Activation_FrmBL1(DG.Item(2, DG.CurrentRow.Index).Value, "", DG.Item(1, DG.CurrentRow.Index).Value, 0)

            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then

                Activation_FrmBL1("", DG.Item(3, DG.CurrentRow.Index).Value, DG.Item(1, DG.CurrentRow.Index).Value, 0)

            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then

                Activation_FrmBL1("", "", DG.Item(1, DG.CurrentRow.Index).Value, 0)

            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then

                ' The type list for column 9 is read for this row's item code in column 2.
                Read_Type(ACombo1, DG.Item(2, DG.CurrentRow.Index).Value)
                Activation_Item(1)
                ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value

            ElseIf e.KeyCode = Keys.F4 And DG.Item(2, DG.CurrentRow.Index).Value <> "" And DG.CurrentCell.ColumnIndex = 12 Then
                Dim fSource As New FrmPriceE
                ' The item code (gStr), column 9 value (gStr1), tCode, tSolM and tMoney are all
                ' set before ShowDialog, so they hold this row's context while the dialog is open.
                gStr = DG.Item(2, DG.CurrentRow.Index).Value

                gStr1 = DG.Item(9, DG.CurrentRow.Index).Value

                tCode = SCode.Text
                tSolM = Val(SolM.Text)
                tMoney = SMoney.Text
                If fSource.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' CutS is applied to the selected list text and Val turns the result into a
                    ' number. Val reads only the leading numeric part, so "12.5 x" gives 12.5, and
                    ' text with no leading number gives 0.
                    DG.Item(12, DG.CurrentRow.Index).Value = Val(CutS(fSource.List1.Text))
                    Sum_Qty(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index)
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                fSource.Dispose()

            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy(DG, SDate)

            ElseIf e.KeyCode = Keys.F6 Then
                ' Totals are recomputed only when the cut or paste call reports success.
                If Cmd_Cut(DG, SDate) Then SumNumbers()

            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past(DG, False) Then SumNumbers()

            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row at once, with no prompt, and then recomputes the
                ' totals.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SumNumbers()

            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own move-down on Enter. It also keeps Enter
                ' from reaching DG_KeyPress and pEditGrid.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    gStr1 = DG.Item(1, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows.Item(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                    If DG.Item(1, DG.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG.Item(1, DG.CurrentRow.Index).Value = gStr1
                Else
                    DG.CurrentCell = DG.Rows.Item(DG.CurrentRow.Index).Cells(i)
                End If
                ' Lets pending window messages run so the new current cell is processed before the
                ' handler returns.
                Application.DoEvents()

            End If
        End If
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Double-click opens the same pickers as F4 for each column. It exits when there is no
        ' current cell.
        If DG.CurrentCell Is Nothing Then Exit Sub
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
            Dim fSource As New FrmPriceE
            gStr = DG.Item(2, DG.CurrentRow.Index).Value

            gStr1 = DG.Item(9, DG.CurrentRow.Index).Value

            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If fSource.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG.Item(12, DG.CurrentRow.Index).Value = Val(CutS(fSource.List1.Text))
                Sum_Qty(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index)
            End If
            fSource.Dispose()

        End If
    End Sub

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' Clicking another cell while an editor is open commits the pending value to
        ' LastCol/LastRow first.
        If bDoNotEdit = True Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        If DG.CurrentCell Is Nothing Then Exit Sub
        ' Each typed character is passed to pEditGrid with the current cell's position.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Setting these grid-wide styles gives rows that alternate between light green and white.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        ' The right-click menu is offered only for rows that have an item code. The row is the one
        ' under the pointer, or the current row when the pointer is not on a row.
        If DG.RowCount = 0 Then Exit Sub
        ' HitTest gives -1 when the pointer is over a header or the empty area below the rows.
        Dim hitRow As Integer = DG.HitTest(e.X, e.Y).RowIndex
        If hitRow < 0 Then hitRow = DG.CurrentRow.Index
        ' This test runs for every mouse button, so even a left click on a row without an item
        ' code does nothing more.
        If DG.Item(2, hitRow).Value = "" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' Only the item entries, Edit_E and Move_E, and ToolStripMenuItem2 are shown. Account
            ' and customer entries are hidden.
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

            ' The menu is shown at the pointer's screen position. T_NumRec and tCode are then
            ' filled for whichever entry is clicked.
            PopMnu.Show(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)
            T_NumRec = 0

            If DatabaseType = DatabaseTypes.SQLServer Then

                ' The same stock lookup is written for each database type, with the code passed as
                ' a parameter.
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG.Item(2, hitRow).Value))
                GDR = GSQLCmd.ExecuteReader()
                ' Read is called before HasRows is checked. When no stock row matches, T_NumRec
                ' stays 0 from above, so no earlier item is picked.
                GDR.Read()

                If GDR.HasRows Then
                    T_NumRec = GDR("Number")
                End If
                GDR.Close()
                ' Clearing the parameters again leaves the shared command empty for its next user.
                GSQLCmd.Parameters.Clear()

            ElseIf DatabaseType = DatabaseTypes.Access Then

                ' OleDb binds parameters by position at "?", so the name "@Code" has no effect
                ' here, only the order.
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG.Item(2, hitRow).Value))
                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()

                If AccessDR.HasRows Then
                    T_NumRec = AccessDR("Number")
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", CStr(DG.Item(2, hitRow).Value))
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    T_NumRec = MyDR("Number")
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()

            End If
            ' tCode and tGroup are set from the clicked row even when no stock record matched.
            tCode = DG.Item(2, hitRow).Value
            tGroup = DG.Item(1, hitRow).Value
        End If
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ACombo1.KeyPress, Customer.KeyPress, SalesMan.KeyPress, RMoney.KeyPress, CCode.KeyPress, Note.KeyPress, NumInv.KeyPress, SName.KeyPress, Text1.KeyPress
        ' The apostrophe is rejected in every text box listed in Handles.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress
        ' SCode accepts only backspace (8), minus (45) and digits 0-9. Every other key is
        ' swallowed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub

    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, SolH.KeyPress, Discount.KeyPress
        ' Like SCode, but the decimal point (46) is also allowed. So "12.5" can be typed, but the
        ' "e" in "1e3" is blocked.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        ' Nothing happens while NumCode is 0.
        If NumCode = 0 Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' The account entries and ToolStripSeparator12 are shown. T_NumRec and SCode identify
            ' the record for EditAC and MoveAC.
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

            PopMnu.Show(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)
            T_NumRec = NumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown
        ' Nothing happens while NCustomer is 0. Otherwise the customer entries and
        ' ToolStripMenuItem4 are shown, and T_NumRec and tCode come from the customer fields.
        If NCustomer = 0 Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then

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

            PopMnu.Show(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)
            T_NumRec = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim fEditAC As New FrmANE1
        tCodeR = ""
        ' Slot 0 of Is_Save and New_Edit, and GSearch(0), are reset before the form opens.
        ' Users_Check(10) chooses a modeless Show over a modal ShowDialog.
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) Then fEditAC.Show(Me) Else fEditAC.ShowDialog(Me)
    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim fEditAC As New FrmAAE2
        If Users_Check(10) Then fEditAC.Show(Me) Else fEditAC.ShowDialog(Me)
    End Sub

    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        On Error Resume Next
        ' Allow = 0 opens the customer form using slot 1 and GSearch(2). Any other value opens
        ' FrmENE1 using slot 23, GSearch(4) and Users_EmpChk(2).
        If Allow = 0 Then
            Dim fEditCustomer As New FrmANE5
            tCodeR = ""
            Is_Save(1) = False
            New_Edit(1) = Users_CheckL(2)
            GSearch(2) = ""
            If Users_Check(10) Then fEditCustomer.Show(Me) Else fEditCustomer.ShowDialog(Me)
        Else  'EditEmp
            Dim fEditCustomer As New FrmENE1
            tCodeR = ""
            Is_Save(23) = False
            New_Edit(23) = Users_EmpChk(2)
            GSearch(4) = ""
            If Users_Check(10) Then fEditCustomer.Show(Me) Else fEditCustomer.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim fEditCustomer As New FrmAAE7
        If Users_Check(10) Then fEditCustomer.Show(Me) Else fEditCustomer.ShowDialog(Me)
    End Sub

    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim fEditE As New FrmBNE1
        ' The item form uses slot 3 of Is_Save and New_Edit, GSearch(1) and Users_CheckL(12).
        Is_Save(3) = False
        GSearch(1) = ""
        New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) Then fEditE.Show(Me) Else fEditE.ShowDialog(Me)
    End Sub

    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim fEditE As New FrmBAE44
        ' tMensure and tColor are cleared before the form opens.
        tMensure = ""
        tColor = ""
        If Users_Check(10) Then fEditE.Show(Me) Else fEditE.ShowDialog(Me)
    End Sub

    Private Sub Label40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label40.Click
        ' Nothing happens while NumRec is 0. Otherwise NumRec, the form's date and CardG_SP = True
        ' are set in shared fields before FrmSEE3 is shown modally and then disposed.
        If NumRec = 0 Then Exit Sub
        Dim fEditAC As New FrmSEE3
        tNumInv = NumRec
        F_Date = SDate.Value
        CardG_SP = True
        fEditAC.ShowDialog(Me)
        fEditAC.Dispose()

    End Sub
End Class
