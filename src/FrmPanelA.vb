''' <summary>
''' Keeps the Panel table as an editable grid of entries: description, type, date, an alert choice
''' and a day count. On load, Ref fills DG from the table and adds 30 blank rows for new entries.
''' Typing, F2, F4 or a double-click makes Activation_Item float Text1, ACombo1 or TDate over the
''' current cell and record LastCol and LastRow. Enter, Up/Down in Text1, or a click on the grid
''' then calls PSetCellValue, which writes the editor's value back to that recorded cell and hides
''' the editor; bDoNotEdit is True between those two steps. S_Save replaces the whole table with the
''' grid's filled rows, and the exit button can offer to save first.
''' </summary>
Public Class FrmPanelA
    Dim Ok As Boolean, DS As New DataSet, bDoNotEdit As Boolean = False
    Dim LastCol As Integer, LastRow As Integer, i As Integer

    ''' <summary>
    ''' Fills the given combo with the two fixed alert choices; PSetCellValue accepts only these two
    ''' strings in column 3.
    ''' </summary>
    Public Sub Read_SAlert(ByRef ACombo1 As ComboBox)
        ACombo1.Items.Clear()
        ACombo1.Items.Add("قبل")
        ACombo1.Items.Add("بعد")
    End Sub

    Private Sub DG_Size()
        ' Column 5 exists only because Ref sets ColumnCount to 6 and gives no header to the last
        ' column, so it is hidden here; errors are ignored in case the columns are not built yet.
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

    Private Sub Ref()
        On Error Resume Next
        Dim i As Integer, j As Integer, k As Integer
        With DG
            ' Setting ColumnCount builds the unbound columns, which the header and value
            ' assignments below index by position 0 to 4.
            .ColumnCount = 6
            .Columns(0).HeaderText = "الشرح"
            .Columns(1).HeaderText = "النوع"
            .Columns(2).HeaderText = "التاريخ"
            .Columns(3).HeaderText = "التنبيه"
            .Columns(4).HeaderText = "عدد الأيام"
            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable

            ' Removing index 0 RowCount times clears every existing row before a reload, since the
            ' row count is read once when the loop starts.
            For i = 0 To .RowCount - 1 Step 1
                .Rows.RemoveAt(0)
            Next
            DG_Size()
            Read_To_DataSet("SELECT * FROM [Panel] Order By [Number]", "Panel", DS)
            For i = 0 To DS.Tables("Panel").Rows.Count - 1 Step 1
                .RowCount = .RowCount + 1
                DG.Item(0, i).Value = DS.Tables("Panel").Rows(i).Item("SDesc").ToString
                .Item(1, i).Value = DS.Tables("Panel").Rows(i).Item("Type").ToString
                ' Dates are shown as yyyy/MM/dd text; S_Save and the TDate editor later convert
                ' this text back with CDate.
                .Item(2, i).Value = Format(CDate(DS.Tables("Panel").Rows(i).Item("Date").ToString), "yyyy/MM/dd")
                .Item(3, i).Value = DS.Tables("Panel").Rows(i).Item("SAlert").ToString
                .Item(4, i).Value = DS.Tables("Panel").Rows(i).Item("Alert").ToString
                Application.DoEvents()
            Next
            ' Thirty empty rows are appended for new entries; S_Save skips any row whose
            ' description cell is empty, so unused rows are never written.
            .RowCount = .RowCount + 30
            ' DS is a form-level field, so it is emptied here so that a later load into "Panel"
            ' does not mix in rows from this one.
            DS.Clear()
            For j = 0 To .RowCount - 1 Step 1
                .Rows(j).HeaderCell.Value = (j + 1).ToString
            Next
        End With
    End Sub

    ''' <summary>
    ''' Commits the open editor's value to the cell at Col and Row, which the callers pass as
    ''' LastCol and LastRow recorded when the editor opened, so the value still goes to the right
    ''' cell after the current cell moves. Only one editor is checked, in the order Text1, ACombo1,
    ''' TDate.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col = 0 Then
                    .Item(Col, Row).Value = Text1.Text
                Else
                    ' Text1 on any column except 0 stores a number: Val("12abc") gives 12, and
                    ' text with no leading digits gives 0.
                    .Item(Col, Row).Value = Val(Text1.Text)
                End If
                Text1.Visible = False
            Else
                If ACombo1.Visible = True Then
                    If Col = 1 Then
                        .Item(Col, Row).Value = ACombo1.Text
                    Else
                        ' Outside column 1 the combo is the alert choice, so anything typed other
                        ' than the two fixed choices clears the cell rather than storing free
                        ' text.
                        If ACombo1.Text = "قبل" Or ACombo1.Text = "بعد" Then
                            .Item(Col, Row).Value = ACombo1.Text
                        Else
                            .Item(Col, Row).Value = ""
                        End If
                    End If
                    ACombo1.Visible = False
                Else
                    If TDate.Visible = True Then
                        .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                        TDate.Visible = False
                    End If
                End If
            End If
            ' Clearing the flag means a later grid click no longer calls this method until another
            ' editor is opened.
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' Opens one editor over the current cell: A is 1 for ACombo1, 2 for Text1 and 3 for TDate, and
    ''' any other value only records the cell. It sets bDoNotEdit and saves the cell position that
    ''' the matching PSetCellValue call will write to.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        If (A = 1) Then 'A is ACombo1
            With DG.CurrentCell
                Dim myCellDisplayRectangle As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 1 Then
                    ' Type values in column 1 may be up to 50 characters, while the alert column's
                    ' choices are short, so they are limited to 10.
                    ACombo1.MaxLength = 50
                Else
                    ACombo1.MaxLength = 10
                End If
                ACombo1.Size = DG.CurrentCell.Size
                ' The left edge is mirrored within the grid: with DG.Width 500, a cell rectangle
                ' at Left 50 and Width 100 gives an offset of 500 - 100 - 50 = 350 from DG.Left.
                ACombo1.Left = DG.Width - myCellDisplayRectangle.Width - myCellDisplayRectangle.Left + DG.Left
                ACombo1.Top = myCellDisplayRectangle.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf (A = 2) Then 'A is Text1
            With DG.CurrentCell
                Dim myCellDisplayRectangle As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = DG.Width - myCellDisplayRectangle.Width - myCellDisplayRectangle.Left + DG.Left
                Text1.Top = myCellDisplayRectangle.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        ElseIf (A = 3) Then  'A is TDate
            With DG.CurrentCell
                Dim myCellDisplayRectangle As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                TDate.Size = DG.CurrentCell.Size
                TDate.Left = DG.Width - myCellDisplayRectangle.Width - myCellDisplayRectangle.Left + DG.Left
                TDate.Top = myCellDisplayRectangle.Top + DG.Top
                TDate.BackColor = DG.CurrentCell.Style.BackColor
                TDate.ForeColor = DG.CurrentCell.Style.ForeColor
                TDate.Visible = True
                TDate.Focus()
            End With
        End If
    End Sub

    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Starts editing the cell at Col and Row. It is called from DG_KeyPress with the typed
    ''' character and from DG_KeyDown with F2. Enter and Escape open nothing. F2 loads the editor
    ''' with the cell's current value; any other key opens an empty editor and re-sends that key
    ''' into it through SendKeys so the first keystroke is not lost.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Asc(KeyCode) <> Keys.Enter Then 'enter
            If (Asc(KeyCode) <> Keys.Escape) Then 'escape
                If (Asc(KeyCode) = Keys.F2) And bF2Edit Then
                    If Col = 1 Then 'Type
                        Read_Text(ACombo1, "Panel", "Type")
                        Activation_Item(1)
                        ACombo1.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 2 Then 'Date
                        Activation_Item(3)
                        ' An empty date cell starts the picker at today's date; otherwise the
                        ' picker takes the cell's yyyy/MM/dd text.
                        If DG.Item(Col, Row).Value = "" Then TDate.Value = Now.Date Else TDate.Value = DG.Item(Col, Row).Value
                    ElseIf Col = 3 Then 'Alert
                        Read_SAlert(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = DG.Item(Col, Row).Value
                    Else
                        Activation_Item(2)
                        Text1.Text = DG.Item(Col, Row).Value
                    End If
                    ' {End} puts the caret after the loaded text instead of leaving the existing
                    ' value selected; the date picker is skipped because it has no caret.
                    If Col <> 2 Then SendKeys.Send("{End}")
                Else
                    If Col = 1 Then
                        Read_Text(ACombo1, "Panel", "Type")
                        Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 2 Then 'Date
                        Activation_Item(3)
                        ' The date column ignores the typed key and only opens the picker, because
                        ' a character cannot be sent into a DateTimePicker the way it can into a
                        ' text box.
                        If DG.Item(Col, Row).Value = "" Then TDate.Value = Now.Date Else TDate.Value = DG.Item(Col, Row).Value
                    ElseIf Col = 3 Then 'Alert
                        Read_SAlert(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    Else
                        Activation_Item(2)
                        Text1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves by deleting every Panel row and inserting one row per grid line that has a
    ''' description, so the grid order becomes the table's order and removed lines vanish from the
    ''' table. Errors do not stop the loop; they are checked once after it.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Dim i As Integer
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        Data_Delete("Panel", "")
        With DG
            For i = 0 To .RowCount - 1 Step 1
                If .Item(0, i).Value <> "" Then
                    ' A missing date becomes today and a missing alert choice sets the day count
                    ' to 0, so that the CDate and Val calls in the insert receive usable values.
                    If .Item(2, i).Value = "" Then .Item(2, i).Value = Format(Now.Date, "yyyy/MM/dd")
                    If .Item(3, i).Value = "" Then .Item(4, i).Value = "0"
                    ' Single quotes in text fields are doubled so they cannot end the SQL string
                    ' literal; the day count is inserted unquoted as a number.
                    Data_Insert("Panel", "[SDesc], [Type], [Alert], [SAlert], [Date]", "'" & Replace(CStr(.Item(0, i).Value), "'", "''") & "', '" & Replace(CStr(.Item(1, i).Value), "'", "''") & "', " & Val(.Item(4, i).Value) & ", '" & Replace(CStr(.Item(3, i).Value), "'", "''") & "', '" & Format(CDate(.Item(2, i).Value), S_Date) & "'")
                End If
            Next
        End With
        ' Ok is False only after a failed save, which CmdExit_Click reads to keep the form open.
        If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Close_Net()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) Then
            Dim IRes As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            ' Ok is set before the optional save so that choosing No closes the form, while a
            ' failed save leaves Ok False and the form stays open.
            Ok = True
            If IRes = MsgBoxResult.Cancel Then Exit Sub
            If IRes = MsgBoxResult.Yes Then S_Save()
            If Ok = True Then Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmPanelA_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 and F12 focus a button and send Enter to it, so the keys run the same Click handlers
        ' as the buttons, including the checks in CmdExit_Click.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmPanelA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Ref()
    End Sub

#Region "Text1"

    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' CCell gives the column to move to after the edited one; -1 makes the cursor go
                ' to the next row at the column CCell(DG, -1) returns.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without writing to the cell, so the cell keeps its old
                ' value.
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' The value is committed before the arrow key is re-sent to the grid, so moving up
                ' or down out of Text1 never loses the typed text.
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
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

    Private Sub TDate_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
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
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            ' The flag is raised only around this call, so pEditGrid treats character 113 as F2
            ' only when the key really was F2.
            If e.KeyCode = Keys.F2 Then 'F2 = 113
                bF2Edit = True
                pEditGrid(Chr(CInt(e.KeyCode)), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Read_Text(ACombo1, "Panel", "Type")
                Activation_Item(1)
                ACombo1.Text = DG.Item(1, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                Activation_Item(3)
                If DG.Item(2, DG.CurrentRow.Index).Value = "" Then TDate.Value = Now.Date Else TDate.Value = DG.Item(2, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Read_SAlert(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the current row from the grid only; the table changes only when
                ' S_Save rewrites it.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's own move to the next row, so navigation
                ' follows CCell, the same way the editors' Enter handlers do.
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

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 1 Then
            Read_Text(ACombo1, "Panel", "Type")
            Activation_Item(1)
            ACombo1.Text = DG.Item(1, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Activation_Item(3)
            If DG.Item(2, DG.CurrentRow.Index).Value = "" Then TDate.Value = Now.Date Else TDate.Value = DG.Item(2, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Read_SAlert(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(3, DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseClick
        ' A click on the grid while an editor is open commits it to the cell where editing began,
        ' not to the cell that was clicked.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        pEditGrid(e.KeyChar(), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' The colors are set again on each formatting event, so rows alternate between cyan and
        ' white.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True 'منع ادخال الحرف من مفتاح شفرة الحرف '
    End Sub
#End Region
End Class
