' Posts one invoice line against an item's stock balances and cost and sale price figures. It
' loads the item's Stock_A row into the shared DS, then calls Read_Stock_A and Open_Stock_B (for
' BCode, Stock and Mensure) before any counter changes. It then converts the line's amounts into
' the item's currency through MSolM. Depending on the invoice kind, it moves paired module-level
' Stock_A_* and Stock_B_* counters, updates the Pur*, PurF* and *Sale* price fields, and returns
' the line's profit through SolRet. Finally it recomputes on-hand totals, hands everything to
' UpDate_Stock_A_B and sets PassGo. DS is emptied both on the normal exit and on failure.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.Win32

Partial Module Module4

    Public Sub Add_Items_Balance(ByVal NoInv As String, ByVal Money As String, ByVal SolM As Double, ByVal R As Double, ByVal Send As Boolean, ByVal BCode As String, ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double, ByVal UPrice As Double, ByVal Total As Double, ByRef SolRet As Double, ByVal NumInv As Integer, ByVal SDate As Date)
        ' Any failing statement stops the posting before UpDate_Stock_A_B writes the counters. DS is
        ' cleared and the error is passed on to the caller.
        On Error GoTo Post_Failed
        Dim TK As Double = Nothing
        ' Single quotes in the code are doubled so the value stays inside the SQL literal. If no
        ' row matches, the whole posting is skipped: SolRet keeps the caller's value, PassGo is
        ' untouched and only DS.Clear runs.
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(BCode, "'", "''") & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Read_Stock_A()
            MSolM = SolM
            Open_Stock_B(DS.Tables("Stock_A").Rows(0).Item("Number").ToString, BCode, Stock, Mensure)
            ' A currency mismatch looks up a rate for the item's currency on this invoice.
            If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> Money Then
                Add_Money_To_Stock_D(Money, SDate, NumInv, DS.Tables("Stock_A").Rows(0).Item("Money").ToString, True)
                ' The lookup reads the Stock_D row with an empty CodeB for the item's currency and
                ' this invoice number. NumInv is an Integer, so it is concatenated without quotes.
                ' If no row comes back, MSolM stays at SolM.
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = '' And [Money] = '" & Replace(DS.Tables("Stock_A").Rows(0).Item("Money").ToString, "'", "''") & "' And [NumInv] = " & NumInv, "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then
                    ' The string is converted implicitly to Double. Text that is not numeric
                    ' raises an error, which jumps to Post_Failed.
                    MSolM = DS.Tables("Stock_D").Rows(0).Item("SolM").ToString
                End If
                ' Empties the Stock_D rows so they don't remain in the shared DS for later reads.
                DS.Tables("Stock_D").Clear()
            End If
            ' The direction of the rate ratio depends on Users_Check(33). For example, with SolM 1
            ' and an item rate of 1500, the True branch gives 1/1500 rounded to 5 places, which is
            ' 0.00067, and the False branch gives 1500.
            If Users_Check(33) = True Then
                MSolM = Math.Round(SolM / MSolM, 5)
            Else
                MSolM = Math.Round(MSolM / SolM, 5)
            End If
            ' TK is the unit amount with R spread over the quantity. For example, R 10, Total 90
            ' and Qty 4 give TK 25. A zero Qty gives TK 0 instead of a division. SolRet is reset
            ' to 0 on both paths, so a line with no NoTK match returns 0 profit.
            If Qty <> 0 Then TK = (R + Total) / Qty : SolRet = 0 Else TK = 0 : SolRet = 0
            ' R is converted only after TK has used the raw R. From here on, TK and R are in the
            ' item's currency. With MSolM 2, the example becomes TK 50 and R 20.
            R = Math.Round(R * MSolM, Users_Digits)
            TK = Math.Round(TK * MSolM, Users_Digits)
            ' There is no Case Else. Any other NoInv changes no counters or prices, but the
            ' on-hand totals, UpDate_Stock_A_B and PassGo below still run.
            Select Case NoInv
                Case "مشتريات", "إدخال", "إدخال أمانات", "Purchases", "Products In", "Secretariats In"
                    If Send = True Then
                        ' Inbound kinds add the converted Total plus R to Rased1 on both A and B.
                        ' Only posted lines (Send True) move Rased and the NumIn/NumOut/FNum
                        ' counters.
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + (Total * MSolM) + R, Users_Digits)
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Total * MSolM) + R, Users_Digits)
                        ' SType picks the unit. A match on Type1 moves the unit-1 fields, a match
                        ' on Type2 moves the unit-2 fields, and a match on neither moves only
                        ' Rased.
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, Users_Digits)
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, Users_Digits)
                            If UPrice <> 0 Then
                                'Current COOOST
                                If Pur03 <= TK Then Pur03 = TK
                                Pur02 = Math.Round(TK, Users_Digits)
                                Pur01 = Math.Round(UPrice * MSolM, Users_Digits)
                                ' Division binds before addition, so only NumIn2 and FNum2 are
                                ' divided by NumType. The updated NumIn1 counter is mixed with
                                ' FNum1, NumIn2 and FNum2 as read from the row. For example, 10 +
                                ' 2 + 6/12 + 6/12 = 13 unit-1 quantities, and Pur04 becomes Rased1
                                ' / 13. R is reused here as a quantity and no longer holds the
                                ' charge.
                                R = Math.Round(Stock_A_NumIn1 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum1").ToString) + Val(DS.Tables("Stock_A").Rows(0).Item("NumIn2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString) + Val(DS.Tables("Stock_A").Rows(0).Item("FNum2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                If R <> 0 Then Pur04 = Math.Round(Stock_A_Rased1 / R, Users_Digits) Else Pur04 = 0
                                ' Pur05 keeps the lowest TK seen. A value of 0 counts as not yet
                                ' set, so the first cost always replaces it.
                                If Pur05 >= TK Or Pur05 = 0 Then Pur05 = TK
                                ' The unit-2 prices are the unit-1 prices divided by NumType. For
                                ' example, Pur01 60 with NumType 12 gives Pur11 5. Every Pur0x and
                                ' Pur1x pair stays consistent this way.
                                Pur11 = Math.Round(Pur01 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur12 = Math.Round(Pur02 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur13 = Math.Round(Pur03 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur14 = Math.Round(Pur04 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur15 = Math.Round(Pur05 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            End If

                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, Users_Digits)
                            Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + Qty, Users_Digits)
                            If UPrice <> 0 Then
                                'Current COOOST
                                If Pur13 <= TK Then Pur13 = TK
                                ' This mirrors the unit-1 branch: TK, UPrice and the highest and
                                ' lowest costs are set in unit-2 terms first, then scaled up to
                                ' the Pur0x fields.
                                Pur12 = Math.Round(TK, Users_Digits)
                                Pur11 = Math.Round(UPrice * MSolM, Users_Digits)
                                ' Total quantity in unit 2: the updated NumIn2 counter, plus FNum2
                                ' from the row, plus the unit-1 NumIn1 and FNum1 from the row
                                ' multiplied by NumType. For example, 30 + 0 + 2*12 + 1*12 = 66.
                                R = Math.Round(Stock_A_NumIn2 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum2").ToString) + (Val(DS.Tables("Stock_A").Rows(0).Item("NumIn1").ToString) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)) + (Val(DS.Tables("Stock_A").Rows(0).Item("FNum1").ToString) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)), Users_Digits)
                                If R <> 0 Then Pur14 = Math.Round(Stock_A_Rased1 / R, Users_Digits) Else Pur14 = 0
                                If Pur15 >= TK Or Pur15 = 0 Then Pur15 = TK
                                Pur01 = Math.Round(Pur11 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur02 = Math.Round(Pur12 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur03 = Math.Round(Pur13 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur04 = Math.Round(Pur14 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur05 = Math.Round(Pur15 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            End If

                        End If
                    End If
                    ' The U counters move whether or not Send is True, so they include unposted
                    ' lines that the plain counters leave out.
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, Users_Digits)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, Users_Digits)
                        Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + Qty, Users_Digits)
                    End If

                Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع", "Sales", "Products Out", "Secretariats Out", "Cash Sales", "POS Cash"
                    If Send = True Then
                        ' Outbound kinds add the converted Total plus R to Rased2 on both A and B.
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + (Total * MSolM) + R, Users_Digits)
                        Stock_B_Rased2 = Math.Round(Stock_B_Rased2 + (Total * MSolM) + R, Users_Digits)
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, Users_Digits)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, Users_Digits)
                            If UPrice <> 0 Then
                                ' LSale1 is the latest unit price. OSale1 is the highest and
                                ' WSale1 the lowest, with 0 meaning not yet set. Both are compared
                                ' against the unrounded UPrice*MSolM and stored rounded.
                                LSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                If OSale1 <= UPrice * MSolM Then OSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                If WSale1 >= UPrice * MSolM Or WSale1 = 0 Then WSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                ' Outbound quantity in unit 1: the updated NumOut1 counter plus
                                ' NumOut2 from the row divided by NumType. ASale1 is Rased2 spread
                                ' over that quantity.
                                R = Math.Round(Stock_A_NumOut1 + (Val(DS.Tables("Stock_A").Rows(0).Item("NumOut2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)), Users_Digits)
                                If R <> 0 Then ASale1 = Math.Round(Stock_A_Rased2 / R, Users_Digits) Else ASale1 = 0
                                LSale2 = Math.Round(LSale1 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                OSale2 = Math.Round(OSale1 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                WSale2 = Math.Round(WSale1 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                ASale2 = Math.Round(ASale1 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            End If
                            ' Secretariats Out lines (in either language) leave SolRet at 0.
                            If NoInv <> "إخراج أمانات" And NoInv <> "Secretariats Out" Then
                                ' NoTK picks the cost to subtract. The last, highest, average,
                                ' lowest and fixed cost strings use Pur02, Pur03, Pur04, Pur05 and
                                ' Pur06. For example, TK 50, Pur02 40, Qty 4 and MSolM 2 give
                                ' SolRet (10*4)/2 = 20, in the invoice's currency.
                                If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                                    SolRet = Math.Round(((TK - Pur02) * Qty) / (MSolM), Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                                    SolRet = Math.Round(((TK - Pur03) * Qty) / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                                    SolRet = Math.Round(((TK - Pur04) * Qty) / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                                    SolRet = Math.Round(((TK - Pur05) * Qty) / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                                    SolRet = Math.Round(((TK - Pur06) * Qty) / MSolM, Users_Digits)
                                End If
                            End If

                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            ' This mirrors unit 1 with the Pur1x costs and Pur16 as the fixed
                            ' cost. The unit-2 sale prices are set first, then multiplied by
                            ' NumType into the unit-1 fields.
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, Users_Digits)
                            Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 + Qty, Users_Digits)
                            If UPrice <> 0 Then
                                LSale2 = Math.Round(UPrice * MSolM, Users_Digits)
                                If OSale2 <= UPrice * MSolM Then OSale2 = Math.Round(UPrice * MSolM, Users_Digits)
                                If WSale2 >= UPrice * MSolM Or WSale2 = 0 Then WSale2 = Math.Round(UPrice * MSolM, Users_Digits)
                                ' Outbound quantity in unit 2: the updated NumOut2 counter plus
                                ' NumOut1 from the row multiplied by NumType.
                                R = Math.Round(Stock_A_NumOut2 + (Val(DS.Tables("Stock_A").Rows(0).Item("NumOut1").ToString) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)), Users_Digits)
                                If R <> 0 Then ASale2 = Math.Round(Stock_A_Rased2 / R, Users_Digits) Else ASale2 = 0
                                LSale1 = Math.Round(LSale2 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                OSale1 = Math.Round(OSale2 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                WSale1 = Math.Round(WSale2 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                ASale1 = Math.Round(ASale2 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            End If
                            If NoInv <> "إخراج أمانات" And NoInv <> "Secretariats Out" Then
                                If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                                    SolRet = Math.Round(((TK - Pur12) * Qty) / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                                    SolRet = Math.Round(((TK - Pur13) * Qty) / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                                    SolRet = Math.Round(((TK - Pur14) * Qty) / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                                    SolRet = Math.Round(((TK - Pur15) * Qty) / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                                    SolRet = Math.Round(((TK - Pur16) * Qty) / MSolM, Users_Digits)
                                End If
                            End If
                        End If
                    End If
                    ' As on the inbound side, the U out counters move regardless of Send.
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, Users_Digits)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, Users_Digits)
                        Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 + Qty, Users_Digits)
                    End If

                ' Returned purchases subtract the same Total plus R from Rased1 and reduce NumIn.
                ' The Pur* cost figures are left as they were.
                Case "مر.مشتريات", "Returned Purchases"
                    If Send = True Then
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - (Total * MSolM) - R, Users_Digits)
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Total * MSolM) - R, Users_Digits)
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, Users_Digits)
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, Users_Digits)
                            Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 - Qty, Users_Digits)
                        End If
                    End If
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, Users_Digits)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, Users_Digits)
                        Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - Qty, Users_Digits)
                    End If

                ' Returned sales subtract from Rased2 and NumOut. Unlike the sales branch, they
                ' recalculate no sale prices and have no UPrice or secretariats check.
                Case "مر.مبيعات", "مر.مبيعات نقدية", "Returned Sales", "Returned Cash Sales", "مر.إخراج", "Returned Out"
                    If Send = True Then
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (Total * MSolM) - R, Users_Digits)
                        Stock_B_Rased2 = Math.Round(Stock_B_Rased2 - (Total * MSolM) - R, Users_Digits)
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, Users_Digits)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, Users_Digits)
                            ' SolRet is the negated sales profit formula with the same NoTK choice
                            ' of cost field, so a return reverses the profit a sale would have
                            ' booked.
                            If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                                SolRet = -Math.Round(((TK - Pur02) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                                SolRet = -Math.Round(((TK - Pur03) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                                SolRet = -Math.Round(((TK - Pur04) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                                SolRet = -Math.Round(((TK - Pur05) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                                SolRet = -Math.Round(((TK - Pur06) * Qty) / MSolM, Users_Digits)
                            End If
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, Users_Digits)
                            Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 - Qty, Users_Digits)
                            If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                                SolRet = -Math.Round(((TK - Pur12) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                                SolRet = -Math.Round(((TK - Pur13) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                                SolRet = -Math.Round(((TK - Pur14) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                                SolRet = -Math.Round(((TK - Pur15) * Qty) / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                                SolRet = -Math.Round(((TK - Pur16) * Qty) / MSolM, Users_Digits)
                            End If
                        End If
                    End If
                    ' The U out counters are reduced whether or not Send is True.
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, Users_Digits)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, Users_Digits)
                        Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 - Qty, Users_Digits)
                    End If

                ' Opening inventory adds only Total to Rased1. R is not added, and inside the Type
                ' branches it is reused as a quantity.
                Case "أول المدة", "Opening Inventory"
                    If Send = True Then
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + (Total * MSolM), Users_Digits)
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Total * MSolM), Users_Digits)
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + Qty, Users_Digits)
                            Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + Qty, Users_Digits)
                            If UPrice <> 0 Then
                                'Current COOOST
                                PurF12 = TK
                                Pur02 = TK
                                If Pur03 <= TK Then Pur03 = TK
                                ' Opening quantity in unit 1: the updated FNum1 counter plus FNum2
                                ' from the row divided by NumType. Pur04 is Rased1 over that
                                ' quantity.
                                R = Math.Round(Stock_A_FNum1 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                If R <> 0 Then Pur04 = Math.Round(Stock_A_Rased1 / R, Users_Digits) Else Pur04 = 0
                                If Pur05 >= TK Or Pur05 = 0 Then Pur05 = TK
                                PurF22 = Math.Round(PurF12 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur12 = Math.Round(Pur02 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur13 = Math.Round(Pur03 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur14 = Math.Round(Pur04 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur15 = Math.Round(Pur05 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            End If
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + Qty, Users_Digits)
                            Stock_B_FNum2 = Math.Round(Stock_B_FNum2 + Qty, Users_Digits)
                            If UPrice <> 0 Then
                                'Current COOOST
                                PurF22 = TK
                                Pur12 = TK
                                If Pur13 <= TK Then Pur13 = TK
                                R = Math.Round(Stock_A_FNum2 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum1").ToString) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                If R <> 0 Then Pur14 = Math.Round(Stock_A_Rased1 / R, Users_Digits) Else Pur14 = 0
                                If Pur15 >= TK Or Pur15 = 0 Then Pur15 = TK
                                ' The unit-2 costs are scaled back to unit 1 by NumType, including
                                ' the opening cost PurF12.
                                PurF12 = Math.Round(PurF22 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur02 = Math.Round(Pur12 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur03 = Math.Round(Pur13 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur04 = Math.Round(Pur14 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur05 = Math.Round(Pur15 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            End If
                        End If
                    End If
                    ' The U opening counters move regardless of Send.
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + Qty, Users_Digits)
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + Qty, Users_Digits)
                        Stock_B_UFNum2 = Math.Round(Stock_B_UFNum2 + Qty, Users_Digits)
                    End If
            End Select
            ' SolRet is multiplied back by MSolM, so the stored total is in the item's currency.
            ' In the earlier example, 20 * 2 = 40. Only posted lines add to it.
            If Send = True Then
                Stock_A_SolRet = Stock_A_SolRet + (SolRet * MSolM)
                Stock_B_SolRet = Stock_B_SolRet + (SolRet * MSolM)
                ' On hand is inbound plus opening minus outbound for each unit, on A and on B. It
                ' is recomputed from the counters instead of adjusted by Qty.
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
            End If

            ' The U on-hand totals are recomputed even when Send is False, because the U counters
            ' above always change.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)

            ' Runs only after every counter, price and on-hand total for this line has been
            ' recomputed.
            UpDate_Stock_A_B(BCode, Stock, Mensure)
            ' PassGo is True only when A's on-hand is negative in either unit, NoPec is the stock
            ' item value, and the Warning_Lower_Price user check is on. In every other case where
            ' the row was found, it is set to False.
            If (Stock_A_NumNow1 < 0 Or Stock_A_NumNow2 < 0) And DS.Tables("Stock_A").Rows(0).Item("NoPec").ToString = "مخزنية" And Users_Check(Enum_Check.Warning_Lower_Price) = True Then PassGo = True Else PassGo = False
        End If
        ' Clears the rows of every table in the shared DS, including Stock_A, so the next posting
        ' starts empty.
        DS.Clear()
        Exit Sub
Post_Failed:
        ' The exception is captured before DS.Clear runs, so the caller receives the error that
        ' actually stopped the posting.
        Dim PostError As Exception = Err.GetException()
        DS.Clear()
        ' Module-level counters already changed before the failure are not rolled back here.
        Throw PostError
    End Sub

End Module
