''' <summary>
''' Lets the user edit a list of currencies (name, code and parity rate) stored in Stock_D for the
''' record numbered tNumInv, and saves the list back. On load, Ref fills the grid from the database
''' and Majed enables saving by permission. Key presses, F2, F4 or a double-click put a floating
''' text box or combo box over the current cell. Enter, the arrow keys or a click writes that value
''' back through PSetCellValue, and Escape discards it. S_Save deletes the record's currency rows
''' and reinserts every grid row whose currency name is filled. CardG_SP decides which column holds
''' tNumInv, both when loading and when saving.
''' </summary>
Public Class FrmSEA3

    ''' <summary>
    ''' Set True by CmdExit_Click before it saves. S_Save sets it False on an error, so the form
    ''' stays open when the save fails.
    ''' </summary>
    Dim Ok As Boolean
    Dim DS As New DataSet
    Dim bDoNotEdit As Boolean = False 'حالة الجدول ...
    ''' <summary>
    ''' The cell that was current when an editor opened. The value is written here even if the
    ''' current cell has moved since, for example after a click on another cell.
    ''' </summary>
    Dim LastCol, LastRow As Integer
    Dim i As Integer
#Region "حجم الجدول"
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            .Columns(1).Width = 80
            .Columns(2).Width = 80
            .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
#End Region

#Region "إسترجاع"
    Private Sub Ref()
        On Error Resume Next
        'مسح الداتا جريد ...
        Dim R As Integer
        With DG
            ' Removing index 0 RowCount times empties the grid, because the remaining rows shift
            ' up after each removal.
            For R = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
        End With 'With DG
        DG_Size()
        Dim J As Integer
        ' With CardG_SP, tNumInv is matched against NumInv and CodeB must be empty; otherwise it
        ' is matched against UPrice and CodeA must be empty. S_Save deletes with the same pair of
        ' conditions, so it replaces exactly the rows loaded here.
        If CardG_SP Then
            Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = " & tNumInv & " And [CodeB] = '' Order By [Money]", "Stock_D", DS)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_D] Where [UPrice] = " & tNumInv & " And [CodeA] = '' Order By [Money]", "Stock_D", DS)
        End If
        For J = 0 To DS.Tables("Stock_D").Rows.Count - 1
            With DG
                ' The grid grows by one row per record, so row J exists before its cells are
                ' written.
                .RowCount = .RowCount + 1
                .Item(0, J).Value = DS.Tables("Stock_D").Rows(J).Item("Money").ToString
                .Item(1, J).Value = DS.Tables("Stock_D").Rows(J).Item("Type").ToString
                .Item(2, J).Value = DS.Tables("Stock_D").Rows(J).Item("SolM").ToString
            End With 'With DG
        Next J
        ' Users cannot add rows, so 50 blank rows are appended as room for new rates; S_Save
        ' skips them while their currency is empty.
        DG.RowCount += 50
        ' DS is reused by Check_Evdario, so its rows are cleared once copied into the grid.
        DS.Clear()
    End Sub
#End Region

#Region "التعديل علي الجدول"
    Private Sub Check_Evdario(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' A currency name is looked up in ACC_Y. If it matches, all three cells of the row are
            ' filled from it (RMoney goes into the code column). If it doesn't match, the cell
            ' keeps its old value and the typed text is dropped. Other columns take the text as it
            ' is.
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
        End With 'With DG
    End Sub

    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                ' The rate column holds a number. Val reads the leading number, and 0 or text that
                ' isn't a number becomes 1. For example, "2.5x" gives 2.5 and "abc" gives 1.
                If Col = 2 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    If Val(.Item(Col, Row).Value) = 0 Then .Item(Col, Row).Value = 1
                Else
                    Check_Evdario(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            Else
                ' Only one editor is open at a time, so the combo box is checked only when the
                ' text box is hidden.
                If ACombo1.Visible Then
                    Check_Evdario(ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
            End If
            bDoNotEdit = False
        End With 'With DG
    End Sub

    ''' <summary>
    ''' A = 1 opens the combo box, used for the currency column. A = 2 opens the text box, used for
    ''' the other columns. Any other value only records the cell and sets bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG
                With .CurrentCell
                    Dim rRect As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 0 Then
                        ACombo1.MaxLength = 25
                    End If
                    ACombo1.Size = DG.CurrentCell.Size
                    ' The x position is mirrored across the grid. With a grid 400 wide and a cell
                    ' at left 0 and width 80, the editor sits at 320 plus DG.Left.
                    ACombo1.Left = (DG.Width - rRect.Width) - rRect.Left + DG.Left
                    ACombo1.Top = (rRect.Top + DG.Top)
                    ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With 'With .CurrentCell
            End With 'With DG
        ElseIf A = 2 Then
            With DG
                With .CurrentCell
                    Dim rRect As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    Text1.MaxLength = 10
                    Text1.Size = DG.CurrentCell.Size
                    Text1.Left = (DG.Width - rRect.Width) - rRect.Left + DG.Left
                    Text1.Top = (rRect.Top + DG.Top)
                    Text1.BackColor = DG.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With 'With .CurrentCell
            End With 'With DG
        End If
    End Sub

    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter and Escape (13 and 27) never open an editor.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' F2 keeps the cell's current value in the editor and moves the caret to its end.
            If Asc(KeyCode) = 113 And bF2Edit Then
                With DG
                    If Col = 0 Then
                        Read_SMoney(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    Else
                        Activation_Item(2)
                        Text1.Text = .Item(Col, Row).Value
                    End If
                    SendKeys.Send("{End}")
                End With 'With DG
            Else
                ' Any other key opens an empty editor, then the key is sent again so it becomes
                ' the first character typed.
                With DG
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
                End With 'With DG
            End If
        End If
    End Sub
#End Region

#Region "الحفظ"
#Region "إحداثيات"
    '0-  Money                  إسم العملة
    '1-  type                   تكويد العملة
    '2-  SolM                  سعر التعادل 
#End Region

    ''' <summary>
    ''' Rows with an empty currency name are skipped. Each saved row gets empty CodeA and CodeB,
    ''' F_Date formatted with S_Date, the currency name, Val of the rate and the code. The other
    ''' number column (NumInv or UPrice) is set to 0.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        If CardG_SP Then
            Data_Delete("Stock_D", " Where [NumInv] = " & tNumInv & " And [CodeB] = ''")
        Else
            Data_Delete("Stock_D", " Where [UPrice] = " & tNumInv & " And [CodeA] = ''")
        End If
        With DG
            Dim N As Integer
            For N = 0 To .RowCount - 1
                If .Item(0, N).Value <> "" Then
                    If CardG_SP Then
                        ' The values are in the same order in both branches; only the column list
                        ' differs. tNumInv goes into NumInv here and into UPrice in the other
                        ' branch.
                        Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", _
                                tNumInv & ", '" & "', '" & "', '" & Format(F_Date, S_Date) & "', " & _
                                0 & ", '" & Replace(CStr(.Item(0, N).Value), "'", "''") & "', " & Val(.Item(2, N).Value) & ", '" & Replace(CStr(.Item(1, N).Value), "'", "''") & "'")
                    Else
                        Data_Insert("Stock_D", "[UPrice], [CodeA], [CodeB], [Date], [NumInv], [Money], [SolM], [Type]", _
                                tNumInv & ", '" & "', '" & "', '" & Format(F_Date, S_Date) & "', " & _
                                0 & ", '" & Replace(CStr(.Item(0, N).Value), "'", "''") & "', " & Val(.Item(2, N).Value) & ", '" & Replace(CStr(.Item(1, N).Value), "'", "''") & "'")
                    End If
                End If
            Next N
        End With 'With DG
        Close_Net()
        Me.Cursor = Cursors.Default
        ' With Resume Next, a failing statement does not stop the loop. Err still holds the most
        ' recent error when this check runs.
        If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
