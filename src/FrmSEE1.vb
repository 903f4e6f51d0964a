Public Class FrmSEE1
    ''' <summary>
    ''' Set to True by CmdExit_Click before an optional save; S_Save sets it to False when an error
    ''' is pending, and CmdExit_Click then leaves the form open.
    ''' </summary>
    Private Ok As Boolean
    Private DS As New DataSet
    ''' <summary>
    ''' True from Activation_Item until PSetCellValue or Escape closes the overlay; DG_CellClick
    ''' reads it to commit a pending overlay edit when the user clicks elsewhere in the grid.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    ''' <summary>
    ''' LastCol and LastRow hold the cell that was current when an overlay opened, so the value is
    ''' committed there even if the grid's current cell has moved since.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Shared by the key handlers to hold the column index returned by CCell.
    ''' </summary>
    Dim i As Integer
    '--------------------------------------------------------------------------------
    Private Sub DG_Size()
        ' Under Resume Next, a grid with fewer than three columns just skips the missing settings.
        On Error Resume Next
        With DG
            '............................. Column size
            .Columns(0).Width = 150
            .Columns(1).Width = 100
            ' Column 0 holds the description, column 1 the amount and column 2 the note, as filled
            ' by Ref; the note column takes whatever width is left.
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub Ref()
        On Error Resume Next
        Dim i As Integer
        ' Starts at -1 and is incremented before use, so it is the 0-based index of both the new
        ' grid row and the matching data row.
        Dim II As Integer = -1

        With DG
            '............................. Empty DG
            For i = 0 To .RowCount - 1 : .Rows.RemoveAt(0) : Next i
            DG_Size()
            '............................. SQL Statement
            Read_To_DataSet("SELECT * " & _
                            "FROM [Stock_I] " & _
                            "Where [Number] = " & T_NumRec & " And Amount <> -1 " & _
                            "Order By [Num]", "Stock_I", DS)
            '............................. Append data
            For i = 1 To DS.Tables("Stock_I").Rows.Count
                .RowCount += 1
                II += 1
                .Item(0, II).Value = DS.Tables("Stock_I").Rows(II).Item("SDesc").ToString
                .Item(1, II).Value = DS.Tables("Stock_I").Rows(II).Item("Amount").ToString
                .Item(2, II).Value = DS.Tables("Stock_I").Rows(II).Item("Note").ToString
                Application.DoEvents()
            Next i
            ' Fifty empty rows are added for new entries; S_Save ignores any row whose description
            ' is empty.
            .RowCount += 50

            ' Empties the loaded rows once they are copied into the grid; the table itself stays
            ' in DS.
            DS.Clear()
            SumNumbers()
        End With
    End Sub
    '--------------------------------------------------------------------------------
    ' Set Data  to Grid
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' Commits whichever overlay is visible. Text1 is stored through Val, so "12.5" becomes
            ' 12.5, "7x" becomes 7 and "" becomes 0, and the total is recalculated. The combo's
            ' text is stored as typed, and the total is not recalculated for it.
            If Text1.Visible = True Then
                .Item(Col, Row).Value = Val(Text1.Text)
                Text1.Visible = False
                SumNumbers()
            ElseIf ACombo1.Visible = True Then
                .Item(Col, Row).Value = ACombo1.Text
                ACombo1.Visible = False
            End If
            ' Cleared even when neither overlay was visible.
            bDoNotEdit = False
        End With
    End Sub
    '--------------------------------------------------------------------------------
    '*-*   activate TextBox or Combobox on grid
    Private Sub Activation_Item(ByVal A As Byte)
        ' A = 1 shows the combo and A = 2 the text box; any other value only records the cell and
        ' sets bDoNotEdit.
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            ' The rectangle is relative to the grid, so adding DG.Left and DG.Top places the
            ' overlay over the cell in the grid's container.
            Dim tR As Rectangle = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)
            ' The description is limited to 50 characters and the note to 80; for any other column
            ' the combo keeps its previous MaxLength.
            If LastCol = 0 Then
                ACombo1.MaxLength = 50
            ElseIf LastCol = 2 Then
                ACombo1.MaxLength = 80
            End If
            ' The overlay takes the cell's size and colours, so it looks like an in-cell editor.
            ACombo1.Size = DG.CurrentCell.Size
            ACombo1.Left = tR.Left + DG.Left
            ACombo1.Top = tR.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            Dim tR As Rectangle = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = tR.Left + DG.Left
            Text1.Top = tR.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End If
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    '--------------------------------------------------------------------------------
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Called for each character typed on the grid and for F2. Enter (13) and Escape (27) are
        ' ignored here so navigation stays with the key handlers.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' The F2 path opens the overlay holding the cell's current value and sends End to put
            ' the caret after it.
            If Asc(KeyCode) = 113 And bF2Edit Then
                If Col = 0 Then
                    ' Before the combo is shown for the description or note column, Read_Text
                    ' reloads its list from the matching Stock_I field.
                    Read_Text(ACombo1, "Stock_I", "SDesc")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 2 Then
                    Read_Text(ACombo1, "Stock_I", "Note")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                SendKeys.Send("{End}")
            Else
                ' The typed-character path opens the overlay empty and re-sends the character into
                ' it, so the first keystroke is not lost; typing 5 on the amount column opens
                ' Text1 and sends "5".
                If Col = 0 Then
                    Read_Text(ACombo1, "Stock_I", "SDesc")
                    Activation_Item(1) ' Enable ComboBox
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 2 Then
                    Read_Text(ACombo1, "Stock_I", "Note")
                    Activation_Item(1) ' Enable ComboBox
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                Else
                    Activation_Item(2) ' hold first charecter
                    Text1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub S_Save()
        On Error Resume Next
        ' Saved rows are numbered from 1 in grid order, skipping blank rows: filled rows 0, 1 and
        ' 3 get Num 1, 2 and 3.
        Dim Num As Integer = 1
        '----------------------------------------------------------------------------
        Cursor = Cursors.WaitCursor
        Open_Net()
        '............................. Empty Table
        Data_Delete("Stock_I", " Where [Amount] <> -1 And [Number] = " & T_NumRec)
        '............................. Save
        Dim II As Integer
        With DG
            For II = 0 To .RowCount - 1
                ' Rows with an empty description, including the padding rows, are skipped, so any
                ' amount or note typed on such a row is not stored.
                If .Item(0, II).Value <> "" Then
                    Data_Insert("Stock_I", _
                                "[Number], [Num], [SDesc], [Amount], [Note]", _
                                T_NumRec & ", " & _
                                Num & ", '" & _
                                Replace(CStr(.Item(0, II).Value), "'", "''") & "', " & _
                                Val(.Item(1, II).Value) & ", '" & _
                                Replace(CStr(.Item(2, II).Value), "'", "''") & "'" _
                                )
                    Num += 1
                End If
            Next II
        End With

        Close_Net()
        Cursor = Cursors.Default
        ' Checked after the connection is closed and the cursor restored; under Resume Next, Err
        ' holds the last failure from any step above.
        If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        ' Assigned whether or not the save succeeded.
        tSolM = Val(Total.Text)
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub Majed()
        ' CmdExit_Click and the F10 shortcut both depend on this enabled state.
        CmdSave.Enabled = New_Edit(9)
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub SumNumbers()
        On Error Resume Next

        ' Total.Text is the running sum: each row adds Val of column 1, so blank rows add 0. For
        ' example 10, 2.5 and "" give 12.5, rounded to Users_Digits.
        Total.Text = 0
        If DG.RowCount <= 0 Then Exit Sub
        For i As Integer = 0 To DG.RowCount - 1
            Total.Text = Val(Total.Text) + Val(DG.Item(1, i).Value)
        Next
        Total.Text = Math.Round(Val(Total.Text), Users_Digits)
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Sets the header and footer text before printing the grid.
        Header = "* Expenses *"
        Footer = ""
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Result As Integer
        ' The save prompt appears only when saving is enabled and Users_Check(3) holds. Cancel
        ' stays on the form, No closes without saving, and Yes saves and then closes only if Ok is
        ' still True.
        If CmdSave.Enabled And Users_Check(3) Then
            Result = MsgBox(LMessage(17), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, STitle)
            If Result = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            ' Reset before the optional save, so an earlier failed save does not block closing.
            Ok = True
            Cursor = Cursors.WaitCursor
            If Result = MsgBoxResult.Yes Then S_Save()
            Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub FrmSEE1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 (only when saving is enabled) and F12 press the Save and Exit buttons by focusing
        ' them and sending Enter.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub FrmSEE1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The grid is filled before the Save button's state is set.
        Ref()
        Majed()
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the edit, then moves to the column CCell returns; -1 means the row
                ' has no next column, so it moves to the next row at column CCell(DG, -1).
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                ' Up and Down commit the edit, then re-send the arrow to the grid so the selection
                ' moves.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            ' There is no Up/Down case here, so arrow keys stay with the combo's list.
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Nothing happens on a grid with no rows.
        If DG.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' The flag is set only for this call, so the 113 passed in is read as F2 and not as a
            ' typed character.
            bF2Edit = True
            pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
            ' F3 copies the value from the row above in the same column; row 0 is excluded. The
            ' total is recalculated because the amount may have changed.
            DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            SumNumbers()
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
            Read_Text(ACombo1, "Stock_I", "SDesc")
            Activation_Item(1) ' Enable ComboBox
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
            Read_Text(ACombo1, "Stock_I", "Note")
            Activation_Item(1) ' Enable ComboBox
            ACombo1.Text = DG.Item(2, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 deletes the current row from the grid only; the stored data changes when S_Save
            ' runs.
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SumNumbers()
        ElseIf e.KeyCode = Keys.Enter Then
            ' Suppressing the key press keeps Enter from reaching DG_KeyPress; the cell to move to
            ' is chosen with CCell, as in the overlay handlers.
            e.SuppressKeyPress = True
            i = CCell(DG, DG.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
            Else
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' A double click opens the list only on the description and note columns; the amount
        ' column is edited by typing or F2.
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_Text(ACombo1, "Stock_I", "SDesc")
            Activation_Item(1) ' Enable ComboBox
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Read_Text(ACombo1, "Stock_I", "Note")
            Activation_Item(1) ' Enable ComboBox
            ACombo1.Text = DG.Item(2, DG.CurrentRow.Index).Value
        End If
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub DG_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' Clicking while an overlay is open commits its value to LastCol and LastRow, not to the
        ' newly clicked cell.
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles DG.KeyPress
        ' Any character typed on the grid opens an overlay through pEditGrid.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Resets the grid's row colours on each formatting call: cyan rows alternating with white.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '--------------------------------------------------------------------------------
    Private Sub Lines_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        ' The apostrophe is swallowed in both overlays.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    '--------------------------------------------------------------------------------

End Class
