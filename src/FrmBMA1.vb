''' <summary>
''' Edits the list of colors stored in Stock_C for record T_NumRec and the type held in the form's
''' Tag, shown as a one-column grid. On load, Ref fills the grid and Majed enables saving according
''' to New_Edit(3). A key typed in the grid opens the floating box Text1 over the current cell, and
''' Enter, Up, Down or a grid click writes its text back through PSetCellValue; bDoNotEdit, LastCol
''' and LastRow carry the edited cell between those calls. S_Save replaces the stored colors with
''' the grid's non-empty rows, and clears Ok on failure so CmdExit keeps the form open.
''' </summary>
Public Class FrmBMA1
    Dim Ok As Boolean
    Dim DS As New DataSet
    Dim bDoNotEdit As Boolean = False
    Dim bF2Key As Boolean = False
    Dim LastCol, LastRow As Integer
    Dim i As Integer
    Private Sub DG_Size()
        ' The grid holds only the color column, so that column is stretched to fill the width.
        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub
    Private Sub Ref()
        On Error Resume Next
        Dim I, R As Integer
        With DG
            ' RowCount is read once when the loop starts, and row 0 is removed that many times,
            ' which empties the grid before reloading.
            For I = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            ' These filters (NumCode 0, empty Mensure, Tag as type) match the delete in S_Save, so
            ' a save replaces exactly the rows loaded here.
            Read_To_DataSet("SELECT * FROM [Stock_C] Where [Number] = " & T_NumRec & " And [NumCode] = 0 And [Type] = '" & Replace(Tag, "'", "''") & "'" & " And [Mensure] = '' Order By [Color]", "Stock_C", DS)
            Call DG_Size()
            For R = 0 To DS.Tables("Stock_C").Rows.Count - 1
                ' The grid grows by one row before each write, so grid row R holds dataset row R.
                .RowCount = .RowCount + 1
                Application.DoEvents()
                .Item(0, R).Value = DS.Tables("Stock_C").Rows(R)("Color").ToString
            Next
            ' Twenty blank rows give room for new colors; S_Save skips blank rows, and DS is
            ' cleared so a later Ref starts empty.
            .RowCount = .RowCount + 20
            DS.Clear()
        End With
    End Sub
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Text is written only while the editor is shown, but bDoNotEdit is cleared either way, so
        ' DG_CellClick stops committing.
        If Text1.Visible = True Then
            DG.Item(Col, Row).Value = Text1.Text
            Text1.Visible = False
        End If
        bDoNotEdit = False
    End Sub
    Private Sub Activation_Item()
        On Error Resume Next
        bDoNotEdit = True
        ' The cell is remembered because focus moves to Text1, and the later commit must target
        ' this cell even if the grid's current cell has changed.
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        With DG.CurrentCell
            Dim Rect As Rectangle
            Rect = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            Text1.Size = DG.CurrentCell.Size
            ' Left is measured back from the grid's right edge: for a grid at 10 with width 300
            ' and a cell at 0 with width 100, Text1.Left is 210.
            Text1.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
            Text1.Top = Rect.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
        End With
        Text1.Visible = True
        Text1.Focus()
    End Sub
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter (13) and Escape (27) never open the editor. DG_KeyDown passes F2 as Chr(113), and
        ' bF2Key separates it from a typed "q", which also has code 113 but opens the editor
        ' holding "q".
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            If Asc(KeyCode) = 113 And bF2Key Then
                Call Activation_Item()
                Text1.Text = DG.Item(Col, Row).Value()
                SendKeys.Send("{End}")
            ElseIf Asc(KeyCode) = 22 Then
                Call Activation_Item()
                Text1.Text = ""
                SendKeys.Send(KeyCode)
                SendKeys.Send("{End}")
            ElseIf Asc(KeyCode) <> 22 Then
                Call Activation_Item()
                Text1.Text = KeyCode
                Text1.SelectionStart = Text1.Text.Length
            End If
        End If
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        Dim bFail As Boolean = False
        Dim sErr As String = ""
        ' Err is cleared so only errors from this save count; sErr keeps the last error's
        ' description.
        Err.Clear()
        Open_Net()
        ' The delete runs first, then one insert per grid row.
        Data_Delete("Stock_C", " Where [Number] = " & T_NumRec & " And NumCode = 0 And [Type] = '" & Replace(Tag, "'", "''") & "' And Mensure = ''")
        If Err.Number <> 0 Then bFail = True : sErr = Err.Description
        With DG
            Dim I As Integer
            For I = 0 To .RowCount - 1
                ' Each non-blank row is inserted with Mensure '', Qty 0, TPrice '', UPrice 0 and
                ' Total 0.
                If .Item(0, I).Value <> "" Then
                    Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", T_NumRec & ", 0, '" & Replace(tCode, "'", "''") & "', '" & Replace(tName, "'", "''") & "', '', '" & Replace(.Item(0, I).Value, "'", "''") & "', '" & Replace(Tag, "'", "''") & "', 0, '', 0, 0")
                    If Err.Number <> 0 Then bFail = True : sErr = Err.Description
                End If
            Next
        End With
        Close_Net()
        Cursor = Cursors.Default
        If bFail Then
            Ok = False
            MsgBox(sErr, MsgBoxStyle.Critical, STitle)
        End If
    End Sub
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(3)
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Ans As Integer
        ' Yes saves and then closes only if Ok stayed true; No closes without saving; Cancel keeps
        ' the form open.
        If CmdSave.Enabled And Users_Check(3) Then
            Ans = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If Ans = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                Ok = True
                Cursor = Cursors.WaitCursor
                If Ans = MsgBoxResult.Yes Then
                    Call S_Save()
                End If
                Cursor = Cursors.Default
                If Ok Then Close()
            End If
        Else
            Close()
        End If
    End Sub
    Private Sub FrmBMA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Each shortcut focuses its button and sends Enter to press it; F10 works only while
        ' saving is enabled.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmBMA1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call Ref()
        Call Majed()
    End Sub
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()

                ' Moves to column 0 of the next row unless the current row is the last.
                If DG.CurrentRow.Index + 1 <> DG.RowCount Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            ' After the commit, the arrow is resent to the grid so the grid moves its own
            ' selection.
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' bF2Key is true only during this call, so only real F2 presses open the editor
                ' with the cell's value.
                bF2Key = True
                Call pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Key = False
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the row only from the grid; the stored rows change on the next save.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key press stops the grid's own Enter handling and keeps Enter
                ' from reaching DG_KeyPress.
                e.SuppressKeyPress = True
                If DG.CurrentRow.Index + 1 <> DG.RowCount Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click while the editor is open commits its text to the remembered cell.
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
        ' Typed single quotes are discarded in the editor.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