#End Region

#Region "أصغر صلاحيه"
    Private Sub Majed()
        ' The save button, and with it F10, depends on the result of Users_CheckL(140).
        CmdSave.Enabled = Users_CheckL(140)
    End Sub
#End Region

#Region "أزرار"

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' The save prompt appears only when saving is allowed and Users_Check(3) is true;
        ' otherwise the form closes at once.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Acc As Integer
            ' OkCancel (1) plus AbortRetryIgnore (2) gives 3, the YesNoCancel button set. That is
            ' why the answers are compared with vbYes and vbCancel.
            Acc = MsgBox(LMessage(17), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
            ' Cancel leaves the form open and nothing is saved.
            If Acc = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor '
            ' Yes saves and then closes, unless the save fails; No closes without saving.
            If Acc = vbYes Then Call S_Save()
            Me.Cursor = Cursors.Default '
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
#End Region

#Region "DG"
    Private Sub FrmSEA3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F10 and F12 act by focusing a button and sending Enter. F10 is checked against
        ' CmdSave.Enabled, so it can't save when the button is disabled.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmSEA3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Ref runs before Majed, so the grid is filled whatever the user's permission.
        Ref()
        Majed()
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                ' When CCell returns -1, the cursor moves to the next row at column CCell(DG, -1);
                ' otherwise it moves to column i in the same row.
                If i = -1 Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1)) Else DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            Case Keys.Escape
                ' Escape hides the editor without writing its text to the cell.
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                ' Up and Down store the value, then send the same arrow to the grid so the cursor
                ' moves from the edited cell.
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
    ''' The combo box has no Up and Down cases, so the arrows stay with its own list.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1)) Else DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub

    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                bF2Edit = True
                ' Chr(113) is "q", the same character pEditGrid gets when q is typed. The flag set
                ' around this call tells the two apart.
                pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                Read_SMoney(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the row only from the grid. It leaves the database when S_Save
                ' rewrites all of the record's rows.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own Enter move and keeps Enter out of
                ' DG_KeyPress, so only the move below runs.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1)) Else DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                Application.DoEvents() ' للجدول الشبكي
            End If
        End If
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' A double-click opens an editor only in the currency column; other columns open when a
        ' key is typed.
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_SMoney(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then Call PSetCellValue(LastCol, LastRow) 'لو كان في خليه مفتوحة للتعديل عليها ثم تم رجوع المؤشر للجريد وتحديد أي خلية يكون التغيير في الخلية المفتوحة
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Every character typed in the grid goes to pEditGrid, which opens an editor unless the
        ' key is Enter or Escape.
        Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' The styles are set again on every formatting event, giving cyan rows that alternate with
        ' white ones.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
#End Region

#Region "خصائص"
    Private Sub Lines_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        ' A single quote can't be typed in either editor, which keeps it out of the names and
        ' codes used in the SQL text.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
#End Region
End Class
