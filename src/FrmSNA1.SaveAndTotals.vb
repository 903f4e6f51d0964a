' Saves the document, sets which commands are available, keeps row amounts and totals in step, and
' edits rows of the item grid DG1. SumNumbers is the hub. Index 1 totals DG1 into Total, SumNum,
' SumLines, MVAT and SolNet. Index 2 totals DG2 columns 0 and 1 into Maden and Daen, with the gap
' between them in Betwen. The row commands and Sum_Qty call it with both indices after changing
' rows. S_Save recomputes both totals, runs its checks, then calls SS_Save, Majed and optionally
' Ref. Several procedures use On Error Resume Next, so a failing statement is skipped and
' execution continues.
Imports ADODB.DataTypeEnum
Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The checks run in a fixed order, and each failure calls Close_Net before exiting, so
    ''' Open_Net is paired with Close_Net on every path. An account must be chosen (NumCode), the
    ''' entries must balance (Betwen zero), the number must not clash, the posting question must not
    ''' be cancelled, and Is_Paid must pass when Users_Check(15) is on.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        Open_Net()
        ' Totals are recomputed first so the checks read current values. The second call passes
        ' Sam as True, so only DG2 rows with column 2 filled are counted.
        SumNumbers(1, 0)
        SumNumbers(2, 1)
        If NumCode = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال الحساب", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
            Close_Net()
            Exit Sub
        End If
        If Val(Betwen.Text) <> 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون مساواة المجاميع", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
            Close_Net()
            Exit Sub
        End If
        ' A blank number skips the clash check; otherwise Ok, as left by Is_Older, decides whether
        ' to continue.
        If Trim(NumInv.Text) = "" Then Ok = True Else Is_Older()
        If Ok = False Then
            MsgBox("رقم الفاتورة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
            Read_NumB_Stock_F(CodeInv, NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If
        ' If Users_Check(12) is off and Send is not already True, the user is asked whether to
        ' post only when Users_Check(37) is on; otherwise the answer counts as No. Cancel aborts
        ' the save. In every other case Send is set to True.
        If Users_Check(12) = False And Send = False Then
            If Users_Check(37) = True Then i = MsgBox("هل تريد ترحيل الفاتورة ؟", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle) Else i = vbNo
            If i = vbCancel Then
                Ok = False
                Close_Net()
                Exit Sub
            ElseIf i = vbYes Then
                Send = True
            Else
                Send = False
            End If
        Else
            Send = True
        End If
        If Ok = False Then Close_Net() : Exit Sub
        If Users_Check(15) = True Then Ok = Is_Paid(NoInv.Text, SCode.Text)
        If Ok = False Then
            Close_Net()
            Exit Sub
        End If
        ' Earlier errors were skipped by On Error Resume Next, so Err is cleared here and only an
        ' error raised inside SS_Save is reported, which aborts with Ok False.
        Err.Clear()
        SS_Save()
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Ok = False : Close_Net() : Exit Sub
        Call Majed()
        ' MSolM keeps the saved SolM value, and CmdCMoney_Click scales prices by the ratio between
        ' it and a new SolM.
        MSolM = Val(SolM.Text)
        Is_Save(9) = True
        NumInv.Focus()
        If IsRef = True Then Call Ref(1) : Call Ref(2)
        Call Close_Net()
    End Sub

    Private Sub Majed()
        On Error Resume Next
        ' When Users_CheckL(Can_Sell_Price_Less_BuyPrice) is False, a document stays editable for
        ' Users_ACC_T_Num3 days counting its own date. With a value of 3, a document dated day 1
        ' can be saved up to day 3, and from day 4 New_Edit(9) and CmdSave are switched off.
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(9) = True And Val(Users_ACC_T_Num3) > 0 Then
            Dim NumD As Date
            Dim SInv As Date
            SInv = SDate.Value
            NumD = DateAdd("D", Val(Users_ACC_T_Num3) - 1, SInv)
            If Now.Date > NumD Then New_Edit(9) = False
        End If
        CmdSave.Enabled = New_Edit(9)
        ' Each document group uses its own four Users_CheckL indices, and a NoInv.Text outside
        ' these groups leaves Audit, CmdNew, CmdPrint and SP as they were.
        If NoInv.Text = "مبيعات" Or NoInv.Text = "مر.مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then
            Audit.Enabled = Users_CheckL(70)
            CmdNew.Enabled = Users_CheckL(63)
            CmdPrint.Enabled = Users_CheckL(65)
            SP.Visible = Users_CheckL(66)
        ElseIf NoInv.Text = "مشتريات" Or NoInv.Text = "مر.مشتريات" Then
            Audit.Enabled = Users_CheckL(60)
            CmdNew.Enabled = Users_CheckL(53)
            CmdPrint.Enabled = Users_CheckL(55)
            SP.Visible = Users_CheckL(56)
        ElseIf NoInv.Text = "إخراج" Or NoInv.Text = "إدخال" Or NoInv.Text = "مر.إخراج" Or NoInv.Text = "إخراج أمانات" Or NoInv.Text = "إدخال أمانات" Then
            Audit.Enabled = Users_CheckL(80)
            CmdNew.Enabled = Users_CheckL(73)
            CmdPrint.Enabled = Users_CheckL(75)
            SP.Visible = Users_CheckL(76)
        End If
        CmdExp.Enabled = True
        CmdImage.Enabled = True
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        EditAC.Enabled = Users_CheckL(2)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_CheckL(2)
        EditCustomer.Enabled = Users_CheckL(12)
        ' These lines run last, so NumRec or NumQ being zero disables the buttons whatever the
        ' permissions set above.
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumRec = 0 Then CmdExp.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
    End Sub

    ''' <summary>
    ''' Col picks the direction of the calculation. A value of 13 derives the unit price from the
    ''' amount, and any other value derives the amount from quantity (column 8) and price (column
    ''' 12).
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If .Item(2, Row).Value <> "" Then
                ' When the amount is edited, the unit price is worked back from it. For example,
                ' 90 / 4 = 22.5, or with a shown 10% discount, 90 / 4 / 0.9 = 25.
                If Col = 13 And Val(.Item(8, Row).Value) <> 0 Then
                    .Item(12, Row).Value = Math.Round(Val(.Item(13, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                    ' A discount of 100 would make the divisor zero, so in that case the plain
                    ' quotient above is kept.
                    If .Item(10, Row).Visible = True And Val(.Item(10, Row).Value) <> 0 And Val(.Item(10, Row).Value) <> 100 Then .Item(12, Row).Value = Math.Round(Val(.Item(13, Row).Value) / Val(.Item(8, Row).Value) / (1 - Val(.Item(10, Row).Value) / 100), Users_Digits)
                Else
                    ' Otherwise the amount is quantity × price, less the column 10 percentage when
                    ' that column is visible, so 4 × 25 = 100 becomes 90 at 10%. An edit to column
                    ' 13 on a row whose quantity is zero also lands here and resets the amount to
                    ' 0.
                    .Item(13, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(12, Row).Value), Users_Digits)
                    If .Item(10, Row).Visible = True Then .Item(13, Row).Value = Math.Round(Val(.Item(13, Row).Value) - Val(.Item(13, Row).Value) * Val(.Item(10, Row).Value) / 100, Users_Digits)
                End If
                ' A free item is added only when column 8 itself was edited to a positive value on
                ' a sales or cash sales document and Users_Check(19) is on.
                If Users_Check(19) = True And Val(.Item(8, Row).Value) > 0 And Col = 8 And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية") Then Add_Free_Item(NumRec, DG1, SCode.Text)
                SumNumbers(1, 0)
                SumNumbers(2, 0)
            End If
        End With
    End Sub

    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        ' Inserts a blank row below the current one and keeps the same column selected; an empty
        ' grid gets row 0.
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
    End Sub

    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Cmd_Copy(DG1, SDate)
    End Sub

    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        ' Totals are recomputed only when the helper returns True.
        If Cmd_Cut(DG1, SDate) = True Then
            SumNumbers(1, 0)
            SumNumbers(2, 0)
        End If
    End Sub

    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        If Cmd_Past(DG1, True) = True Then
            SumNumbers(1, 0)
            SumNumbers(2, 0)
        End If
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), vbCritical + vbYesNo, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, 0)
            SumNumbers(2, 0)
            DG1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Searches the formatted text of visible cells for SFind, starting just right of the current
    ''' cell and continuing from column 0 on each following row. It stops at the first match and
    ''' never wraps back to rows above, and SFind is kept as the default for the next search.
    ''' </summary>
    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        Dim i, j As Integer
        Dim II As Integer
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        II = DG1.CurrentCell.ColumnIndex + 1
        For i = DG1.CurrentRow.Index To DG1.RowCount - 1
            For j = II To DG1.ColumnCount - 1
                If DG1.Columns(j).Visible = False Then Continue For
                ' InStr returns the match position, and any non-zero position converts to True.
                Ok = InStr(DG1.Rows(i).Cells(j).FormattedValue, SFind)
                If Ok = True Then DG1.CurrentCell = DG1.Rows(i).Cells(j) : DG1.Rows(i).Cells(j).Selected = True : DG1.Focus() : Exit Sub
            Next
            II = 0
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Rescales every unit price by the change from the rate in MSolM to the one in SolM. Without
    ''' Users_Check(33) prices are multiplied by SolM / MSolM, so going from 1 to 1.5 turns a price
    ''' of 10 into 15; with Users_Check(33) the ratio is inverted.
    ''' </summary>
    Private Sub CmdCMoney_Click(sender As Object, e As EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        If MsgBox(LMessage(22), vbQuestion + vbYesNo, STitle) = vbNo Then Exit Sub
        Dim i As Integer
        With DG1
            For i = 0 To .RowCount - 1
                If Users_Check(33) = True Then .Item(12, i).Value = Math.Round(Val(.Item(12, i).Value) * (MSolM / Val(SolM.Text)), Users_Digits) Else .Item(12, i).Value = Math.Round(Val(.Item(12, i).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                ' The amount and column 14 are rebuilt from the new price: the amount less the
                ' column 10 percentage, then column 14 as the column 11 percentage of that amount.
                .Item(13, i).Value = Math.Round(Val(.Item(8, i).Value) * Val(.Item(12, i).Value), Users_Digits)
                .Item(13, i).Value = Math.Round(Val(.Item(13, i).Value) - Val(.Item(13, i).Value) * Val(.Item(10, i).Value) / 100, Users_Digits)
                .Item(14, i).Value = Math.Round(Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100, Users_Digits)
            Next
            MSolM = Val(SolM.Text)
            SumNumbers(1, 0)
            SumNumbers(2, 0)
        End With
    End Sub

    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        ' While dano is False every call returns at once, including a call made during this run;
        ' dano is set back to True at the end.
        If dano = False Then Exit Sub
        Dim SolH2 As Double = 0
        Dim i As Integer
        dano = False
        If Index = 1 Then
            'مجموع الأسطر
            Total.Text = 0
            SumNum.Text = 0
            SolNet.Text = 0
            MVAT = 0
            SumLines.Text = 0
            ' With an empty DG1 the totals are only zeroed, so SolNet stays 0 and Ins_To_Flex2 is
            ' not called.
            If DG1.RowCount > 0 Then
                For i = 0 To DG1.RowCount - 1
                    If Audit.Checked = True Then
                        ' Column 14 is the row's VAT. With Audit checked, the VAT is added on top,
                        ' so 115 at 15% gives 17.25; unchecked, it is taken as already included,
                        ' so 115 at 15% gives 15.
                        DG1.Item(14, i).Value = Math.Round(Val(DG1.Item(13, i).Value) * Val(DG1.Item(11, i).Value) / 100, Users_Digits)
                    Else
                        DG1.Item(14, i).Value = Math.Round(Val(DG1.Item(13, i).Value) - Val(DG1.Item(13, i).Value) / (1 + Val(DG1.Item(11, i).Value) / 100), Users_Digits)
                    End If
                    MVAT = MVAT + Val(DG1.Item(14, i).Value)
                    Total.Text = Val(Total.Text) + Val(DG1.Item(13, i).Value)
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, i).Value)
                    ' A percentage in Discount builds SolH from every row except those with -1 in
                    ' column 20.
                    If Val(Discount.Text) <> 0 And Val(DG1.Item(20, i).Value) <> -1 Then SolH2 = SolH2 + Val(DG1.Item(13, i).Value) * Val(Discount.Text) / 100
                    If DG1.Item(2, i).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                    DG1.Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                If Val(Discount.Text) <> 0 Then SolH.Text = Math.Round(SolH2, Users_Digits)
                ' When there is a discount, VAT is scaled by the share left after it: Total 200,
                ' SolH 20 and MVAT 30 give 27.
                If Val(SolH.Text) <> 0 And Val(Total.Text) <> 0 Then
                    MVAT = Math.Round((Val(Total.Text) - Val(SolH.Text)) * MVAT / Val(Total.Text), Users_Digits)
                Else
                    MVAT = Math.Round(MVAT, Users_Digits)
                End If
                If Users_Check(17) = False Then MVAT = 0
                If Users_EmpChk(87) = True And Sam = False And CodeInv = 2 Then MVAT = 0
                ' For CodeInv 1, VAT is added to SolNet only when Pay index 2 is selected; for any
                ' other CodeInv, Audit decides.
                If CodeInv = 1 Then
                    If Pay.SelectedIndex <> 2 Then
                        SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                    ElseIf Pay.SelectedIndex = 2 Then
                        SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                    End If
                Else
                    If Audit.Checked = False Then
                        SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                    Else
                        SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                    End If
                End If
                ' A cash payment type makes SolD equal SolNet, but the two cash sales types then
                ' set SolD to 0.
                If TPay.Text = "نقدي" Then SolD.Text = SolNet.Text
                If NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then SolD.Text = 0
                Ins_To_Flex2(Sam)
            End If
        Else
            Dim SolM2 As Double = 0
            ' A SolM of 0 is replaced by 1, so the divisions by SolM below do not divide by zero.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0
            Daen.Text = 0
            Betwen.Text = 0
            If DG2.RowCount > 0 Then
                For i = 0 To DG2.RowCount - 1
                    If (Sam = True And DG2.Item(2, i).Value <> "") Or Sam = False Then
                        ' Rows with no currency in column 6, with no code, or in SMoney use the
                        ' document rate SolM and get RMoney written to column 8; all other rows
                        ' use their own rate from column 7.
                        If DG2.Item(6, i).Value = "" Or DG2.Item(2, i).Value = "" Or DG2.Item(6, i).Value = SMoney.Text Then
                            SolM2 = SolM.Text
                            DG2.Item(8, i).Value = RMoney.Text
                        Else
                            SolM2 = Val(DG2.Item(7, i).Value)
                        End If
                        ' Columns 0 and 1 are converted with the row rate and then back with SolM.
                        ' Without Users_Check(33), SolM 2, a row rate of 4 and a value of 100 give
                        ' 100 / 4 × 2 = 50.
                        If Users_Check(33) = True Then
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, i).Value) * SolM2
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, i).Value) * SolM2
                        Else
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, i).Value) / SolM2
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, i).Value) / SolM2
                        End If
                    End If
                Next
                If Users_Check(33) = True Then
                    Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                Else
                    Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                End If
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        dano = True
        ' Balance is refreshed for either Index on every call that gets past the dano check, as
        ' SolNet less SolPay.
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
    End Sub

End Class
