' Posts one invoice line against an item's stock balances. Add_Balance_Items finds the item by
' code in the shared DataSet DS and works out a money factor from SolM, using a Stock_D rate row
' when the item's money differs from the invoice's. It then adds the line's value and quantity to
' matching pairs of Stock_A_ and Stock_B_ counters kept outside the method. CodeInv picks the
' movement: 0 goes to the out counters, 1 to the in counters plus the Pur price figures, and 2
' shifts quantity between the two unit types. Counters without U change only when Send is True,
' while the U counters change on every call; afterwards it calls UpDate_Stock_A_B, sets PassGo and
' empties DS.
Partial Module Module4
    Public Sub Add_Balance_Items(ByVal CodeInv As Byte, ByVal R As Double, ByVal Send As Boolean, ByVal BCode As String, _
                                      ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, _
                                      ByVal Qty As Double, ByVal UPrice As Double, _
                                      ByVal Total As Double, ByVal Money As String, _
                                       ByVal SolM As Double, ByVal NumInv As Integer, ByVal SDate As Date)
        ' An error stops the posting; DS is cleared and the error goes to the caller.
        On Error GoTo Post_Failed
        'CodeInv=0 d. out
        'CodeInv=1 d. in
        'CodeInv=2 Out U.M.
        Dim CAvrg As Double = 0
        ' Quotes in BCode are doubled so it fits inside the SQL literal. With an unknown code the
        ' table is empty, so only the final DS.Clear runs and PassGo keeps its earlier value.
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(BCode, "'", "''") & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Read_Stock_A()
            ' MSolM starts as the invoice's own rate, so when the monies match, the ratio below is
            ' SolM over SolM, which is 1.
            MSolM = SolM
            Open_Stock_B(CInt(DS.Tables("Stock_A").Rows(0).Item("Number").ToString), BCode, Stock, Mensure)
            ' When the item is kept in another money, the rate for the item's money in this
            ' invoice is read from the first Stock_D row with an empty CodeB.
            If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> Money Then
                Add_Money_To_Stock_D(Money, SDate, NumInv, DS.Tables("Stock_A").Rows(0).Item("Money").ToString, True)
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = '' And [Money] = '" & Replace(DS.Tables("Stock_A").Rows(0).Item("Money").ToString, "'", "''") & "' And [NumInv] = " & NumInv, "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then
                    MSolM = CDbl(DS.Tables("Stock_D").Rows(0).Item("SolM").ToString)
                End If
                DS.Tables("Stock_D").Clear()
            End If
            ' Users_Check(33) picks the direction of the factor. Example: invoice SolM 1500 and
            ' item rate 1 give 1500 with the check, or 1/1500 rounded to 0.00067 without it.
            If Users_Check(33) Then
                MSolM = Math.Round(SolM / MSolM, 5)
            Else
                MSolM = Math.Round(MSolM / SolM, 5)
            End If
            ' CAvrg is the unit cost including the extra cost R: R 10, Total 90 and Qty 4 give 25.
            ' A zero Qty gives 0 rather than dividing.
            If Qty <> 0 Then
                CAvrg = (R + Total) / Qty
            Else
                CAvrg = 0
            End If
            ' R and CAvrg are converted into the item's money here, while Total is converted below
            ' at each point of use.
            R = Math.Round(R * MSolM, Users_Digits)
            CAvrg = Math.Round(CAvrg * MSolM, Users_Digits)
            ' For an out movement the value goes to Rased2. The quantity goes to NumOut1 or
            ' NumOut2, depending on whether SType equals the row's Type1 or Type2, with Type1
            ' tested first. An SType matching neither moves no quantity, but the value is still
            ' added.
            If CodeInv = 0 Then
                If Send Then
                    Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + (Total * MSolM), Users_Digits)
                    Stock_B_Rased2 = Math.Round(Stock_B_Rased2 + (Total * MSolM), Users_Digits)
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, Users_Digits)
                        Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, Users_Digits)
                        Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 + Qty, Users_Digits)
                    End If
                End If

                ' This step runs whether or not Send is True.
                If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                    Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, Users_Digits)
                    Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, Users_Digits)
                ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                    Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, Users_Digits)
                    Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 + Qty, Users_Digits)
                End If
            ElseIf CodeInv = 1 Then
                If Send Then
                    Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + (Total * MSolM) + R, Users_Digits)
                    Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Total * MSolM) + R, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, Users_Digits)
                        Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, Users_Digits)
                        ' Only priced lines refresh prices. Pur03 keeps the highest CAvrg and
                        ' Pur05 the lowest, where 0 counts as unset. Pur02 takes the latest CAvrg
                        ' and Pur01 the latest UPrice in the item's money.
                        If UPrice <> 0 Then
                            If Pur03 <= CAvrg Then Pur03 = CAvrg
                            Pur02 = Math.Round(CAvrg, Users_Digits)
                            Pur01 = Math.Round(UPrice * MSolM, Users_Digits)
                            ' R is reused as the whole holding in Type1 units. The row's NumIn2
                            ' and FNum2 are divided by NumType, so NumIn1 5, FNum1 1, NumIn2 24,
                            ' FNum2 0 and NumType 12 give 8.
                            R = Math.Round(Stock_A_NumIn1 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum1").ToString) + (Val(DS.Tables("Stock_A").Rows(0).Item("NumIn2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)) + (Val(DS.Tables("Stock_A").Rows(0).Item("FNum2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)), Users_Digits)
                            If R <> 0 Then
                                ' Pur04 is the average cost per Type1 unit, Rased1 over that
                                ' holding; an empty holding gives 0.
                                Pur04 = Math.Round(Stock_A_Rased1 / R, Users_Digits)
                            Else
                                Pur04 = 0
                            End If
                            If Pur05 >= CAvrg Or Pur05 = 0 Then Pur05 = CAvrg
                            ' Pur11 to Pur15 are the same figures per Type2 unit, so with NumType
                            ' 12 a Pur01 of 24 gives a Pur11 of 2.
                            Pur11 = Math.Round(Pur01 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur12 = Math.Round(Pur02 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur13 = Math.Round(Pur03 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur14 = Math.Round(Pur04 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur15 = Math.Round(Pur05 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                        End If
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, Users_Digits)
                        Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + Qty, Users_Digits)
                        ' This branch mirrors the Type1 branch. It computes Pur11 to Pur15 first,
                        ' then multiplies them by NumType to get Pur01 to Pur05.
                        If UPrice <> 0 Then
                            If Pur13 <= CAvrg Then Pur13 = CAvrg
                            Pur12 = Math.Round(CAvrg, Users_Digits)
                            Pur11 = Math.Round(UPrice * MSolM, Users_Digits)
                            ' This is the holding in Type2 units: NumIn2 24, FNum2 0, NumIn1 5,
                            ' FNum1 1 and NumType 12 give 24 + 60 + 12 = 96.
                            R = Math.Round(Stock_A_NumIn2 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum2").ToString) + (Val(DS.Tables("Stock_A").Rows(0).Item("NumIn1").ToString) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)) + (Val(DS.Tables("Stock_A").Rows(0).Item("FNum1").ToString) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)), Users_Digits)
                            If R <> 0 Then
                                Pur14 = Math.Round(Stock_A_Rased1 / R, Users_Digits)
                            Else
                                Pur14 = 0
                            End If
                            If Pur15 >= CAvrg Or Pur15 = 0 Then Pur15 = CAvrg
                            Pur01 = Math.Round(Pur11 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur02 = Math.Round(Pur12 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur03 = Math.Round(Pur13 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur04 = Math.Round(Pur14 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur05 = Math.Round(Pur15 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                        End If
                    End If
                End If

                If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                    Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, Users_Digits)
                    Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, Users_Digits)
                ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                    Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, Users_Digits)
                    Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + Qty, Users_Digits)
                End If
            ElseIf CodeInv = 2 Then
                If Send Then
                    If Qty > 0 Then
                        Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, Users_Digits)
                        Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, Users_Digits)
                        Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - (Qty * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)), Users_Digits)
                        Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 - (Qty * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)), Users_Digits)
                    ElseIf Qty < 0 Then
                        Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Math.Abs(Qty), Users_Digits)
                        Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Math.Abs(Qty), Users_Digits)
                        Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + (Math.Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)), Users_Digits)
                        Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + (Math.Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)), Users_Digits)
                    End If
                End If
                If Qty > 0 Then
                    Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, Users_Digits)
                    Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, Users_Digits)
                    Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - (Qty * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)), Users_Digits)
                    Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - (Qty * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)), Users_Digits)
                ElseIf Qty < 0 Then
                    Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Math.Abs(Qty), Users_Digits)
                    Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Math.Abs(Qty), Users_Digits)
                    Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + (Math.Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)), Users_Digits)
                    Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + (Math.Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString)), Users_Digits)
                End If
            End If
            ' Any CodeInv above 2 changes no counter, but the balances below are still recomputed.
            ' Each balance is NumIn plus FNum minus NumOut, so 10 + 3 - 4 gives 9.
            If Send Then
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)

                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
            End If
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)

            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
            ' This call runs only after every counter and balance above is set for this line.
            UpDate_Stock_A_B(BCode, Stock, Mensure)
            ' Only the non-U balances are checked. NoPec must equal the stored text exactly, and
            ' Users_Check(Enum_Check.Warning_Lower_Price) must also pass.
            If (Stock_A_NumNow1 < 0 Or Stock_A_NumNow2 < 0) And DS.Tables("Stock_A").Rows(0).Item("NoPec").ToString = "مخزنية" And Users_Check(Enum_Check.Warning_Lower_Price) Then
                ' When Send is False, the NumNow values tested here were not recomputed in this
                ' call.
                PassGo = True
            Else
                PassGo = False
            End If

        End If
        ' Every table in DS is emptied here, whether or not the item was found.
        DS.Clear()
        Exit Sub
Post_Failed:
        ' The error is captured as an exception object before DS is cleared, then raised again.
        Dim PostError As Exception = Err.GetException()
        DS.Clear()
        Throw PostError
    End Sub
End Module
