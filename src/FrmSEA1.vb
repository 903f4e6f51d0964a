''' <summary>
''' Loads the Stock_I detail rows for record T_NumRec into grid DG as description, amount and note,
''' and lets the user edit them through two floating controls before writing them back. Keys and
''' double-clicks on the grid go through pEditGrid or Activation_Item, which remember
''' LastCol/LastRow, set bDoNotEdit and lay ACombo1 (columns 0 and 2) or Text1 (column 1) over the
''' current cell. PSetCellValue later copies the editor's text into that remembered cell and hides
''' the editor. SumNumbers keeps Total equal to the sum of column 1. S_Save replaces the stored rows
''' with the grid's rows, and rows whose Amount is -1 are neither loaded nor deleted.
''' </summary>
Public Class FrmSEA1
    ''' <summary>
    ''' CmdExit_Click sets this True before saving, and S_Save sets it False on error, so the form
    ''' closes only after a save that raised no error.
    ''' </summary>
    Dim Ok As Boolean
    Dim DS As New DataSet
    ''' <summary>
    ''' True while a floating editor is open. DG_CellClick uses it to commit the pending edit.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' The cell that was current when an editor opened. The commit writes here even if the grid's
    ''' current cell has moved since.
    ''' </summary>
    Dim LastCol As Integer, LastRow As Integer
    ''' <summary>
    ''' Shared result of CCell in the Enter handlers. -1 means the row has no next cell to move to.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Column 2 takes whatever width remains. Errors, such as a missing column, are skipped.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            .Columns(0).Width = 150
            .Columns(1).Width = 100
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    Private Sub Ref()
        On Error Resume Next
        Dim I As Integer
        Dim J As Integer = -1
        Dim K As Integer
        With DG
            ' Removes row 0 once per existing row to empty the grid before reloading.
            For I = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            DG_Size()
            ' Sorting by Num shows rows in the order S_Save numbered them.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where [Number] = " & T_NumRec & " And Amount <> -1 Order By [Num]", "Stock_I", DS)
            ' K only counts the loop. J starts at -1 and is raised before use, so grid row J and
            ' table row J both begin at 0.
            For K = 1 To DS.Tables("Stock_I").Rows.Count
                .RowCount += 1
                J += 1
                .Item(0, J).Value = DS.Tables("Stock_I").Rows(J)("SDesc").ToString
                .Item(1, J).Value = DS.Tables("Stock_I").Rows(J)("Amount").ToString
                .Item(2, J).Value = DS.Tables("Stock_I").Rows(J)("Note").ToString
                Application.DoEvents()
            Next K
            ' Adds 50 blank rows for new entries. S_Save skips them while their description stays
            ' empty.
            .RowCount += 50
            DS.Clear()
            SumNumbers()
        End With
    End Sub
    ''' <summary>
    ''' Text1 input passes through Val, so "12abc" is stored as 12 and "abc" as 0. Only that branch
    ''' recalculates the total, because the combo edits only text columns.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                .Item(Col, Row).Value = Val(Text1.Text)
                Text1.Visible = False
                Call SumNumbers()
            ElseIf ACombo1.Visible = True Then
                .Item(Col, Row).Value = ACombo1.Text
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' A = 1 shows ACombo1 and A = 2 shows Text1. Any other value only records the cell and sets
    ''' bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        Dim R As Rectangle
        On Error Resume Next
        bDoNotEdit = True
        With DG
            LastRow = .CurrentCell.RowIndex
            LastCol = .CurrentCell.ColumnIndex
        End With
        If A = 1 Then
            With DG.CurrentCell
                R = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            If LastCol = 0 Then
                ' Any column other than 0 or 2 keeps whatever MaxLength was set last.
                ACombo1.MaxLength = 50
            ElseIf LastCol = 2 Then
                ACombo1.MaxLength = 80
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ' Mirrors the cell's x position inside the grid. With DG.Width 600, R.Width 150,
            ' R.Left 100 and DG.Left 10, Left = 600 - 150 - 100 + 10 = 360.
            ACombo1.Left = DG.Width - R.Width - R.Left + DG.Left
            ACombo1.Top = R.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            With DG.CurrentCell
                R = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = DG.Width - R.Width - R.Left + DG.Left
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
    ''' Ignores Enter (13) and Escape (27). F2 opens the editor holding the cell's current value.
    ''' Any other key opens an empty editor and resends that key, so the typed character becomes the
    ''' editor's first character.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Int32, ByVal Row As Int32)
        On Error Resume Next
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            If Asc(KeyCode) = 113 And bF2Edit Then
                If Col = 0 Then
                    Call Read_Text(ACombo1, "Stock_I", "SDesc")
                    Call Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 2 Then
                    Call Read_Text(ACombo1, "Stock_I", "Note")
                    Call Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Call Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                ' Moves the caret to the end of the existing text.
                SendKeys.Send("{End}")
            Else
                If Col = 0 Then
                    Call Read_Text(ACombo1, "Stock_I", "SDesc")
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 2 Then
                    Call Read_Text(ACombo1, "Stock_I", "Note")
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                Else
                    Call Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the record's stored rows, then inserts one row for each grid row with a non-empty
    ''' description. Y renumbers Num from 1 without gaps: descriptions "A", "", "B" are saved with
    ''' Num 1 and 2.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Dim I As Integer
        Dim Y As Integer = 1

        Me.Cursor = Cursors.WaitCursor
        Call Open_Net()
        Call Data_Delete("Stock_I", " Where [Amount] <> -1 And [Number] = " & T_NumRec)
        With DG
            For I = 0 To .RowCount - 1
                If .Item(0, I).Value <> "" Then
                    ' Single quotes are doubled to keep the SQL text literals intact, and Amount
                    ' goes through Val, so a blank amount is saved as 0.
                    Call Data_Insert("Stock_I", "[Number], [Num], [SDesc], [Amount], [Note]", T_NumRec & ", " & Y & ", '" & Replace(.Item(0, I).Value, "'", "''") & "', " & Val(.Item(1, I).Value) & ", '" & Replace(.Item(2, I).Value, "'", "''") & "'")
                    Y += 1
                End If
            Next
        End With
        Call Close_Net()
        Me.Cursor = Cursors.Default
        ' Under On Error Resume Next the steps above keep running after a failure. This single
        ' check reports the most recent error and clears Ok, which stops CmdExit_Click from
        ' closing the form.
        If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        tSolM = Val(Total.Text)
    End Sub
    ''' <summary>
    ''' Runs once on load. The resulting CmdSave.Enabled also controls F10 and the exit prompt.
    ''' </summary>
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(9)
    End Sub
    ''' <summary>
    ''' Total.Text serves as the running sum, and Val turns any non-numeric cell into 0. Amounts 10,
    ''' "abc" and 2.5 give 12.5, then the result is rounded to Users_Digits places.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim A As Integer
        Total.Text = 0
        With DG
            If .RowCount > 0 Then
                For A = 0 To .RowCount - 1
                    Total.Text = Val(Total.Text) + Val(.Item(1, A).Value)
                Next
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
            End If
        End With
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Header and Footer are set before the print call.
        Header = "* المصاريف التفصيلية *"
        Footer = ""
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Y As Integer
        ' The save prompt appears only when saving is allowed and Users_Check(3) is set. Cancel
        ' keeps the form open, Yes saves and then closes (unless the save fails), and No closes
        ' without saving.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Y = MsgBox(LMessage(17), MsgBoxStyle.Question + vbYesNoCancel, STitle)
            If Y = vbCancel Then Exit Sub
            ' S_Save clears Ok when it fails, which is how a failed save keeps the form open.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Y = vbYes Then Call S_Save()
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' F10 and F12 focus a button and send Enter, so the same Click handlers run as for a mouse
    ''' click. F10 is ignored while saving is disabled.
    ''' </summary>
    Private Sub FrmSEA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmSEA1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Ref()
        Call Majed()
    End Sub


    ''' <summary>
    ''' Enter commits the edit and moves to the next cell given by CCell, or to the first CCell
    ''' column of the next row when it returns -1. Up and Down commit first, then pass the arrow to
    ''' the grid so the selection changes row.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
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
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Same commit and move as Text1 on Enter. Arrow keys are not intercepted here, so they stay
    ''' with the combo box.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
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

    ''' <summary>
    ''' Nothing happens on an empty grid.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' Code 113 counts as F2 in pEditGrid only while this flag is set.
                bF2Edit = True
                Call pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the same column in the row above. The first row is
                ' excluded.
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                Call SumNumbers()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                Call Read_Text(ACombo1, "Stock_I", "SDesc")
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                Call Read_Text(ACombo1, "Stock_I", "Note")
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(2, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 deletes the current row outright. The database changes only on the next save.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                Call SumNumbers()
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key press stops the grid's own Enter move and its KeyPress
                ' event, so the navigation below is the only move.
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
    ''' Only the text columns open a list on double-click. The amount column is edited by typing.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 0 Then
            Call Read_Text(ACombo1, "Stock_I", "SDesc")
            Call Activation_Item(1)
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Call Read_Text(ACombo1, "Stock_I", "Note")
            Call Activation_Item(1)
            ACombo1.Text = DG.Item(2, DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' Commits to the cell where the editor was opened, not to the clicked cell.
        If bDoNotEdit = True Then Call PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Every character typed on the grid starts an edit through pEditGrid.
        Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the whole grid's colors on each formatting event: cyan rows alternating with white.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Lines_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        ' Blocks apostrophes in both editors. S_Save still doubles quotes, because values from
        ' loading and F3 do not pass through these editors.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub
End Class
