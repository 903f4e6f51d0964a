' Handles the buttons, function keys and pop-up cell editors of FrmQNE2, whose entry lines sit in
' DG, and keeps the totals in Maden, Daen and Betwen current through SumNumbers. Insert, cut,
' paste, delete, F8 and the Excel import change DG's rows and then call SumNumbers(False), while
' copy and export leave the totals alone. Enter in DG or in the Text1, ACombo1 and TDate editors
' commits through PSetCellValue and moves to the column CCell picks, wrapping to the next row and
' carrying column 4 down. New and Exit set the shared flag Ok to True, call S_Save, and then test
' Ok to decide whether to go on.
Imports System.Data
Imports Microsoft.VisualBasic

Partial Public Class FrmQNE2
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sam = True totals only rows with something in column 2, while False totals every row; DG's
    ''' row headers are renumbered 1, 2, 3... for all rows either way, and the totals stay 0 when DG
    ''' is empty.
    ''' </summary>
    Private Sub SumNumbers(ByVal Sam As Boolean)
        Dim R As Integer
        Dim B As Double

        ' With On Error Resume Next, a failing statement is skipped and the loop goes on, so an
        ' odd cell value cannot stop the retotal.
        On Error Resume Next
        B = 0
        Maden.Text = 0
        Daen.Text = 0
        Betwen.Text = 0

        ' SolM is later used as a divisor or multiplier for the whole total, so zero or
        ' non-numeric text is forced to 1 first.
        If Val(SolM.Text) = 0 Then SolM.Text = 1

        If DG.RowCount > 0 Then
            For R = 0 To DG.RowCount - 1
                If ((Sam = True) And (DG.Item(2, R).Value <> "")) Or Sam = False Then
                    ' Rows with no currency or no account, or in the voucher currency, use the
                    ' voucher rate SolM and get the voucher's RMoney written to column 9. Any
                    ' other row uses its own rate from column 6, or SolM when that is empty or
                    ' zero.
                    If ((DG.Item(5, R).Value = "") Or (DG.Item(2, R).Value = "")) Or DG.Item(5, R).Value = SMoney.Text Then
                        B = Val(SolM.Text)
                        DG.Item(9, R).Value = RMoney.Text
                    Else
                        B = Val(DG.Item(6, R).Value)
                        If B = 0 Then B = Val(SolM.Text)
                    End If
                    ' Each row is first brought to a common base with its rate B, and the sum is
                    ' then brought back with SolM. Example with 100 in column 0, rate 4 in column
                    ' 6 and SolM 2: when Users_Check(33) is set, 100*4 = 400 and 400/2 = 200;
                    ' otherwise 100/4 = 25 and 25*2 = 50. A row that uses SolM as its rate comes
                    ' out unchanged, since 100*2/2 = 100.
                    If Users_Check(33) Then
                        Maden.Text = Val(Maden.Text) + (Val(DG.Item(0, R).Value) * B)
                        Daen.Text = Val(Daen.Text) + (Val(DG.Item(1, R).Value) * B)
                    Else
                        Maden.Text = Val(Maden.Text) + (Val(DG.Item(0, R).Value) / B)
                        Daen.Text = Val(Daen.Text) + (Val(DG.Item(1, R).Value) / B)
                    End If
                End If
                DG.Rows(R).HeaderCell.Value = (R + 1).ToString
            Next
            If Users_Check(33) Then
                Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
            Else
                Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
            End If

            ' Betwen holds the size of the gap between the two totals and never its sign, so 300
            ' and 450 give 150 either way.
            Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
        End If

    End Sub

    Private Sub CmdInsert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next

        ' After Rows.Insert, CurrentRow still points at the old row, so the new row is at
        ' CurrentRow.Index + 1 and the cursor moves there in the same column.
        If DG.RowCount = 0 Then
            DG.Rows.Insert(0)
            DG.CurrentCell = DG.Rows(0).Cells(0)
        Else
            DG.Rows.Insert(DG.CurrentRow.Index + 1)
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
        End If
    End Sub

    Private Sub CmdCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdCopy.Click
        Call Cmd_Copy_QN(DG, SDate)
    End Sub

    Private Sub CmdCut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdCut.Click
        If Cmd_Cut_QN(DG, SDate) Then SumNumbers(False)
    End Sub

    Private Sub CmdPast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdPast.Click
        If Cmd_Past_QN(DG, True) Then SumNumbers(False)
    End Sub

    Private Sub CmdDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdDel.Click
        If DG.RowCount = 0 Then Exit Sub
        ' The confirmation is asked only here; F8 in DG_KeyDown removes the current row without
        ' asking.
        If MsgBox(LMessage(6), vbCritical + vbYesNo, STitle) = vbYes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SumNumbers(False)
            DG.Focus()
        End If
    End Sub

    Private Sub CmdFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdFind.Click
        Dim R, C As Integer
        If DG.RowCount = 0 Then Exit Sub

        ' SFind keeps the last search text, so the prompt opens with it and F11 can repeat the
        ' search without a prompt.
        SFind = InputBox(LMessage(21), STitle, SFind)

        If SFind <> "" Then
            ' The search starts one column right of the current cell and runs forward to the end
            ' of DG without wrapping to the top. Hidden columns are skipped, and the match is a
            ' substring test on the displayed FormattedValue.
            C = DG.CurrentCell.ColumnIndex + 1
            For R = DG.CurrentRow.Index To DG.RowCount - 1
                For C = C To DG.ColumnCount - 1
                    If DG.Columns(C).Visible = False Then Continue For

                    Ok = (InStr(DG.Item(C, R).FormattedValue, SFind) <> 0)
                    If Ok Then
                        DG.CurrentCell = DG.Rows(R).Cells(C)
                        DG.Focus()
                        Exit Sub
                    End If
                Next
                ' Resetting C makes every row after the first one searched from column 0.
                C = 0
                Application.DoEvents()
            Next
        End If
    End Sub

    Private Sub CmdXls_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdXls.Click
        Dim D, C As Integer
        Dim FrmExcel As New FrmExcelE

        On Error Resume Next
        'Load Excel Data
        If FrmExcel.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor

            ' i and j are shared variables, not locals. With an empty DG the first row goes in at
            ' 0 and i stays 0; from then on, and from the start when rows exist, each imported row
            ' goes in just below the one before, beginning after the current row.
            If DG.RowCount = 0 Then
                i = 0
            Else
                i = DG.CurrentRow.Index
            End If

            For C = 0 To FrmExcel.DG.RowCount - 1
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                Else
                    i = i + 1
                    DG.Rows.Insert(i)
                End If

                j = 0
                ' The imported columns fill DG's visible columns in order, skipping hidden ones.
                ' With columns 0, 1 and 3 visible and 2 hidden, source columns 0, 1 and 2 land in
                ' 0, 1 and 3.
                For D = 0 To DG.ColumnCount - 1
                    If DG.Columns(D).Visible Then
                        DG.Item(D, i).Value = FrmExcel.DG.Item(j, C).Value.ToString
                        j = j + 1
                    End If
                Next

                Application.DoEvents()
            Next
            SumNumbers(False)
            Cursor = Cursors.Default
        End If
        FrmExcel.Dispose()
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdXls1.Click
        ' The export dialog gets DG itself, so it reads the rows as they stand on screen.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)

    End Sub

    Private Sub CmdFields_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdFields.Click
        Dim C As Integer

        ' T_NumRec is set before FrmFixedE opens, and the field list, sizes and the 15 headers of
        ' columns 0 to 14 are reloaded only when PassGo comes back set.
        T_NumRec = 108
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call DG_Size()
            For C = 0 To 14
                DG.Columns(C).HeaderText = Caption2_List.Items(C)
            Next
        End If
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdPrint.Click

        ' Both tables are read for the current NumRec into the shared DS before printing, and DS
        ' is cleared afterwards so the next read does not add to these rows.
        Call Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumRec, "ACC_D", DS)
        Call Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumRec, "ACC_E", DS)
        Call ClassReportE.Print_Crystal(DS, 104, True)
        DS.Clear()

    End Sub

    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNew.Click
        Dim L As Integer
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' The button flags add up to 1 + 2 = 3, the value of vbYesNoCancel, so the user gets
            ' Yes, No and Cancel. Cancel keeps the current entry, Yes saves it first and No drops
            ' it.
            L = MsgBox(LMessage(18), vbOKCancel + vbAbortRetryIgnore + vbQuestion, STitle)
            If L = vbCancel Then
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor
                If L = vbYes Then
                    Call S_Save(False)
                End If
            End If
        End If
        ' The form is reset to an empty card with NumRec 0 only if Ok is still True after the
        ' optional save; the wait cursor is cleared at the end on every path past Cancel.
        If Ok Then
            New_Edit(11) = True
            NumRec = 0
            Fill_Card(Not Users_Check(24))
            SNumRec.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSave.Click
        Call S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdMaster.Click
        Dim F As New FrmQNE1

        On Error Resume Next
        ' FrmQNE1 learns which record to open through T_NumRec, and Users_Check(10) decides
        ' whether it opens modeless or modal.
        T_NumRec = NumRec
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExit.Click
        Dim L As Integer

        ' The save prompt appears only while CmdSave is enabled and Users_Check(3) is set;
        ' otherwise the form closes at once.
        If CmdSave.Enabled And Users_Check(3) Then
            ' The same Yes/No/Cancel prompt as CmdNew is used here. After Yes the form closes only
            ' if Ok is still True once S_Save(True) returns, and after No it closes without
            ' saving.
            L = MsgBox(LMessage(17), vbOKCancel + vbAbortRetryIgnore + vbQuestion, STitle)

            If L = vbCancel Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If L = vbYes Then
                    Call S_Save(True)
                End If
                Me.Cursor = Cursors.Default
                If Ok Then
                    Me.Close()
                End If
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmQNE2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Dim R, C As Integer

        ' F9, F10 and F12 focus a button and send Enter to it, so they run the same click handler
        ' and respect the button's Enabled state.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            If DG.CurrentCell Is Nothing Then Exit Sub
            C = DG.CurrentCell.ColumnIndex + 1
            For R = DG.CurrentRow.Index To DG.RowCount - 1
                For C = C To DG.ColumnCount - 1
                    If DG.Columns(C).Visible = False Then Continue For

                    Ok = (InStr(DG.Item(C, R).FormattedValue, SFind) <> 0)
                    If Ok Then
                        DG.CurrentCell = DG.Rows(R).Cells(C)
                        DG.Focus()
                        Exit Sub
                    End If
                Next
                C = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")

        End If
    End Sub

    Private Sub FrmQNE2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Call Read_Text(Note, "ACC_D", "Note")
        ' NumRec must be taken from T_NumRec before Fill_Card runs, and Read_Money fills SMoney,
        ' LRMoney and LSolM before any currency change can be handled.
        NumRec = T_NumRec
        Call Read_Money(SMoney, LRMoney, LSolM)
        SFind = ""
        Call Auto_Size()
        Fill_Card(True)
    End Sub

    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' SMoney, LRMoney and LSolM are treated as parallel lists, so the same index in each gives
        ' the matching values. Writing SolM.Text raises SolM_TextChanged, which retotals.
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' Putting 1 into SolM raises this event again; that inner call finds a nonzero value and
        ' sums, and the outer call then sums once more.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        SumNumbers(False)
    End Sub

    Private Sub CodeD_TextChanged(sender As Object, e As EventArgs) Handles CodeD.TextChanged
        On Error Resume Next
        ' The code is looked up in ACC_A, with quotes doubled so a quote in the text stays inside
        ' the string literal. An empty code or no matching row clears NameD, NumCodeD and Balance
        ' together.
        If CodeD.Text <> "" Then
            ' The NoName test is written as the text 'False' for SQL Server and as the bare
            ' literal False for the other database type.
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & CodeD.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & CodeD.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCodeD = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                NameD.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                Balance.Text = "Cash Box Balance : " + DS.Tables("ACC_A").Rows(0).Item("Rased").ToString + " " + DS.Tables("ACC_A").Rows(0).Item("SRasedE").ToString
            Else
                NameD.Text = ""
                NumCodeD = 0
                Balance.Text = ""
            End If
            ' The ACC_A rows are cleared from the shared DS after use so the next lookup sees only
            ' its own result.
            DS.Tables("ACC_A").Clear()
        Else
            NameD.Text = ""
            NumCodeD = 0
            Balance.Text = ""
        End If
    End Sub

    Private Sub SNumRec_KeyDown(sender As Object, e As KeyEventArgs) Handles SNumRec.KeyDown, SP.KeyDown, SolM.KeyDown, Audit.KeyDown, SDate.KeyDown, SMoney.KeyDown, RMoney.KeyDown, NumB.KeyDown

        ' Enter in these header fields acts as Tab and moves focus to the next control.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub CodeD_KeyDown(sender As Object, e As KeyEventArgs) Handles CodeD.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim TF As New FrmALE1
            tCode = CodeD.Text
            tName = NameD.Text
            ' A dialog result of 1 or 6 (OK or Yes) copies column 1 of the chosen row into CodeD,
            ' which raises CodeD_TextChanged and fills in the name and balance.
            i = TF.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CodeD.Text = TF.DG.Item(1, TF.DG.CurrentRow.Index).Value
            End If
            TF.Dispose()
        End If
    End Sub

    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter writes the editor's value back to the cell at LastCol and LastRow before
                ' moving. When CCell returns -1 the cursor goes to the next row at column
                ' CCell(DG, -1), and that row's empty column 4 gets the value from the row above.
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(4, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(4, DG.CurrentRow.Index).Value = gStr
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape clears bDoNotEdit and hides the editor without writing its value, so the
                ' cell keeps its old content.
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            ' Up and Down commit the value and then pass the arrow key on to DG, so the cursor
            ' moves one row.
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

    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' ACombo1 commits and moves in the same way as Text1 on Enter, including the carry
                ' of column 4.
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(4, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(4, DG.CurrentRow.Index).Value = gStr
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub

    Private Sub TDate_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' TDate commits and moves in the same way as Text1 on Enter; Escape throws its
                ' value away.
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(4, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(4, DG.CurrentRow.Index).Value = gStr
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then

            If e.KeyCode = Keys.F2 Then
                ' bF2Edit is set only for the length of the pEditGrid call, so pEditGrid can tell
                ' an F2 start apart from a typed key.
                bF2Edit = True
                Call pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                Call Activation_FrmAL1(DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmAL1("", DG.Item(3, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
                Call Read_SMoney(ACombo1)
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(5, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 8 Then
                Call Activation_FrmSL1(DG.Item(8, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 12 Then
                Call Activation_FrmAL5(DG.Item(12, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 13 Then
                Call Activation_FrmAL5("", DG.Item(13, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 14 Then
                Call Activation_Item(3)
                If DG.Item(14, DG.CurrentRow.Index).Value = "" Then
                    TDate.Value = SDate.Value
                Else
                    TDate.Value = DG.Item(14, DG.CurrentRow.Index).Value
                End If
            ElseIf e.KeyCode = Keys.F5 Then
                Call Cmd_Copy_QN(DG, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                If Cmd_Cut_QN(DG, SDate) Then
                    SumNumbers(False)
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                ' F7 passes False to Cmd_Past_QN, while the Paste button passes True.
                If Cmd_Past_QN(DG, False) Then
                    SumNumbers(False)
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SumNumbers(False)
            ElseIf e.KeyCode = Keys.Enter Then

                ' SuppressKeyPress stops DG's own Enter handling, so the only move is the one
                ' chosen by CCell below.
                e.SuppressKeyPress = True

                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(4, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(4, DG.CurrentRow.Index).Value = gStr
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
End Class
