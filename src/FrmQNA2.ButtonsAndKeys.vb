' Implements the buttons and keyboard shortcuts of a voucher entry form whose grid rows carry
' debit and credit amounts, a currency and a rate, and keeps the debit, credit and difference
' totals in step with the grid. Every action that adds, removes or pastes rows, and any change to
' the form rate in SolM, ends in SumNumbers. Inline editors (Text1, ACombo1, TDate) share one
' Enter rule: commit through PSetCellValue, then move to the column CCell returns, or to the next
' row when it returns -1, carrying column 4 down. The search text in SFind is shared by the Find
' button and F11. Record numbers pass between forms through T_NumRec and NumRec, which Load copies
' across before Fill_Card runs.
Partial Public Class FrmQNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sam = True limits the totals to rows whose column 2 is filled; False counts every row. Under
    ''' On Error Resume Next, a failing statement is skipped and the loop goes on. When
    ''' Users_Check(33) is set, each amount is multiplied by its row rate and the sum is divided by
    ''' the form rate; otherwise each is divided and the sum multiplied. Example with the option on:
    ''' debit 100 at row rate 3.75 and form rate 2 gives 375 / 2 = 187.5.
    ''' </summary>
    Private Sub SumNumbers(ByVal Sam As Boolean)
        On Error Resume Next
        Dim k As Integer
        Dim A As Double
        Dim Mden As Double
        Dim Total As Double

        ' The three totals start at zero so that repeated calls do not add onto earlier results.
        A = 0 : Maden.Text = 0 : Me.Daen.Text = 0 : Me.Betwen.Text = 0
        ' A zero or non-numeric form rate becomes 1, so the divisions below never divide by zero.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        If Me.DG.RowCount > 0 Then
            For k = 0 To Me.DG.RowCount - 1
                ' And binds tighter than Or, so this reads as (Sam and column 2 filled) or not
                ' Sam.
                If Sam = True And DG.Item(2, k).Value <> "" Or Sam = False Then
                    ' Rows with no currency, no column 2 value, or the form's own currency use the
                    ' form rate, and column 9 is stamped with the form's RMoney. Other rows use
                    ' their own rate from column 6, or the form rate when that is empty or zero.
                    If DG.Item(5, k).Value = "" Or DG.Item(2, k).Value = "" Or DG.Item(5, k).Value = SMoney.Text Then
                        A = Val(SolM.Text)
                        DG.Item(9, k).Value = RMoney.Text
                    Else
                        A = Val(DG.Item(6, k).Value)
                        If A = 0 Then A = Val(SolM.Text)
                    End If
                    If Users_Check(33) = True Then
                        Maden.Text = Val(Maden.Text) + Val(Me.DG.Item(0, k).Value) * A
                        Me.Daen.Text = Val(Daen.Text) + Val(Me.DG.Item(1, k).Value) * A
                    Else
                        Maden.Text = Val(Maden.Text) + Val(Me.DG.Item(0, k).Value) / A
                        Me.Daen.Text = Val(Daen.Text) + Val(Me.DG.Item(1, k).Value) / A
                    End If
                End If
                ' Header numbering runs for every row, including rows left out of the totals, so
                ' it stays correct after inserts and deletes.
                Me.DG.Rows(k).HeaderCell.Value = (k + 1).ToString()
            Next k
            If Users_Check(33) = True Then
                Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                Me.Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
            Else
                Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                Me.Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
            End If
            ' The difference is unsigned. Debit 150 against credit 200 shows 50, with no sign
            ' telling which side is larger.
            Me.Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Me.Daen.Text)), Users_Digits)
        End If
    End Sub

    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' With an empty grid there is no current row to insert after, so the first row goes at
        ' index 0.
        If Me.DG.RowCount = 0 Then
            Me.DG.Rows.Insert(0)
            Me.DG.CurrentCell = Me.DG.Rows(0).Cells(0)
        Else
            ' The new row goes just below the current one, and the cursor moves into it in the
            ' same column.
            Me.DG.Rows.Insert(Me.DG.CurrentRow.Index + 1)
            Me.DG.CurrentCell = Me.DG.Rows(Me.DG.CurrentRow.Index + 1).Cells(Me.DG.CurrentCell.ColumnIndex)
        End If
    End Sub

    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy_QN(Me.DG, Me.SDate)
    End Sub

    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' The totals are rebuilt only when the cut helper reports that it changed the grid.
        If Cmd_Cut_QN(Me.DG, Me.SDate) = True Then SumNumbers(False)
    End Sub

    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_QN(Me.DG, True) = True Then SumNumbers(False)
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If Me.DG.RowCount = 0 Then Exit Sub
        ' Deletion needs a Yes answer. The totals are then rebuilt and focus returns to the grid.
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) = MsgBoxResult.Yes Then
            Me.DG.Rows.RemoveAt(Me.DG.CurrentRow.Index)
            SumNumbers(False)
            Me.DG.Focus()
        End If
    End Sub

    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        If Me.DG.RowCount = 0 Then Exit Sub
        ' The last search text is the default answer. It is also stored for F11 to repeat the
        ' search.
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        ' The search starts in the column right after the current cell, so pressing it again finds
        ' the next match rather than the same one.
        j = Me.DG.CurrentCell.ColumnIndex + 1
        For k = Me.DG.CurrentRow.Index To Me.DG.RowCount - 1
            For m = j To Me.DG.ColumnCount - 1
                If Me.DG.Columns(m).Visible = False Then
                    Continue For
                End If
                ' Matching is a substring test on the displayed text of visible columns, and the
                ' first hit wins.
                Ok = InStr(Me.DG.Rows(k).Cells(m).FormattedValue, SFind) <> 0
                If Ok = True Then
                    Me.DG.CurrentCell = Me.DG.Rows(k).Cells(m)
                    Me.DG.Focus()
                    Exit Sub
                End If
            Next m
            ' Rows after the current one are searched from their first column. Rows above the
            ' current one are not searched.
            j = 0
            Application.DoEvents()
        Next k
    End Sub

    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim i As Integer
        Dim k As Integer
        Dim Frm_ExcelA As FrmExcelA = New FrmExcelA
        ' Rows are imported only when the dialog closes with Yes; the dialog is disposed either
        ' way.
        If Frm_ExcelA.ShowDialog(Me) = System.Windows.Forms.DialogResult.Yes Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' Me.i is the target row in this grid, while the local i walks the rows of the
            ' dialog's grid. With current row 4 and three source rows, rows go in at 5, 6 and 7.
            If Me.DG.RowCount = 0 Then
                Me.i = 0
            Else
                Me.i = Me.DG.CurrentRow.Index
            End If
            For i = 0 To Frm_ExcelA.DG.RowCount - 1
                If Me.DG.RowCount = 0 Then
                    Me.DG.Rows.Insert(0)
                Else
                    Me.i = Me.i + 1
                    Me.DG.Rows.Insert(Me.i)
                End If
                ' This resets the field Me.j, the source column counter, for each imported row.
                j = 0
                For k = 0 To Me.DG.ColumnCount - 1
                    If Me.DG.Columns(k).Visible = True Then
                        ' Visible target columns take source columns 0, 1, 2 and so on in order.
                        ' If a source cell is empty and ToString fails, the assignment is skipped
                        ' but the counter still advances.
                        Me.DG.Item(k, Me.i).Value = Frm_ExcelA.DG.Item(Me.j, i).Value.ToString()
                        Me.j = Me.j + 1
                    End If
                Next k
                Application.DoEvents()
            Next i
            SumNumbers(False)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
        Frm_ExcelA.Dispose()
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ExpExcelA.DG = Me.DG
        ExpExcelA.ShowDialog(Me)
    End Sub


    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' T_NumRec = 8 is set for the fields dialog to read before it opens.
        T_NumRec = 8
        FrmFixedA.ShowDialog(Me)
        ' After the dialog confirms, the field layout is reloaded and the first fifteen column
        ' headers are taken from Caption2_List.
        If PassGo = True Then
            Get_Fields()
            DG_Size()
            For i As Integer = 0 To 14
                Me.DG.Columns(i).HeaderText = Caption2_List.Items(i)
            Next i
        End If
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Rows of both tables for the current record are loaded into the shared DS for the report,
        ' then cleared so later lookups start empty.
        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumRec, "ACC_D", DS)
        Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumRec, "ACC_E", DS)
        ClassReportA.Print_Crystal(DS, 4, True)
        DS.Clear()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True, S_Save may run, and Ok is read afterwards to decide whether the form is
        ' reset.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' The style values add to 3, the same as YesNoCancel, so the box offers Yes, No and
            ' Cancel.
            Dim Ask As Integer = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            If Ask = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            If Ask = MsgBoxResult.Yes Then S_Save(False)
        End If
        If Ok = True Then
            ' Record number 0 and New_Edit(11) = True prepare Fill_Card to show an empty card.
            New_Edit(11) = True
            NumRec = 0
            Fill_Card(Not Users_Check(24))
            SNumRec.Focus()
        End If
        ' This line also runs when no prompt was shown, so the cursor is always restored.
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Mfrm As FrmQNA1 = New FrmQNA1
        ' The current record number is passed through T_NumRec for FrmQNA1 to open.
        T_NumRec = NumRec
        New_Edit(10) = Users_CheckL(22)
        ' Users_Check(10) chooses a modeless window over a modal one.
        If Users_Check(10) = True Then
            Mfrm.Show(Me)
        Else
            Mfrm.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' The form asks about saving only while unsaved changes enable CmdSave and the user option
        ' is set. Cancel keeps the form open.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim Ask As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            If Ask = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            If Ask = MsgBoxResult.Yes Then S_Save(True)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            ' The form closes only if Ok is still True after the optional save.
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmQNA2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        ' F9, F10 and F12 press their buttons by focusing them and sending Enter, so disabled
        ' buttons are skipped.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
            Exit Sub
        End If
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
            Exit Sub
        End If
        ' F11 repeats the last Find without asking, using the same next-cell rule but without
        ' DoEvents between rows.
        If e.KeyCode = Keys.F11 And SFind <> "" Then
            If Me.DG.CurrentCell Is Nothing Then Exit Sub
            j = Me.DG.CurrentCell.ColumnIndex + 1
            For k = Me.DG.CurrentRow.Index To Me.DG.RowCount - 1
                For m = j To Me.DG.ColumnCount - 1
                    If Me.DG.Columns(m).Visible = False Then
                        Continue For
                    End If
                    Ok = InStr(Me.DG.Rows(k).Cells(m).FormattedValue, SFind) <> 0
                    If Ok = True Then
                        Me.DG.CurrentCell = Me.DG.Rows(k).Cells(m)
                        Me.DG.Focus()
                        Exit Sub
                    End If
                Next m
                j = 0
            Next k
            Exit Sub
        End If
        If e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmQNA2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load order matters: NumRec must come from T_NumRec before Fill_Card loads the card, and
        ' the currency lists must be filled first.
        Read_Text(Me.Note, "ACC_D", "Note")
        NumRec = T_NumRec
        Read_Money(Me.SMoney, LRMoney, LSolM)
        SFind = ""
        Auto_Size()
        Fill_Card(True)
    End Sub

    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' SMoney, LRMoney and LSolM are parallel lists in the same order, so one index picks a
        ' currency's name and rate. Setting SolM raises SolM_TextChanged, which recomputes the
        ' totals.
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        RMoney.Text = LRMoney.Text
        SolM.Text = LSolM.Text

    End Sub

    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' Writing 1 raises this event again. The nested call recomputes, then this call recomputes
        ' a second time.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        SumNumbers(False)
    End Sub

    Private Sub CodeD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodeD.TextChanged
        On Error Resume Next
        If CodeD.Text <> "" Then
            ' Quotes in the code are doubled for the SQL literal. On SQL Server the NoName flag is
            ' compared with the text 'False', and on other databases with the boolean literal.
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CodeD.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CodeD.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' A match fills the account number, name and balance line. No match, or an empty
                ' code, clears all three.
                NumCodeD = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Me.NameD.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                Me.Balance.Text = "رصيد الحساب النقدي : " & DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
            Else
                NameD.Text = ""
                NumCodeD = 0
                Me.Balance.Text = ""
            End If
            ' The ACC_A table is emptied so that the next lookup cannot see this result.
            DS.Tables("ACC_A").Clear()
        Else
            NameD.Text = ""
            NumCodeD = 0
            Me.Balance.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Enter works like Tab in these header fields, moving focus to the next control.
    ''' </summary>
    Private Sub SNumRec_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RMoney.KeyDown, SNumRec.KeyDown, NumB.KeyDown, SDate.KeyDown, SMoney.KeyDown, SP.KeyDown, SolM.KeyDown, Audit.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub CodeD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodeD.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim ALFrm As FrmALA1 = New FrmALA1
            tCode = CodeD.Text
            tName = NameD.Text
            ' Results 1 and 6 are DialogResult.OK and Yes. The chosen row's column 1 is written
            ' into CodeD, which triggers the account lookup.
            i = ALFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CodeD.Text = ALFrm.DG.Item(1, ALFrm.DG.CurrentRow.Index).Value
            End If
            ALFrm.Dispose()
        End If
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The edit is written back to the cell at LastCol and LastRow before focus returns
                ' to the grid.
                PSetCellValue(LastCol, LastRow)
                Me.DG.Focus()
                i = CCell(Me.DG, Me.DG.CurrentCell.ColumnIndex)
                ' -1 means no next column in this row. The cursor then moves to the next row's
                ' start column, and an empty column 4 there takes the previous row's value: a row
                ' 3 note "rent" is copied into row 4.
                If i = -1 Then
                    gStr = Me.DG.Item(4, Me.DG.CurrentRow.Index).Value
                    Me.DG.CurrentCell = Me.DG.Rows(Me.DG.CurrentRow.Index + 1).Cells(CCell(Me.DG, -1))
                    If Me.DG.Item(4, Me.DG.CurrentRow.Index).Value = "" Then Me.DG.Item(4, Me.DG.CurrentRow.Index).Value = gStr
                Else
                    Me.DG.CurrentCell = Me.DG.Rows(Me.DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without writing its value back.
                bDoNotEdit = False
                Me.Text1.Visible = False
                Me.DG.Focus()
            Case Keys.Up
                ' Up and Down commit first, then pass the arrow key to the grid to move rows.
                PSetCellValue(LastCol, LastRow)
                Me.DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                Me.DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                Me.DG.Focus()
                i = CCell(Me.DG, Me.DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = Me.DG.Item(4, Me.DG.CurrentRow.Index).Value
                    Me.DG.CurrentCell = Me.DG.Rows(Me.DG.CurrentRow.Index + 1).Cells(CCell(Me.DG, -1))
                    If Me.DG.Item(4, Me.DG.CurrentRow.Index).Value = "" Then Me.DG.Item(4, Me.DG.CurrentRow.Index).Value = gStr
                Else
                    Me.DG.CurrentCell = Me.DG.Rows(Me.DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Me.ACombo1.Visible = False
                Me.DG.Focus()
        End Select
    End Sub

    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                Me.DG.Focus()
                i = CCell(Me.DG, Me.DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = Me.DG.Item(4, Me.DG.CurrentRow.Index).Value
                    Me.DG.CurrentCell = Me.DG.Rows(Me.DG.CurrentRow.Index + 1).Cells(CCell(Me.DG, -1))
                    If Me.DG.Item(4, Me.DG.CurrentRow.Index).Value = "" Then Me.DG.Item(4, Me.DG.CurrentRow.Index).Value = gStr
                Else
                    Me.DG.CurrentCell = Me.DG.Rows(Me.DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Me.TDate.Visible = False
                Me.DG.Focus()
        End Select
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If Me.DG.RowCount = 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            bF2Edit = True
            ' bF2Edit is True only during this call, so pEditGrid can tell an F2 edit from a typed
            ' key.
            pEditGrid(Chr(e.KeyCode), Me.DG.CurrentCell.ColumnIndex, Me.DG.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And Me.DG.CurrentCell.RowIndex > 0 Then
            Me.DG.Item(Me.DG.CurrentCell.ColumnIndex, Me.DG.CurrentRow.Index).Value = Me.DG.Item(Me.DG.CurrentCell.ColumnIndex, Me.DG.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And Me.DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL1(Me.DG.Item(2, Me.DG.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And Me.DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL1("", Me.DG.Item(3, Me.DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And Me.DG.CurrentCell.ColumnIndex = 5 Then
            Read_SMoney(Me.ACombo1)
            Activation_Item(1)
            ACombo1.Text = Me.DG.Item(5, Me.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And Me.DG.CurrentCell.ColumnIndex = 8 Then
            Activation_FrmSL1(Me.DG.Item(8, Me.DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And Me.DG.CurrentCell.ColumnIndex = 12 Then
            Activation_FrmAL5(Me.DG.Item(12, Me.DG.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And Me.DG.CurrentCell.ColumnIndex = 13 Then
            Activation_FrmAL5("", Me.DG.Item(13, Me.DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And Me.DG.CurrentCell.ColumnIndex = 14 Then
            Activation_Item(3)
            If Me.DG.Item(14, Me.DG.CurrentRow.Index).Value = "" Then
                Me.TDate.Value = Me.SDate.Value
            Else
                Me.TDate.Value = Me.DG.Item(14, Me.DG.CurrentRow.Index).Value
            End If
            Exit Sub
        ElseIf e.KeyCode = Keys.F5 Then
            Cmd_Copy_QN(Me.DG, Me.SDate)
        ElseIf e.KeyCode = Keys.F6 Then
            If Cmd_Cut_QN(Me.DG, Me.SDate) = True Then SumNumbers(False)
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_QN(Me.DG, False) = True Then SumNumbers(False)
        ElseIf e.KeyCode = Keys.F8 Then
            ' Unlike the Delete button, F8 removes the row without asking.
            Me.DG.Rows.RemoveAt(Me.DG.CurrentRow.Index)
            SumNumbers(False)
        ElseIf e.KeyCode = Keys.Enter Then
            ' The key is suppressed so the grid does not make its own Enter move before this
            ' handler places the cursor.
            e.SuppressKeyPress = True
            i = CCell(Me.DG, Me.DG.CurrentCell.ColumnIndex)
            If i = -1 Then
                gStr = Me.DG.Item(4, Me.DG.CurrentRow.Index).Value
                Me.DG.CurrentCell = Me.DG.Rows(Me.DG.CurrentRow.Index + 1).Cells(CCell(Me.DG, -1))
                If Me.DG.Item(4, Me.DG.CurrentRow.Index).Value = "" Then Me.DG.Item(4, Me.DG.CurrentRow.Index).Value = gStr
            Else
                Me.DG.CurrentCell = Me.DG.Rows(Me.DG.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub

End Class
