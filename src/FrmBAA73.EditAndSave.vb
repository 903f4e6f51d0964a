' Lets the user edit the rows of DG in place and then writes them to the ACC_S and Stock_J tables.
' Keys, clicks and double-clicks on DG open one of two floating editors over the current cell:
' ACombo1 with fixed choices for columns 0 and 4, or Text1 for the other columns. Activation_Item
' places the editor and records LastCol, LastRow and bDoNotEdit, and PSetCellValue later writes
' the edited value back to that recorded cell. Each committed edit, and each F8 row deletion,
' calls SumNumbers, which recomputes every total from DG's rows. CmdSave_Click reuses or creates
' the ACC_S record for NumInv, rewrites its Stock_J lines from DG and stores those totals, so they
' must be current before saving.
Partial Public Class FrmBAA73
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True only while DG_KeyDown handles F2. This lets pEditGrid tell the F2 key code, 113, apart
    ''' from a typed "q", whose character code is also 113.
    ''' </summary>
    Private bF2Edit As Boolean

    ' SendKeys reads + ^ % ~ ( ) { } as commands, so these characters are sent in braces. Unlike
    ' SendKeys_Text, brackets go bare, which Mono's SendKeys takes and refuses in braces.
    Private Function SendKeysText(ByVal C As Char) As String
        ' For example, "(" returns "{(}" and "a" returns "a".
        If "+^%~(){}".IndexOf(C) >= 0 Then Return "{" & C & "}"
        Return CStr(C)
    End Function

    ''' <summary>
    ''' Callers pass LastCol and LastRow, so the value reaches the cell the editor was opened for,
    ''' even if the current cell has moved since. Under On Error Resume Next, a failing step is
    ''' skipped and the steps after it still run.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Dim n As Integer
        With DG
            If Text1.Visible Then
                ' Columns 2 and 3 are stored through Val, so "12.5abc" becomes 12.5 and "" becomes
                ' 0. Other columns keep the raw text.
                If Col = 2 Or Col = 3 Then .Item(Col, Row).Value = Val(Text1.Text) Else .Item(Col, Row).Value = Text1.Text
                SumNumbers()
                Text1.Visible = False
            Else
                If ACombo1.Visible Then
                    ' The combo value is written only when its text equals one of the listed
                    ' items. Typed text that matches no item leaves the cell unchanged, but the
                    ' combo is still hidden below.
                    For n = 0 To ACombo1.Items.Count - 1
                        If ACombo1.Text = ACombo1.Items.Item(n) Then
                            .Item(Col, Row).Value = ACombo1.Text
                            ' Picking an order label also sets its code in column 5 (08, 09 or
                            ' 10). Picking a payment label sets its code in column 6 (0, 1 or 2).
                            ' SumNumbers and the save read these codes, not the labels.
                            If .Item(Col, Row).Value = "طاولات" Then
                                .Item(5, Row).Value = "08"
                            ElseIf .Item(Col, Row).Value = "سفري" Then
                                .Item(5, Row).Value = "09"
                            ElseIf .Item(Col, Row).Value = "توصيل" Then
                                .Item(5, Row).Value = "10"
                            ElseIf .Item(Col, Row).Value = "نقداً" Then
                                .Item(6, Row).Value = 0
                            ElseIf .Item(Col, Row).Value = "بطاقة إئتمان" Then
                                .Item(6, Row).Value = 1
                            ElseIf .Item(Col, Row).Value = "على الحساب" Then
                                .Item(6, Row).Value = 2
                            End If
                            SumNumbers()
                        End If
                    Next n
                    ACombo1.Visible = False
                End If
            End If
        End With
        ' Cleared here so that DG_CellClick sees no pending edit.
        bDoNotEdit = False
    End Sub
    ''' <summary>
    ''' A=1 shows ACombo1 and A=2 shows Text1 over DG's current cell. Callers fill the combo's items
    ''' before this call and set its text after it. Any other value of A only records the cell and
    ''' sets bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        ' Set before the editor appears, so a click on DG commits the edit through PSetCellValue
        ' to the cell position saved here.
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            '--1------------------------------------------------------------1---
            Dim Rect As Rectangle
            '-----------------------------------------------------------
            With DG.CurrentCell
                ' With cutOverflow True, Rect covers only the visible part of the cell. For a
                ' partly scrolled cell it can therefore be smaller than the cell Size used for the
                ' editor below.
                Rect = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            '-----------------------------------------------------------
            ACombo1.MaxLength = 20
            ACombo1.Size = DG.CurrentCell.Size
            ' Mirrors the cell's horizontal position across DG. With DG.Left 10, DG.Width 500,
            ' Rect.Left 20 and Rect.Width 100, Left = 500 - 100 - 20 + 10 = 390, so the combo's
            ' right edge at 490 sits 20 pixels inside DG's right edge at 510.
            ACombo1.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
            ' Adding DG.Top turns the cell's top, measured inside DG, into the coordinates DG
            ' itself is placed in.
            ACombo1.Top = (Rect.Top + DG.Top)
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ' Focus is needed so that the keys pEditGrid sends through SendKeys land in this
            ' editor.
            ACombo1.Focus()
            '--------------------------------------------------------------------
        ElseIf A = 2 Then
            '--2------------------------------------------------------------1---
            Dim Rect As Rectangle
            '-----------------------------------------------------------
            With DG.CurrentCell
                Rect = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            '-----------------------------------------------------------
            If LastCol = 1 Then
                ' Column 1 accepts up to 255 characters. Every other text column, including the
                ' numeric ones, is limited to 12.
                Text1.MaxLength = 255
            Else
                Text1.MaxLength = 12
            End If
            Text1.Size = DG.CurrentCell.Size
            ' Same mirroring across DG as for ACombo1 above.
            Text1.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
            Text1.Top = Rect.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End If
        '--------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Enter (13) and Escape (27) do nothing here. F2 opens the editor on the cell's current value,
    ''' and any other character opens it empty and replays that character into it. Columns 0 and 4
    ''' get ACombo1 with their fixed choices; every other column gets Text1.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' No editor opens unless Users_Check(22) passes. Insert, F4, F8 and double-click check the
        ' same number.
        If Not Users_Check(22) Then Exit Sub
        If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
            If Asc(KeyCode) = 113 And bF2Edit Then
                '--1-----------------------------------------------------
                If Col = 0 Then
                    ACombo1.Items.Clear()
                    '----------------------------------------------------
                    ACombo1.Items.Add("طاولات")
                    ACombo1.Items.Add("سفري")
                    ACombo1.Items.Add("توصيل")
                    '----------------------------------------------------
                    Activation_Item(1)
                    ' Set after Activation_Item, which leaves the combo text alone, so the combo
                    ' starts with the cell's current value.
                    ACombo1.Text = DG.Item(Col, Row).Value
                    '------------F2-----------------------------------------
                ElseIf Col = 4 Then
                    ACombo1.Items.Clear()
                    '----------------------------------------------------
                    ACombo1.Items.Add("نقداً")
                    ACombo1.Items.Add("بطاقة إئتمان")
                    ACombo1.Items.Add("على الحساب")
                    '----------------------------------------------------
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                    '----------------------------------------------------
                Else
                    '----------------------------------------------------
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                    ' Moves the caret to the end of the loaded text.
                    SendKeys.Send("{End}")
                End If
            Else
                '----------------------------------------------------
                If Col = 0 Then
                    ACombo1.Items.Clear()
                    '----------------------------------------------------
                    ACombo1.Items.Add("طاولات")
                    ACombo1.Items.Add("سفري")
                    ACombo1.Items.Add("توصيل")
                    '----------------------------------------------------
                    Activation_Item(1)
                    ' Cleared first so the typed character, replayed once the editor has focus,
                    ' becomes the whole new value. For example, typing "7" on column 2 opens Text1
                    ' holding "7".
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeysText(KeyCode))
                    '------------F2-----------------------------------------
                ElseIf Col = 4 Then
                    ACombo1.Items.Clear()
                    '----------------------------------------------------
                    ACombo1.Items.Add("نقداً")
                    ACombo1.Items.Add("بطاقة إئتمان")
                    ACombo1.Items.Add("على الحساب")
                    '----------------------------------------------------
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeysText(KeyCode))
                    '----------------------------------------------------
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(SendKeysText(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' P02, P06, P09, P10 and CmdSave are enabled only while DG has rows. P06, P09 and P10 also
    ''' need a NumInv value, which CmdSave_Click fills in, so rerunning this after a save enables
    ''' them.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P02.Enabled = True
            P06.Enabled = True
            P09.Enabled = True
            P10.Enabled = True
            CmdSave.Enabled = True
        Else
            P02.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            CmdSave.Enabled = False
        End If
        '--------------------------------------------------------------
        If NumInv.Text = "" Then
            P06.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Column 2 is the row amount, column 3 a percentage, column 5 the order code and column 6 the
    ''' payment code. For example, a row with amount 100, percentage 15, code "09" and payment 0
    ''' adds 100 to Takeaway, 100 to Money and 100 * 15 / 100 = 15 to NoInv. It adds nothing to
    ''' NoVAT because its percentage is not zero.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Eatin = 0
        Takeaway = 0
        Delivery = 0
        '----------------------------------------------
        NoInv.Text = 0
        ' Everything is reset first, so an empty DG leaves all totals at zero. The rounding below
        ' runs only when rows exist.
        NoVAT = 0
        Money.Text = 0
        SolM.Text = 0
        RMoney.Text = 0
        Total.Text = 0
        '----------------------------------------------
        Dim i As Integer
        If DG.RowCount > 0 Then
            For i = 0 To DG.RowCount - 1
                If DG.Item(5, i).Value = "08" Then
                    Eatin = Eatin + Val(DG.Item(2, i).Value)
                ElseIf DG.Item(5, i).Value = "09" Then
                    Takeaway = Takeaway + Val(DG.Item(2, i).Value)
                ElseIf DG.Item(5, i).Value = "10" Then
                    Delivery = Delivery + Val(DG.Item(2, i).Value)
                End If
                '------------------------------------------------
                If Val(DG.Item(6, i).Value) = 0 Then
                    Money.Text = Val(Money.Text) + Val(DG.Item(2, i).Value)
                ElseIf Val(DG.Item(6, i).Value) = 1 Then
                    SolM.Text = Val(SolM.Text) + Val(DG.Item(2, i).Value)
                ElseIf Val(DG.Item(6, i).Value) = 2 And DG.Item(1, i).Value = "غير مسدد" Then
                    RMoney.Text = Val(RMoney.Text) + Val(DG.Item(2, i).Value)
                End If
                '------------------------------------------------
                NoInv.Text = Val(NoInv.Text) + (Val(DG.Item(2, i).Value) * Val(DG.Item(3, i).Value) / 100)
                '------------------------------------------------
                If DG.Item(1, i).Value = "ضريبة" Then NoInv.Text = Val(NoInv.Text) + Val(DG.Item(2, i).Value)
                '------------------------------------------------
                If Val(DG.Item(3, i).Value) = 0 And DG.Item(1, i).Value <> "حسم" And DG.Item(1, i).Value <> "ضريبة" And DG.Item(1, i).Value <> "إضافي" Then NoVAT = NoVAT + Val(DG.Item(2, i).Value)
                '------------------------------------------------
            Next i
            NoVAT = Math.Round(NoVAT, Users_Digits)
            '---------------------------------------
            Eatin = Math.Round(Eatin, Users_Digits)
            Takeaway = Math.Round(Takeaway, Users_Digits)
            Delivery = Math.Round(Delivery, Users_Digits)
            '---------------------------------------
            SolM.Text = Math.Round(Val(SolM.Text), Users_Digits)
            Money.Text = Math.Round(Val(Money.Text), Users_Digits)
            RMoney.Text = Math.Round(Val(RMoney.Text), Users_Digits)
            ' Total is built from the already rounded parts. With two digits, 10.004 and 5.004
            ' round to 10 and 5 and give 15, whereas rounding their raw sum 15.008 would give
            ' 15.01.
            Total.Text = Math.Round(Val(Money.Text) + Val(SolM.Text) + Val(RMoney.Text), Users_Digits)
            '---------------------------------------
            NoInv.Text = Math.Round(Val(NoInv.Text), Users_Digits)
            '---------------------------------------
        End If
        ' Placed outside the RowCount check so the labels drop back to 0 after the last row is
        ' deleted.
        SEatin.Text = "طاولات : " & Eatin
        STakeaway.Text = "سفري : " & Takeaway
        SDelivery.Text = "توصيل : " & Delivery
    End Sub
    ''' <summary>
    ''' F5 calls Ref. Insert adds a row directly below the current one.
    ''' </summary>
    Private Sub FrmBAA73_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then Call Ref()
        '--------------------------------------------------------
        If e.KeyCode = Keys.Insert And Users_Check(22) Then
            If DG.RowCount > 0 Then
                ' The new row goes below, so DG.CurrentRow still points at the source row while
                ' its columns 0, 4, 5 and 6 are copied. Those columns hold the order and payment
                ' labels with their codes.
                DG.Rows.Insert(DG.CurrentRow.Index + 1)
                '-------------------------------------------------------
                DG.Item(0, DG.CurrentRow.Index + 1).Value = DG.Item(0, DG.CurrentRow.Index).Value
                DG.Item(4, DG.CurrentRow.Index + 1).Value = DG.Item(4, DG.CurrentRow.Index).Value
                DG.Item(5, DG.CurrentRow.Index + 1).Value = DG.Item(5, DG.CurrentRow.Index).Value
                DG.Item(6, DG.CurrentRow.Index + 1).Value = DG.Item(6, DG.CurrentRow.Index).Value
                '---------------------------------------------------------------------
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
            End If
        End If
    End Sub
    Private Sub FrmBAA73_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Is_SP is held False while NumInv's items change and set back to True afterwards.
        ' CmdSave_Click wraps its own NumInv change the same way.
        Is_SP = False
        Read_Text(NumInv, "ACC_S", "NumInv")
        ' The empty item lets NumInv be set back to no value, which CmdSave_Click treats as a new
        ' record.
        NumInv.Items.Add("")
        Is_SP = True
        '---------------------------------------------------------------
        SDate.Value = Now.Date
    End Sub
    Private Sub FrmBAA73_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' DT is cleared however the form gets closed, including through P01.
        DT.Clear()
    End Sub
    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case CInt(e.KeyCode)
            ' Enter commits, then moves within the same row to the column CCell returns for the
            ' current one. When CCell returns -1, the move goes to the next row, at the column
            ' CCell(DG, -1) returns.
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                '--------------------------------------------------------------
                DG.Focus()
                ' i is the same field CmdSave_Click later uses for NumB.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                '-------------------------------------------------------------------------------------
            Case Keys.Escape
                '-------------------------------------------------------------------------------------
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
                '-------------------------------------------------------------------------------------
            Case Keys.Up
                '-------------------------------------------------------------------------------------
                Call PSetCellValue(LastCol, LastRow)
                '-------------------------------------------------------------------------------------
                DG.Focus()
                ' The edit is already committed. The arrow key is replayed to DG once it has
                ' focus, so the current cell moves just as a plain arrow press would.
                SendKeys.Send("{Up}")
                '-------------------------------------------------------------------------------------
            Case Keys.Down
                '-------------------------------------------------------------------------------------
                Call PSetCellValue(LastCol, LastRow)
                '-------------------------------------------------------------------------------------
                DG.Focus()
                SendKeys.Send("{Down}")
                '-------------------------------------------------------------------------------------
        End Select
    End Sub
    ''' <summary>
    ''' Enter and Escape work as in Text1_KeyDown. Arrow keys are left to the combo itself.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case CInt(e.KeyCode)
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                '--------------------------------------------------------------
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
    ''' Handles the command and navigation keys only while DG has rows. Typed characters reach
    ''' pEditGrid through DG_KeyPress instead.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            '--------------------------------------------------------
            If e.KeyCode = Keys.F2 Then
                bF2Edit = True
                ' Chr(e.KeyCode) turns Keys.F2 into character code 113, which pEditGrid checks
                ' together with bF2Edit.
                Call pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F8 And Users_Check(22) Then
                ' F8 removes the current row and recomputes the totals at once.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SumNumbers()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 And Users_Check(22) Then
                ACombo1.Items.Clear()
                '----------------------------------------------------
                ACombo1.Items.Add("طاولات")
                ACombo1.Items.Add("سفري")
                ACombo1.Items.Add("توصيل")
                '----------------------------------------------------
                Activation_Item(1)
                ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
                '------------F2-----------------------------------------
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 And Users_Check(22) Then
                ACombo1.Items.Clear()
                '----------------------------------------------------
                ACombo1.Items.Add("نقداً")
                ACombo1.Items.Add("بطاقة إئتمان")
                ACombo1.Items.Add("على الحساب")
                '----------------------------------------------------
                Activation_Item(1)
                ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
                '----------------------------------------------------
                '==============================================
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops DG's own Enter move, so only the CCell-based move
                ' below happens. It also keeps the Enter from reaching DG_KeyPress.
                e.SuppressKeyPress = True
                '-----------------------------------------
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                '------------------------------------------------
                Application.DoEvents()
                '==============================================
            End If
            '--------------------------------------------------------
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking a cell in column 0 or 4 opens ACombo1 with that column's choices and the
    ''' cell's value. Other columns do nothing here.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 0 And Users_Check(22) Then
            ACombo1.Items.Clear()
            '----------------------------------------------------
            ACombo1.Items.Add("طاولات")
            ACombo1.Items.Add("سفري")
            ACombo1.Items.Add("توصيل")
            '----------------------------------------------------
            Activation_Item(1)
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 4 And Users_Check(22) Then
            ACombo1.Items.Clear()
            '----------------------------------------------------
            ACombo1.Items.Add("نقداً")
            ACombo1.Items.Add("بطاقة إئتمان")
            ACombo1.Items.Add("على الحساب")
            '----------------------------------------------------
            Activation_Item(1)
            ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        On Error Resume Next
        ' bDoNotEdit is True while an editor is open, so a click elsewhere on DG commits that edit
        ' to LastCol and LastRow, the cell it was opened for.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        On Error Resume Next
        ' Every typed character passes through here, and pEditGrid ignores Enter and Escape.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs on every formatting event and sets rows to alternate between cyan and white.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Saves only after a Yes answer. If NumInv names an existing ACC_S record, its NumB and Number
    ''' are reused and its Stock_J lines are deleted; otherwise a new ACC_S record is added and
    ''' named "Z" followed by i. Each DG row is then inserted into Stock_J, and the record is
    ''' updated with the totals from SumNumbers.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        On Error GoTo SaveError
        If MsgBox(LMessage(31), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            '-------------------------------------------------------
            If NumInv.Text <> "" Then
                ' Doubling single quotes keeps NumInv's text inside the SQL string literal.
                Read_To_DataSet("SELECT * FROM [ACC_S] Where [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "ACC_S", DS)
                If DS.Tables("ACC_S").Rows.Count > 0 Then
                    i = DS.Tables("ACC_S").Rows(0).Item("NumB").ToString
                    T_NumRec = DS.Tables("ACC_S").Rows(0).Item("Number").ToString
                    ' Deleting the old lines first lets the loop below write the current DG in
                    ' full, without leaving behind lines for rows already removed from DG.
                    Data_Delete("Stock_J", " Where [NumInv] = " & T_NumRec)
                Else
                    ' A NumInv with no matching record is handled like an empty one, as a new
                    ' record.
                    T_NumRec = 0
                    i = 0
                End If
                ' Empties DS so this lookup's row does not remain in it.
                DS.Clear()
                '----------------------------------------------------------------
            Else
                T_NumRec = 0
                i = 0
            End If
            '----------------------------------------------------------------
            If T_NumRec = 0 Then
                Call Read_NumB_ACC_S(i)
                ' T_NumRec becomes the value Add_Rec_Empty returns. The Stock_J inserts and the
                ' final update's Where clause both use it as the record's Number.
                T_NumRec = Add_Rec_Empty(5, "ACC_S")
                Is_SP = False
                ' For example, i = 57 adds and selects "Z57". The Is_SP toggle matches
                ' FrmBAA73_Load.
                NumInv.Items.Add("Z" & i)
                NumInv.Text = "Z" & i
                Is_SP = True
            End If
            '---------------------------------------------------------------
            Dim n As Integer
            With DG
                For n = 0 To .RowCount - 1
                    ' NumDoc is the 1-based row position, so DG's third row is stored with NumDoc
                    ' 3. Column 6 goes to NumCode, column 3 to Code, column 5 to CCode, column 2
                    ' to Payment and column 1 to Note.
                    Data_Insert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", T_NumRec & ", " & n + 1 & ", " & Val(.Item(6, n).Value) & ", '" & Val(.Item(3, n).Value) & "', '" & .Item(5, n).Value & "', '" & Format(SDate.Value, S_Date) & "', " & Val(.Item(2, n).Value) & ", '" & Replace(CStr(.Item(1, n).Value), "'", "''") & "'")
                Next n
            End With
            '---------------------------------------------------------------------------------------------
            Data_UpDate("ACC_S", "[NumB] = " & i & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "', [NoInv] = '" & Val(NoInv.Text) & "', [Total] = " & Val(Total.Text) & ", [Money] = '" & Val(Money.Text) & "', [RMoney] = '" & Val(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [Code1] = '" & Eatin & "', [Name1] = '" & Takeaway & "', [Code2] = '" & Delivery & "', [Name2] = '" & NoVAT & "', [SP] = " & Change_To_String(False) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & T_NumRec)
            Me.Cursor = Cursors.Default
            Call Close_Net()
            '-----------------------------------------------------------
            Call S_Enabled()
        End If
        Exit Sub
SaveError:
        ' Any failing step of the save jumps here. The cursor is reset because the success path
        ' that resets it was skipped.
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        ' Close_Net may fail too when the connection is lost, so it runs after the handler.
        Resume SaveFailed
SaveFailed:
        On Error Resume Next
        Call Close_Net()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        ' Closing runs FrmBAA73_FormClosing, which clears DT.
        Close()
    End Sub
    '----------------------------
End Class
