' Keeps an entry form's totals in step with edits to its two grids, and handles its buttons,
' lookups and shortcut keys. A DG1 row edit goes through Sum_Qty, which settles that row's price
' or amount. SumNumbers(1) then totals DG1 amounts and quantities into Total and SumNum and calls
' Ins_To_Flex2, while SumNumbers(2) totals DG2 columns 0 and 1 into Maden and Daen and their gap
' into Betwen. The cut, paste, delete, rescale, quantity and import commands call index 1 before
' index 2, so the DG2 totals are taken after Ins_To_Flex2 runs. Handlers share form-wide variables
' such as i, j, Ok, SFind, NumCode and MSolM.
Partial Public Class FrmBNE3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the column and row of a DG1 cell and leaves rows with an empty column 2 untouched,
    ''' totals included. Under On Error Resume Next a failing step is skipped and the rest still
    ''' runs.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If .Item(2, Row).Value <> "" Then
                If Col = 11 Then
                    ' If the amount was the cell edited and the quantity is non-zero, the price is
                    ' worked back from it. For example, quantity 4 and amount 10 give price 2.5.
                    ' With a zero quantity the amount is kept as entered.
                    If Val(.Item(8, Row).Value) <> 0 Then .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                Else
                    ' When any other cell was edited, the amount is rebuilt from quantity times
                    ' price, so the price entered is kept.
                    .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                End If
                ' Totals are rebuilt in the usual order, DG1 first and then DG2.
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Index 1 totals DG1 and any other Index totals DG2. For DG1, Sam is only passed on to
    ''' Ins_To_Flex2; for DG2, a true Sam limits the sum to rows with a filled column 2.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        Dim n As Integer
        Dim fSolM As Double
        Dim y As Integer
        If Index = 1 Then
            ' Totals restart at zero on each call, so they are rebuilt from all rows rather than
            ' adjusted.
            Total.Text = 0
            SumNum.Text = 0
            If DG1.RowCount > 0 Then
                For n = 0 To DG1.RowCount - 1
                    ' Val reads blank or non-numeric cells as 0, so such rows add nothing.
                    ' Example: amounts 10 and 2.5 with quantities 4 and 1 give Total 12.5 and
                    ' SumNum 5.
                    Total.Text = Val(Total.Text) + Val(DG1.Item(11, n).Value)
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, n).Value)
                    ' Row headers are renumbered from 1 on each pass, so the count follows inserts
                    ' and deletes once totals run.
                    DG1.Rows(n).HeaderCell.Value = (n + 1).ToString
                Next
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                ' With an empty DG1 the totals stay 0 and Ins_To_Flex2 is not called.
                Call Ins_To_Flex2(Sam)
            End If
        Else
            fSolM = 0
            ' A zero or blank SolM becomes 1 so the divisions below cannot hit zero. Changing
            ' SolM.Text raises SolM_TextChanged, which re-enters this branch once before this call
            ' carries on.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            With DG2
                Maden.Text = 0
                Daen.Text = 0
                Betwen.Text = 0
                If .RowCount > 0 Then
                    For y = 0 To .RowCount - 1
                        If (Sam And .Item(2, y).Value <> "") Or Not Sam Then
                            ' A row with no column 6, no column 2, or column 6 equal to SMoney's
                            ' text uses the form's SolM as its factor and gets RMoney's text in
                            ' column 8; other rows use their own column 7.
                            If .Item(6, y).Value = "" Or .Item(2, y).Value = "" Or .Item(6, y).Value = SMoney.Text Then
                                fSolM = CDbl(SolM.Text)
                                .Item(8, y).Value = RMoney.Text
                            Else
                                fSolM = Val(.Item(7, y).Value)
                            End If
                            ' Users_Check(33) sets the direction: when set, each row is multiplied
                            ' by its factor and the sum divided by SolM; otherwise each row is
                            ' divided and the sum multiplied. Example with the check off, SolM 2,
                            ' column 0 of 100 and factor 4: 100/4 = 25, then 25*2 = 50 in Maden. A
                            ' row whose factor equals SolM comes back unchanged.
                            If Users_Check(33) Then
                                Maden.Text = Val(Maden.Text) + Val(.Item(0, y).Value) * fSolM
                                Daen.Text = Val(Daen.Text) + Val(.Item(1, y).Value) * fSolM
                            ElseIf fSolM <> 0 Then
                                Maden.Text = Val(Maden.Text) + Val(.Item(0, y).Value) / fSolM
                                Daen.Text = Val(Daen.Text) + Val(.Item(1, y).Value) / fSolM
                            End If
                        End If
                    Next
                    If Users_Check(33) Then
                        Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                        Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                    Else
                        Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                        Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                    End If
                    ' Betwen is an absolute gap, so it does not show which of Maden and Daen is
                    ' larger.
                    Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Adds a blank row below the current one and keeps the current column; on an empty grid the
    ''' first row is added at column 0. A blank row adds nothing to the sums, so no totals are run
    ''' here.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        With DG1
            If .RowCount = 0 Then
                .Rows.Insert(0)
                .CurrentCell = .Rows(0).Cells(0)
            Else
                .Rows.Insert(.CurrentRow.Index + 1)
                ' The current row has not moved yet, so its index plus 1 is the new row.
                .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(.CurrentCell.ColumnIndex)
            End If
        End With
    End Sub

    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Call Cmd_Copy_BN3(DG1, SDate)
    End Sub

    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' Totals are rebuilt only when the cut reports success.
        If Cmd_Cut_BN3(DG1, SDate) Then
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End If
    End Sub

    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_BN3(DG1, True) Then
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End If
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        ' An empty grid returns before the prompt; the current row goes only on Yes, and focus
        ' returns to the grid before totals are rebuilt.
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), vbCritical + vbYesNo, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            DG1.Focus()
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End If
    End Sub

    ''' <summary>
    ''' Searches visible cells for the entered text, starting just right of the current cell and
    ''' moving left to right, then down, to the end of the grid without wrapping. The text is kept
    ''' in SFind, which F11 reuses.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim C1 As Integer
        Dim R1 As Integer
        Dim C2 As Integer
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            C1 = DG1.CurrentCell.ColumnIndex + 1
            For R1 = DG1.CurrentRow.Index To DG1.RowCount - 1
                For C2 = C1 To DG1.ColumnCount - 1
                    If Not DG1.Columns(C2).Visible Then Continue For
                    Ok = InStr(DG1.Item(C2, R1).FormattedValue, SFind)
                    If Ok Then
                        DG1.CurrentCell = DG1.Item(C2, R1)
                        DG1.Item(C2, R1).Selected = True
                        DG1.Focus()
                        Exit Sub
                    End If
                Next
                ' Rows after the starting row are scanned from column 0.
                C1 = 0
                ' DoEvents lets the form repaint during a long scan.
                Application.DoEvents()
            Next
        End If
    End Sub

    ''' <summary>
    ''' On Yes, each price in column 10 is scaled by the ratio between MSolM and the current SolM,
    ''' in the direction set by Users_Check(33), and each amount is rebuilt as quantity times price.
    ''' Example with the check on: MSolM 1, SolM 4, price 8 gives 8*(1/4) = 2.
    ''' </summary>
    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        Dim m As Integer
        If MsgBox(LMessage(22), vbQuestion + vbYesNo, STitle) = vbYes Then
            With DG1
                For m = 0 To .RowCount - 1
                    If Users_Check(33) Then
                        .Item(10, m).Value = Math.Round(Val(.Item(10, m).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(10, m).Value = Math.Round(Val(.Item(10, m).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    .Item(11, m).Value = Math.Round(Val(.Item(8, m).Value) * Val(.Item(10, m).Value), Users_Digits)
                Next
                ' MSolM moves to the current SolM, so a second run with no change uses ratio 1 and
                ' leaves prices as they are.
                MSolM = Val(SolM.Text)
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Multiplies each non-zero quantity by the entered factor; a blank, non-numeric or zero entry
    ''' makes j 0 and nothing changes.
    ''' </summary>
    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        Dim m As Integer

        With DG1
            If .RowCount > 0 Then
                j = Val(InputBox(LMessage(23), STitle, "1"))
                If j = 0 Then
                    Exit Sub
                End If
                For m = 0 To .RowCount - 1
                    If Val(.Item(8, m).Value) <> 0 Then
                        .Item(8, m).Value = Val(.Item(8, m).Value) * j
                        ' A row with a price gets its amount rebuilt; a row without one gets its
                        ' price from the kept amount. Example: quantity 2 times 3 gives 6, and
                        ' with amount 12 and no price the price becomes 2.
                        If Val(.Item(10, m).Value) <> 0 Then
                            .Item(11, m).Value = Math.Round(Val(.Item(8, m).Value) * Val(.Item(10, m).Value), Users_Digits)
                        ElseIf Val(.Item(8, m).Value) <> 0 Then
                            .Item(10, m).Value = Math.Round(Val(.Item(11, m).Value) / Val(.Item(8, m).Value), Users_Digits)
                        End If
                    End If
                Next
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rows from FrmExcelE's grid are inserted one after another below the current DG1 row, keeping
    ''' their order. Source column j fills the j-th visible DG1 column, so hidden columns are
    ''' skipped.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim R As Integer
        Dim C As Integer
        Dim ExcelE1 As New FrmExcelE
        If ExcelE1.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            If DG1.RowCount = 0 Then
                i = 0
            Else
                i = DG1.CurrentRow.Index
            End If
            For R = 0 To ExcelE1.DG.RowCount - 1
                ' On an empty DG1 the first row goes to index 0 with i still 0, and later rows
                ' follow it.
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i = i + 1
                    DG1.Rows.Insert(i)
                End If
                j = 0
                For C = 0 To DG1.ColumnCount - 1
                    If Not DG1.Columns(C).Visible Then Continue For
                    ' A source cell whose value is Nothing fails on ToString and is skipped under
                    ' On Error Resume Next, leaving that DG1 cell blank.
                    DG1.Item(C, i).Value = ExcelE1.DG.Item(j, R).Value.ToString
                    j = j + 1
                Next
                Application.DoEvents()
            Next
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ' The grid object itself is handed to ExpExcelE, so the export works on DG1 directly.
        ExpExcelE.DG = DG1
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        Dim C1 As Integer
        ' T_NumRec is set before FrmFixedE opens. When PassGo comes back set, fields and sizes are
        ' reloaded and headers 0 to 14 come from Caption2_List, so it and DG1 need at least 15
        ' entries.
        T_NumRec = 104
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call DG_Size(1)
            For C1 = 0 To 14
                DG1.Columns(C1).HeaderText = Caption2_List.Items(C1)
            Next
        End If
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Reads the Stock_F_G rows for the current NumRec into DS, prints them, then clears DS so
        ' the next read starts empty.
        Call Read_To_DataSet("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, "Stock_F_G", DS)
        Call ClassReportE.Print_Crystal(DS, 158, True)
        DS.Clear()
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim FrmQNE11 As New FrmQNE1
        ' T_NumRec is set to NumQ before FrmQNE1 opens, and Users_Check(10) picks a modeless or
        ' modal window.
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            FrmQNE11.Show(Me)
        Else
            FrmQNE11.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim j As Integer
        ' The save prompt shows only when saving is enabled and Users_Check(3) is set; Cancel
        ' keeps the form open. Ok is set True before the optional save and tested after it, so the
        ' form closes unless S_Save has cleared Ok.
        If CmdSave.Enabled And Users_Check(3) Then
            j = MsgBox(LMessage(17), vbQuestion + vbYesNoCancel, STitle)
            If j = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If j = vbYes Then Call S_Save(False)
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' F10 and F12 focus CmdSave or CmdExit and send Enter, so they run the same click handlers;
    ''' F11 repeats the last search from the cell after the current one.
    ''' </summary>
    Private Sub FrmBNE3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim n As Integer
        Dim y As Integer
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" And DG1.CurrentCell IsNot Nothing Then
            With DG1
                n = .CurrentCell.ColumnIndex + 1
                For y = .CurrentRow.Index To .RowCount - 1
                    For n = n To .ColumnCount - 1
                        If Not .Columns(n).Visible Then Continue For
                        Ok = InStr(.Item(n, y).FormattedValue, SFind)
                        If Ok Then
                            .CurrentCell = .Item(n, y)
                            .Item(n, y).Selected = True
                            .Focus()
                            Exit Sub
                        End If
                    Next
                    ' Rows after the first are scanned from column 0; the inner loop reuses n so
                    ' the first row starts right of the current cell.
                    n = 0
                Next
            End With
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    ''' <summary>
    ''' NumRec is taken from T_NumRec as it stood when the form opened, and SFind is cleared so F11
    ''' does nothing before a search.
    ''' </summary>
    Private Sub FrmBNE3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Read_Money(SMoney, LRMoney, LSolM)
        NumRec = T_NumRec
        Call Read_TSale(TSale)
        SFind = ""
        Call Auto_Size()
        Call Fill_Card()
    End Sub

    ''' <summary>
    ''' Each change looks up ACC_A by code among rows whose NoName is false, with the flag quoted
    ''' for SQL Server and bare otherwise, and single quotes doubled. A hit sets NumCode and SName;
    ''' a miss or empty code clears both.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim BS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", BS)
            Else
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", BS)
            End If
            If BS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = BS.Tables("ACC_A").Rows(0).Item("Number").ToString
                ' Setting SName raises SName_TextChanged, which does nothing while SCode is
                ' filled.
                SName.Text = BS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = ""
                NumCode = 0
            End If
            BS.Clear()
        Else
            SName.Text = ""
            NumCode = 0
        End If
    End Sub

    ''' <summary>
    ''' Runs only while SCode is empty, so a typed name can fill in the code. Setting SCode then
    ''' raises SCode_TextChanged, which sets NumCode and SName again from the code.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        If SName.Text <> "" And SCode.Text = "" Then
            Dim BS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", BS)
            Else
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", BS)
            End If
            If BS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = BS.Tables("ACC_A").Rows(0).Item("Number").ToString
                SCode.Text = BS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = 0
            End If
            BS.Clear()
        End If
    End Sub

    Private Sub Money_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps SolM as it was before the switch so CmdCMoney can rescale from it. LRMoney
        ' and LSolM are kept on the same index as SMoney, and the new SolM text raises
        ' SolM_TextChanged, which rebuilds the DG2 totals.
        MSolM = Val(SolM.Text)
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        RMoney.Text = LRMoney.Text
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        Call SumNumbers(2, False)
    End Sub

    Private Sub NumInv_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown, NumInv.KeyDown, TSale.KeyDown, SolM.KeyDown, RMoney.KeyDown, SMoney.KeyDown
        ' Enter acts as Tab in these fields.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim T_Acc As New FrmALE1
            tCode = SCode.Text
            tName = SName.Text
            i = T_Acc.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                SCode.Text = T_Acc.DG.Item(1, T_Acc.DG.CurrentRow.Index).Value
            End If
            T_Acc.Dispose()
        End If
    End Sub

    Private Sub SName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only when a code matched, and then fills blank columns 0 and 1 of the
        ' first DG1 row with Users_Stock and Users_Group. Enter with no match opens the picker as
        ' F4 does.
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Users_Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Users_Group
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = 0)) And Users_CheckL(1) Then
            Dim T_Acc As New FrmALE1
            tCode = SCode.Text
            tName = SName.Text
            i = T_Acc.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                SCode.Text = T_Acc.DG.Item(1, T_Acc.DG.CurrentRow.Index).Value
            End If
            T_Acc.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Enter, Up and Down first write Text1 back through PSetCellValue at LastCol and LastRow, then
    ''' move; Escape hides Text1 without writing.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' When CCell returns -1 the cursor drops to the next row at the column CCell gives
                ' for -1, copying columns 0 and 1 from the row left if they are blank; otherwise
                ' it stays on the row at column i.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

End Class
