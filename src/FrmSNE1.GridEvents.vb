' Handles keyboard, mouse and formatting events for two data grids on the form and for several
' input boxes. DG1 holds stock lines and DG2 holds account lines. Function keys and double-clicks
' open pickers: a combo filled by a Read_ helper and shown through Activation_Item, lookup forms
' through Activation_FrmBL1 or Activation_FrmAL1, or the FrmPriceE dialog. Typed characters go to
' pEditGrid, and clicks call PSetCellValue. Inputs are handed over through shared fields (gStr,
' gStr1, tCode, tSolM, tMoney, T_NumRec, tGroup, bF2Edit, bDoNotEdit, LastCol, LastRow) that are
' set before each call rather than passed as arguments. A right-click on a row looks up that row's
' code with whichever of the three database providers is configured, then shows the shared PopMnu.
Imports Analog
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports MySql.Data.MySqlClient

Partial Public Class FrmSNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dispatches on the key and the current column. Every branch reads DG1.CurrentCell or
    ''' DG1.CurrentRow, so the RowCount guard comes first.
    ''' </summary>
    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        Dim frm As FrmPriceE
        ' From here on, a statement that throws, such as indexing past the last row, is skipped
        ' and the handler carries on with the next line.
        On Error Resume Next
        If DG1.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' Keys.F2 is 113, so pEditGrid receives Chr(113), the same character as a typed
            ' lowercase q. bF2Edit is True only for the duration of this call.
            bF2Edit = True
            pEditGrid(1, Chr(e.KeyCode), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
            ' F3 copies the value of the cell directly above, in the same column. Row 0 is
            ' excluded by the RowIndex > 0 test because it has no row above.
            DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
            ' F4 on column 0, 1 or 9 fills ACombo1 with a list, shows it through
            ' Activation_Item(1, 1) and preselects the cell's current text.
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
            ' F4 on columns 2, 3 and 4 opens the same lookup form. It passes column 2's value,
            ' column 3's value or neither as the first two arguments, and always column 1's value
            ' as the third.
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
            ' Unlike the other combo lists, this one is filtered by the row's column 2 value, so
            ' the choices depend on the line's code.
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 12 Then
            frm = New FrmPriceE()
            ' FrmPriceE gets its inputs through these fields. tSolM uses Val, so "12.5x" gives
            ' 12.5 and an empty box gives 0.
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' On OK, the text selected in List1 goes through CutS and then Val. Non-numeric
                ' text therefore stores 0. Sum_Qty then recalculates using column 12 and the
                ' current row.
                DG1.Item(12, DG1.CurrentRow.Index).Value = Val(CutS(frm.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
            End If
        ElseIf e.KeyCode = Keys.F5 Then
            ' F5 copies, F6 cuts and F7 pastes. Totals for grids 1 and 2 are recomputed only when
            ' the cut or paste returns True.
            Cmd_Copy(DG1, SDate)
        ElseIf e.KeyCode = Keys.F6 Then
            If Cmd_Cut(DG1, SDate) = True Then
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past(DG1, False) = True Then
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 deletes the current row without confirmation. If RemoveAt throws, for example on
            ' the grid's uncommitted new row, the error is skipped and both totals are still
            ' recomputed.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SumNumbers(2, False)
        ElseIf e.KeyCode = Keys.Enter Then
            ' Stops Enter from reaching DG1_KeyPress, and so pEditGrid, and from triggering the
            ' grid's own move-down.
            e.SuppressKeyPress = True
            ' CCell gives the column to move to within the row. When it returns -1, the cursor
            ' goes to the next row at the column CCell returns for -1.
            i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
            If i = -1 Then
                ' Columns 0 and 1 are captured before moving so the next row inherits them when
                ' its cells are empty. Column 1 is carried only while Users_Group is non-empty. On
                ' the last row, Rows(index + 1) throws, the move is skipped, and the empty checks
                ' then run against the same row.
                gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
            Else
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
            ' Lets pending window messages run after the current cell changes, before the key
            ' event returns.
            Application.DoEvents()
        End If

    End Sub
    ''' <summary>
    ''' Uses the same column dispatch as the F4 branches, but has no On Error Resume Next and no
    ''' RowCount guard, so exceptions here are not suppressed. The current cell is used, not
    ''' e.RowIndex or e.ColumnIndex.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        Dim frm As FrmPriceE
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo1)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1, 1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf DG1.Item(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 12 Then
            frm = New FrmPriceE()
            gStr = DG1.Item(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1.Item(9, DG1.CurrentRow.Index).Value
            tCode = SCode.Text
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DG1.Item(12, DG1.CurrentRow.Index).Value = Val(CutS(frm.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
            End If
        End If
    End Sub
    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While bDoNotEdit is True, any click on DG1 first calls PSetCellValue for grid 1 with the
        ' last recorded column and row.
        If bDoNotEdit = True Then Call PSetCellValue(1, LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Every character typed into DG1 is forwarded with the current cell's coordinates. Enter
        ' does not arrive here because KeyDown suppresses it.
        pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    Private Sub DG1_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Resets the grid-wide styles on every formatting event, giving cyan rows alternating with
        ' white. Assigning the same values each time has no cumulative effect.
        DG1.DefaultCellStyle.BackColor = Color.Cyan
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        ' Right-click is ignored on rows whose code column is empty. The row is the one under the
        ' pointer, or the current row when the pointer is not on a row.
        Dim hitRow As Integer = DG1.HitTest(e.X, e.Y).RowIndex
        If hitRow < 0 Then hitRow = DG1.CurrentRow.Index
        If DG1.Item(2, hitRow).Value = "" Then Exit Sub
        ' Only a right-click continues. Any other button still goes through the row checks above
        ' and then stops.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Only the stock-related menu items and ToolStripMenuItem2 are shown; the account and
            ' customer items are hidden.
            Infor_Stock(hitRow)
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
            ' The menu is shown before the database lookup, so T_NumRec and tCode are filled while
            ' it is already open.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Clearing Err makes the check after the lookup see only errors raised by the query.
            Err.Clear()
            T_NumRec = 0
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The code is sent as a parameter, and the same command object is cleared before
                ' and after use so that leftover parameters from other callers do not carry over.
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", DG1.Item(2, hitRow).Value)
                GDR = GSQLCmd.ExecuteReader
                ' When no Stock_A row matches the code, T_NumRec stays 0.
                GDR.Read()
                ' Only the first matching row is read. Its Number column becomes T_NumRec.
                If GDR.HasRows Then T_NumRec = GDR("Number")
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", DG1.Item(2, hitRow).Value)
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR("Number")
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", DG1.Item(2, hitRow).Value)
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then T_NumRec = MyDR("Number")
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            ' If any step of the lookup failed, the menu is closed and tCode and tGroup keep their
            ' previous values.
            If Err.Number <> 0 Then PopMnu.Close() : Exit Sub
            tCode = DG1.Item(2, hitRow).Value
            tGroup = DG1.Item(1, hitRow).Value
        End If
    End Sub

    ''' <summary>
    ''' Text2 edits a DG2 cell in place. Enter, Up and Down call PSetCellValue for grid 2 and then
    ''' move. Escape hides the box and clears bDoNotEdit without calling PSetCellValue.
    ''' </summary>
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' After returning focus, Enter moves to CCell's next column, or to the next row
                ' when CCell gives -1, the same as in DG2_KeyDown.
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
                Exit Sub
            Case Keys.Up
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' Focus is given to DG2 first so the simulated arrow key is delivered to the grid
                ' and moves its current row.
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' ACombo2 follows the same Enter and Escape handling as Text2, without arrow-key movement.
    ''' </summary>
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo2.Visible = False
                DG2.Focus()
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' A smaller key set than DG1 has. There is no F5–F7, F8 recomputes only grid 2's total, and
    ''' Enter does not carry values into the next row.
    ''' </summary>
    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            bF2Edit = True
            pEditGrid(2, Chr(e.KeyCode), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
            DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
            ' F4 on column 2 or 3 opens the account lookup with that column's value, and the other
            ' argument is empty.
            Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
            ' F4 on column 6 fills ACombo2 through Read_SMoney and preselects the cell's text.
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F8 Then
            DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
            SumNumbers(2, False)
        ElseIf e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
            Else
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If

    End Sub
    ''' <summary>
    ''' Same column dispatch as the F4 branches of DG2_KeyDown, with no error suppression.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value

        End If
    End Sub
    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        If bDoNotEdit = True Then Call PSetCellValue(2, LastCol, LastRow)
    End Sub
    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Same per-event style reset as DG1, with yellow rows alternating with white.
    ''' </summary>
    Private Sub DG2_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Mirrors DG1_MouseDown but queries ACC_A and shows the account items. There is no Err check
    ''' after the lookup, so tCode is assigned whether or not the query succeeded, and tGroup is not
    ''' touched.
    ''' </summary>
    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Then Exit Sub
        Dim hitRow As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        If hitRow < 0 Then hitRow = DG2.CurrentRow.Index
        If DG2.Item(2, hitRow).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Infor_ACC is given the row under the pointer, or the current row when the pointer is
            ' not on a row.
            Infor_ACC(hitRow)
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem3.Visible = False
            ToolStripMenuItem4.Visible = False
            EditAC.Visible = True
            MoveAC.Visible = True
            Edit_E.Visible = False
            Move_E.Visible = False
            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = 0
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", DG2.Item(2, hitRow).Value)
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then T_NumRec = GDR("Number")
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", DG2.Item(2, hitRow).Value)
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR("Number")
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", DG2.Item(2, hitRow).Value)
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then T_NumRec = MyDR("Number")
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If
            tCode = DG2.Item(2, hitRow).Value
        End If
    End Sub
    ''' <summary>
    ''' Swallows the single-quote key in every listed box, so it cannot be typed into them. Pasted
    ''' text is not filtered by this handler.
    ''' </summary>
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RMoney.KeyPress, SalesMan.KeyPress, CCode.KeyPress, NumInv.KeyPress, NumOrder.KeyPress, SName.KeyPress, Text1.KeyPress, Text2.KeyPress, ACombo1.KeyPress, Customer.KeyPress, Note.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    ''' <summary>
    ''' SCode accepts only backspace (8), minus (45) and digits 48–57. A minus sign is allowed at
    ''' any position, so "1-2" can be typed.
    ''' </summary>
    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter as SCode plus the period (46), so decimal values such as 2.5 can be typed.
    ''' Several periods are not prevented.
    ''' </summary>
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PayTime.KeyPress, SolOther.KeyPress, SolD.KeyPress, SolH.KeyPress, SolM.KeyPress, Discount.KeyPress
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A right-click on Label11 shows the account menu items for the form's own record. NumCode 0
    ''' means there is no record, so nothing happens.
    ''' </summary>
    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        If NumCode = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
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
            ' The record number comes from NumCode directly, with no database lookup, and tCode
            ' comes from the SCode box.
            T_NumRec = NumCode
            tCode = SCode.Text
        End If
    End Sub
End Class
