' Validates and saves the invoice on this form, and keeps the totals of its two grids in step with
' their rows. S_Save refreshes both sets of totals through SumNumbers, then checks in turn the
' account, the balance of DG2, the invoice number, an optional confirmation and a paid check
' before calling SS_Save and then Majed, which resets which buttons are enabled. SumNumbers(1,
' ...) totals the item lines of DG1 into amount, quantity, discount, tax and net fields, and
' SumNumbers(2, ...) totals DG2 columns 0 and 1, converted by currency rate, into Maden, Daen and
' their difference Betwen. The form-level flag dano keeps SumNumbers from running inside itself.
' The row-editing handlers, Sum_Qty and the currency change all call SumNumbers with index 1
' before index 2.
Partial Public Class FrmSNE1
    Inherits System.Windows.Forms.Form

    '--------------------مبلغ الضريبة على المواد
    '-------------------متغير افتراضى للبحث داخل شبكة المواد
    '--------------------
    '----------------------------------
    '------------------------------------------------------------------
    '------------------------------------------------------------------
    'start save as N1
    Private Sub S_Save(ByVal IsRef As Boolean)
        '--------------------------------------------------------------------
        On Error Resume Next
        '--------------------------------------------------------------------
        Open_Net()
        ' The item totals are refreshed first; the second call passes True, so only DG2 rows with
        ' column 2 filled count toward the Betwen value checked below.
        SumNumbers(1, False)
        SumNumbers(2, True)
        '--------------------------------------------------------------------
        If NumCode = 0 Then
            ' A NumCode of zero means no account was taken; Ok is set False so callers see the
            ' failure, and the connection opened above is closed before leaving.
            MsgBox("You cannot save, without the account entry", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
            Close_Net()
            Exit Sub
        End If
        '--------------------------------------------------------------------
        If Val(Betwen.Text) <> 0 Then
            ' Betwen is the absolute gap between the Maden and Daen totals of DG2, so any non-zero
            ' value means the entry does not balance.
            MsgBox("You cannot save, without equality total", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
            Close_Net()
            Exit Sub
        End If
        '--------------------------------------------------------------------
        If Trim(NumInv.Text) = "" Then
            ' With no invoice number there is nothing to compare, so Ok is forced True; otherwise
            ' Is_Older sets Ok, and a False result leads to the renumbering branch at the end.
            Ok = True
        Else
            Is_Older()
        End If
        '--------------------------------------------------------------------
        If Ok Then
            ' The question is asked only when the user lacks right 12 and Send is not already set;
            ' in every other case Send becomes True without a prompt.
            If Not (Users_Check(12)) And Not (Send) Then
                If (Users_Check(37)) Then
                    ' OkCancel (1) plus AbortRetryIgnore (2) gives style 3, a Yes/No/Cancel box,
                    ' and Question adds 32, so the answer is Yes, No or Cancel.
                    i = MsgBox("Do you want to confirm invoice ?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore, STitle)
                Else
                    ' A user without right 37 gets no prompt, which is handled exactly like
                    ' answering No, so Send becomes False.
                    i = MsgBoxResult.No
                End If
                ' Cancel stops the whole save, Yes marks the invoice as sent, and No saves it with
                ' Send False.
                If i = MsgBoxResult.Cancel Then
                    Ok = False
                    Close_Net()
                    Exit Sub
                ElseIf i = MsgBoxResult.Yes Then
                    Send = True
                Else : Send = False
                End If
            Else
                Send = True
            End If
            '--------------------------------------------------------------------
            If Ok Then
                '--------------------------------------------------------------------
                If Users_Check(15) Then
                    ' When right 15 is on, the result of Is_Paid replaces Ok; a False value skips
                    ' the save, and no message is shown here.
                    Ok = Is_Paid(NoInv.Text, SCode.Text)
                End If
                '--------------------------------------------------------------------
                If Ok Then
                    ' Under On Error Resume Next an older error would still be in Err, so it is
                    ' cleared first and any error raised by SS_Save is shown and ends the save.
                    Err.Clear()
                    SS_Save()
                    If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Ok = False : Close_Net() : Exit Sub
                    '--------------------------------------------------------------------
                    Majed()
                    '--------------------------------------------------------------------
                    MSolM = Val(SolM.Text)
                    '--------------------------------------------------------------------
                    Is_Save(9) = True
                    '--------------------------------------------------------------------
                    NumInv.Focus()
                    '--------------------------------------------------------------------
                    If IsRef Then
                        ' Ref is called for 1 and then 2 only when the caller asks for it with
                        ' IsRef.
                        Ref(1)
                        Ref(2)
                    End If
                    '--------------------------------------------------------------------
                End If
                '--------------------------------------------------------------------
            End If
            '--------------------------------------------------------------------
        Else
            ' Reaching this branch means Is_Older left Ok False; Read_NumB_Stock_F is given the
            ' current number, and because Ok stays False the user has to press save again.
            MsgBox("Invoice number entry already exists, will be changed automatically, save again !", MsgBoxStyle.Exclamation, STitle)
            Read_NumB_Stock_F(CodeInv, NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
            '--------------------------------------------------------------------
        End If
        ' Every path that does not leave early ends here, so each Open_Net at the top is matched
        ' by one Close_Net.
        Close_Net()
        '--------------------------------------------------------------------
    End Sub
    'End save as N1
    'start Majed1
    Private Sub Majed()
        ' Sets the save button from New_Edit(9) and the other buttons from the user's rights for
        ' the current invoice type.
        On Error Resume Next
        '----------------------------------------
        If Not (Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)) And New_Edit(9) And Val(Users_ACC_T_Num3) > 0 Then
            ' Users_ACC_T_Num3 is a window of days counted from SDate, including that day: with
            ' SDate on day 1 and a value of 3, Date1 is day 3, so saving stays allowed through day
            ' 3 and New_Edit(9) is cleared from day 4.
            Dim Date1 As DateTime = SDate.Value
            Date1 = DateAdd("D", Val(Users_ACC_T_Num3) - 1, Date1)
            If Not (Now.Date <= Date1) Then
                New_Edit(9) = False
            End If
        End If
        '----------------------------------------
        CmdSave.Enabled = New_Edit(9)
        '-------------------------------------
        If (NoInv.Text = "Sales") Or (NoInv.Text = "Returned Sales") Or (NoInv.Text = "Cash Sales") Or (NoInv.Text = "Returned Cash Sales") Then
            ' Each group of invoice types reads its own rights, base 63/53/73 for New, +2 for
            ' Print, +3 for SP and +7 for Audit; any other type leaves these four controls as they
            ' were.
            Audit.Enabled = Users_CheckL(70)
            CmdNew.Enabled = Users_CheckL(63)
            CmdPrint.Enabled = Users_CheckL(65)
            SP.Visible = Users_CheckL(66)
            '--------------------------
        ElseIf (NoInv.Text = "Purchases") Or (NoInv.Text = "Returned Purchases") Then
            Audit.Enabled = Users_CheckL(60)
            CmdNew.Enabled = Users_CheckL(53)
            CmdPrint.Enabled = Users_CheckL(55)
            SP.Visible = Users_CheckL(56)
            '--------------------------
        ElseIf (NoInv.Text = "Products Out") Or (NoInv.Text = "Products In") Or (NoInv.Text = "Returned Out") Or (NoInv.Text = "Secretariats Out") Or (NoInv.Text = "Secretariats In") Then
            Audit.Enabled = Users_CheckL(80)
            CmdNew.Enabled = Users_CheckL(73)
            CmdPrint.Enabled = Users_CheckL(75)
            SP.Visible = Users_CheckL(76)
            '--------------------------
        End If
        '------------------------------
        CmdExp.Enabled = True
        CmdImage.Enabled = True
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        EditAC.Enabled = Users_CheckL(2)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_CheckL(2)
        EditCustomer.Enabled = Users_CheckL(12)
        ' These checks come after the grants above so that an empty invoice (NumRec 0) or a zero
        ' NumQ always ends with those buttons disabled.
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumRec = 0 Then CmdExp.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        '--------------------------------
    End Sub
    'End Majed1
    'start sum_qty
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        ' Recomputes one DG1 row after a cell in column Col changes, then refreshes both totals.
        On Error Resume Next
        With DG1
            ' Rows with an empty column 2 are left untouched, and the totals are not refreshed for
            ' them.
            If .Item(2, Row).Value <> "" Then
                ' Editing column 13 works back to the unit price in column 12, before the column 10
                ' percent when that column is visible; the quantity check avoids a division by zero.
                If Col = 13 And Val(.Item(8, Row).Value) <> 0 Then
                    ' Example with Users_Digits 2: an amount of 90 in column 13 and a quantity of
                    ' 3 give a price of 30; with a visible 10 percent in column 10 the price
                    ' becomes 90 / 3 / 0.9 = 33.33. The 100 percent case is excluded because it
                    ' would divide by zero.
                    .Item(12, Row).Value = Math.Round(Val(.Item(13, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                    If .Item(10, Row).Visible And Val(.Item(10, Row).Value) <> 0 And Val(.Item(10, Row).Value) <> 100 Then .Item(12, Row).Value = Math.Round(Val(.Item(13, Row).Value) / Val(.Item(8, Row).Value) / (1 - Val(.Item(10, Row).Value) / 100), Users_Digits)
                Else
                    ' Any other column sets the amount to quantity times price less the column 10
                    ' percent: 3 × 33.33 = 99.99, less 10 percent, gives 89.99.
                    .Item(13, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(12, Row).Value), Users_Digits)
                    If .Item(10, Row).Visible Then
                        .Item(13, Row).Value = Math.Round(Val(.Item(13, Row).Value) - (Val(.Item(13, Row).Value) * Val(.Item(10, Row).Value) / 100), Users_Digits)
                    End If
                End If
                '------------------------------------------------------------------------------------------
                If Users_Check(19) And Val(.Item(8, Row).Value) > 0 And Col = 8 Then
                    ' A free item is added only when right 19 is on, the quantity in column 8 was
                    ' just edited to a positive value, and the invoice is Sales or Cash Sales.
                    If (NoInv.Text = "Sales") Or (NoInv.Text = "Cash Sales") Then
                        Add_Free_Item(NumRec, DG1, SCode.Text)
                    End If
                End If
                '-------------------------------------------------------------------------------------------
                SumNumbers(1, False)
                ' Both totals are refreshed after every row recalculation, including the column 13
                ' path.
                SumNumbers(2, False)
            End If
        End With
    End Sub
    'End sumqty
    'start Sum
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        ' Errors are skipped so that one bad cell does not stop the totals; dano is False while a
        ' run is in progress, so any call made from inside it returns at once.
        On Error Resume Next
        '----------------------------------------------------
        Dim L, K As Int32
        '----------------------------------------------------
        Dim SolH2 As Double
        Dim SolM2 As Double
        '----------------------------------------------------
        If Not dano Then Exit Sub
        '----------------------------------------------------
        SolH2 = 0
        ' dano is cleared before any cell or field is written and set back at the end, which keeps
        ' grid events and Ins_To_Flex2 from starting a second pass.
        dano = False
        ' Index 1 totals the item grid DG1 and any other value totals DG2; each pass starts its
        ' fields from zero.
        If Index = 1 Then
            '----------------------------------------------------
            Total.Text = 0
            SumNum.Text = 0
            SolNet.Text = 0
            MVAT = 0
            SumLines.Text = 0
            '----------------------------------------------------
            If DG1.RowCount > 0 Then
                ' When DG1 has no rows, the item fields stay at zero and SolH, SolNet, SolD and
                ' Ins_To_Flex2 are left untouched.
                For L = 0 To DG1.RowCount - 1
                    '---------------------------------------------------
                    If Audit.Checked Then
                        ' Column 14 gets the row tax at the column 11 rate: with Audit checked it
                        ' is added on top (100 at 15 percent gives 15), otherwise it is taken out
                        ' of the amount (115 − 115 / 1.15 = 15).
                        DG1.Item(14, L).Value = Math.Round(Val(DG1.Item(13, L).Value) * Val(DG1.Item(11, L).Value) / 100, Users_Digits)
                    Else
                        DG1.Item(14, L).Value = Math.Round(Val(DG1.Item(13, L).Value) - Val(DG1.Item(13, L).Value) / (1 + Val(DG1.Item(11, L).Value) / 100), Users_Digits)
                    End If
                    '---------------------------------------------------
                    MVAT = MVAT + Val(DG1.Item(14, L).Value)
                    '---------------------------------------------------
                    Total.Text = Val(Total.Text) + Val(DG1.Item(13, L).Value)
                    ' The running sums are kept as text in the fields and read back through Val on
                    ' each row.
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, L).Value)
                    '---------------------------------------------------
                    If Val(Discount.Text) <> 0 And Val(DG1.Item(20, L).Value) <> -1 Then
                        ' The Discount percent applies to every row except those marked −1 in
                        ' column 20; SolH is overwritten only when Discount is non-zero, so
                        ' otherwise a typed SolH is kept.
                        SolH2 = SolH2 + Val(DG1.Item(13, L).Value) * Val(Discount.Text) / 100
                    End If
                    '---------------------------------------------------
                    If DG1.Item(2, L).Value <> "" Then
                        ' SumLines counts only rows with column 2 filled, while every row header
                        ' is renumbered from 1.
                        SumLines.Text = Val(SumLines.Text) + 1
                    End If
                    '---------------------------------------------------
                    DG1.Rows(L).HeaderCell.Value = (L + 1).ToString
                    '---------------------------------------------------
                Next
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                If Val(Discount.Text) <> 0 Then
                    SolH.Text = Math.Round(SolH2, Users_Digits)
                End If
                '---------------------------------------------------
                If Val(SolH.Text) <> 0 And Val(Total.Text) <> 0 Then
                    ' Tax is scaled by the share of the total left after the discount: with a
                    ' total of 200, SolH of 20 and a tax of 30, it becomes 180 × 30 / 200 = 27.
                    MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * MVAT) / Val(Total.Text), Users_Digits)
                Else
                    MVAT = Math.Round(MVAT, Users_Digits)
                End If
                '-----------------------------------------------------------------
                If Not (Users_Check(17)) Then
                    ' Tax is zeroed when right 17 is off, and also for CodeInv 2 when employee
                    ' check 87 holds and Sam is False.
                    MVAT = 0
                End If
                '---------------------------------------------------------------------------------------------------------
                If Users_EmpChk(87) And Not (Sam) And CodeInv = 2 Then
                    MVAT = 0
                End If
                '---------------------------------------------------------------------------------------------------------
                If CodeInv = 1 Then
                    ' For CodeInv 1 the tax is added to the net only when Pay is at index 2; for
                    ' other codes only when Audit is checked. With a total of 200, SolH 20,
                    ' SolOther 5 and tax 27, the net is 185 without tax and 212 with it.
                    If Pay.SelectedIndex <> 2 Then
                        SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                    Else
                        If Pay.SelectedIndex = 2 Then
                            SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                        End If
                    End If
                Else
                    If Not (Audit.Checked) Then
                        SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                    Else
                        SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                    End If
                End If
                '----------------------------------------------------------------------------------------------------------
                If TPay.Text = "Cash" Then
                    ' A cash payment sets the paid field to the full net, but the cash sales types
                    ' then override it with 0 because that check comes second.
                    SolD.Text = SolNet.Text
                End If
                '----------------------------------------------------------------------------------------------------------
                If (NoInv.Text = "Cash Sales") Or (NoInv.Text = "Returned Cash Sales") Then
                    SolD.Text = 0
                End If
                '----------------------------------------------------------------------------------------------------------
                Ins_To_Flex2(Sam)
            End If
        Else
            ' SolM is the form's currency rate; it is set to 1 when empty or zero, because the
            ' totals below divide by it.
            SolM2 = 0
            '----------------------------------------
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            '----------------------------------------
            Maden.Text = 0
            Daen.Text = 0
            Betwen.Text = 0
            '----------------------------------------
            If DG2.RowCount > 0 Then
                '----------------------------------------
                For K = 0 To DG2.RowCount - 1
                    '----------------------------------------
                    If Sam And DG2.Item(2, K).Value <> "" Or Not (Sam) Then
                        ' And binds tighter than Or, so with Sam True only rows with column 2
                        ' filled count, and with Sam False every row counts. Rows with no currency
                        ' or in the form currency SMoney use SolM and get RMoney in column 8,
                        ' while other rows use their own rate in column 7.
                        If DG2.Item(6, K).Value = "" Or DG2.Item(2, K).Value = "" Or DG2.Item(6, K).Value = SMoney.Text Then
                            '-------------------------------------
                            SolM2 = SolM.Text
                            '-------------------------------------
                            DG2.Item(8, K).Value = RMoney.Text
                            '-------------------------------------
                        Else
                            '-------------------------------------
                            SolM2 = Val(DG2.Item(7, K).Value)
                            '-------------------------------------
                        End If
                        '-------------------------------------
                        If Users_Check(33) Then
                            '-------------------------------------
                            Maden.Text = Val(Maden.Text) + (Val(DG2.Item(0, K).Value) * SolM2)
                            ' Right 33 picks whether rates multiply or divide. Example in multiply
                            ' mode with SolM 2: a row of 100 in the form currency gives 200, a row
                            ' of 50 at rate 4 gives 200, and dividing the 400 by SolM gives 200.
                            Daen.Text = Val(Daen.Text) + (Val(DG2.Item(1, K).Value) * SolM2)
                            '-------------------------------------
                        Else
                            '-------------------------------------
                            Maden.Text = Val(Maden.Text) + (Val(DG2.Item(0, K).Value) / SolM2)
                            Daen.Text = Val(Daen.Text) + (Val(DG2.Item(1, K).Value) / SolM2)
                            '-------------------------------------
                        End If
                    End If
                Next
                If Users_Check(33) Then
                    '----------------------------------------
                    Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                    '----------------------------------------
                Else
                    Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                End If
                ' Betwen is zero only when both sides match after rounding, which S_Save requires
                ' before it saves.
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        ' dano is set back so later calls run again, and Balance, net minus paid, is recomputed
        ' after either index.
        dano = True
        '-------------------------------------------------------
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
        '-------------------------------------------------------
    End Sub
    'End sum
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        ' An empty grid gets its first row at 0; otherwise a blank row goes just below the current
        ' one.
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            ' Inserting does not move the current row, so Index + 1 is the new row, and the cursor
            ' stays in the same column.
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
    End Sub
    'Start Copy new2010
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        ' Copying leaves the rows as they are, so the totals are not refreshed here.
        Call Cmd_Copy(DG1, SDate)
    End Sub
    'End Copy new2010
    'Start Cut new2010
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        '----------------------------
        If Cmd_Cut(DG1, SDate) Then
            ' The totals are refreshed only when Cmd_Cut reports that it changed the grid.
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
        '----------------------------
    End Sub
    'End Cut new2010
    'Start Past new2010
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        '----------------------------
        If Cmd_Past(DG1, True) Then
            ' As with cut, the totals are refreshed only when Cmd_Past reports that rows were
            ' pasted.
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
        '----------------------------
    End Sub
    'End Past new2010
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        '----------------------------------------
        If DG1.RowCount = 0 Then Exit Sub
        '----------------------------------------
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) <> MsgBoxResult.Yes Then Exit Sub
        '----------------------------------------
        DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
        ' Both totals are refreshed after the row is removed, since the discount, tax and line
        ' count all depend on the remaining rows.
        SumNumbers(1, False)
        SumNumbers(2, False)
        DG1.Focus()
        '----------------------------------------
    End Sub
    'start Find
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        '----------------------------------------------------------------------------------------
        Dim J, I1, I2 As Int32
        '----------------------------------------------------------------------------------------
        If DG1.RowCount = 0 Then Exit Sub
        '----------------------------------------------------------------------------------------
        SFind = InputBox(LMessage(21), STitle, SFind)
        '----------------------------------------------------------------------------------------
        If SFind = "" Then Exit Sub
        '----------------------------------------------------------------------------------------
        J = DG1.CurrentCell.ColumnIndex + 1
        '----------------------------------------------------------------------------------------
        For I1 = (DG1.CurrentRow.Index) To (DG1.RowCount - 1)
            ' The search starts in the cell right of the current one, runs to the end of each row
            ' and resumes from column 0 on later rows; hidden columns are skipped and it does not
            ' wrap back to the top.
            For I2 = J To (DG1.ColumnCount - 1)
                '----------------------------------------------------------------------------------------
                If Not DG1.Columns(I2).Visible Then Continue For
                '----------------------------------------------------------------------------------------
                Ok = InStr(DG1.Rows(I1).Cells(I2).FormattedValue, SFind) <> 0
                '----------------------------------------------------------------------------------------
                If Ok Then
                    ' The first cell whose shown text contains SFind becomes current and is
                    ' selected, and the search stops.
                    DG1.CurrentCell = DG1.Rows(I1).Cells(I2)
                    DG1.Rows(I1).Cells(I2).Selected = True
                    DG1.Focus()
                    Exit Sub
                End If
                '----------------------------------------------------------------------------------------
            Next
            J = 0
            ' DoEvents after each row keeps the form responsive while a long grid is searched; if
            ' nothing matches, the cursor stays where it was.
            Application.DoEvents()
        Next
        '----------------------------------------------------------------------------------------
    End Sub
    'end Find
    'start Change Money
    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        '-------------------------------------
        On Error Resume Next
        '-------------------------------------
        Dim RowIndex As Integer
        '-------------------------------------
        If MsgBox(LMessage(22), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) <> MsgBoxResult.Yes Then Exit Sub
        '-------------------------------------
        With DG1
            '-------------------------------------
            For RowIndex = 0 To (.RowCount - 1)
                ' Prices are converted from the rate MSolM kept at the last save or change to the
                ' current SolM. In multiply mode a price of 10 with MSolM 4 and SolM 5 becomes 8,
                ' and in divide mode it becomes 12.5. Each amount is then rebuilt from quantity,
                ' price and the column 10 percent, with tax always added on top.
                If Users_Check(33) Then
                    '------------------------------------------------------
                    .Item(12, RowIndex).Value = Math.Round(Val(.Item(12, RowIndex).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    '------------------------------------------------------
                Else
                    '------------------------------------------------------
                    .Item(12, RowIndex).Value = Math.Round(Val(.Item(12, RowIndex).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    '------------------------------------------------------
                End If
                '------------------------------------------------------
                .Item(13, RowIndex).Value = Math.Round(Val(.Item(8, RowIndex).Value) * Val(.Item(12, RowIndex).Value), Users_Digits)
                '------------------------------------------------------
                .Item(13, RowIndex).Value = Math.Round(Val(.Item(13, RowIndex).Value) - ((Val(.Item(13, RowIndex).Value) * Val(.Item(10, RowIndex).Value)) / 100), Users_Digits)
                '------------------------------------------------------
                .Item(14, RowIndex).Value = Math.Round((Val(.Item(13, RowIndex).Value) * Val(.Item(11, RowIndex).Value)) / 100, Users_Digits)
                '------------------------------------------------------
            Next
            '-------------------------------------
            MSolM = Val(SolM.Text)
            '-------------------------------------
            SumNumbers(1, False)
            ' MSolM now holds the current rate, so pressing the button again without changing SolM
            ' gives a ratio of 1 and leaves the prices as they are.
            SumNumbers(2, False)
            '-------------------------------------
        End With
        '-------------------------------------
    End Sub
    'end Change Money
End Class
