''' <summary>
''' Shows and edits the list of colours stored in Stock_C for one record (T_NumRec) and type (the
''' form's Tag), one colour per row in the grid's first column. Ref loads the list on Load and adds
''' blank rows for new entries. Typing in the grid opens the Text1 overlay over the cell, and Enter,
''' the arrow keys or a click write its text back to the cell remembered in LastCol/LastRow. S_Save
''' replaces the stored rows with the grid's non-empty cells, and the Ok flag tells CmdExit whether
''' it may close.
''' </summary>
Public Class FrmBME1
    Private Ok As Boolean
    Private DS As New DataSet
    Private bDoNotEdit As Boolean = False
    Private bF2Edit As Boolean = False
    Dim LastCol As Integer
    Dim LastRow As Integer
    Dim i As Integer

    Private Sub DG_Size()
        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal: a'b becomes
    ''' a''b.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    Private Sub Ref()
        On Error Resume Next

        ' The upper bound is read once, so this runs once per existing row, and each pass removes
        ' the current first row.
        For i = 0 To DG.RowCount - 1
            DG.Rows.RemoveAt(0)
        Next
        Call Read_To_DataSet("SELECT * FROM [Stock_C] Where [Number] = " & T_NumRec & " And [NumCode] = 0 And [Type] = '" & SqlText(Tag) & "'" & " And [Mensure] = '' Order By [Color]", "Stock_C", DS)
        Call DG_Size()

        For i = 0 To DS.Tables("Stock_C").Rows.Count - 1
            DG.RowCount += 1
            System.Windows.Forms.Application.DoEvents()
            DG(0, i).Value = DS.Tables("Stock_C").Rows(i)("Color").ToString
        Next
        ' Twenty blank rows give room to type new colours, and DS.Clear empties the table so the
        ' next Ref does not add to old rows.
        DG.RowCount += 20
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Col and Row are the cell saved by Activation_Item, not the current cell, so the text reaches
    ''' the edited cell even after a click has moved the selection.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        If Text1.Visible Then
            DG(Col, Row).Value = Text1.Text
            Text1.Visible = 0
        End If

        bDoNotEdit = 0
    End Sub

    Private Sub Activation_Item()
        On Error Resume Next

        ' The saved position and bDoNotEdit let a later CellClick or key commit the overlay text
        ' to this cell.
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        With DG.CurrentCell
            Dim rect As Rectangle
            rect = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            Text1.Size = DG.CurrentCell.Size
            ' The display rectangle is relative to the grid, so the grid's own offset is added to
            ' place Text1 in the grid's parent.
            Text1.Left = rect.Left + DG.Left
            Text1.Top = rect.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End With
    End Sub

    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        ' Asc gives 13 for Enter and 27 for Escape, so these keys never open the editor.
        If Not Asc(KeyCode) = Keys.Enter And Not Asc(KeyCode) = Keys.Escape Then
            ' Chr(Keys.F2) is "q" (113), so bF2Edit, which only DG_KeyDown sets, keeps a typed q
            ' from being taken as F2; F2 edits the existing value with the caret at the end.
            If bF2Edit And Asc(KeyCode) = Keys.F2 Then
                Call Activation_Item()
                Text1.Text = DG(Col, Row).Value
                SendKeys.Send("{End}")
            ElseIf Asc(KeyCode) = 22 Then
                Call Activation_Item()
                Text1.Text = ""
                SendKeys.Send(KeyCode)
                SendKeys.Send("{End}")
            ElseIf Asc(KeyCode) <> 22 Then
                Call Activation_Item()
                ' Any other character starts a new value made of that character, with the caret
                ' after it.
                Text1.Text = KeyCode
                Text1.SelectionStart = Text1.Text.Length
            End If
        End If
    End Sub

    Private Sub S_Save()
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor
        Dim bFail As Boolean = False
        Dim sErr As String = ""
        Err.Clear()
        Call Open_Net()


        ' Saving removes every stored row for this record and type, then inserts one row per
        ' non-empty grid cell. Errors do not stop the run, and only the last error's description
        ' is shown.
        Call Data_Delete("Stock_C", " Where [Number] = " & T_NumRec & " And NumCode = 0 And [Type] = '" & SqlText(Tag) & "'" & " And Mensure = ''")
        If Err.Number <> 0 Then bFail = True : sErr = Err.Description

        With DG
            For i = 0 To .RowCount - 1
                If .Item(0, i).Value <> "" Then
                    Call Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", _
                                     "" & T_NumRec & ", 0, '" & SqlText(tCode) & "', '" & SqlText(tName) & "', '', '" & SqlText(.Item(0, i).Value) & "', '" & SqlText(Tag) & "', 0, '', 0, 0")
                    If Err.Number <> 0 Then bFail = True : sErr = Err.Description
                End If
            Next
        End With

        Call Close_Net()
        Me.Cursor = Cursors.Default
        If bFail Then
            Ok = False
            MsgBox(sErr, MsgBoxStyle.Critical, STitle)
        End If
    End Sub

    Sub Majed()
        CmdSave.Enabled = New_Edit(3)
    End Sub


    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExit.Click
        Dim Msg As Short

        If CmdSave.Enabled And Users_Check(3) Then
            ' OkCancel (1) plus AbortRetryIgnore (2) equals YesNoCancel (3), which is why the
            ' answer is tested against Yes. No closes without saving.
            Msg = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, STitle)
            If Msg = MsgBoxResult.Cancel Then Exit Sub

            ' Ok is set before saving so that a failed S_Save clears it and keeps the form open.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Msg = MsgBoxResult.Yes Then Call S_Save()
            Me.Cursor = Cursors.Default

            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmBME1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmBME1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Call Ref()
        Call Majed()
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' The last row is left as is, so Enter there only commits the value.
                If DG.CurrentRow.Index + 1 <> DG.RowCount Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' After the value is committed, the arrow key is sent on to the grid so the
                ' selection moves up or down.
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                bF2Edit = True
                Call pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False

            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then 'F3
                ' F3 copies the value from the row above, and only for rows below the first.
                DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value

            ElseIf e.KeyCode = Keys.F8 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)

            ElseIf e.KeyCode = Keys.Enter Then
                ' The grid's own Enter move is suppressed and replaced by a move to the first
                ' column of the next row.
                e.SuppressKeyPress = True
                If DG.CurrentRow.Index + 1 <> DG.RowCount Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                End If
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click while the overlay is open saves its text to the cell it was opened on.
        If bDoNotEdit Then Call PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        If DG.CurrentCell Is Nothing Then Exit Sub
        Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        ' Apostrophes cannot be typed into a colour, though pasted text is not filtered here.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub


End Class
