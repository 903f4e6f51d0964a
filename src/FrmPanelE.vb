' Edits the Panel table as a grid. Ref loads the rows into DG and pads it with blank rows.
' Keystrokes and double-clicks open one of three overlay editors (Text1, ACombo1 or TDate) over
' the current cell, and PSetCellValue writes the overlay's value back to the cell it was opened
' on. LastCol and LastRow record that cell, and bDoNotEdit stays True while an overlay is open, so
' a key or click elsewhere commits to the right place. S_Save replaces the whole table with the
' grid's non-empty rows, and CmdExit can run it before closing.
Imports System.Windows.Forms.SendKeys

Public Class FrmPanelE
    ''' <summary>
    ''' S_Save clears this when an error was raised while saving; CmdExit sets it True before asking
    ''' and closes the form only if it is still True afterwards.
    ''' </summary>
    Dim Ok As Boolean
    Dim DS As New DataSet
    ''' <summary>
    ''' Set by Activation_Item when an overlay editor opens and cleared by PSetCellValue or Escape;
    ''' DG_MouseClick uses it to commit a pending edit.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' The grid cell that the open overlay belongs to, captured when the overlay is shown, because
    ''' the grid's current cell may have moved by the time the value is committed.
    ''' </summary>
    Private LastCol As Integer, LastRow As Integer
    ''' <summary>
    ''' Holds the CCell result in the key handlers; it is a class field, separate from the locals
    ''' named i in Ref, S_Save and CmdExit_Click.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' Loads the only two Alarm values that PSetCellValue keeps for column 3; any other text in the
    ''' combo is stored as an empty cell.
    ''' </summary>
    Public Sub Read_SAlert(ByRef ACombo1 As ComboBox)
        ACombo1.Items.Clear()
        ACombo1.Items.Add("Before")
        ACombo1.Items.Add("After")
    End Sub
    ''' <summary>
    ''' Column 0 fills whatever width the fixed columns leave, and column 5 is hidden; errors are
    ''' ignored line by line, so a missing column skips only its own setting.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            .Columns(5).Visible = False
            .Columns(1).Width = 150
            .Columns(2).Width = 100
            .Columns(3).Width = 80
            .Columns(3).Width = 80
            .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the database. It sets six columns with sorting off on the five
    ''' visible ones, so row order stays as read, then empties the grid and copies the Panel rows
    ''' ordered by Number. It then adds blank rows for new entries and numbers every row header.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim i As Integer, j As Integer, k As Integer
        With DG
            .ColumnCount = 6
            .Columns(0).HeaderText = "Description" : .Columns(1).HeaderText = "Type" : .Columns(2).HeaderText = "Date"
            .Columns(3).HeaderText = "Alarm" : .Columns(4).HeaderText = "Qty Days"
            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable : .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable : .Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
            ' Removing row 0 once per existing row empties the grid; the loop bound is read once
            ' at the start, so the shrinking count does not end the loop early.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next i
            DG_Size()
            Read_To_DataSet("SELECT * FROM [Panel] Order By [Number]", "Panel", DS)
            For i = 0 To DS.Tables("Panel").Rows.Count - 1
                .RowCount += 1
                .Item(0, i).Value = DS.Tables("Panel").Rows(i).Item("SDesc").ToString ' Description
                .Item(1, i).Value = DS.Tables("Panel").Rows(i).Item("Type").ToString ' Type
                ' The stored date is shown as dd/MM/yyyy text; Cell_Date turns this text back into
                ' a date when editing and saving, so those steps rely on this format.
                .Item(2, i).Value = Format(CDate(DS.Tables("Panel").Rows(i).Item("Date").ToString), "dd/MM/yyyy") ' Date
                .Item(3, i).Value = DS.Tables("Panel").Rows(i).Item("SAlert").ToString ' Alarm
                .Item(4, i).Value = DS.Tables("Panel").Rows(i).Item("Alert").ToString ' Qty Days
                Application.DoEvents()
            Next i
            ' Thirty empty rows are left for new entries; with 4 rows read, the grid ends with 34
            ' rows and headers numbered 1 to 34.
            .RowCount += 30
            ' Empties the form-level DataSet once its values are in the grid.
            DS.Clear()
            For k = 0 To .RowCount - 1
                .Rows(k).HeaderCell.Value = (k + 1).ToString
            Next k
        End With
    End Sub
    ''' <summary>
    ''' Commits the visible overlay to cell (Col, Row) and hides it. Only one overlay is checked, in
    ''' the order Text1, ACombo1, TDate. If none is visible, the cell is untouched but bDoNotEdit is
    ''' still cleared.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col = 0 Then
                    .Item(Col, Row).Value = Text1.Text
                Else
                    ' Columns other than the description get the numeric value of the text: "12
                    ' days" is stored as 12 and empty text as 0.
                    .Item(Col, Row).Value = Val(Text1.Text)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                If Col = 1 Then
                    .Item(Col, Row).Value = ACombo1.Text
                ElseIf Col = 3 Then
                    ' The Alarm column keeps only the two values from Read_SAlert; any other text
                    ' clears the cell.
                    If ACombo1.Text = "Before" Or ACombo1.Text = "After" Then
                        .Item(Col, Row).Value = ACombo1.Text
                    Else
                        .Item(Col, Row).Value = ""
                    End If
                End If
                ACombo1.Visible = False
            ElseIf TDate.Visible = True Then
                ' The picker's date is written back in the same dd/MM/yyyy text form that Ref
                ' uses.
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                TDate.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Places one overlay editor over the current cell, matching its size and colours, then shows
    ''' and focuses it. A = 1 opens the combo, 2 the text box and 3 the date picker. Any other value
    ''' only records the cell and sets bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim x As System.Drawing.Rectangle
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                x = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            ' The Type column allows up to 50 characters in the combo and the Alarm column 10,
            ' which fits "Before" and "After".
            If LastCol = 1 Then
                ACombo1.MaxLength = 50
            Else
                ACombo1.MaxLength = 10
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ' The display rectangle is relative to the grid, so DG's own Left and Top are added to
            ' place the overlay over the same cell.
            ACombo1.Left = x.Left + DG.Left
            ACombo1.Top = x.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            With DG.CurrentCell
                x = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = x.Left + DG.Left
            Text1.Top = x.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        ElseIf A = 3 Then
            With DG.CurrentCell
                x = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            TDate.Size = DG.CurrentCell.Size
            TDate.Left = x.Left + DG.Left
            TDate.Top = x.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor
            TDate.Visible = True
            TDate.Focus()
        End If
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Opens the editor for the current cell from a keystroke; Return and Escape are ignored. With
    ''' F2 the editor starts with the cell's value. Otherwise it starts empty and SendKeys passes
    ''' the typed character on into it, so the first key is not lost. For the date column the
    ''' character is not forwarded, and the picker opens on the cell's date or on today.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' DG_KeyDown passes Chr(Keys.F2) for F2 with bF2Edit set; a typed q (the same code) opens the editor empty.
        If Asc(KeyCode) <> System.Windows.Forms.Keys.Return And Asc(KeyCode) <> System.Windows.Forms.Keys.Escape Then
            If Asc(KeyCode) = System.Windows.Forms.Keys.F2 And bF2Edit Then
                If Col = 1 Then
                    Read_Text(ACombo1, "Panel", "Type")
                    Activation_Item(1) : ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 2 Then
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = Now.Date
                    Else
                        TDate.Value = Cell_Date(DG.Item(Col, Row).Value)
                    End If
                ElseIf Col = 3 Then
                    Read_SAlert(ACombo1) : Activation_Item(1) : ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2) : Text1.Text = DG.Item(Col, Row).Value
                End If
                ' {End} moves the caret past the existing text so further typing appends; the date
                ' picker gets no such key.
                If Col <> 2 Then
                    Send("{End}")
                End If
            Else
                If Col = 1 Then
                    Read_Text(ACombo1, "Panel", "Type") : Activation_Item(1) : ACombo1.Text = "" : Send(SendKeys_Text(KeyCode))
                ElseIf Col = 2 Then
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = Now.Date
                    Else
                        TDate.Value = Cell_Date(DG.Item(Col, Row).Value)
                    End If
                ElseIf Col = 3 Then
                    Read_SAlert(ACombo1) : Activation_Item(1) : ACombo1.Text = "" : Send(SendKeys_Text(KeyCode))
                Else
                    ' For text columns, {End} after the forwarded character keeps the caret after
                    ' it.
                    Activation_Item(2) : Text1.Text = "" : Send(SendKeys_Text(KeyCode)) : Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Replaces the whole Panel table: stored rows are deleted first, then each grid row with a
    ''' non-empty description is inserted. Before each insert, a blank date becomes today and an
    ''' empty Alarm sets Qty Days to 0 in the grid itself. An error does not stop the loop; if Err
    ''' is set afterwards, its description is shown and Ok is set False.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Dim i As Integer
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        Data_Delete("Panel", "")
        With DG
            For i = 0 To .RowCount - 1
                If .Item(0, i).Value <> "" Then
                    If .Item(2, i).Value = "" Then .Item(2, i).Value = Format(Now.Date, "dd/MM/yyyy")
                    If .Item(3, i).Value = "" Then .Item(4, i).Value = "0"
                    ' Text values have single quotes doubled before going into the SQL text, so
                    ' it's is written as 'it''s'. Qty Days goes in unquoted through Val, and the
                    ' date is converted from the grid's text and formatted with S_Date.
                    Data_Insert("Panel", "[SDesc], [Type], [Alert], [SAlert], [Date]", _
                                "'" & Replace(.Item(0, i).Value, "'", "''") & "', '" & Replace(.Item(1, i).Value, "'", "''") & "', " & Val(.Item(4, i).Value) & ", '" & Replace(.Item(3, i).Value, "'", "''") & "', '" & _
                                Format(Cell_Date(.Item(2, i).Value), S_Date) & "'")
                End If
            Next i
        End With
        If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Close_Net()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ''' <summary>
    ''' Asks before closing only when saving is enabled and Users_Check(3) passes; otherwise the
    ''' form closes at once. MsgBox returns 2 for Cancel, which keeps the form open, 6 for Yes,
    ''' which saves first, and 7 for No, which closes without saving.
    ''' </summary>
    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        Dim i As Integer
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            i = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            Ok = True
            If i = 2 Then
                Exit Sub
            ElseIf i = 6 Then
                S_Save()
            End If
            ' Ok is still True unless S_Save hit an error, so a failed save keeps the form open
            ' with the edits still in the grid.
            If Ok = True Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub
    Private Sub FrmPanelE_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 and F12 act as the Save and Exit buttons by focusing the button and sending Enter to
        ' it; F10 does nothing while saving is disabled.
        If e.KeyCode = Windows.Forms.Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            Send("{Enter}")
        ElseIf e.KeyCode = Windows.Forms.Keys.F12 Then
            CmdExit.Focus()
            Send("{Enter}")
        End If
    End Sub
    Private Sub FrmPanelE_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Ref()
    End Sub
    ''' <summary>
    ''' Enter commits and moves to the next cell, and Escape drops the typed text. Up or Down commit
    ''' and then move the grid's selection by re-sending the arrow key to DG.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter, Windows.Forms.Keys.Return
                PSetCellValue(LastCol, LastRow) : DG.Focus()
                ' CCell is given the current column. A result of -1 moves to the next row, at the
                ' column CCell returns for -1; otherwise the selection moves to column i in the
                ' same row.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Windows.Forms.Keys.Escape
                bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Windows.Forms.Keys.Up
                PSetCellValue(LastCol, LastRow) : DG.Focus() : Send("{Up}")
            Case Windows.Forms.Keys.Down
                PSetCellValue(LastCol, LastRow) : DG.Focus() : Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Works like Text1_KeyDown, but arrow keys are not handled here.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter, Windows.Forms.Keys.Return
                PSetCellValue(LastCol, LastRow) : DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Windows.Forms.Keys.Escape
                bDoNotEdit = False : ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub
    Private Sub TDate_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter, Windows.Forms.Keys.Return
                PSetCellValue(LastCol, LastRow) : DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Windows.Forms.Keys.Escape
                bDoNotEdit = False : TDate.Visible = False : DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Grid shortcuts, active only while the grid has rows: F2 edits the current value, F3 copies
    ''' the cell above (not on the first row), and F4 opens the list or date picker for columns 1 to
    ''' 3. F8 deletes the current row, and Enter moves to the next cell as the overlays do.
    ''' </summary>
    Private Sub DG_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Windows.Forms.Keys.F2 Then
                bF2Edit = True
                pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Windows.Forms.Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                ' Copies only the current column's value from the row above, such as repeating the
                ' previous date.
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Windows.Forms.Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Read_Text(ACombo1, "Panel", "Type") : Activation_Item(1) : ACombo1.Text = DG.Item(1, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Windows.Forms.Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                Activation_Item(3)
                If DG.Item(2, DG.CurrentRow.Index).Value = "" Then
                    TDate.Value = Now.Date
                Else
                    TDate.Value = Cell_Date(DG.Item(2, DG.CurrentRow.Index).Value)
                End If
            ElseIf e.KeyCode = Windows.Forms.Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Read_SAlert(ACombo1) : Activation_Item(1) : ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Windows.Forms.Keys.F8 Then
                ' The removed row leaves the table at the next save, since S_Save writes back only
                ' what the grid holds.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
            ElseIf e.KeyCode = Windows.Forms.Keys.Enter Or e.KeyCode = Windows.Forms.Keys.Return Then
                ' SuppressKeyPress stops the grid from handling Enter itself and from raising
                ' KeyPress for it, so DG_KeyPress does not also get the Return character.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Double-click opens the list or date editor for columns 1 to 3; columns 0 and 4 are edited
    ''' only by typing or F2.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 1 Then
            Read_Text(ACombo1, "Panel", "Type") : Activation_Item(1) : ACombo1.Text = DG.Item(1, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Activation_Item(3)
            If DG.Item(2, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = Now.Date
            Else
                TDate.Value = Cell_Date(DG.Item(2, DG.CurrentRow.Index).Value)
            End If
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Read_SAlert(ACombo1) : Activation_Item(1) : ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseClick
        ' A click while an overlay is open commits its value to the cell it was opened on, not to
        ' the clicked cell.
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Each character typed in the grid goes to pEditGrid, which opens an editor for it.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(sender As System.Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs on each cell format and sets the whole grid's row colours: cyan rows alternating
        ' with white.
        DG.DefaultCellStyle.BackColor = System.Drawing.Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub Text1_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        ' Apostrophes cannot be typed into the text editor; the combo has no such filter, and
        ' S_Save doubles quotes in any case.
        If e.KeyChar = "'" Then e.Handled = True

    End Sub
End Class
