''' <summary>
''' Lets the user attach picture or document files to the record numbered T_NumRec. Each file is a
''' grid row of description and file name, stored in Stock_I with Amount -1; Ref loads these rows
''' when the form opens and S_Save replaces them all. Cells are not edited in place: a key pressed
''' in DG opens the textbox Text1 over the current cell. Enter, the arrow keys, Escape or a click on
''' the grid ends that edit, writing the text back to the cell remembered in LastCol and LastRow.
''' Whenever the current row changes, Load_Picx1 previews the file named in column 1, read from the
''' folder Users_Text04.
''' </summary>
Public Class FrmSEE4
    ''' <summary>
    ''' Result of the last save as seen by CmdExit_Click: set True before saving and cleared by
    ''' S_Save on an error, which keeps the form open.
    ''' </summary>
    Dim Ok As Boolean
    Dim DS As New DataSet
    ''' <summary>
    ''' True from the moment Activation_Item opens the overlay editor until PSetCellValue or Escape
    ''' ends the edit.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    '----------------------------------------------------
    Dim LastCol As Int32
    ''' <summary>
    ''' Cell that the open overlay edit belongs to, kept so the text goes back to that cell even
    ''' after the current cell has moved.
    ''' </summary>
    Dim LastRow As Int32
    ''' <summary>
    ''' Loop counter shared by Ref and S_Save.
    ''' </summary>
    Dim i As Int32
    '*****************************************************************************************************
    '*****************************************************************************************************
    Private Sub Ref()
        On Error Resume Next
        ' Grid row and DataSet row move together, so one index serves both.
        Dim Last_Row As Int32 = -1
        Dim DGit = Me.DG

        ' Each pass removes the first row, so the grid is emptied of whatever an earlier load
        ' left.
        For i = 0 To DGit.RowCount - 1
            DGit.Rows.RemoveAt(0)
        Next i

        ' Picks only this record's attachment rows, marked by Amount -1, in the order of Num that
        ' S_Save wrote.
        Read_To_DataSet("SELECT * FROM [Stock_I] Where [Number] = " & T_NumRec & " And Amount = -1 Order By [Num]", "Stock_I", DS)

        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Grows the grid one row per record and copies description and file name; for 3 records,
        ' grid rows 0 to 2 are filled.
        For i = 1 To DS.Tables("Stock_I").Rows.Count
            DGit.RowCount = DGit.RowCount + 1
            Last_Row = Last_Row + 1
            DGit.Item(0, Last_Row).Value = DS.Tables("Stock_I").Rows(Last_Row).Item("SDesc").ToString

            DGit.Item(1, Last_Row).Value = DS.Tables("Stock_I").Rows(Last_Row).Item("Note").ToString
        Next i
        ' Adds 50 blank rows to type new entries into, so 3 loaded records give a grid of 53 rows.
        DGit.RowCount = DGit.RowCount + 50
        ' The grid now holds its own copy of the values, so the dataset is emptied.
        DS.Clear()

        DGit = Nothing
        DG.Focus()
        ' Previews the file of the first row to match the starting position.
        Load_Picx1(0)
    End Sub

    '*****************************************************************************************************
    Private Sub PSetCellValue(ByVal Col As Int32, ByVal Row As Int32)
        On Error Resume Next
        Dim DGit = Me.DG
        ' Writes back only while the overlay is shown, so a second call for the same edit changes
        ' nothing.
        If Text1.Visible = True Then
            DGit.Item(Col, Row).Value = Text1.Text
            Text1.Visible = False

        End If
        bDoNotEdit = False
        DGit = Nothing
    End Sub
    '*****************************************************************************************************
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        ' Records the cell being edited before any focus change can move the current cell.
        LastRow = DG.CurrentCell.RowIndex()
        LastCol = DG.CurrentCell.ColumnIndex()

            If A = 2 Then
                Dim Dc As DataGridViewCell
                Dim rc As Rectangle
                Dc = DG.CurrentCell
                ' The rectangle is relative to the grid, so the grid's own position is added to
                ' place Text1 over the cell on the form. A cell at 10,40 in a grid at 12,100 puts
                ' Text1 at 22,140.
                rc = DG.GetCellDisplayRectangle(Dc.ColumnIndex, Dc.RowIndex, True)

                Text1.Size = DG.CurrentCell.Size()
                Text1.Left = rc.Left + DG.Left
                Text1.Top = rc.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End If
    End Sub

    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    '*****************************************************************************************************
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Int32, ByVal Row As Int32)
        On Error Resume Next
        ' Enter and Escape never open the editor; the grid and the textbox handle them in their
        ' KeyDown events.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' F2 keeps the cell's current text and moves the caret to its end.
            If Asc(KeyCode) = 113 And bF2Edit Then
                Activation_Item(2)
                Text1.Text = DG.Item(Col, Row).Value
                System.Windows.Forms.SendKeys.Send("{End}")
            Else
                Activation_Item(2)
                ' Any other key starts from empty text and replays the pressed key into Text1,
                ' which now has focus, so the first character typed is not lost.
                Text1.Text = ""
                System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))
                System.Windows.Forms.SendKeys.Send("{End}")
            End If
        End If
    End Sub

    '*****************************************************************************************************
    Private Sub S_Save()
        On Error Resume Next
        Dim SER As Int32 = 1
        Me.Cursor = Cursors.WaitCursor
        Call Open_Net()

        ' Deletes every attachment row of the record and inserts the grid again, so Num is
        ' renumbered from 1 with no gaps.
        Call Data_Delete("Stock_I", " Where [Amount] = -1 And [Number] = " & T_NumRec)
        Dim DG1 = Me.DG

        For i = 0 To DG1.RowCount - 1
            ' Rows with an empty description are dropped, even when they name a file. Descriptions
            ' A, empty, B are saved with Num 1 and 2.
            If DG1.Item(0, i).Value <> "" Then
                ' Apostrophes are doubled so the text stays inside its SQL string literal.
                Call Data_Insert("Stock_I", "[Number], [Num], [SDesc], [Amount], [Note]", T_NumRec & ", " & SER & ", '" & Replace(DG1.Item(0, i).Value & "", "'", "''") & "', -1, '" & Replace(DG1.Item(1, i).Value & "", "'", "''") & "'")
                SER = SER + 1
            End If
        Next i

        DG1 = Nothing

        Call Close_Net()
        Me.Cursor = Cursors.Default
        ' With Resume Next every step above still runs after a failure, and the first error is
        ' reported here at the end.
        If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
    '*****************************************************************************************************
    Private Sub Majed()
        ' Leaves Save enabled from the moment the form opens, so CmdExit_Click asks before
        ' closing.
        CmdSave.Enabled = True
    End Sub
    '*****************************************************************************************************
    Private Sub Load_Picx1(ByVal Row As Int32)
        On Error Resume Next
        ' Clears the preview and disables Delete first, so a row with no file name shows nothing.
        Picx1.ImageLocation = ""
        Picx1.Refresh()
        Cmd_Del.Enabled = False
        ' Column 1 holds only a file name; the folder Users_Text04 is put in front of it to load
        ' it.
        If DG.Item(1, Row).Value <> Nothing And DG.Item(1, Row).Value <> "" Then
            Cmd_Del.Enabled = True
            Picx1.Load(Users_Text04 & DG.Item(1, Row).Value)
        End If
    End Sub
    '*****************************************************************************************************
    Private Sub Cmd_Photo_Click(sender As System.Object, e As System.EventArgs) Handles Cmd_Photo.Click
        On Error Resume Next
        FrmMain.OpenFileDialog1.Filter = "JPEG Files|*.jpg|Bitmap Files|*.bmp|GIF Files|*.GIF|PNG Files|*.PNG|Adobe PDF Files|*.PDF"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.DefaultExt = "JPEG"
        FrmMain.OpenFileDialog1.Title = "Add a photo from file ..."
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.InitialDirectory = Users_Text04

        FrmMain.OpenFileDialog1.ShowDialog()
        If FrmMain.OpenFileDialog1.FileName <> "" Then
            ' Only the bare file name is kept. Preview and open both put Users_Text04 in front of
            ' it, so a file from another folder is copied into that folder first.
            If Not IO.File.Exists(Users_Text04 & FrmMain.OpenFileDialog1.SafeFileName) Then IO.File.Copy(FrmMain.OpenFileDialog1.FileName, Users_Text04 & FrmMain.OpenFileDialog1.SafeFileName)
            DG.Item(1, DG.CurrentRow.Index).Value = FrmMain.OpenFileDialog1.SafeFileName

            Cmd_Del.Enabled = True
            Picx1.Load(Users_Text04 & DG.Item(1, DG.CurrentRow.Index).Value)

            ' An empty description would make S_Save skip the row, so the file name is used as the
            ' description.
            If DG.Item(0, DG.CurrentRow.Index).Value = Nothing Or DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                DG.Item(0, DG.CurrentRow.Index).Value = FrmMain.OpenFileDialog1.SafeFileName
            End If
        End If
    End Sub
    '*****************************************************************************************************
    Private Sub Cmd_Del_Click(sender As System.Object, e As System.EventArgs) Handles Cmd_Del.Click
        On Error Resume Next
        ' Clears only the reference in the grid; the file copied into Users_Text04 stays there,
        ' and the row changes in the database only on the next save.
        DG.Item(1, DG.CurrentRow.Index).Value = ""
        Cmd_Del.Enabled = False
        Picx1.ImageLocation = ""
        Picx1.Refresh()
    End Sub
    '*****************************************************************************************************
    Private Sub Picx1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picx1.DoubleClick
        On Error Resume Next
        If DG.Item(1, DG.CurrentRow.Index).Value <> "" Then
            ' Hands the file to the shell, which opens it in its associated program, so PDF files
            ' that the picture box cannot show can still be viewed.
            Process.Start(Users_Text04 & DG.Item(1, DG.CurrentRow.Index).Value)
        End If
    End Sub
    '*****************************************************************************************************
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    '*****************************************************************************************************
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim WXD As Int32

        ' Closes without asking when Save is disabled or Users_Check(3) is False.
        If CmdSave.Enabled = True And Users_Check(3) = True Then

            WXD = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)

            ' Cancel keeps the form open. Any other answer closes it, and only Yes saves first (a
            ' failed save keeps it open).
            If WXD = vbCancel Then
                Exit Sub
            Else
                Ok = True
            End If

            Cursor = Cursors.WaitCursor
            If WXD = vbYes Then
                S_Save()
            End If
            Cursor = Cursors.Default

            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    '*****************************************************************************************************
    Private Sub FrmSEE4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 and F12 act as clicks on Save and Exit by focusing the button and sending it Enter.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            System.Windows.Forms.SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then

            CmdExit.Focus()
            System.Windows.Forms.SendKeys.Send("{Enter}")
        End If
    End Sub
    '*****************************************************************************************************
    Private Sub FrmSEE4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Ref()
        Majed()

    End Sub
    '*****************************************************************************************************
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' Enter moves to the first column of the next row, unless the edit was in the last
                ' row.
                If DG.CurrentRow.Index + 1 <> DG.RowCount Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    Load_Picx1(DG.CurrentRow.Index)
                End If
            Case Keys.Escape
                ' Escape discards the typed text: the overlay is hidden without writing it to the
                ' cell.
                bDoNotEdit = False

                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' The arrow key is queued for the grid, so the current row has not moved yet. The
                ' row to preview is computed from the old index, and Max keeps it at 0 for the top
                ' row.
                System.Windows.Forms.SendKeys.Send("{Up}")
                Load_Picx1(Math.Max(DG.CurrentRow.Index - 1, 0))
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                System.Windows.Forms.SendKeys.Send("{Down}")
                Load_Picx1(DG.CurrentRow.Index + 1)
        End Select
    End Sub
    '*****************************************************************************************************
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If DG.RowCount > 0 Then
            ' The F2 flag is set only around this one call, so a q typed later reaches pEditGrid
            ' as plain text.
            If e.KeyCode = Keys.F2 Then
                bF2Edit = True
                Call pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
                Exit Sub
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value of the cell above in the same column; the first row has
                ' nothing above and is skipped.
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.Up And DG.CurrentRow.Index <> 0 Then
                ' The preview is loaded for the row the arrow key is about to move to, since the
                ' grid moves after this handler.
                Load_Picx1(DG.CurrentRow.Index - 1)
            ElseIf e.KeyCode = Keys.Down And DG.CurrentRow.Index + 1 <> DG.RowCount Then
                Load_Picx1(DG.CurrentRow.Index + 1)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Stops the grid's own Enter handling, which would move down in the same column,
                ' so the move to column 0 below is the only one.
                e.SuppressKeyPress = True
                If DG.CurrentRow.Index + 1 <> DG.RowCount Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    Load_Picx1(DG.CurrentRow.Index)
                End If
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub
    '*****************************************************************************************************
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click while the overlay is open saves its text to the cell where the edit began, not
        ' to the clicked one.
        If bDoNotEdit = True Then
            Call PSetCellValue(LastCol, LastRow)
        End If
        Load_Picx1(DG.CurrentRow.Index)
    End Sub
    '*****************************************************************************************************
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Every character typed on the grid opens the overlay editor with that character.
        Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    '*****************************************************************************************************
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the same two row colours on each call, giving alternating cyan and white rows.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '*****************************************************************************************************
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        ' An apostrophe cannot be typed; S_Save still doubles any that come in from file names.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    '*****************************************************************************************************
End Class
