' Handles keyboard and mouse input for the grids DG2 and DG3, their in-place editors Text3 and
' ACombo3, and the character filters on the form's text inputs. Typed characters and F2 go to
' pEditGrid with the grid number (2 or 3). F4 and double-click open a picker through Read_Stock,
' Read_Group or Read_Type plus Activation_Item, or through Activation_FrmBL1. F6, F7 and F8 change
' rows and then call SumNumbers with the same grid number. Enter moves to the cell CCell picks,
' and the editors use the form-level LastCol, LastRow and bDoNotEdit to write their value back
' before returning focus. A right-click looks up the row's code in Stock_A on whichever
' DatabaseType is configured and leaves the result in T_NumRec, tCode and tGroup.
Imports MySql.Data.MySqlClient
Partial Public Class FrmSNE3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With On Error Resume Next, a failing statement is skipped and the next one runs. For
    ''' example, Enter on the last row cannot select a following row, so the carry-forward lines
    ''' then act on the current row.
    ''' </summary>
    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' bF2Edit is True only while this one pEditGrid call runs. The character argument is
            ' just the key code converted, so the flag is what marks the call as an F2 request.
            bF2Edit = True
            pEditGrid(2, Chr(e.KeyCode), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
            ' F3 copies the value from the same column of the row above. The RowIndex > 0 test
            ' keeps row 0 from reading row -1.
            DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 0 Then

            ' The combo is filled with Read_Stock before Text is set, so the cell's current value
            ' is what appears in the editor that Activation_Item(2, 1) shows.
            Read_Stock(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(0, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 1 Then
            ' Same pattern as column 0, but the combo is loaded with Read_Group for the group
            ' column.
            Read_Group(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(1, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
            ' The column being edited decides which argument gets a value. Column 2 goes second,
            ' column 3 goes third, and column 4 sends both empty. The group from column 1 is
            ' always the fourth argument.
            Activation_FrmBL1(2, DG2.Item(2, DG2.CurrentRow.Index).Value, "", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)

        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1(2, "", DG2.Item(3, DG2.CurrentRow.Index).Value, DG2.Item(1, DG2.CurrentRow.Index).Value, 0)

        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1(2, "", "", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)

        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then
            ' Column 9's list is built by Read_Type from the same row's column 2 value. For a row
            ' whose column 2 holds X, only the list for X is loaded.
            Read_Type(ACombo2, DG2.Item(2, DG2.CurrentRow.Index).Value)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(9, DG2.CurrentRow.Index).Value

            'Copy
        ElseIf e.KeyCode = Keys.F5 Then
            ' No SumNumbers follows copy. Cut and paste recount only when they return True.
            Cmd_Copy_SN3(DG2, SDate)

            'Cut
        ElseIf e.KeyCode = Keys.F6 Then
            If Cmd_Cut_SN3(DG2, SDate) = True Then
                Call SumNumbers(2)
            End If

            'Past
        ElseIf e.KeyCode = Keys.F7 Then
            ' Paste is called with False as its second argument. A True result triggers the
            ' recount of grid 2.
            If Cmd_Past_SN3(DG2, False) = True Then
                Call SumNumbers(2)
            End If
        ElseIf e.KeyCode = Keys.F8 Then
            'Del
            DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
            ' Totals are recounted after the current row is removed. The RowCount check at entry
            ' means F8 on an empty grid does nothing.
            Call SumNumbers(2)
        ElseIf e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress keeps Enter from raising KeyPress, so pEditGrid never receives the
            ' Enter character.
            e.SuppressKeyPress = True
            ' CCell gets the current column. A result of -1 is handled as the end of the row: the
            ' caret moves to the next row at the column CCell(DG2, -1) returns.
            i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
            If i = -1 Then
                ' Columns 0 and 1 are saved before the move so they can be carried into the new
                ' row.
                gStr = DG2.Item(0, DG2.CurrentRow.Index).Value : gStr1 = DG2.Item(1, DG2.CurrentRow.Index).Value
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                ' The carry-forward only fills blanks. If the old row held "A" in column 0 and the
                ' new row's column 0 is "", it becomes "A"; a non-empty value is kept.
                If DG2.Item(0, DG2.CurrentRow.Index).Value = "" Then DG2.Item(0, DG2.CurrentRow.Index).Value = gStr
                ' Column 1 is carried forward only when Users_Group is not empty. With an empty
                ' Users_Group, the new row's group stays blank.
                If DG2.Item(1, DG2.CurrentRow.Index).Value = "" And Not Users_Group = "" Then DG2.Item(1, DG2.CurrentRow.Index).Value = gStr1
            Else
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            End If
            ' DoEvents lets pending window messages, including those from the cell change, be
            ' processed before the handler returns.
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Double-click opens the same pickers as F4 for columns 0 to 4 and 9, using the same
    ''' arguments. It is guarded only by CurrentCell being Nothing and has no error trap.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If DG2.CurrentCell Is Nothing Then Exit Sub
        If DG2.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo2)

            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(0, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo2)

            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(1, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(2, DG2.Item(2, DG2.CurrentRow.Index).Value, "", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1(2, "", DG2.Item(3, DG2.CurrentRow.Index).Value, DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1(2, "", "", DG2.Item(1, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo2, DG2.Item(2, DG2.CurrentRow.Index).Value)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(9, DG2.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        ' This is the same PSetCellValue call the editors make on Enter. Clicking another cell
        ' while an editor is open therefore writes its value to LastCol and LastRow, whereas
        ' Escape clears bDoNotEdit and skips it.
        If bDoNotEdit = True Then Call PSetCellValue(2, LastCol, LastRow)
    End Sub

    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.CurrentCell Is Nothing Then Exit Sub
        ' Every typed character is passed to pEditGrid along with the current cell's column and
        ' row.
        pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' Both colours are set again on every formatting event. Rows alternate between PaleGreen
        ' and White.
        DG2.DefaultCellStyle.BackColor = Color.PaleGreen
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Then Exit Sub
        ' Rows with an empty code in column 2 get neither the menu nor the lookup.
        If DG2.Item(2, DG2.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            ' The menu is shown before the lookup runs. T_NumRec is cleared first so that a
            ' previous row's number cannot remain when no stock row matches.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = Nothing

            If DatabaseType = DatabaseTypes.SQLServer Then
                ' The code is passed as a parameter, not concatenated into the SQL. It is
                ' converted with Convert.ToString, so a DBNull or Nothing cell becomes a string.
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", Convert.ToString(DG2.Item(2, DG2.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                ' The result of Read is not checked. When no stock row has this code, T_NumRec
                ' keeps the default value set above. When several rows match, the first row's Number
                ' is used.
                GDR.Read()
                If GDR.HasRows Then
                    T_NumRec = GDR.Item("Number")
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' The ? placeholder is bound by position, so the single parameter's name "@Code"
                ' plays no part in matching.
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", Convert.ToString(DG2.Item(2, DG2.CurrentRow.Index).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR.Item("Number")
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                ' The MySQL form has no square brackets, because MySQL does not quote identifiers
                ' with them.
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", Convert.ToString(DG2.Item(2, DG2.CurrentRow.Index).Value))
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    T_NumRec = MyDR.Item("Number")
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If

            ' tCode and tGroup come from the grid row, not from the query, so they are set even
            ' when no stock row was found.
            tCode = DG2.Item(2, DG2.CurrentRow.Index).Value
            tGroup = DG2.Item(1, DG2.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Enter, Up and Down all write the editor value back with PSetCellValue(3, LastCol, LastRow)
    ''' before focus returns to DG3. Escape hides the editor without writing.
    ''' </summary>
    Private Sub Text3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Is = Keys.Enter
                Call PSetCellValue(3, LastCol, LastRow)
                DG3.Focus()
                ' This is the same next-cell logic as DG2's Enter, run on DG3 after the edited
                ' value has been stored.
                i = CCell(DG3, DG3.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG3.Item(0, DG3.CurrentRow.Index).Value : gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                    DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(CCell(DG3, -1))
                    If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                    If DG3.Item(1, DG3.CurrentRow.Index).Value = "" And Not Users_Group = "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1
                Else
                    DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index).Cells(i)
                End If
            Case Is = Keys.Escape
                ' Clearing bDoNotEdit stops a later DG3 click from writing the abandoned editor
                ' value.
                bDoNotEdit = False
                Text3.Visible = False
                DG3.Focus()
            Case Is = Keys.Up
                Call PSetCellValue(3, LastCol, LastRow)
                DG3.Focus()
                ' SendKeys goes to the focused control, so DG3.Focus() must come first for the
                ' arrow to move the grid's selection one row.
                SendKeys.Send("{Up}")
            Case Is = Keys.Down
                Call PSetCellValue(3, LastCol, LastRow)
                DG3.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' The combo editor handles only Enter and Escape. Arrow keys are not intercepted here and keep
    ''' their normal behaviour in the combo.
    ''' </summary>
    Private Sub ACombo3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo3.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Is = Keys.Enter
                ' The chosen combo text is written back to LastCol and LastRow before the caret
                ' moves, matching Text3's Enter.
                Call PSetCellValue(3, LastCol, LastRow)
                DG3.Focus()
                i = CCell(DG3, DG3.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG3.Item(0, DG3.CurrentRow.Index).Value : gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                    DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(CCell(DG3, -1))
                    If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                    If DG3.Item(1, DG3.CurrentRow.Index).Value = "" And Not Users_Group = "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1
                Else
                    DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index).Cells(i)
                End If

            Case Is = Keys.Escape
                bDoNotEdit = False
                ACombo3.Visible = False
                DG3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same key map as DG2_KeyDown for grid 3, except there is no F4 branch for column 9.
    ''' </summary>
    Private Sub DG3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG3.KeyDown
        On Error Resume Next
        If DG3.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            bF2Edit = True
            pEditGrid(3, Chr(e.KeyCode), DG3.CurrentCell.ColumnIndex, DG3.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And DG3.CurrentCell.RowIndex > 0 Then
            DG3.Item(DG3.CurrentCell.ColumnIndex, DG3.CurrentRow.Index).Value = DG3.Item(DG3.CurrentCell.ColumnIndex, DG3.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 0 Then

            ' The combo is loaded before Text is set, so the cell's value shows in the editor that
            ' Activation_Item(3, 1) opens.
            Read_Stock(ACombo3)
            Activation_Item(3, 1)
            ACombo3.Text = DG3.Item(0, DG3.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo3)
            Activation_Item(3, 1)
            ACombo3.Text = DG3.Item(1, DG3.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(3, DG3.Item(2, DG3.CurrentRow.Index).Value, "", DG3.Item(1, DG3.CurrentRow.Index).Value, 0)

        ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1(3, "", DG3.Item(3, DG3.CurrentRow.Index).Value, DG3.Item(1, DG3.CurrentRow.Index).Value, 0)

        ElseIf e.KeyCode = Keys.F4 And DG3.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1(3, "", "", DG3.Item(1, DG3.CurrentRow.Index).Value, 0)

            'Copy
        ElseIf e.KeyCode = Keys.F5 Then
            ' As with DG2, only cut and paste recount the totals, and only when they return True.
            Cmd_Copy_SN3(DG3, SDate)

            'Cut
        ElseIf e.KeyCode = Keys.F6 Then
            If Cmd_Cut_SN3(DG3, SDate) = True Then
                Call SumNumbers(3)
            End If

            'Past
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_SN3(DG3, False) = True Then
                Call SumNumbers(3)
            End If
        ElseIf e.KeyCode = Keys.F8 Then
            'Del
            DG3.Rows.RemoveAt(DG3.CurrentRow.Index)
            ' The current row is removed and the grid-3 totals are recounted.
            Call SumNumbers(3)
        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter is suppressed so that pEditGrid does not receive it through KeyPress.
            e.SuppressKeyPress = True
            i = CCell(DG3, DG3.CurrentCell.ColumnIndex)
            If i = -1 Then
                gStr = DG3.Item(0, DG3.CurrentRow.Index).Value : gStr1 = DG3.Item(1, DG3.CurrentRow.Index).Value
                DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(CCell(DG3, -1))
                If DG3.Item(0, DG3.CurrentRow.Index).Value = "" Then DG3.Item(0, DG3.CurrentRow.Index).Value = gStr
                If DG3.Item(1, DG3.CurrentRow.Index).Value = "" And Not Users_Group = "" Then DG3.Item(1, DG3.CurrentRow.Index).Value = gStr1
            Else
                DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index).Cells(i)
            End If
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Double-click mirrors F4 for columns 0 to 4. Column 9 has no picker on this grid.
    ''' </summary>
    Private Sub DG3_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG3.CellDoubleClick
        If DG3.CurrentCell Is Nothing Then Exit Sub
        If DG3.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo3)
            Activation_Item(3, 1)
            ACombo3.Text = DG3.Item(0, DG3.CurrentRow.Index).Value
        ElseIf DG3.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo3)
            Activation_Item(3, 1)
            ACombo3.Text = DG3.Item(1, DG3.CurrentRow.Index).Value
        ElseIf DG3.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(3, DG3.Item(2, DG3.CurrentRow.Index).Value, "", DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
        ElseIf DG3.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1(3, "", DG3.Item(3, DG3.CurrentRow.Index).Value, DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
        ElseIf DG3.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1(3, "", "", DG3.Item(1, DG3.CurrentRow.Index).Value, 0)
        End If
    End Sub


    Private Sub DG3_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG3.CellClick
        ' An open editor's value is written back before the clicked cell takes over, as on DG2.
        If bDoNotEdit = True Then Call PSetCellValue(3, LastCol, LastRow)
    End Sub

    Private Sub DG3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG3.KeyPress
        If DG3.CurrentCell Is Nothing Then Exit Sub
        ' Every typed character is forwarded to pEditGrid with grid number 3.
        pEditGrid(3, e.KeyChar, DG3.CurrentCell.ColumnIndex, DG3.CurrentCell.RowIndex)
    End Sub
    Private Sub DG3_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG3.CellFormatting
        ' PeachPuff alternating with White gives this grid different colours from DG2's PaleGreen.
        DG3.DefaultCellStyle.BackColor = Color.PeachPuff
        DG3.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG3.MouseDown
        On Error Resume Next
        If DG3.RowCount = 0 Then Exit Sub
        ' Same lookup as DG2_MouseDown. Column 2 supplies the code, and an empty code skips both
        ' the menu and the query.
        If DG3.Item(2, DG3.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' T_NumRec is reset so that it keeps no stale number from an earlier right-click.
            T_NumRec = Nothing

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = @Code"
                GSQLCmd.Parameters.Clear()
                GSQLCmd.Parameters.AddWithValue("@Code", Convert.ToString(DG3.Item(2, DG3.CurrentRow.Index).Value))
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then
                    T_NumRec = GDR.Item("Number")
                End If
                GDR.Close()
                GSQLCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@Code", Convert.ToString(DG3.Item(2, DG3.CurrentRow.Index).Value))
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR.Item("Number")
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = @Code"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@Code", Convert.ToString(DG3.Item(2, DG3.CurrentRow.Index).Value))
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    T_NumRec = MyDR.Item("Number")
                End If
                MyDR.Close()
                MySQLCmd.Parameters.Clear()
            End If

            ' tCode and tGroup are read from the grid and set whether or not the lookup found a
            ' row.
            tCode = DG3.Item(2, DG3.CurrentRow.Index).Value
            tGroup = DG3.Item(1, DG3.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress, Note.KeyPress, Text2.KeyPress, ACombo2.KeyPress, Text3.KeyPress, ACombo3.KeyPress
        ' Setting Handled to True discards the keystroke, so a single quote can never be typed
        ' into any of the listed inputs.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub SolOther_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolOther.KeyPress
        ' Each character is tested on its own code. Backspace (8), minus (45), full stop (46) and
        ' the digits 48 to 57 pass; anything else is dropped. For example, "1.5" is accepted while
        ' "a" is ignored.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub

End Class
