' Recomputes the invoice totals and handles row editing in DG1. SumNumbers(1) totals the lines,
' works out tax and extra charges by invoice type, and sets the net. SumNumbers(2) sums DG2 debit
' and credit at the form's currency rate. Both passes end by setting PDebit from the net minus
' payments. Cut, paste and delete recompute both passes, and dano blocks a nested SumNumbers call
' while one is running.
Imports ADODB.DataTypeEnum
Imports ADODB.CursorOptionEnum
Imports ADODB.CursorTypeEnum
Imports ADODB.LockTypeEnum
Imports ADODB
Partial Public Class FrmSNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The dano check is the only early exit, so dano is set back to True at the end even after
    ''' skipped errors. Sam affects only the DG2 pass and Ins_To_Flex2.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        Dim I As Integer
        Dim Disc, NoDisc, V1, V2, V3, V4, V5, V6, V7, V8, V9, I1 As Double
        Dim T As Integer
        If Not dano Then Exit Sub
        Disc = 0
        dano = False
        If Index = 1 Then ' Update Totals & Lines Number
            Total.Text = 0
            SumNum.Text = 0
            SolNet.Text = 0
            MVAT = 0
            SumLines.Text = 0
            If DG1.RowCount > 0 Then
                For I = 0 To DG1.RowCount - 1
                    ' With Audit checked, tax is added on top of the line total: 100 at 15% gives
                    ' 15. Unchecked, the total already includes tax and tax is extracted: 115 -
                    ' 115 / 1.15 = 15.
                    If Audit.Checked Then
                        DG1(14, I).Value = Math.Round(Val(DG1(13, I).Value) * Val(DG1(11, I).Value) / 100, Users_Digits)
                    Else
                        DG1(14, I).Value = Math.Round(Val(DG1(13, I).Value) - Val(DG1(13, I).Value) / (1 + Val(DG1(11, I).Value) / 100), Users_Digits)
                    End If
                    MVAT = MVAT + Val(DG1(14, I).Value)
                    Total.Text = Val(Total.Text) + Val(DG1(13, I).Value)
                    SumNum.Text = Val(SumNum.Text) + Val(DG1(8, I).Value)
                    ' The header discount takes Discount percent of each line total, skipping rows
                    ' whose column 20 is -1. Lines of 100 and 50, the second marked -1, at
                    ' Discount 10 give 10.
                    If Val(Discount.Text) <> 0 And Val(DG1(20, I).Value) <> -1 Then
                        Disc = Disc + Val(DG1(13, I).Value) * Val(Discount.Text) / 100
                    End If
                    ' Quantities and totals of every row are summed, but only rows with a code
                    ' count as lines.
                    If DG1(2, I).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                    DG1.Rows(I).HeaderCell.Value = (I + 1).ToString
                Next I
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                ' SolH is overwritten only when a discount percent is set; otherwise a typed
                ' amount stays.
                If Val(Discount.Text) <> 0 Then SolH.Text = Math.Round(Disc, Users_Digits)

                ' NoInv index 0, 1 or 2 selects a tax rule. Any other index leaves MVAT as the
                ' unrounded sum of row taxes.
                If NoInv.SelectedIndex = 0 Then   '  اذا كان فاتورة ضريبية'
                    If Users_Check(26) Then
                        ' With permission 26, tax is a flat Users_ACC_T_Amount1 percent of Total
                        ' minus SolH. Otherwise the row-tax sum is scaled by the share left after
                        ' the discount: Total 200, SolH 20 and row tax 30 give 30 × 180 / 200 =
                        ' 27.
                        MVAT = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_Amount1) / 100, Users_Digits)
                    Else
                        If Val(SolH.Text) <> 0 And Val(Total.Text) <> 0 Then
                            MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * MVAT) / Val(Total.Text), Users_Digits)
                        Else
                            MVAT = Math.Round(MVAT, Users_Digits)
                        End If
                    End If
                    If Users_ACC_T_Num1 = 0 Then
                        V5 = 0 : V6 = 0 : V7 = 0
                        ' A charge applies only when both its note and amount text are set. A
                        ' plain number is a fixed amount; one containing % is that percent of
                        ' Total minus SolH, so 5% with Total 200 and SolH 20 adds 9.
                        If Users_ACC_T_Note2 <> "" And Users_ACC_T_NumDoc2 <> "" Then
                            If Users_ACC_T_NumDoc2.IndexOf("%") = -1 Then
                                V5 = Val(Users_ACC_T_NumDoc2)
                            Else
                                V5 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc2.Replace("%", ""))) / 100, Users_Digits)
                            End If
                        End If
                        If Users_ACC_T_Note3 <> "" And Users_ACC_T_NumDoc3 <> "" Then
                            If Users_ACC_T_NumDoc3.IndexOf("%") = -1 Then
                                V6 = Val(Users_ACC_T_NumDoc3)
                            Else
                                V6 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc3.Replace("%", ""))) / 100, Users_Digits)
                            End If
                        End If
                        If Users_ACC_T_Note4 <> "" And Users_ACC_T_NumDoc4 <> "" Then
                            If Users_ACC_T_NumDoc4.IndexOf("%") = -1 Then
                                V7 = Val(Users_ACC_T_NumDoc4)
                            Else
                                V7 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc4.Replace("%", ""))) / 100, Users_Digits)
                            End If
                        End If
                        ' The extra charges are folded into MVAT, so they go where the tax goes:
                        ' on top of the net with Audit, inside the prices (and the net) without it.
                        MVAT = Math.Round(MVAT + V5 + V6 + V7, Users_Digits)
                    Else
                        ' A nonzero Users_ACC_T_Num1 drops both tax and extra charges.
                        MVAT = 0
                    End If
                Else
                    If NoInv.SelectedIndex = 1 Then 'اذا كان فاتورة مبيعات
                        ' For index 1, an empty Users_ACC_T_Note5 uses permission 7 and rate
                        ' Users_ACC_T_Amount5 without extra charges; otherwise the index 0 rules
                        ' apply.
                        If Users_ACC_T_Note5 = "" Then
                            If Users_Check(7) Then
                                MVAT = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_Amount5) / 100, Users_Digits)
                            Else
                                If Val(SolH.Text) <> 0 And Val(Total.Text) <> 0 Then
                                    MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * MVAT) / Val(Total.Text), Users_Digits)
                                Else
                                    MVAT = Math.Round(MVAT, Users_Digits)
                                End If
                            End If
                        Else
                            If Users_Check(26) Then
                                MVAT = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_Amount1) / 100, Users_Digits)
                            Else
                                If Val(SolH.Text) <> 0 And Val(Total.Text) <> 0 Then
                                    MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * MVAT) / Val(Total.Text), Users_Digits)
                                Else
                                    MVAT = Math.Round(MVAT, Users_Digits)
                                End If
                            End If
                            If Users_ACC_T_Num1 = 0 Then
                                V1 = 0 : V2 = 0 : V3 = 0
                                If Users_ACC_T_Note2 <> "" And Users_ACC_T_NumDoc2 <> "" Then
                                    If Users_ACC_T_NumDoc2.IndexOf("%") = -1 Then
                                        V1 = Val(Users_ACC_T_NumDoc2)
                                    Else
                                        V1 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc2.Replace("%", ""))) / 100, Users_Digits)
                                    End If
                                End If
                                If Users_ACC_T_Note3 <> "" And Users_ACC_T_NumDoc3 <> "" Then
                                    If Users_ACC_T_NumDoc3.IndexOf("%") = -1 Then
                                        V2 = Val(Users_ACC_T_NumDoc3)
                                    Else
                                        V2 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc3.Replace("%", ""))) / 100, Users_Digits)
                                    End If
                                End If
                                If Users_ACC_T_Note4 <> "" And Users_ACC_T_NumDoc4 <> "" Then
                                    If Users_ACC_T_NumDoc4.IndexOf("%") = -1 Then
                                        V3 = Val(Users_ACC_T_NumDoc4)
                                    Else
                                        V3 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc4.Replace("%", ""))) / 100, Users_Digits)
                                    End If
                                End If
                                MVAT = Math.Round(MVAT + V1 + V2 + V3, Users_Digits)
                            Else
                                MVAT = 0
                            End If
                        End If
                        ' This zeroes the index 1 tax after every branch above.
                        If Users_ACC_T_Num5 = 1 Then MVAT = 0
                    Else
                        ' Index 2 mirrors index 1, using Users_ACC_T_Note6, permission 5 and
                        ' Users_ACC_T_Amount6, with no final zeroing step.
                        If NoInv.SelectedIndex = 2 Then
                            'اذا كانت فاتورة شراء
                            If Users_ACC_T_Note6 = "" Then
                                If Users_Check(5) Then
                                    MVAT = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_Amount6) / 100, Users_Digits)
                                Else
                                    If Val(SolH.Text) <> 0 And Val(Total.Text) <> 0 Then
                                        MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * MVAT) / Val(Total.Text), Users_Digits)
                                    Else
                                        MVAT = Math.Round(MVAT, Users_Digits)
                                    End If
                                End If
                            Else
                                If Users_Check(26) Then
                                    MVAT = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_Amount1) / 100, Users_Digits)
                                Else
                                    If Val(SolH.Text) <> 0 And Val(Total.Text) <> 0 Then
                                        MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * MVAT) / Val(Total.Text), Users_Digits)
                                    Else
                                        MVAT = Math.Round(MVAT, Users_Digits)
                                    End If
                                End If
                                If Users_ACC_T_Num1 = 0 Then
                                    V5 = 0 : V6 = 0 : V7 = 0
                                    If Users_ACC_T_Note2 <> "" And Users_ACC_T_NumDoc2 <> "" Then
                                        If Users_ACC_T_NumDoc2.IndexOf("%") = -1 Then
                                            V5 = Val(Users_ACC_T_NumDoc2)
                                        Else
                                            V5 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc2.Replace("%", ""))) / 100, Users_Digits)
                                        End If
                                    End If
                                    If Users_ACC_T_Note3 <> "" And Users_ACC_T_NumDoc3 <> "" Then
                                        If Users_ACC_T_NumDoc3.IndexOf("%") = -1 Then
                                            V6 = Val(Users_ACC_T_NumDoc3)
                                        Else
                                            V6 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc3.Replace("%", ""))) / 100, Users_Digits)
                                        End If
                                    End If
                                    If Users_ACC_T_Note4 <> "" And Users_ACC_T_NumDoc4 <> "" Then
                                        If Users_ACC_T_NumDoc4.IndexOf("%") = -1 Then
                                            V7 = Val(Users_ACC_T_NumDoc4)
                                        Else
                                            V7 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc4.Replace("%", ""))) / 100, Users_Digits)
                                        End If
                                    End If
                                    MVAT = Math.Round(MVAT + V5 + V6 + V7, Users_Digits)
                                Else
                                    MVAT = 0
                                End If
                            End If
                        End If
                    End If
                End If
                ' Without Audit, tax is already inside the totals, so the net omits MVAT: Total
                ' 200, SolH 20 and SolOther 0 give 180, or 207 with MVAT 27 when Audit is checked.
                ' With an empty DG1 this is skipped and SolNet stays 0.
                If Audit.Checked = False Then
                    SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                Else
                    SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                End If
                Ins_To_Flex2(Sam)
            End If
        Else  ' Update Dept & Credit & Balance & Count M & Count D
            NoDisc = 0
            ' A zero rate becomes 1, so the final division by SolM never divides by zero.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
            If DG2.RowCount > 0 Then
                For T = 0 To DG2.RowCount - 1
                    ' And binds before Or: with Sam True only rows with a code count, and with Sam
                    ' False every row counts.
                    If Sam And DG2(2, T).Value <> "" Or Not Sam Then
                        ' Blank money, blank code, or money equal to SMoney uses the form's SolM
                        ' and copies RMoney into column 8. Other rows use their own rate from
                        ' column 7.
                        If DG2(6, T).Value = "" Or DG2(2, T).Value = "" Or DG2(6, T).Value = SMoney.Text Then
                            NoDisc = SolM.Text
                            DG2(8, T).Value = RMoney.Text
                        Else
                            NoDisc = Val(DG2(7, T).Value)
                        End If
                        ' Permission 33 sets the direction. Either each row is multiplied by its
                        ' rate and the sum divided by SolM, or each row is divided and the sum
                        ' multiplied. Debit 100 at rate 3.75 with SolM 1 gives 375 the first way
                        ' and about 26.67 the second.
                        If Users_Check(33) Then
                            Maden.Text = Val(Maden.Text) + Val(DG2(0, T).Value) * NoDisc
                            Daen.Text = Val(Daen.Text) + Val(DG2(1, T).Value) * NoDisc
                        Else
                            Maden.Text = Val(Maden.Text) + Val(DG2(0, T).Value) / NoDisc
                            Daen.Text = Val(Daen.Text) + Val(DG2(1, T).Value) / NoDisc
                        End If
                    End If
                Next T

                If Users_Check(33) Then
                    Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                Else
                    Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                End If
                ' S_Save refuses to save while this gap is nonzero.
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        ' This runs after either pass. For example, a net of 180 with cash 100 and credit 50
        ' leaves 30.
        SolPay = Math.Round(Val(PCash.Text) + Val(PCredit.Text), Users_Digits)
        dano = True
        PDebit.Text = Math.Round(Val(SolNet.Text) - SolPay, Users_Digits)
    End Sub

    ''' <summary>
    ''' Inserts below the current row and keeps the same column selected, or inserts row 0 in an
    ''' empty grid. Totals are not recomputed because the new row is blank.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click  'Insert ROW
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
    End Sub
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy(DG1, SDate)
    End Sub
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' Totals are recomputed only when the helper reports True.
        If Cmd_Cut(DG1, SDate) Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past(DG1, True) Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
    ''' <summary>
    ''' Removes the current row after confirmation, then recomputes both passes.
    ''' </summary>
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), vbYesNo + vbCritical, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SumNumbers(2, False)
            DG1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Searches from the cell right of the current one to the end of that row, then from column 0
    ''' in each later row. It stops at the first visible cell whose displayed text contains SFind
    ''' and does not wrap to the top. SFind is kept as the prompt default, so repeating the command
    ''' continues past the last match.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim I, J, No1, No2 As Integer
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        No1 = DG1.CurrentCell.ColumnIndex + 1
        For I = DG1.CurrentRow.Index To DG1.RowCount - 1
            For No2 = No1 To DG1.ColumnCount - 1
                If Not DG1.Columns(No2).Visible Then Continue For
                Ok = InStr(DG1.Rows(I).Cells(No2).FormattedValue, SFind) <> 0
                If Ok Then DG1.CurrentCell = DG1.Rows(I).Cells(No2) : DG1.Rows(I).Cells(No2).Selected = True : DG1.Focus() : Exit Sub
            Next
            ' DoEvents once per row keeps the window responsive on long grids.
            No1 = 0 : Application.DoEvents()
        Next I
    End Sub

End Class
