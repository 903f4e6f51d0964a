' Recomputes the invoice totals from the item grid DG1 and the debit/credit totals from the second
' grid DG2, and handles the buttons that insert, copy, cut, paste, delete and search rows in DG1.
' SumNumbers is guarded by the shared dano flag, which it clears on entry and sets again before it
' finishes. Index 1 works on DG1 and ends by calling Ins_To_Flex2; any other index works on DG2.
' Both paths finish by working out the paid amount and the remaining balance. Buttons that change
' rows call SumNumbers(1) and then SumNumbers(2), so the DG2 totals are computed after the invoice
' totals.
Imports ADODB
Imports MySql.Data.MySqlClient
Imports Microsoft.VisualBasic.Compatibility
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmSNE2
    Inherits System.Windows.Forms.Form

#Region "Fuction Out"
    ''' <summary>
    ''' Index 1 totals DG1 (amounts, VAT, discount, net); any other value totals DG2. Sam is passed
    ''' to Ins_To_Flex2, and in the DG2 path it limits the sum to rows whose column 2 is filled.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        ' Errors are skipped line by line, so execution still reaches the line that sets dano back
        ' to True after a failed step.
        On Error Resume Next
        Dim I, Micro As Integer
        Dim Vaty1, Vaty2, Vaty3, VatTotal0, VatTotal1, VatTotal2, VatTotal3, VatTotal5, VatTotal6, Disc As Double
        Dim MKind As Double
        ' While dano is False the routine is already running, so a nested call made while it
        ' writes to the grid returns at once.
        If Not dano Then Exit Sub
        Disc = 0
        dano = False
        If Index = 1 Then
            Total.Text = 0
            SumNum.Text = 0
            SolNet.Text = 0
            MVAT = 0
            SumLines.Text = 0
            If DG1.RowCount > 0 Then
                For I = 0 To DG1.RowCount - 1
                    If Audit.Checked Then
                        ' When Audit is checked, column 13 is taken as excluding VAT and the VAT
                        ' is rate times amount, for example 200 at 15 gives 30. Otherwise the
                        ' amount includes VAT and the VAT is extracted, for example 115 - 115 /
                        ' 1.15 = 15.
                        DG1.Item(14, I).Value = Math.Round(Val(DG1.Item(13, I).Value) * Val(DG1.Item(11, I).Value) / 100, Users_Digits)
                    Else
                        DG1.Item(14, I).Value = Math.Round(Val(DG1.Item(13, I).Value) - (Val(DG1.Item(13, I).Value) / (1 + Val(DG1.Item(11, I).Value) / 100)), Users_Digits)

                    End If
                    MVAT += Val(DG1.Item(14, I).Value)
                    Total.Text = Val(Total.Text) + Val(DG1.Item(13, I).Value)
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, I).Value)
                    ' A row whose column 20 holds -1 gets no percentage discount. With Discount 10
                    ' and a row amount of 500, 50 is added to Disc.
                    If Not Val(Discount.Text) = 0 And Not Val(DG1.Item(20, I).Value) = -1 Then
                        Disc += Val(DG1.Item(13, I).Value) * Val(Discount.Text) / 100
                    End If
                    ' SumLines counts only rows whose column 2 is not empty, while Total and
                    ' SumNum include every row.
                    If DG1.Item(2, I).Value <> "" Then
                        SumLines.Text = Val(SumLines.Text) + 1
                    End If

                    ' Renumbers the row headers on every pass, so they stay in sequence after
                    ' inserts and deletes.
                    DG1.Rows(I).HeaderCell.Value = (I + 1).ToString
                Next
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                ' SolH is overwritten only when a discount percentage is given; otherwise any
                ' amount already in SolH is kept and used below as the discount.
                If Not Val(Discount.Text) = 0 Then
                    SolH.Text = Math.Round(Disc, Users_Digits)
                End If

                ' NoInv selects the VAT rule. For a selected index other than 0, 1 or 2, MVAT
                ' stays the unrounded sum of the row VAT.
                If NoInv.SelectedIndex = 0 Then
                    ' With Users_Check(26) set, VAT is charged at the flat rate
                    ' Users_ACC_T_Amount1 on the discounted total. Otherwise the row VAT is scaled
                    ' by the discounted share: Total 1000, SolH 100 and MVAT 150 give 900 * 150 /
                    ' 1000 = 135.
                    If Users_Check(26) Then
                        MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_Amount1)) / 100, Users_Digits)
                    Else
                        If (Not Val(SolH.Text) = 0) And (Not Val(Total.Text) = 0) Then
                            MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * MVAT) / Val(Total.Text), Users_Digits)
                        Else
                            MVAT = Math.Round(MVAT, Users_Digits)

                        End If
                    End If

                    ' Extra charges are added only when Users_ACC_T_Num1 is 0, and each one only
                    ' when both its note and its value are non-empty. A value containing "%" is a
                    ' percentage of the discounted total ("2%" on 1000 - 100 gives 18); any other
                    ' value is a fixed amount. A non-zero Users_ACC_T_Num1 sets VAT to 0.
                    If Users_ACC_T_Num1 = 0 Then
                        VatTotal1 = 0
                        VatTotal2 = 0
                        VatTotal3 = 0
                        If (Not Users_ACC_T_Note2 = "") And (Not Users_ACC_T_NumDoc2 = "") Then
                            If Users_ACC_T_NumDoc2.IndexOf("%") = -1 Then
                                VatTotal1 = Val(Users_ACC_T_NumDoc2)
                            Else
                                VatTotal1 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc2.Replace("%", ""))) / 100, Users_Digits)
                            End If
                        End If
                        If (Not Users_ACC_T_Note3 = "") And (Not Users_ACC_T_NumDoc3 = "") Then
                            If Users_ACC_T_NumDoc3.IndexOf("%") = -1 Then
                                VatTotal2 = Val(Users_ACC_T_NumDoc3)

                            Else
                                VatTotal2 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc3.Replace("%", ""))) / 100, Users_Digits)

                            End If
                        End If
                        If (Not Users_ACC_T_Note4 = "") And (Not Users_ACC_T_NumDoc4 = "") Then
                            If Users_ACC_T_NumDoc4.IndexOf("%") = -1 Then
                                VatTotal3 = Val(Users_ACC_T_NumDoc4)

                            Else
                                VatTotal3 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc4.Replace("%", ""))) / 100, Users_Digits)

                            End If
                        End If

                        MVAT = Math.Round(MVAT + VatTotal1 + VatTotal2 + VatTotal3, Users_Digits)
                    Else
                        MVAT = 0
                    End If

                ElseIf NoInv.SelectedIndex = 1 Then
                    ' For index 1, an empty Users_ACC_T_Note5 selects the rule driven by
                    ' Users_Check(7) and Users_ACC_T_Amount5. Otherwise the same rule as index 0
                    ' is applied.
                    If Users_ACC_T_Note5 = "" Then
                        If Users_Check(7) Then
                            MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_Amount5)) / 100, Users_Digits)
                        Else
                            If (Not Val(SolH.Text) = 0) And (Not Val(Total.Text) = 0) Then
                                MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * MVAT) / Val(Total.Text), Users_Digits)
                            Else
                                MVAT = Math.Round(MVAT, Users_Digits)

                            End If
                        End If
                    Else
                        If Users_Check(26) Then
                            MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_Amount1)) / 100, Users_Digits)
                        Else
                            If (Not Val(SolH.Text) = 0) And (Not Val(Total.Text) = 0) Then
                                MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * MVAT) / Val(Total.Text), Users_Digits)
                            Else
                                MVAT = Math.Round(MVAT, Users_Digits)

                            End If
                        End If

                        If Users_ACC_T_Num1 = 0 Then
                            VatTotal1 = 0
                            VatTotal2 = 0
                            VatTotal3 = 0
                            If (Not Users_ACC_T_Note2 = "") And (Not Users_ACC_T_NumDoc2 = "") Then
                                If Users_ACC_T_NumDoc2.IndexOf("%") = -1 Then
                                    VatTotal1 = Val(Users_ACC_T_NumDoc2)
                                Else
                                    VatTotal1 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc2.Replace("%", ""))) / 100, Users_Digits)
                                End If
                            End If
                            If (Not Users_ACC_T_Note3 = "") And (Not Users_ACC_T_NumDoc3 = "") Then
                                If Users_ACC_T_NumDoc3.IndexOf("%") = -1 Then
                                    VatTotal2 = Val(Users_ACC_T_NumDoc3)

                                Else
                                    VatTotal2 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc3.Replace("%", ""))) / 100, Users_Digits)

                                End If
                            End If
                            If (Not Users_ACC_T_Note4 = "") And (Not Users_ACC_T_NumDoc4 = "") Then
                                If Users_ACC_T_NumDoc4.IndexOf("%") = -1 Then
                                    VatTotal3 = Val(Users_ACC_T_NumDoc4)

                                Else
                                    VatTotal3 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc4.Replace("%", ""))) / 100, Users_Digits)

                                End If
                            End If

                            MVAT = Math.Round(MVAT + VatTotal1 + VatTotal2 + VatTotal3, Users_Digits)
                        Else
                            MVAT = 0
                        End If
                    End If

                    ' This runs after either sub-branch, so Users_ACC_T_Num5 = 1 cancels any VAT
                    ' computed above.
                    If Users_ACC_T_Num5 = 1 Then MVAT = 0
                ElseIf NoInv.SelectedIndex = 2 Then
                    ' Index 2 mirrors index 1 with Users_ACC_T_Note6, Users_Check(5) and
                    ' Users_ACC_T_Amount6, but nothing zeroes the VAT afterwards.
                    If Users_ACC_T_Note6 = "" Then
                        If Users_Check(5) Then
                            MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_Amount6)) / 100, Users_Digits)
                        Else
                            If (Not Val(SolH.Text) = 0) And (Not Val(Total.Text) = 0) Then
                                MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * MVAT) / Val(Total.Text), Users_Digits)
                            Else
                                MVAT = Math.Round(MVAT, Users_Digits)

                            End If
                        End If
                    Else
                        If Users_Check(26) Then
                            MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_Amount1)) / 100, Users_Digits)
                        Else
                            If (Not Val(SolH.Text) = 0) And (Not Val(Total.Text) = 0) Then
                                MVAT = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * MVAT) / Val(Total.Text), Users_Digits)
                            Else
                                MVAT = Math.Round(MVAT, Users_Digits)

                            End If
                        End If


                        If Users_ACC_T_Num1 = 0 Then
                            VatTotal1 = 0
                            VatTotal2 = 0
                            VatTotal3 = 0
                            If (Not Users_ACC_T_Note2 = "") And (Not Users_ACC_T_NumDoc2 = "") Then
                                If Users_ACC_T_NumDoc2.IndexOf("%") = -1 Then
                                    VatTotal1 = Val(Users_ACC_T_NumDoc2)
                                Else
                                    VatTotal1 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc2.Replace("%", ""))) / 100, Users_Digits)
                                End If
                            End If
                            If (Not Users_ACC_T_Note3 = "") And (Not Users_ACC_T_NumDoc3 = "") Then
                                If Users_ACC_T_NumDoc3.IndexOf("%") = -1 Then
                                    VatTotal2 = Val(Users_ACC_T_NumDoc3)

                                Else
                                    VatTotal2 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc3.Replace("%", ""))) / 100, Users_Digits)

                                End If
                            End If
                            If (Not Users_ACC_T_Note4 = "") And (Not Users_ACC_T_NumDoc4 = "") Then
                                If Users_ACC_T_NumDoc4.IndexOf("%") = -1 Then
                                    VatTotal3 = Val(Users_ACC_T_NumDoc4)

                                Else
                                    VatTotal3 = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc4.Replace("%", ""))) / 100, Users_Digits)

                                End If
                            End If

                            MVAT = Math.Round(MVAT + VatTotal1 + VatTotal2 + VatTotal3, Users_Digits)
                        Else
                            MVAT = 0
                        End If
                    End If


                End If

                ' Without Audit the VAT is already inside Total, so it is not added again. With
                ' Audit, Total 1000, MVAT 135, SolH 100 and SolOther 20 give a net of 1055.
                If Not Audit.Checked Then
                    SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                Else
                    SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
                End If
                ' Reached only when DG1 has rows. With an empty grid the totals stay at 0 and no
                ' call is made.
                Ins_To_Flex2(Sam)
            End If

        Else
            ' DG2 path. SolM defaults to 1 when it is zero, because it is used below as a divisor
            ' and a multiplier.
            MKind = 0
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0
            Daen.Text = 0
            Betwen.Text = 0
            If DG2.RowCount > 0 Then
                For Micro = 0 To DG2.RowCount - 1

                    ' And binds tighter than Or, so when Sam is False every row is summed, and
                    ' when Sam is True only rows with column 2 filled are summed.
                    If Sam And DG2.Item(2, Micro).Value <> "" Or Not Sam Then
                        ' A row with no currency in column 6, no column 2, or the currency in
                        ' SMoney uses the document rate SolM and gets RMoney written into column
                        ' 8. Any other row uses its own rate from column 7.
                        If DG2.Item(6, Micro).Value = "" Or DG2.Item(2, Micro).Value = "" Or DG2.Item(6, Micro).Value = SMoney.Text Then
                            MKind = CDbl(SolM.Text)
                            DG2.Item(8, Micro).Value = RMoney.Text
                        Else
                            MKind = Val(DG2.Item(7, Micro).Value)

                        End If
                        ' Users_Check(33) picks the rate convention. When set, amounts are
                        ' multiplied by the rate here and divided by SolM after the loop;
                        ' otherwise they are divided here and multiplied afterwards. For example,
                        ' 100 at rate 3.75 with SolM 1 gives 375.
                        If Users_Check(33) Then
                            Maden.Text = Val(Maden.Text) + (Val(DG2.Item(0, Micro).Value) * MKind)
                            Daen.Text = Val(Daen.Text) + (Val(DG2.Item(1, Micro).Value) * MKind)
                        Else
                            Maden.Text = Val(Maden.Text) + (Val(DG2.Item(0, Micro).Value) / MKind)
                            Daen.Text = Val(Daen.Text) + (Val(DG2.Item(1, Micro).Value) / MKind)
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
                ' Betwen is the absolute gap between the two totals, so it does not show which
                ' side is larger.
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        ' Runs for both indexes. PDebit is the net minus cash and credit: a net of 1055 with 500
        ' cash and 300 credit leaves 255.
        SolPay = Math.Round(Val(PCash.Text) + Val(PCredit.Text), Users_Digits)
        dano = True
        PDebit.Text = Math.Round(Val(SolNet.Text) - SolPay, Users_Digits)
    End Sub
#End Region 'Fuction Out
#Region "Event Button"
    ''' <summary>
    ''' Inserts a blank row below the current one, or at the top when the grid is empty. It does not
    ''' recalculate, because an empty row adds nothing.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            ' Inserting after the current row leaves CurrentRow unchanged, so Index + 1 is the new
            ' row. The cursor stays in the same column.
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If

    End Sub

    ''' <summary>
    ''' Copying does not change the grid, so the totals are not recalculated.
    ''' </summary>
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy(DG1, SDate)
    End Sub

    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' Totals are refreshed only when Cmd_Cut returns True, with the items first and DG2
        ' second.
        If Cmd_Cut(DG1, SDate) Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        ' Same rule as cut: both totals are recalculated only when Cmd_Past reports success.
        If Cmd_Past(DG1, True) Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub

        ' Only the current row is removed, and only after the user confirms. Both totals are then
        ' rebuilt in the same order as for cut.
        If MsgBox(LMessage(6), CType(vbYesNo + vbCritical, MsgBoxStyle), STitle) = MsgBoxResult.Yes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SumNumbers(2, False)
            DG1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Searches forward from the cell to the right of the current one, row by row to the end of the
    ''' grid, without wrapping back to the top. The last search text is kept in SFind and offered as
    ''' the default next time.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim CRow, CCol, RC, CC As Integer
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        ' Starting one column to the right lets repeated searches step to the next match instead
        ' of finding the current cell again.
        CCol = DG1.CurrentCell.ColumnIndex + 1

        For CRow = DG1.CurrentRow.Index To DG1.RowCount - 1
            For CCol = CCol To DG1.ColumnCount - 1
                If Not DG1.Columns(CCol).Visible Then Continue For
                ' Matches any cell whose displayed text contains SFind, using InStr on the
                ' formatted value. Hidden columns are skipped above.
                Ok = InStr(DG1.Rows(CRow).Cells(CCol).FormattedValue, SFind) <> 0
                If Ok Then
                    DG1.CurrentCell = DG1.Rows(CRow).Cells(CCol)
                    DG1.Rows(CRow).Cells(CCol).Selected = True
                    DG1.Focus()
                    Exit Sub
                End If
            Next
            ' After the first row the scan restarts at column 0, so only the starting row begins
            ' mid-row.
            CCol = 0

            ' Lets the form process pending messages between rows, so it keeps responding while a
            ' large grid is searched.
            Application.DoEvents()
        Next


    End Sub
#End Region 'Event Button



End Class
