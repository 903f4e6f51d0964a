' Reverses one invoice line's effect on an item's stock records so that the line can be removed.
' Remove_Items_Balance finds the item in Stock_A and loads its counters through Read_Stock_A and
' Open_Stock_B. It works out a currency ratio and a share of the invoice's extra charges. It then
' undoes the value and quantity in the counters that match the invoice type and recomputes the
' on-hand quantities. UpDate_Stock_A_B saves the result. The Stock_A_* and Stock_B_* counters and
' the DS DataSet are shared module state, so the reads must come before any arithmetic, and the
' update must come last.
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports System.security.Cryptography
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SQLite

Partial Module Module4

    Public Sub Remove_Items_Balance(ByVal NoInv As String, ByVal Money As String, ByVal SolM As Double, _
                                   ByVal TTotal As Double, ByVal SolOther As Double, ByVal SolH As Double, ByVal Send As Boolean, _
                                   ByVal BCode As String, ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, _
                                   ByVal SType As String, ByVal Qty As Double, ByVal Total As Double, ByVal SolRet As Double, ByVal NumInv As Integer)
        ' An error stops the routine before anything further is saved: the shared DataSet is
        ' cleared and the error is passed on to the caller.
        On Error GoTo Remove_Failed
        ' Stays 0 when TTotal is 0, so a zero-total invoice spreads no extra charge onto this
        ' line.
        Dim SolG As Double = 0

        ' The code is escaped by doubling single quotes. When no Stock_A row matches, nothing is
        ' changed and only DS is cleared.
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(BCode, "'", "''") & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then

            ' These two loads fill the shared Stock_A_* and Stock_B_* counters that the rest of
            ' the routine adjusts in place, so they must run before any arithmetic.
            Read_Stock_A()
            ' Defaults to the invoice rate, so when the currencies match, or no Stock_D rate is
            ' found, the ratio below comes out as exactly 1.
            MSolM = SolM
            Open_Stock_B(DS.Tables("Stock_A").Rows(0).Item("Number").ToString, BCode, Stock, Mensure)

            ' When the item is kept in another currency, its rate is taken from the Stock_D row
            ' that has an empty CodeB, that currency and this invoice number.
            If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> Money Then
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = '' And [Money] = '" & Replace(DS.Tables("Stock_A").Rows(0).Item("Money").ToString, "'", "''") & "' And [NumInv] = " & NumInv, "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then
                    MSolM = CDbl(DS.Tables("Stock_D").Rows(0).Item("SolM").ToString)
                End If
                ' Clearing Stock_D keeps a later read into the same shared table from seeing these
                ' rows.
                DS.Tables("Stock_D").Clear()
            End If

            ' Which direction the ratio takes depends on the Users_Check(33) setting. For example,
            ' with SolM 2 and MSolM 4, the ratio is 0.5 in one direction and 2 in the other. A
            ' SolM or MSolM of 0 gives an infinite or NaN ratio rather than an error.
            If Users_Check(33) Then
                MSolM = Math.Round(SolM / MSolM, 5)
            Else
                MSolM = Math.Round(MSolM / SolM, 5)
            End If

            ' Spreads the difference SolOther minus SolH over the invoice in proportion to this
            ' line's Total, in the item's currency. For example, Total 200, TTotal 1000, SolOther
            ' 50, SolH 10 and ratio 1 give 200 * 40 / 1000 = 8.
            If TTotal <> 0 Then
                SolG = Math.Round(Total * (SolOther - SolH) / TTotal * MSolM, Users_Digits)
            Else
                SolG = 0
            End If

            ' Each case lists the Arabic and English labels of one invoice kind. Any other NoInv
            ' changes no counter here, but the totals below are still recomputed and saved.
            Select Case NoInv

                Case "مشتريات", "إدخال", "إدخال أمانات", "Purchases", "Products In", "Secretariats In"
                    ' Send controls only the value (Rased) and the plain quantity counters. The
                    ' U-prefixed counters below change whatever Send is.
                    If Send Then
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - Total * MSolM - SolG, Users_Digits)
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - Total * MSolM - SolG, Users_Digits)

                        ' The quantity goes to the Type1 counters when SType equals the item's
                        ' Type1, and otherwise to the Type2 counters if it equals Type2. If it
                        ' matches neither, no quantity counter moves.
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

                ' Sales and outgoing kinds undo the line from the outgoing side (Rased2 and the
                ' Out counters), just as purchases undo it from the incoming side.
                Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع", "Sales", "Products Out", "Secretariats Out", "Cash Sales", "POS Cash"
                    If Send Then
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - Total * MSolM - SolG, Users_Digits)
                        Stock_B_Rased2 = Math.Round(Stock_B_Rased2 - Total * MSolM - SolG, Users_Digits)

                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, Users_Digits)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, Users_Digits)
                            Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 - Qty, Users_Digits)
                        End If
                    End If

                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, Users_Digits)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, Users_Digits)
                        Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 - Qty, Users_Digits)
                    End If

                ' Returns work the opposite way round. Removing a returned-purchase line adds its
                ' value, charge share and quantity back to the incoming side.
                Case "مر.مشتريات", "Returned Purchases"
                    If Send Then
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + Total * MSolM + SolG, Users_Digits)
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + Total * MSolM + SolG, Users_Digits)

                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, Users_Digits)
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, Users_Digits)
                            Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + Qty, Users_Digits)
                        End If
                    End If

                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, Users_Digits)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, Users_Digits)
                        Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + Qty, Users_Digits)
                    End If

                ' Removing a returned-sales or returned-output line adds its value, charge share
                ' and quantity back to the outgoing side.
                Case "مر.مبيعات", "مر.مبيعات نقدية", "Returned Sales", "Returned Cash Sales", "مر.إخراج", "Returned Out"
                    If Send Then
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + Total * MSolM + SolG, Users_Digits)
                        Stock_B_Rased2 = Math.Round(Stock_B_Rased2 + Total * MSolM + SolG, Users_Digits)

                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, Users_Digits)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, Users_Digits)
                            Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 + Qty, Users_Digits)
                        End If
                    End If

                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, Users_Digits)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, Users_Digits)
                        Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 + Qty, Users_Digits)
                    End If

                ' Opening inventory removes only Total times the ratio, with no SolG share, and
                ' adjusts the FNum counters instead of In or Out.
                Case "أول المدة", "Opening Inventory"

                    If Send Then
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - Total * MSolM, Users_Digits)
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - Total * MSolM, Users_Digits)

                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_FNum1 = Math.Round(Stock_A_FNum1 - Qty, Users_Digits)
                            Stock_B_FNum1 = Math.Round(Stock_B_FNum1 - Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_FNum2 = Math.Round(Stock_A_FNum2 - Qty, Users_Digits)
                            Stock_B_FNum2 = Math.Round(Stock_B_FNum2 - Qty, Users_Digits)
                        End If
                    End If

                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 - Qty, Users_Digits)
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 - Qty, Users_Digits)
                        Stock_B_UFNum2 = Math.Round(Stock_B_UFNum2 - Qty, Users_Digits)
                    End If

            End Select

            ' SolRet is converted by the ratio and subtracted without rounding, unlike the other
            ' counters. It applies only when Send is set and whatever NoInv is.
            If Send Then
                Stock_A_SolRet -= SolRet * MSolM
                Stock_B_SolRet -= SolRet * MSolM

                ' On-hand quantity is rebuilt from its parts, incoming plus opening minus
                ' outgoing, rather than adjusted directly. For example, In 10, opening 5 and Out 3
                ' give 12.
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
            End If

            ' The U-prefixed on-hand totals are always rebuilt, because their parts may have
            ' changed even when Send is False.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)

            ' Writes the adjusted shared counters back for this code, stock and measure. This must
            ' come after every recomputation above.
            UpDate_Stock_A_B(BCode, Stock, Mensure)

        End If
        ' Clears every table in the shared DataSet, not only Stock_A, before a normal return.
        DS.Clear()
        Exit Sub

Remove_Failed:
        ' The captured exception is rethrown, so the caller receives the original error type and
        ' message once DS has been cleared.
        Dim RemoveError As Exception = Err.GetException()
        DS.Clear()
        Throw RemoveError
    End Sub

End Module
