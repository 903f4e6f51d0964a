''' <summary>
''' Edits a grid of currency rates for the stock record chosen by tNumInv: Ref loads matching
''' Stock_D rows into DG, and S_Save deletes and reinserts them. When CardG_SP is True, rows match
''' on NumInv with an empty CodeB; otherwise they match on UPrice with an empty CodeA. Ref and
''' S_Save use the same rule, so a save replaces exactly what was shown. Cells are edited through an
''' overlay placed over the current cell by Activation_Item: ACombo1 for the currency column and
''' Text1 for the others. PSetCellValue then writes the overlay's text back to the cell remembered
''' in LastCol and LastRow. DS is a shared scratch dataset that Ref and Check_Wafa each clear after
''' reading.
''' </summary>
Public Class FrmSEE3
    ''' <summary>
    ''' CmdExit_Click sets this True before an optional save, and S_Save sets it False when an error
    ''' is left over, which keeps the form open.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' bDoNotEdit is True while an overlay is open, so a grid click commits it first. LastCol and
    ''' LastRow keep the edited cell because the grid's current cell can move before the commit. i
    ''' receives the column index returned by CCell in the key handlers.
    ''' </summary>
    Dim DS As New DataSet, bDoNotEdit As Boolean = False, LastCol As Integer, LastRow As Integer, i As Integer
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            ' Type and rate columns get a fixed 80 pixels, and column 0 takes the rest of the
            ' width. Any missing column is skipped silently because of On Error Resume Next.
            .Columns(1).Width = 80
            .Columns(2).Width = 80
            .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    Private Sub Ref()
        On Error Resume Next
        With DG
            Dim I As Integer
            ' The bound is read once at the start, so each pass removes the current top row until
            ' the grid is empty.
            For I = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next I
            DG_Size()
            If CardG_SP = True Then
                ' The same filter is used by the delete in S_Save.
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = " & tNumInv & " And [CodeB] = '' Order By [Money]", "Stock_D", DS)
            Else
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [UPrice] = " & tNumInv & " And [CodeA] = '' Order By [Money]", "Stock_D", DS)
            End If
            For I = 0 To DS.Tables("Stock_D").Rows.Count - 1
                .RowCount += 1
                ' Grid column 0 holds Money, column 1 holds Type and column 2 holds SolM.
                .Item(0, I).Value = DS.Tables("Stock_D").Rows(I).Item("Money").ToString
                .Item(1, I).Value = DS.Tables("Stock_D").Rows(I).Item("Type").ToString
                .Item(2, I).Value = DS.Tables("Stock_D").Rows(I).Item("SolM").ToString
            Next I
            ' Users cannot add rows, so 50 blank rows are appended as room for new rates; S_Save
            ' skips them while their currency is empty.
            .RowCount += 50
            ' Empties the shared DS so a later Check_Wafa lookup does not see these rows.
            DS.Clear()
        End With
    End Sub
    ''' <summary>
    ''' For column 0, looks up the typed currency in ACC_Y. On a match, it fills all three cells
    ''' from that record: Money, then RMoney as the type, then SolM as the rate. An unknown currency
    ''' leaves the row unchanged, and other columns take the text as typed.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' An empty currency falls to the Else branch and writes "" into column 0, so S_Save
            ' then skips that row.
            If Col = 0 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(0, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(1, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    .Item(2, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                End If
                DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever overlay is visible, checking Text1 first. In the rate column a zero or
    ''' non-numeric entry becomes 1, e.g. "abc" gives Val 0 and is stored as 1, while "2.5" stays
    ''' 2.5. bDoNotEdit is cleared even when neither overlay was visible.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col = 2 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    If Val(.Item(Col, Row).Value) = 0 Then .Item(Col, Row).Value = 1
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            Else
                If ACombo1.Visible Then
                    Check_Wafa(ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' A=1 places the combo and A=2 places the text box. Any other value only records the cell and
    ''' sets bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim R As Rectangle
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                R = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            If LastCol = 0 Then ACombo1.MaxLength = 25
            ACombo1.Size = DG.CurrentCell.Size
            ' The cell rectangle is relative to DG, so adding DG.Left and DG.Top moves it into the
            ' coordinates of DG's container.
            ACombo1.Left = R.Left + DG.Left
            ACombo1.Top = R.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            With DG.CurrentCell
                R = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            Text1.MaxLength = 10
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = R.Left + DG.Left
            Text1.Top = R.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End If
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Enter and Escape are ignored here so they can navigate. F2 opens the overlay holding the
    ''' cell's current value with the caret at its end. Any other key opens an empty overlay and
    ''' replays that key into it with SendKeys, so the first typed character is not lost.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Asc(KeyCode) <> Keys.Enter And Asc(KeyCode) <> Keys.Escape Then
                If Asc(KeyCode) = Keys.F2 And bF2Edit Then
                    If Col = 0 Then
                        ' Read_SMoney fills the combo before it is shown.
                        Read_SMoney(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    Else
                        Activation_Item(2)
                        Text1.Text = .Item(Col, Row).Value
                    End If
                    ' Moves the caret past the existing text so typing appends to the value.
                    SendKeys.Send("{End}")
                Else
                    If Col = 0 Then
                        Read_SMoney(ACombo1)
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
        End With
    End Sub
    ''' <summary>
    ''' Deletes every row that Ref's filter matches, then inserts one row per grid line whose
    ''' currency cell is not empty, so rows removed with F8 disappear. Both branches write tNumInv
    ''' first and 0 second. In CardG_SP mode that gives NumInv=tNumInv and UPrice=0; otherwise it
    ''' gives UPrice=tNumInv and NumInv=0, matching the reload filter. A blank rate is stored as 0
    ''' by Val.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        If CardG_SP = True Then
            Data_Delete("Stock_D", " Where [NumInv] = " & tNumInv & " And [CodeB] = ''")
        Else
            Data_Delete("Stock_D", " Where [UPrice] = " & tNumInv & " And [CodeA] = ''")
        End If
        With DG
            Dim I As Integer
            For I = 0 To .RowCount - 1
                ' A cell never filled holds Nothing, which VB compares as equal to "", so blank
                ' filler rows are skipped.
                If .Item(0, I).Value <> "" Then
                    If CardG_SP = True Then
                        Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", tNumInv & ", '" & "', '" & "', '" & Format(F_Date, S_Date) & "', 0, '" & Replace(.Item(0, I).Value, "'", "''") & "', " & Val(.Item(2, I).Value) & ", '" & Replace(.Item(1, I).Value, "'", "''") & "'")
                    Else
                        Data_Insert("Stock_D", "[UPrice], [CodeA], [CodeB], [Date], [NumInv], [Money], [SolM], [Type]", tNumInv & ", '" & "', '" & "', '" & Format(F_Date, S_Date) & "', 0, '" & Replace(.Item(0, I).Value, "'", "''") & "', " & Val(.Item(2, I).Value) & ", '" & Replace(.Item(1, I).Value, "'", "''") & "'")
                    End If
                End If
            Next
        End With
        Close_Net()
        Me.Cursor = Cursors.Default
        ' Errors do not stop the loop; Err keeps the last one raised anywhere above, including the
        ' delete, and it is reported once.
        If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
    Private Sub Majed()
        ' Users_CheckL(140) decides whether saving is offered at all.
        CmdSave.Enabled = Users_CheckL(140)
    End Sub
    Private Sub CmdSave_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    Private Sub CmdExit_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles CmdExit.Click
        ' The prompt appears only when saving is possible and Users_Check(3) holds; otherwise the
        ' form closes without saving.
        If CmdSave.Enabled And Users_Check(3) Then
            ' 35 is Yes/No/Cancel with a question icon. 6 means Yes (save, then close unless it
            ' failed), 7 means No (close without saving), 2 means Cancel (stay open).
            Dim A As Integer = MsgBox(LMessage(17), 35, STitle)
            If A = 2 Then Exit Sub
            ' Ok starts True, so answering No, or a save that ends without an error, closes the
            ' form.
            Ok = True : Me.Cursor = Cursors.WaitCursor
            If A = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    Private Sub FrmSEE3_KeyDown(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 and F12 press the buttons by focusing them and sending Enter; F10 works only while
        ' Save is enabled.
        If E.KeyCode = Keys.F10 And CmdSave.Enabled = True Then CmdSave.Focus() : SendKeys.Send("{Enter}") : Exit Sub
        If E.KeyCode = Keys.F12 Then CmdExit.Focus() : SendKeys.Send("{Enter}") : Exit Sub
    End Sub
    Private Sub FrmSEE3_Load(ByVal Sender As Object, ByVal E As System.EventArgs) Handles Me.Load
        ' Majed runs after the grid has been loaded.
        Ref() : Majed()
    End Sub
    Private Sub Text1_KeyDown(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        With DG
            Select Case E.KeyCode
                Case Keys.Enter
                    ' Commits the edit, then moves to the column CCell returns. A result of -1
                    ' moves to the next row instead, at the column CCell gives for -1.
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                Case Keys.Escape
                    ' Escape hides the overlay without committing, so the cell keeps its old
                    ' value.
                    bDoNotEdit = False
                    Text1.Visible = False
                    .Focus()
                Case Keys.Up
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    ' Up and Down commit first, then replay the arrow to the grid to change rows.
                    SendKeys.Send("{Up}")
                Case Keys.Down
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    SendKeys.Send("{Down}")
            End Select
        End With
    End Sub
    Private Sub ACombo1_KeyDown(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        With DG
            ' There are no Up or Down cases, so arrow keys stay with the combo while it is open.
            Select Case E.KeyCode
                Case Keys.Enter
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                Case Keys.Escape
                    bDoNotEdit = False
                    ACombo1.Visible = False
                    .Focus()
            End Select
        End With
    End Sub
    Private Sub DG_KeyDown(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With DG
            If .RowCount > 0 Then
                If E.KeyCode = Keys.F2 Then
                    bF2Edit = True
                    ' Chr of F2's key code is passed so pEditGrid can test it, with bF2Edit set
                    ' only for this call.
                    pEditGrid(Chr(E.KeyCode), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                    bF2Edit = False
                ElseIf E.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 0 Then
                    ' F4 reopens the currency combo on its current value without moving the caret.
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = .Item(0, .CurrentRow.Index).Value
                ElseIf E.KeyCode = Keys.F8 Then
                    ' Removes the row from the grid only; the table changes on the next save.
                    .Rows.RemoveAt(.CurrentRow.Index)
                ElseIf E.KeyCode = Keys.Enter Then
                    ' Stops the grid's own Enter handling, so only the move worked out here takes
                    ' place.
                    E.SuppressKeyPress = True
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                    Application.DoEvents()
                End If
            End If
        End With
    End Sub
    Private Sub DG_CellDoubleClick(ByVal Sender As Object, ByVal E As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell Is Nothing Then Exit Sub
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_SMoney(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG_CellClick(ByVal Sender As Object, ByVal E As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click while an overlay is open commits it to the remembered cell, not the clicked one.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG_KeyPress(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        If DG.CurrentCell Is Nothing Then Exit Sub
        ' Every character typed on the grid starts an overlay edit through pEditGrid.
        pEditGrid(E.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(ByVal Sender As Object, ByVal E As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets grid-wide colours on each formatting event, giving alternating cyan and white rows.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Lines_KeyPress(ByVal Sender As Object, ByVal E As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        ' Apostrophes are refused in both overlays; the SQL built from cell values also doubles
        ' any that reach it.
        If E.KeyChar = "'" Then E.Handled = True
    End Sub
End Class
