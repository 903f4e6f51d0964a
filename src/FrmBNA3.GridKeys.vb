' Handles keyboard and mouse input for the form's two grids, DG1 and DG2, and for their floating
' editors (Text1/ACombo1 and Text2/ACombo2), passing grid number 1 or 2 to the shared helpers
' pEditGrid, PSetCellValue, CCell and SumNumbers. A typed character or F2 in a grid goes to
' pEditGrid. Enter, Up or Down in an editor commits through PSetCellValue at LastCol/LastRow,
' returns focus to the grid, and then moves the current cell. Form-level fields carry state
' between handlers: i, gStr and gStr1 are scratch values, bDoNotEdit is cleared on Escape, and
' T_NumRec, tCode and tGroup hold what a right-click looked up for the PopMnu items. Other
' handlers filter the characters allowed in text fields.
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter, Up and Down commit the editor's value into DG1 before moving. Escape hides the editor
    ''' without committing.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        ' Under On Error Resume Next a failing statement is skipped and the next one runs. For
        ' example, on the last row Rows(Index + 1) raises an error, the current cell stays where
        ' it was, and the prefill checks below then look at that same row.
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The value is written to LastCol/LastRow, not to the grid's current cell. This
                ' must happen before focus and the current cell change.
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' CCell returns the column to move to on the same row. The -1 result makes the
                ' cursor wrap to the next row, at the column CCell(DG1, -1) gives.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then ' Not columns of edit
                    ' Columns 0 and 1 of the row being left are captured first, because once
                    ' CurrentCell changes, CurrentRow refers to the new row.
                    gStr = CStr(DG1(0, DG1.CurrentRow.Index).Value)
                    gStr1 = CStr(DG1(1, DG1.CurrentRow.Index).Value)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    ' Prefill example: if row 3 holds "A" in column 0 and row 4's column 0 is
                    ' empty, the wrap to row 4 writes "A" there. Under VB's late-bound comparison,
                    ' a cell whose Value is Nothing also equals "".
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1(0, DG1.CurrentRow.Index).Value = gStr
                    End If
                    ' Column 1 is copied down only when Users_Group is non-empty. And evaluates
                    ' both sides; it does not short-circuit.
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then
                        DG1(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    ' An edit column remains on this row, so only the column changes.
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape discards the typed value because PSetCellValue is not called. Clearing
                ' bDoNotEdit stops a later CellClick from committing.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' Focus goes back to DG1 first so the sent arrow key reaches the grid. The grid's
                ' own navigation then moves one row.
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Enter and Escape behave as in Text1_KeyDown. Up and Down are not intercepted, so they reach
    ''' the combo box itself.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then ' Not columns of edit
                    gStr = CStr(DG1(0, DG1.CurrentRow.Index).Value)
                    gStr1 = CStr(DG1(1, DG1.CurrentRow.Index).Value)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1(0, DG1.CurrentRow.Index).Value = gStr
                    End If
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then
                        DG1(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Function keys act on the current cell only when DG1 has rows. F2 opens an editor, F3 copies
    ''' from the row above, F4 opens a picker chosen by column, F5 to F7 copy, cut and paste, F8
    ''' deletes the row, and Enter moves.
    ''' </summary>
    Private Sub DG1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 reaches pEditGrid through the same parameter KeyPress fills, but with Chr of
                ' the key code in place of a typed character.
                Call pEditGrid(1, Chr(e.KeyCode), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                ' Example: on row 5, column 7, this copies row 4 column 7 into the current cell.
                ' Row 0 is excluded because it has no row above.
                DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
                ' Column 0 fills ACombo1 with Read_Stock, and Activation_Item(1, 1) follows. The
                ' combo's text is assigned last, after the list has been filled, so it shows the
                ' cell's current value.
                Call Read_Stock(ACombo1)
                Call Activation_Item(1, 1)
                ACombo1.Text = CStr(DG1(0, DG1.CurrentRow.Index).Value)

            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 1 Then
                Call Read_Group(ACombo1)
                Call Activation_Item(1, 1)
                ACombo1.Text = CStr(DG1(1, DG1.CurrentRow.Index).Value)

            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 2 Then
                ' Column 2 passes its own value as the first argument, column 3 as the second, and
                ' column 4 passes neither. All three pass column 1 of the row as the third
                ' argument.
                Call Activation_FrmBL1(CStr(DG1(2, DG1.CurrentRow.Index).Value), "", CStr(DG1(1, DG1.CurrentRow.Index).Value), 0)

            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmBL1("", CStr(DG1(3, DG1.CurrentRow.Index).Value), CStr(DG1(1, DG1.CurrentRow.Index).Value), 0)

            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 4 Then
                Call Activation_FrmBL1("", "", CStr(DG1(1, DG1.CurrentRow.Index).Value), 0)

            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 9 Then
                ' The type list is read using column 2 of the same row as its second argument.
                Call Read_Type(ACombo1, CStr(DG1(2, DG1.CurrentRow.Index).Value))
                Call Activation_Item(1, 1)
                ACombo1.Text = CStr(DG1(9, DG1.CurrentRow.Index).Value)

            ElseIf e.KeyCode = Keys.F5 Then
                ' Copy does not change the rows, so no totals are recomputed.
                Call Cmd_Copy_BN3(DG1, SDate)

            ElseIf e.KeyCode = Keys.F6 Then
                ' Totals for both grids are recomputed only when the cut reports True. The paste
                ' branch below does the same.
                If Cmd_Cut_BN3(DG1, SDate) = True Then
                    Call SumNumbers(1, False)
                    Call SumNumbers(2, False)
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_BN3(DG1, False) = True Then
                    Call SumNumbers(1, False)
                    Call SumNumbers(2, False)
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                ' The row is removed at once, with no prompt, and then totals 1 and 2 are
                ' recomputed.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's default Enter move and also keeps KeyPress
                ' from firing, so Enter never reaches pEditGrid.
                e.SuppressKeyPress = True
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then ' Not columns of edit
                    gStr = CStr(DG1(0, DG1.CurrentRow.Index).Value)
                    gStr1 = CStr(DG1(1, DG1.CurrentRow.Index).Value)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1(0, DG1.CurrentRow.Index).Value = gStr
                    End If
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then
                        DG1(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
                ' Lets pending window messages run before the handler returns.
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' A double-click opens the same pickers F4 does, for columns 0 to 4 and 9. The column is taken
    ''' from the grid's current cell, not from e.
    ''' </summary>
    Private Sub DG1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Call Read_Stock(ACombo1)
            Call Activation_Item(1, 1)
            ACombo1.Text = CStr(DG1(0, DG1.CurrentRow.Index).Value)
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Call Read_Group(ACombo1)
            Call Activation_Item(1, 1)
            ACombo1.Text = CStr(DG1(1, DG1.CurrentRow.Index).Value)
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmBL1(CStr(DG1(2, DG1.CurrentRow.Index).Value), "", CStr(DG1(1, DG1.CurrentRow.Index).Value), 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Call Activation_FrmBL1("", CStr(DG1(3, DG1.CurrentRow.Index).Value), CStr(DG1(1, DG1.CurrentRow.Index).Value), 0)

        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Call Activation_FrmBL1("", "", CStr(DG1(1, DG1.CurrentRow.Index).Value), 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Call Read_Type(ACombo1, CStr(DG1(2, DG1.CurrentRow.Index).Value))
            Call Activation_Item(1, 1)
            ACombo1.Text = CStr(DG1(9, DG1.CurrentRow.Index).Value)
        End If
    End Sub
    ''' <summary>
    ''' A click while bDoNotEdit is True commits the open edit to LastCol/LastRow before the click
    ''' takes effect.
    ''' </summary>
    Private Sub DG1_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        If bDoNotEdit = True Then
            Call PSetCellValue(1, LastCol, LastRow)
        End If
    End Sub
    ''' <summary>
    ''' Each character typed into DG1 goes to pEditGrid along with the current cell's position.
    ''' </summary>
    Private Sub DG1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        Call pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Runs for every formatted cell but always assigns the same grid-wide styles, so rows
    ''' alternate light blue and white.
    ''' </summary>
    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.LightBlue
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' A right-click shows PopMnu with the stock items (Edit_E, Move_E) and the account items
    ''' hidden. It then looks up Stock_A.Number for column 2 of the current row, not for the row
    ''' under the pointer.
    ''' </summary>
    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        On Error Resume Next
        If DG1.RowCount = 0 Then Return
        ' Rows with an empty code in column 2 get no menu.
        If DG1(2, DG1.CurrentRow.Index).Value = "" Then Return
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ToolStripMenuItem2.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            Edit_E.Visible = True
            Move_E.Visible = True
            EditAC.Visible = False
            MoveAC.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' T_NumRec is reset before the lookup. When no row matches, it stays 0.
            T_NumRec = 0
            ' Each provider runs the same query. The Access branch uses a positional ?, so the
            ' @Code name passed to AddWithValue does not matter there.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.Parameters.Clear()
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG1(2, DG1.CurrentRow.Index).Value))
                ' Only the first matching row is read, and its Number is converted with CInt.
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' When no row matches, T_NumRec stays 0.
                If GDR.HasRows = True Then T_NumRec = CInt(GDR.Item("Number"))
                GDR.Close()
                GSQLCmd.Parameters.Clear()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.Parameters.Clear()
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG1(2, DG1.CurrentRow.Index).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = True Then T_NumRec = CInt(AccessDR.Item("Number"))
                AccessDR.Close()
                AccessCmd.Parameters.Clear()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.Parameters.Clear()
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = @Code"
                MySQLCmd.Parameters.AddWithValue("@Code", CStr(DG1(2, DG1.CurrentRow.Index).Value))
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then T_NumRec = CInt(MyDR.Item("Number"))
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If

            ' The clicked row's code and group stay in tCode and tGroup after the menu is shown.
            tCode = DG1(2, DG1.CurrentRow.Index).Value
            tGroup = DG1(1, DG1.CurrentRow.Index).Value
        End If
    End Sub
    '************************************************** DataGridView 2
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        ' Like Text1_KeyDown, but for DG2. When it wraps to the next row, nothing is copied down
        ' from the row above.
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then ' Not columns of edit
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text2.Visible = False
                DG2.Focus()
            Case Keys.Up
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(2, LastCol, LastRow)
                DG2.Focus()
                ' Same movement rule as Text2, driven by CCell on DG2. Up and Down are left to the
                ' combo box.
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then ' Not columns of edit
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
    ''' DG2 supports F2, F3, F4 on columns 2, 3 and 6, F8 and Enter. It has no copy, cut or paste
    ''' keys.
    ''' </summary>
    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                Call pEditGrid(2, Chr(e.KeyCode), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                ' Column 2 passes its value as the code argument, and column 3 passes its value as
                ' the second argument instead.
                Call Activation_FrmAL1(CStr(DG2(2, DG2.CurrentRow.Index).Value), "", 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmAL1("", CStr(DG2(3, DG2.CurrentRow.Index).Value), 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                ' Column 6 fills ACombo2 from Read_SMoney, and then the text is set to the cell's
                ' value.
                Call Read_SMoney(ACombo2)
                Call Activation_Item(2, 1)
                ACombo2.Text = CStr(DG2(6, DG2.CurrentRow.Index).Value)

            ElseIf e.KeyCode = Keys.F8 Then
                ' Deleting a DG2 row recomputes only total 2.
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                Call SumNumbers(2, False)

            ElseIf e.KeyCode = Keys.Enter Then
                ' Enter is suppressed here, as in DG1_KeyDown, and moves by CCell without any
                ' prefill.
                e.SuppressKeyPress = True
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then ' Not columns of edit
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors F4 for columns 2, 3 and 6, reading the column from the current cell.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmAL1(CStr(DG2(2, DG2.CurrentRow.Index).Value), "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Call Activation_FrmAL1("", CStr(DG2(3, DG2.CurrentRow.Index).Value), 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Call Read_SMoney(ACombo2)
            Call Activation_Item(2, 1)
            ACombo2.Text = CStr(DG2(6, DG2.CurrentRow.Index).Value)
        End If
    End Sub
    Private Sub DG2_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        If bDoNotEdit = True Then
            Call PSetCellValue(2, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        Call pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub
    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' A right-click shows the account items (EditAC, MoveAC) and looks up ACC_A.Number for column
    ''' 2's code.
    ''' </summary>
    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Then Return
        If DG2(2, DG2.CurrentRow.Index).Value = "" Then Return
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            EditAC.Visible = True
            MoveAC.Visible = True
            Edit_E.Visible = False
            Move_E.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' T_NumRec is not reset in this handler. When no ACC_A row matches, it keeps whatever
            ' value it held before.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.Parameters.Clear()
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                GSQLCmd.Parameters.AddWithValue("@Code", CStr(DG2(2, DG2.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows = True Then T_NumRec = CInt(GDR.Item("Number"))
                GDR.Close()
                GSQLCmd.Parameters.Clear()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.Parameters.Clear()
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = ?"
                AccessCmd.Parameters.AddWithValue("@Code", CStr(DG2(2, DG2.CurrentRow.Index).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = True Then T_NumRec = CInt(AccessDR.Item("Number"))
                AccessDR.Close()
                AccessCmd.Parameters.Clear()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.Parameters.Clear()
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = @Code"
                MySQLCmd.Parameters.AddWithValue("@Code", CStr(DG2(2, DG2.CurrentRow.Index).Value))
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then T_NumRec = CInt(MyDR.Item("Number"))
                MyDR.Close()
                MySQLCmd.Parameters.Clear()

            End If

            ' Only tCode is updated. tGroup keeps its earlier value.
            tCode = DG2(2, DG2.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Setting Handled drops an apostrophe typed into any of these fields or grid editors. Every
    ''' other character passes through.
    ''' </summary>
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SName.KeyPress, TSale.KeyPress, _
        RMoney.KeyPress, Note.KeyPress, Text1.KeyPress, ACombo1.KeyPress, Text2.KeyPress
        If CStr(e.KeyChar) = "'" Then e.Handled = True
    End Sub
    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumInv.KeyPress, SCode.KeyPress
        ' Accepts only backspace (8), minus (45) and the digits 48 to 57. For example, "12-3" can
        ' be typed, but "a" and "." are rejected.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress
        ' Same as NumB_KeyPress, but the period (46) is also allowed, so "-12.5" can be typed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub
    ''' <summary>
    ''' A right-click on either label shows the account menu when NumCode is non-zero. It sets
    ''' T_NumRec to NumCode and tCode to SCode.Text directly, with no database lookup.
    ''' </summary>
    Private Sub Label11_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown, Label5.MouseDown
        If NumCode = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True
            Edit_E.Visible = False
            Move_E.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem2.Visible = False
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = NumCode
            tCode = SCode.Text
        End If
    End Sub
End Class
