''' <summary>
''' Builds an inventory-settlement grid from the rows of TempDG, lets the user type a new quantity
''' for each line, and saves the nonzero differences as a new Stock_F header record with Stock_G
''' lines. On load, Auto_Size fits the form to the main window and Ref fills DG, where each TempDG
''' row yields up to two lines, one per nonzero quantity column. Editing goes through the floating
''' Text1 box: pEditGrid opens it over column 8, Activation_Item remembers the cell in LastCol and
''' LastRow, and PSetCellValue writes the value back and derives the difference in hidden column 15.
''' S_Save reads only column 15, and its Ok flag tells the Save and Exit handlers whether to close
''' the form.
''' </summary>
Public Class FrmBNA2
    ''' <summary>
    ''' Outcome of the last S_Save call: True after a confirmed save, and False when the user
    ''' declines or an error is reported.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Shared loop and cell counters, used by S_Save and the key handlers; Ref declares its own
    ''' locals with these names.
    ''' </summary>
    Dim i As Integer, j As Integer
    ''' <summary>
    ''' Reused for each per-row Stock_A lookup in S_Save and cleared after each use.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Grid cell that Text1 is editing, fixed by Activation_Item so that later commits reach that
    ''' cell even after the current cell moves.
    ''' </summary>
    Dim LastCol As Integer, LastRow As Integer
    ''' <summary>
    ''' True while the Text1 editor is open over a cell; PSetCellValue and Escape reset it.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False

    Private Sub Auto_Size()
        '------------------------------------------------------------------
        On Error Resume Next

        Me.Top = 20
        Me.Left = 20

        ' Old grid width and form height are kept so the growth can be measured: if the form goes
        ' from 500 to 700 high, skh is 200, the grid gets 200 taller and the buttons move 200
        ' down.
        Dim skw As Integer = DG.Width
        Dim skh As Integer = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        DG.Width = Me.Width - 40
        skw = DG.Width - skw
        skh = Me.Height - skh

        DG.Height = DG.Height + skh
        CmdPrint.Top = CmdPrint.Top + skh
        CmdXLS.Top = CmdXLS.Top + skh
        CmdSave.Top = CmdSave.Top + skh
        ' CmdExit moves only vertically, while the other three buttons also shift by the width
        ' growth.
        CmdExit.Top = CmdExit.Top + skh

        CmdPrint.Left = CmdPrint.Left + skw
        CmdXLS.Left = CmdXLS.Left + skw
        CmdSave.Left = CmdSave.Left + skw
    End Sub
    '--------------------------------------------------------------------------------------------
    Private Sub S_Enabled()
        '-------------------------------------------------------------------------------------------
        On Error Resume Next

        ' Save, export and print need at least one grid row plus their permission; the two menu
        ' items depend on permission alone.
        If DG.RowCount > 0 Then
            CmdSave.Enabled = Users_CheckL(72)
            CmdXLS.Enabled = Users_CheckL(75)
            CmdPrint.Enabled = Users_CheckL(75)
        Else
            CmdSave.Enabled = False
            CmdXLS.Enabled = False
            CmdPrint.Enabled = False
        End If

        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
    End Sub
    '-----------------------------------------------------------------------------
    Private Sub Ref()
        '--------------------------------------------------------------------------
        On Error Resume Next

        Dim i As Integer, j As Integer, a As Integer = -1

        With DG
            .ColumnCount = 16

            .Columns(1).HeaderText = "المستودع"
            .Columns(2).HeaderText = "المجموعة"
            .Columns(3).HeaderText = "رمز المادة"
            .Columns(4).HeaderText = "إسم المادة"
            .Columns(5).HeaderText = "القياس"
            .Columns(6).HeaderText = "اللون"
            .Columns(7).HeaderText = "الكمية الحالية"
            .Columns(8).HeaderText = "الكمية الجديدة"
            .Columns(9).HeaderText = "الوحدة"
            .Columns(10).HeaderText = "السعر الإفرادي"
            .Columns(11).HeaderText = "السعر الإجمالي"
            .Columns(12).HeaderText = "نوع العملة"
            .Columns(13).HeaderText = "رمز العملة"
            .Columns(14).HeaderText = "سعر التعادل"
            .Columns(15).HeaderText = "كمية التسوية"
            Me.Cursor = Cursors.WaitCursor

            ' RowCount is read once when the loop starts, so removing row 0 that many times
            ' empties the grid.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            For j = 0 To TempDG.RowCount - 1
                ' Column 18 and column 35 of TempDG are checked separately, so one source row adds
                ' zero, one or two grid lines, each with its own quantity and unit.
                If Val(TempDG(18, j).Value) <> 0 Then
                    .RowCount = .RowCount + 1
                    a = a + 1
                    .Item(0, a).Value = TempDG(0, j).Value 'num
                    ' When TempDG's column 1 is hidden, the line takes the user's default stock
                    ' instead.
                    If TempDG(1, j).Visible = True Then .Item(1, a).Value = TempDG(1, j).Value Else .Item(1, a).Value = Users_Stock 'stock

                    .Item(6, a).Value = "" 'color
                    .Item(2, a).Value = TempDG(2, j).Value
                    .Item(3, a).Value = TempDG(3, j).Value
                    .Item(4, a).Value = TempDG(4, j).Value
                    .Item(5, a).Value = TempDG(7, j).Value
                    .Item(7, a).Value = TempDG(12, j).Value 'qtd
                    .Item(9, a).Value = TempDG(13, j).Value 'unit

                    ' Unit price is looked up by item code and unit using the user's
                    ' purchase-price setting and currency; columns 12 to 14 then copy that
                    ' currency's name, symbol and rate.
                    .Item(10, a).Value = Get_UPrice(.Item(3, a).Value, "", .Item(9, a).Value, _
                    Users_PurPrice, Users_SolM1, Users_Money1, True)

                    .Item(12, a).Value = Users_Money1
                    .Item(13, a).Value = Users_RmzMoney1
                    .Item(14, a).Value = Users_SolM1

                    ' Row headers count the added lines from 1, independent of the TempDG row
                    ' index.
                    .Rows(a).HeaderCell.Value = (a + 1).ToString()
                End If

                ' Second line for the same item, built the same way from quantity column 35 and
                ' unit column 36.
                If Val(TempDG(35, j).Value) <> 0 Then
                    .RowCount = .RowCount + 1
                    a = a + 1

                    .Item(0, a).Value = TempDG(0, j).Value 'num
                    If TempDG(1, j).Visible = True Then .Item(1, a).Value = TempDG(1, j).Value Else .Item(1, a).Value = Users_Stock 'stock

                    .Item(6, a).Value = "" 'color
                    .Item(2, a).Value = TempDG(2, j).Value
                    .Item(3, a).Value = TempDG(3, j).Value
                    .Item(4, a).Value = TempDG(4, j).Value
                    .Item(5, a).Value = TempDG(7, j).Value
                    .Item(7, a).Value = TempDG(35, j).Value 'qtd
                    .Item(9, a).Value = TempDG(36, j).Value 'unit
                    .Item(10, a).Value = Get_UPrice(.Item(3, a).Value, "", .Item(9, a).Value, _
                    Users_PurPrice, Users_SolM1, Users_Money1, True)

                    .Item(12, a).Value = Users_Money1
                    .Item(13, a).Value = Users_RmzMoney1
                    .Item(14, a).Value = Users_SolM1

                    .Rows(a).HeaderCell.Value = (a + 1).ToString()
                End If

                ' Lets the window repaint while a long TempDG is copied.
                Application.DoEvents()
            Next

            ' Column 0 holds the record number read by S_Save and the right-click menu; column 11
            ' is never filled, and column 15 stays empty until a new quantity is committed.
            DG.Columns(0).Visible = False
            DG.Columns(1).Width = 100
            DG.Columns(2).Width = 120
            DG.Columns(3).Width = 90
            .Columns(5).Visible = False
            .Columns(6).Visible = False
            DG.Columns(7).Width = 70
            DG.Columns(8).Width = 70
            DG.Columns(9).Width = 55
            DG.Columns(10).Width = 70
            DG.Columns(11).Visible = False
            DG.Columns(12).Width = 100
            DG.Columns(13).Width = 55
            DG.Columns(14).Width = 55
            DG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DG.Columns(15).Visible = False
            DS.Clear()
        End With

        S_Enabled()
        Me.Cursor = Cursors.Default
    End Sub
    '------------------------------------------------------------------------------------------------------
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        ' Runs when an edit is committed; if Text1 is already hidden, nothing is written and only
        ' bDoNotEdit is reset.
        On Error Resume Next

        With DG
            If Text1.Visible = True Then
                .Item(Col, Row).Value = Val(Text1.Text)

                ' The settlement quantity is current minus new, e.g. current 10 and typed 7 give
                ' 3; a typed value above the current quantity gives a negative result.
                .Item(15, Row).Value = Math.Round(Val(.Item(7, Row).Value) - Val(Text1.Text), Users_Digits)

                Text1.Visible = False
            End If

            bDoNotEdit = False
        End With
    End Sub
    '---------------------------------------------------------------------------------------------------------------
    Private Sub Activation_Item()
        On Error Resume Next
        bDoNotEdit = True

        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        ' Text1's Left mirrors the cell's horizontal position within the grid: grid width 800,
        ' cell left 100 and width 70 give 630 plus DG.Left.
        Dim offset As Rectangle = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)
        Text1.Size = DG.CurrentCell.Size
        Text1.Left = DG.Width - offset.Width - offset.Left + DG.Left
        Text1.Top = offset.Top + DG.Top

        Text1.BackColor = DG.CurrentCell.Style.BackColor
        Text1.ForeColor = DG.CurrentCell.Style.ForeColor

        Text1.Visible = True
        Text1.Focus()

    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    '-----------------------------------------------------------
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        '------------------------------------------------------------------------------------------------------
        On Error Resume Next
        '-----------------------------------
        If Col = 8 Then
            '-------------------
            If Asc(KeyCode) <> Keys.Enter And _
            Asc(KeyCode) <> Keys.Escape Then
                '-------------------------------------
                If (Asc(KeyCode) = Keys.F2) And bF2Edit Then    'edit mode
                    ' F2 loads the cell's current value and moves the caret to its end, so the
                    ' value can be corrected.
                    Activation_Item()
                    Text1.Text = DG.Item(Col, Row).Value
                    SendKeys.Send("{End}")
                Else    'new enter
                    ' Any other key starts a fresh entry: the box is cleared and the pressed key
                    ' is replayed into it as its first character.
                    Activation_Item()
                    Text1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If

        End If
    End Sub
    '---------------------------------------------------
    Private Function SqlText(ByVal Value As Object) As String
        ' Doubles single quotes so that a value can sit inside a quoted SQL literal.
        Return Replace(Convert.ToString(Value), "'", "''")
    End Function
    '---------------------------------------------------
    Private Sub S_Save()
        On Error Resume Next
        Dim Num As Integer
        Dim SNum As String = ""
        Dim sTot As Double = 0

        If MsgBox(LMessage(25), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            ' Fetches the document number and its text form used in the Stock_F update below.
            Read_NumB_Stock_F("إخراج", Num, SNum)

            T_NumRec = Add_Rec_Empty(13, "Stock_F") 'إضافة سجل جديد

            Ok = True
            ' NumP numbers the saved lines from 1 and only rises for rows that are actually
            ' inserted.
            NumP = 1

            SDate.Value = Now.Date

            With DG
                For i = 0 To .RowCount - 1
                    ' Rows with a zero or empty settlement quantity are skipped; if all are zero,
                    ' the header is still updated with a total of 0.
                    If Val(.Item(15, i).Value) <> 0 Then
                        ' The Gather value for the line comes from the first Stock_A row with the
                        ' same code.
                        Read_To_DataSet("SELECT * FROM [Stock_A] " & _
                        "Where [Code] = '" & SqlText(.Item(3, i).Value) & "'", "Stock_A", DS)

                        ' Qty is the settlement quantity, not the new count; Total is Qty times
                        ' the unit price rounded, e.g. 3 at 2.5 gives 7.5, and both dates are
                        ' today.
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], " & _
                        "SGroup , [NumCode], [Code], [Name], [Serial], " & _
                        "[BarCode], [Note], [Mensure], [Color], [Date1], [Date2], " & _
                        "[Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], " & _
                        "[TVAT], [SolRet], [Gather]", _
                        T_NumRec & ", " & NumP & ", '" & SqlText(.Item(1, i).Value) & "', '" & _
                        SqlText(.Item(2, i).Value) & "', " & Val(.Item(0, i).Value) & ", '" & _
                        SqlText(.Item(3, i).Value) & "', '" & SqlText(.Item(4, i).Value) & "'," & _
                        " '', '', '', '" & SqlText(.Item(5, i).Value) & "', '" & SqlText(.Item(6, i).Value) & _
                        "', '" & Format(SDate.Value, S_Date) & "', '" & Format(SDate.Value, S_Date) & "', '" & SqlText(.Item(9, i).Value) & "', '', 0, 0, " & _
                        Val(.Item(15, i).Value) & ", " & Val(.Item(10, i).Value) & ", " & _
                        Math.Round(Val(.Item(15, i).Value) * Val(.Item(10, i).Value), Users_Digits) & ", 0, 0, " & _
                        Change_To_String(DS.Tables("Stock_A").Rows(0)!Gather.ToString()))

                        ' The running total adds unrounded products and is rounded once after the
                        ' loop, so it can differ slightly from the sum of the rounded line totals.
                        sTot = sTot + (Val(.Item(15, i).Value) * Val(.Item(10, i).Value))
                        DS.Tables("Stock_A").Clear()
                        NumP = NumP + 1
                    End If
                Next
            End With

            sTot = Math.Round(sTot, Users_Digits)

            ' Fills the empty Stock_F record created above with the document number, type, total,
            ' and the user's currency and price settings.
            Data_UpDate("Stock_F", "[NumB] = " & Num & ", [NumInv] = '" & SNum & "', [CodeInv] = 2, [NoInv] = 'إخراج', " & _
            "[NoInvE] = 'Products Out', [Total] = " & sTot & ", [SolNet] = " & sTot & ", " & _
            "[Money] = '" & Users_Money1 & "', [RMoney] = '" & Users_RmzMoney1 & "', [SolM] = " & Users_SolM1 & ", " & _
                                   "[TSale] = '" & Users_PurPrice & "', [TSaleE] = '" & To_English(Users_PurPrice) & "'", " Where [Number] = " & T_NumRec)

            Close_Net()
            Me.Cursor = Cursors.Default
            ' Errors are skipped inside the block; if Err still holds one here, Ok turns False and
            ' the message is shown, so the caller keeps the form open.
            If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Else
            Ok = False
        End If
    End Sub
    '-------------------------------------------------------------------
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXLS.Click
        ' The export dialog receives this grid itself and runs modally.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    ' -----------------------------------------------------------------------------
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Header and Footer are set first for the shared printer class to use when printing the
        ' grid.
        Header = "* تسوية الجرد *"
        Footer = ""
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    '---------------------------------------------------------------------
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
        If Ok Then
            ' After a successful save, the follow-up form opens modally with tNoInv and
            ' New_Edit(9) set for it, and this form closes once it returns.
            Dim F As New FrmSNA1
            tNoInv = "إخراج"
            New_Edit(9) = CmdSave.Enabled
            F.ShowDialog(Me)

            Me.Close()
        End If
    End Sub
    '----------------------------------------------------------------------
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' The save prompt appears only while saving is possible and the user setting
        ' Users_Check(3) asks for it; otherwise the form closes at once.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim A As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + _
            MsgBoxStyle.Question, STitle)
            If A = vbCancel Then
                Exit Sub
            End If

            ' Preset so that answering No closes without saving. If the user declines S_Save's own
            ' confirmation or the save fails, Ok becomes False and the form stays open.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If A = vbYes Then S_Save()
            Me.Cursor = Cursors.Default

            If Ok = True Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub
    '-------------------------------------------------------------------------
    Private Sub FrmBNA2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '----------------------------------------------------------------------------
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            ' F10 and F12 press the buttons through focus plus a sent Enter; F10 does nothing
            ' while saving is disabled.
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    '------------------------------------------------------------------
    Private Sub FrmBNA2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sizing runs before filling, so Ref's column widths apply to the resized grid.
        Call Auto_Size()
        Call Ref()
    End Sub
    '--------------------------------------------------------------------
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        '--------------------------------------------------------------------------------
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                ' Commits to the remembered cell, then moves on: when CCell returns -1 the current
                ' cell goes to the next row at the column CCell gives for -1.
                PSetCellValue(LastCol, LastRow)

                DG.Focus()

                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape closes the editor without writing, so the cell keeps its old value.
                bDoNotEdit = False

                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                ' Up and Down commit first, then send the arrow key to the grid so the selection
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
    '-----------------------------------------------------------------------------------------------------
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        '-------------------------------------------------------------------------------------------------------------------
        On Error Resume Next
        If DG.RowCount > 0 Then
            'edit mode
            If (e.KeyCode = Keys.F2) Then
                ' bF2Edit is True only during this call, so a typed q reaching pEditGrid from
                ' KeyPress is treated as a new entry.
                bF2Edit = True
                pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf (e.KeyCode = Keys.F8) Then
                ' F8 deletes the current line from the grid only; a deleted line is no longer
                ' saved.
                DG.Rows.RemoveAt((DG.CurrentRow.Index))
            ElseIf e.KeyCode = Keys.Enter Then
                ' The grid's own Enter handling is suppressed so the same CCell navigation as
                ' Text1 applies.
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
    '-----------------------------------------------------------------------------------------------------------------
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        '----------------------------------------------------------------------------------------------------------------
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    '--------------------------------------------------------------------------------------------------------------
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        '------------------------------------------------------------------------------------------------------
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    '-------------------------------------------------
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets grid-wide colors on every formatting event, giving alternating green and white
        ' rows.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        ' Rows with no item code in column 3 get no popup menu.
        If DG.Item(3, DG.CurrentRow.Index).Value = "" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' The item code, group and record number go to globals for the popup menu's handlers;
            ' this overwrites T_NumRec, which S_Save resets before using it.
            tCode = DG.Item(3, DG.CurrentRow.Index).Value
            tGroup = DG.Item(2, DG.CurrentRow.Index).Value
            T_NumRec = DG.Item(0, DG.CurrentRow.Index).Value
        End If
    End Sub
    '------------------------------------------------------------------------------
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        ' Single quotes are blocked in the editor; Val still reduces any other text to a number on
        ' commit.
        If e.KeyChar = "'"c Then
            e.Handled = True
        End If
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------
    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        '-------------------------------------------------------------------------------------------------------------
        On Error Resume Next
        Dim A As New FrmBNA1
        ' Globals are reset before the item form opens; Users_Check(10) chooses between modeless
        ' and modal display.
        Is_Save(3) = False
        GSearch(1) = ""

        New_Edit(3) = Users_CheckL(12)

        If Users_Check(10) Then A.Show(Me) Else A.ShowDialog(Me)
    End Sub
    '-----------------------------------------------------------------------------------------------
    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        '------------------------------------------------------------------------------------------------
        Dim A As New FrmBAA44

        ' Measure and color filters are cleared before the movement form opens, modeless or modal
        ' by the same setting as Edit_E.
        tMensure = ""
        tColor = ""

        If Users_Check(10) Then A.Show(Me) Else A.ShowDialog(Me)
    End Sub
End Class
