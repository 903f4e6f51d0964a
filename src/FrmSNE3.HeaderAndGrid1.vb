' Partial class FrmSNE3 handles the form's header fields and the keyboard and mouse input of its
' entry grids. The choice in NoInv switches the form between correction mode and its other modes.
' Text1/ACombo1 and Text2/ACombo2 are overlay editors for DG1 and DG2: each commits through
' PSetCellValue at the shared LastCol/LastRow and moves on to the cell chosen by CCell. A
' right-click on DG1 looks up the row's code in Stock_A for the active database type and leaves
' the result in T_NumRec, tCode and tGroup for PopMnu.
Partial Public Class FrmSNE3
    Inherits System.Windows.Forms.Form

    Private Sub NoInv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        ' CmdMaster is enabled first, so in correction mode it always stays enabled, and in other
        ' modes only the NumRec = 0 check can disable it.
        CmdMaster.Enabled = True
        If NoInv.Text = "Correction Items" Then
            CmdMaster.Text = "Correction"
            TabControl1.Visible = False
            TSale.Enabled = False
            TSale.Text = "Last Cost Price"
        Else
            ' Outside correction mode the button stays unusable until a record exists, because
            ' NumRec = 0 disables it.
            If NumRec = 0 Then
                CmdMaster.Enabled = False
            End If
            CmdMaster.Text = "Photos Table"
            TabControl1.Visible = True
            TSale.Enabled = True
            TSale.Text = Users_PurPrice
        End If

        ' This check runs apart from the correction branch above, so CmdMake is shown only for
        ' "Produce Sample" whatever else was set.
        If NoInv.Text = "Produce Sample" Then
            CmdMake.Visible = True
        Else
            CmdMake.Visible = False
        End If

    End Sub

    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown, NoInv.KeyDown, NumInv.KeyDown, SolOther.KeyDown
        ' Enter in these header fields sends Tab, so it moves focus the same way Tab does.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub TSale_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TSale.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            ' Tab is sent first, then the first row of all three grids gets the user's default
            ' stock and group wherever those cells are empty. On Error Resume Next lets the other
            ' lines run when one of these cells cannot be read.
            If DG1(0, 0).Value = "" Then DG1(0, 0).Value = Users_Stock
            If DG1(1, 0).Value = "" Then DG1(1, 0).Value = Users_Group
            If DG2(0, 0).Value = "" Then DG2(0, 0).Value = Users_Stock
            If DG2(1, 0).Value = "" Then DG2(1, 0).Value = Users_Group
            If DG3(0, 0).Value = "" Then DG3(0, 0).Value = Users_Stock
            If DG3(1, 0).Value = "" Then DG3(1, 0).Value = Users_Group
        End If
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode

            Case Keys.Up
                ' The typed value is committed to the cell at LastCol/LastRow before focus returns
                ' to DG1, and only then is the arrow key replayed. This way the grid moves away
                ' only after the edit is saved.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")

            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")

            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' CCell picks the next cell from the current column. A result of -1 means the row
                ' is finished, and the cursor jumps to the next row at column CCell(DG1, -1).
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' Stock and group are read before CurrentCell changes, because CurrentRow
                    ' points at the new row afterwards.
                    gStr = DG1(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Item(CCell(DG1, -1), DG1.CurrentRow.Index + 1)
                    ' Empty cells in the new row inherit from the row above. For example, if row 3
                    ' holds stock "A" and group "G", an empty row 4 gets "A", and it gets "G" only
                    ' when Users_Group is not empty.
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1(1, DG1.CurrentRow.Index).Value = gStr1
                Else
                    DG1.CurrentCell = DG1.Item(i, DG1.CurrentRow.Index)
                End If

            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, so the typed text is
                ' dropped, and bDoNotEdit is cleared.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()

        End Select
    End Sub

    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        ' Only Enter and Escape are handled here, so arrow keys go to the combo box itself instead
        ' of moving the grid.
        Select Case e.KeyCode

            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG1(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Item(CCell(DG1, -1), DG1.CurrentRow.Index + 1)
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1(1, DG1.CurrentRow.Index).Value = gStr1
                Else
                    DG1.CurrentCell = DG1.Item(i, DG1.CurrentRow.Index)
                End If

            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()

        End Select
    End Sub

    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' bF2Edit is true only for the length of this pEditGrid call, so pEditGrid can
                ' tell an F2 request from an ordinary keystroke sent through DG1_KeyPress.
                bF2Edit = True
                pEditGrid(1, Chr(e.KeyCode), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                DG1(DG1.CurrentCell.ColumnIndex(), DG1.CurrentRow.Index).Value = DG1(DG1.CurrentCell.ColumnIndex(), DG1.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
                Read_Stock(ACombo1)
                Activation_Item(1, 1)
                ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Read_Group(ACombo1)
                Activation_Item(1, 1)
                ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmBL1(1, DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmBL1(1, "", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmBL1(1, "", "", DG1(1, DG1.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
                ' The type list is loaded for the code in column 2 of the same row.
                Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
                Activation_Item(1, 1)
                ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy_SN3(DG1, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Totals are recalculated only when the cut or paste reports True.
                If Cmd_Cut_SN3(DG1, SDate) = True Then SumNumbers(1)
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_SN3(DG1, False) = True Then SumNumbers(1)
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 deletes the current row outright and then recalculates the totals through
                ' SumNumbers(1).
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SumNumbers(1)
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own Enter handling, which would move down a
                ' row, so the CCell navigation below decides the next cell.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG1(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Item(CCell(DG1, -1), DG1.CurrentRow.Index + 1)
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then DG1(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1(1, DG1.CurrentRow.Index).Value = gStr1
                Else
                    DG1.CurrentCell = DG1.Item(i, DG1.CurrentRow.Index)
                End If
                ' DoEvents processes pending window messages so the new current cell takes effect
                ' before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' A double-click can arrive with no current cell, and the column checks below would then
        ' fail.
        If DG1.CurrentCell Is Nothing Then Exit Sub
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(1, DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1(1, "", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1(1, "", "", DG1(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While bDoNotEdit is set, clicking a cell first commits the pending editor value to
        ' LastCol/LastRow.
        If bDoNotEdit = True Then PSetCellValue(1, LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        If DG1.CurrentCell Is Nothing Then Exit Sub
        ' Every typed character, including the first one on a cell that is not being edited, goes
        ' to pEditGrid with the current cell position.
        pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' These styles are reset on every formatting event: rows 0, 2, 4 and so on show pale
        ' turquoise, and alternating rows 1, 3, 5 and so on show white.
        DG1.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        ' The menu appears only for a row that has a code in column 2, so the Stock_A lookup below
        ' always has a key.
        If DG1(2, DG1.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' T_NumRec is cleared before the lookup, so a code with no match never inherits the
            ' number from an earlier right-click.
            T_NumRec = Nothing
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                ' The shared command is cleared before and after use, so no stale @Code parameter
                ' is left for the next caller.
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG1(2, DG1.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                ' If no row matches, T_NumRec keeps the default value set above.
                If GDR.HasRows Then T_NumRec = GDR.Item("Number")
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' OleDb binds "?" placeholders by position, so the "@Code" name is only a label
                ' here.
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG1(2, DG1.CurrentRow.Index).Value))
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR.Item("Number")
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", CStr(DG1(2, DG1.CurrentRow.Index).Value))
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                If MyDR.HasRows Then T_NumRec = MyDR.Item("Number")
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            ' tCode and tGroup are set even when no Stock_A row matched, so menu actions still see
            ' the clicked row's code and group.
            tCode = DG1(2, DG1.CurrentRow.Index).Value
            tGroup = DG1(1, DG1.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode

            Case Keys.Up
                ' DG2 version of the Text1 handler: grid number 2 goes to PSetCellValue, and the
                ' same commit, focus and replay order is kept.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Up}")

            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")

            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' A result of -1 from CCell moves the cursor to the next DG2 row, carrying over
                ' stock, and also group when Users_Group is set, into empty cells.
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG2(0, DG2.CurrentRow.Index).Value
                    gStr1 = DG2(1, DG2.CurrentRow.Index).Value
                    DG2.CurrentCell = DG2.Item(CCell(DG2, -1), DG2.CurrentRow.Index + 1)
                    If DG2(0, DG2.CurrentRow.Index).Value = "" Then DG2(0, DG2.CurrentRow.Index).Value = gStr
                    If DG2(1, DG2.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG2(1, DG2.CurrentRow.Index).Value = gStr1
                Else
                    DG2.CurrentCell = DG2.Item(i, DG2.CurrentRow.Index)
                End If

            Case Keys.Escape
                ' Escape closes the DG2 text editor without committing its contents.
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()

        End Select
    End Sub

    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode

            Case Keys.Enter
                ' Same as ACombo1_KeyDown but for DG2: Enter commits and advances, and arrow keys
                ' are left to the combo box.
                PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG2(0, DG2.CurrentRow.Index).Value
                    gStr1 = DG2(1, DG2.CurrentRow.Index).Value
                    DG2.CurrentCell = DG2.Item(CCell(DG2, -1), DG2.CurrentRow.Index + 1)
                    If DG2(0, DG2.CurrentRow.Index).Value = "" Then DG2(0, DG2.CurrentRow.Index).Value = gStr
                    If DG2(1, DG2.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG2(1, DG2.CurrentRow.Index).Value = gStr1
                Else
                    DG2.CurrentCell = DG2.Item(i, DG2.CurrentRow.Index)
                End If

            Case Keys.Escape
                bDoNotEdit = False
                ' Escape hides the DG2 combo editor without saving its selection.
                ACombo2.Visible = False
                DG2.Focus()

        End Select
    End Sub

End Class
