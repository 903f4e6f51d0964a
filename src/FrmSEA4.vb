''' <summary>
''' Edits a list of descriptions and attached file names for the record T_NumRec, kept as Stock_I
''' rows whose Amount is -1. Ref loads these rows into the grid DG and adds blank rows. Cells are
''' edited through the floating text box Text1: Activation_Item opens it over the current cell, and
''' PSetCellValue writes its text back to the cell recorded in LastCol/LastRow. Column 1 holds a
''' file name under Users_Text04, which Load_Picx1 previews in Picx1. S_Save deletes the record's
''' rows and reinserts every grid row that has a description.
''' </summary>
Public Class FrmSEA4
    ''' <summary>
    ''' CmdExit sets this True before saving and S_Save sets it False on error, so the form closes
    ''' only after a save that raised no error.
    ''' </summary>
    Dim Ok As Boolean
    Dim DS As New DataSet
    ''' <summary>
    ''' True from Activation_Item until PSetCellValue or Escape, so DG_CellClick knows an edit is
    ''' still open and commits it first.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' The cell captured when the editor opened. Commits go here even if the grid's current cell
    ''' has moved since.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer
    Dim i As Integer

    Private Sub Ref()
        On Error Resume Next
        ' iR starts at -1 and is raised before use, so it indexes both the new grid row and the
        ' matching DataTable row.
        Dim iR As Integer = -1: Dim Z As Integer
        With DG
            ' Removing row 0 on every pass empties the grid without indices shifting past the loop
            ' bound.
            For Z = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next Z
        End With

        ' Ordered by Num, which S_Save writes as 1..n, so rows come back in saved order.
        Read_To_DataSet("SELECT * FROM [Stock_I] Where [Number] = " & T_NumRec & " And Amount = -1 Order By [Num]", "Stock_I", DS)
        With DG
            Me.DG.Columns(0).AutoSizeMode() = DataGridViewAutoSizeColumnMode.Fill
            ' This loop only counts. With 3 rows, iR takes the values 0, 1 and 2.
            For i As Integer = 1 To DS.Tables("Stock_I").Rows.Count
                .RowCount = .RowCount + 1 : iR = iR + 1
                .Item(0, iR).Value = DS.Tables("Stock_I").Rows(iR).Item("SDesc").ToString
                .Item(1, iR).Value = DS.Tables("Stock_I").Rows(iR).Item("Note").ToString
            Next
            ' Adds 50 spare rows for new entries. S_Save skips them while column 0 stays empty.
            .RowCount = .RowCount + 50
        End With
        DS.Clear()

        DG.Focus()
        ' Shows the preview for the first row once loading finishes.
        Load_Picx1(0)
    End Sub

    ''' <summary>
    ''' Writes back only while Text1 is visible, so calling this with no edit open just clears
    ''' bDoNotEdit.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            'Set the value of the current cell to the value 
            'entered into the text box
            If Text1.Visible = True Then
                .Item(Col, Row).Value = Text1.Text
                'Hide the update textbox
                Text1.Visible = False
            End If
            bDoNotEdit = False
        End With

    End Sub

    ''' <summary>
    ''' Every A records the cell and marks an edit as open. Only A = 2 positions and shows Text1.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim CurrentCellLocation As Rectangle
        bDoNotEdit = True

        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 2 Then
            With DG
                'get the location of the selected cell
                'and position the text box in that cell
                CurrentCellLocation = .GetCellDisplayRectangle _
                    (.CurrentCell.ColumnIndex, _
                    .CurrentCell.RowIndex, True)

                Text1.Size = .CurrentCell.Size
                ' Mirrors the cell's horizontal position inside the grid. For example, a grid 400
                ' wide with a cell at left 50 and 100 wide puts the box at grid Left + 250.
                Text1.Left = .Width - CurrentCellLocation.Width - CurrentCellLocation.Left + .Left
                Text1.Top = CurrentCellLocation.Top + .Top
                Text1.BackColor = .CurrentCell.Style.BackColor
                Text1.ForeColor = .CurrentCell.Style.ForeColor
                'Make the text box visible
                Text1.Visible = True
                Text1.Focus()
            End With
        End If
    End Sub

    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Enter and Escape open nothing. F2 opens the editor holding the cell's value. Any other key
    ''' opens it empty and re-sends the typed character through SendKeys_Text, so that character
    ''' lands in Text1 as its first character.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Asc(KeyCode) <> Keys.Enter And Asc(KeyCode) <> Keys.Escape Then
            If Asc(KeyCode) = Keys.F2 And bF2Edit Then
                Activation_Item(2)

                'Place the value of the current cell in the text box 
                Text1.Text = DG.Item(Col, Row).Value
                ' Puts the caret after the text already in the box.
                SendKeys.Send("{End}")
            Else
                Activation_Item(2)

                Text1.Text = ""
                SendKeys.Send(SendKeys_Text(KeyCode))
                SendKeys.Send("{End}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Delete-then-insert with m counting saved rows, so gaps close up. Text in grid rows 0 and 3
    ''' is saved with Num 1 and 2. Quotes are doubled for the SQL literal.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Dim I As Integer

        Dim m As Integer = 1
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        ' Every Amount -1 row of this record goes before the grid is written back.
        Data_Delete("Stock_I", " Where [Amount] = -1 And [Number] = " & T_NumRec)

        With DG
            For I = 0 To .RowCount - 1
                If Not (.Item(0, I).Value = "") Then
                    Data_Insert("Stock_I", "[Number], [Num], [SDesc], [Amount], [Note]", T_NumRec & ", " & m & ", '" & Replace(CStr(.Item(0, I).Value), "'", "''") & "', -1, '" & Replace(CStr(.Item(1, I).Value), "'", "''") & "'")

                    m += 1
                End If
            Next
        End With

        Close_Net()
        Me.Cursor = Cursors.Default
        ' Resume Next lets every step run. The Err value left at the end is reported, and Ok is
        ' cleared so CmdExit keeps the form open.
        If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    ''' <summary>
    ''' Called from Load, which makes the exit prompt in CmdExit reachable.
    ''' </summary>
    Private Sub Majed()
        CmdSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Clears the preview and disables Cmd_Del first, so a row with no file name shows nothing.
    ''' </summary>
    Private Sub Load_Picx1(ByVal Row As Integer)
        On Error Resume Next
        Picx1.ImageLocation = "" : Picx1.Refresh()
        Cmd_Del.Enabled = False
        ' The path is Users_Text04 joined with the bare name in column 1.
        If DG.Item(1, Row).Value <> Nothing And DG.Item(1, Row).Value <> "" Then
            Cmd_Del.Enabled = True
            Picx1.Load(Users_Text04 & DG.Item(1, Row).Value)
        End If
    End Sub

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
            ' Only the bare file name is kept. The preview and double-click rebuild the path under
            ' Users_Text04, so a file from another folder is copied into that folder first.
            If Not IO.File.Exists(Users_Text04 & FrmMain.OpenFileDialog1.SafeFileName) Then IO.File.Copy(FrmMain.OpenFileDialog1.FileName, Users_Text04 & FrmMain.OpenFileDialog1.SafeFileName)
            DG.Item(1, DG.CurrentRow.Index).Value = FrmMain.OpenFileDialog1.SafeFileName

            Cmd_Del.Enabled = True
            Picx1.Load(Users_Text04 & DG.Item(1, DG.CurrentRow.Index).Value)
            ' An empty description takes the file name, so S_Save keeps the row instead of
            ' skipping it.
            If DG.Item(0, DG.CurrentRow.Index).Value = Nothing Or DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = FrmMain.OpenFileDialog1.SafeFileName
        End If

    End Sub

    ''' <summary>
    ''' Clears only the name in the grid. The copied file stays in the folder.
    ''' </summary>
    Private Sub Cmd_Del_Click(sender As System.Object, e As System.EventArgs) Handles Cmd_Del.Click
        On Error Resume Next
        DG.Item(1, DG.CurrentRow.Index).Value = ""
        Cmd_Del.Enabled = False
        Picx1.ImageLocation = "" : Picx1.Refresh()
    End Sub

    ''' <summary>
    ''' Process.Start opens the file with the shell's default program for its type.
    ''' </summary>
    Private Sub Picx1_DoubleClick(sender As Object, e As System.EventArgs) Handles Picx1.DoubleClick
        On Error Resume Next
        If DG.Item(1, DG.CurrentRow.Index).Value <> "" Then
            Process.Start(Users_Text04 & DG.Item(1, DG.CurrentRow.Index).Value)
        End If
    End Sub

    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        ' Asks only when Save is enabled and Users_Check(3) is True. Otherwise the form closes at
        ' once.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim R As Integer = MsgBox(LMessage(17), vbQuestion + vbOKCancel + vbAbortRetryIgnore, STitle)
            If R = vbCancel Then
                Exit Sub
            Else
                ' Preset True so that only an error reported by S_Save stops the close.
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If R = vbYes Then S_Save()
                Me.Cursor = Cursors.Default
                If Ok = True Then Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' F10 and F12 focus a button and send Enter to press it. F10 works only while Save is enabled.
    ''' </summary>
    Private Sub FrmSEA4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmSEA4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Ref()
        Majed()
    End Sub

    ''' <summary>
    ''' Enter commits and moves to column 0 of the next row unless the current row is last. Escape
    ''' discards the text. Up and Down commit, then pass the arrow to the grid.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)

                With DG
                    .Focus()
                    If .CurrentRow.Index + 1 <> .RowCount Then
                        .CurrentCell = DG.Rows(.CurrentRow.Index + 1).Cells(0)
                        Load_Picx1(.CurrentRow.Index)
                    End If
                End With
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)

                DG.Focus()
                SendKeys.Send("{Up}")

                ' SendKeys.Send does not wait for the key to be processed, so the preview row is
                ' worked out from the old row. Math.Max keeps it at 0 on the top row.
                Load_Picx1(Math.Max(DG.CurrentRow.Index - 1, 0))
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)

                DG.Focus()
                SendKeys.Send("{Down}")

                ' Predicts the row below from the row before the arrow is processed.
                Load_Picx1(DG.CurrentRow.Index + 1)
        End Select
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' An empty grid has no current cell to act on.
        If DG.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' Set only for the length of the call, so F2 means edit only when it comes from here.
            bF2Edit = True
            pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            bF2Edit = False

        ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
            DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value

        ElseIf e.KeyCode = Keys.Up And DG.CurrentRow.Index <> 0 Then
            Load_Picx1(DG.CurrentRow.Index - 1)
        ElseIf e.KeyCode = Keys.Down And DG.CurrentRow.Index + 1 <> DG.RowCount Then
            Load_Picx1(DG.CurrentRow.Index + 1)

        ElseIf e.KeyCode = Keys.Enter Then
            With DG
                ' Suppressing the key stops the grid's own Enter move, so the cursor moves once,
                ' to column 0 of the next row.
                e.SuppressKeyPress = True
                If .CurrentRow.Index + 1 <> .RowCount Then
                    .CurrentCell = DG.Rows(.CurrentRow.Index + 1).Cells(0)
                    Load_Picx1(.CurrentRow.Index)
                End If
                Application.DoEvents()
            End With
        End If
    End Sub

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click elsewhere while the editor is open commits the text to the recorded cell first.
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
        Load_Picx1(DG.CurrentRow.Index)
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Any typed character on the grid opens the editor. pEditGrid filters out Enter and
        ' Escape.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets grid-wide colours on every formatting event, giving rows alternating cyan and
        ' white.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        ' Blocks typing an apostrophe in the editor.
        If CStr(e.KeyChar) = "'" Then
            e.Handled = True
        End If
    End Sub
End Class
