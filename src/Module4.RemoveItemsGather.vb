' Adjusts the in-memory stock counters for one invoice line and then writes them back. The invoice
' label decides whether the line's effect is undone or restored. Remove_Items_Gather loads the
' item's Stock_A row into the shared DS dataset and calls Read_Stock_A and then Open_Stock_B. It
' then works out a rate factor in MSolM and moves the value and quantity counters of the Stock_A
' and Stock_B sets by the same amounts. Finally it recomputes their current balances and passes
' them to UpDate_Stock_A_B. The counters and MSolM are held outside this routine, so both loader
' calls must run before anything here changes them, and DS is cleared on every exit.
Partial Module Module4
#Region "Remove From St"
    ''' <summary>
    ''' Gather picks which counters move: the In-side counters with Rased1 when True, or the
    ''' Out-side counters with Rased2 when False. Send decides whether the Rased and plain Num
    ''' counters move as well as the UNum ones. Money, SolM and NumInv feed the rate factor, Qty and
    ''' Total are the amounts applied, and Stock and Mensure go to Open_Stock_B and
    ''' UpDate_Stock_A_B.
    ''' </summary>
    Sub Remove_Items_Gather(ByVal NoInv As String, ByVal Money As String, ByVal SolM As Double, ByVal Send As Boolean, _
                            ByVal BCode As String, ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, _
                            ByVal Qty As Double, ByVal Total As Double, ByVal Gather As Boolean, ByVal NumInv As Integer)
        ' An error stops this routine. The shared DataSet is emptied and the error goes to the caller.
        On Error GoTo Remove_Failed
        ' Single quotes in the code are doubled so that they stay inside the SQL literal, and only
        ' the first returned row is used below.
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(BCode, "'", "''") & "'", "Stock_A", DS)
        ' When no item matches, nothing is read or written and DS is simply cleared.
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Read_Stock_A()
            ' MSolM starts equal to SolM, so if the item's Money equals the invoice Money the
            ' ratio below comes out as 1.
            MSolM = SolM
            Open_Stock_B(DS.Tables("Stock_A").Rows(0)("Number").ToString, BCode, Stock, Mensure)
            If Not DS.Tables("Stock_A").Rows(0)("Money").ToString = Money Then
                ' Looks for a Stock_D row with an empty CodeB for the item's own Money and this
                ' invoice number. NumInv is an Integer, so it is concatenated without quotes.
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = '' And [Money] = '" & Replace(DS.Tables("Stock_A").Rows(0)("Money").ToString, "'", "''") & "' And [NumInv] = " & NumInv, "Stock_D", DS)
                ' If no such row exists, MSolM keeps the invoice SolM and the ratio below stays 1.
                If DS.Tables("Stock_D").Rows.Count > 0 Then MSolM = DS.Tables("Stock_D").Rows(0)("SolM").ToString
                DS.Tables("Stock_D").Clear()
            End If

            ' Users_Check(33) sets the direction of the ratio, which is rounded to five places.
            ' Example: an invoice SolM of 1 and a Stock_D SolM of 3.75 give 1 / 3.75 = 0.26667
            ' when it is True, and 3.75 / 1 = 3.75 when it is False.
            If Users_Check(33) Then
                MSolM = Math.Round(SolM / MSolM, 5)
            Else
                MSolM = Math.Round(MSolM / SolM, 5)
            End If

            If Gather Then
                Select Case NoInv
                    ' These labels lower the counters, and the return labels in the next Case add
                    ' the same amounts back. Any other label moves no counter, but the balances
                    ' are still recomputed and saved.
                    Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع", "Sales", "Products Out", "Secretariats Out", "Cash Sales", "POS Cash"
                        If Send Then
                            ' Value counters move by Total times the factor. Example: Total 100, a
                            ' factor of 0.26667 and Users_Digits 2 lower Rased1 by 26.67.
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - (Total * MSolM), Users_Digits)
                            Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Total * MSolM), Users_Digits)
                            ' Qty goes to the slot whose Type1 or Type2 name equals SType, and
                            ' Type1 is tested first. If neither name matches, only the Rased
                            ' counters change.
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, Users_Digits)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, Users_Digits)
                                Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 - Qty, Users_Digits)
                            End If
                        End If
                        ' The UNum counters move whether or not Send is set, so they follow every
                        ' line, while the Num counters follow only sent ones.
                        If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, Users_Digits)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, Users_Digits)
                            Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - Qty, Users_Digits)
                        End If

                    Case "مر.مبيعات", "مر.مبيعات نقدية", "Returned Sales", "Returned Cash Sales", "مر.إخراج", "Returned Out"
                        If Send Then
                            ' Returns add Total times the factor back, so a sale followed by its
                            ' return with the same factor leaves Rased1 where it started.
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + (Total * MSolM), Users_Digits)
                            Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Total * MSolM), Users_Digits)
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, Users_Digits)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, Users_Digits)
                                Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + Qty, Users_Digits)
                            End If
                        End If
                        If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, Users_Digits)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, Users_Digits)
                            Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + Qty, Users_Digits)
                        End If
                End Select
            Else
                Select Case NoInv
                    ' This branch mirrors the Gather branch but works on Rased2 and the NumOut and
                    ' UNumOut counters.
                    Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع", "Sales", "Products Out", "Secretariats Out", "Cash Sales", "POS Cash"
                        If Send Then
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (Total * MSolM), Users_Digits)
                            Stock_B_Rased2 = Math.Round(Stock_B_Rased2 - (Total * MSolM), Users_Digits)
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, Users_Digits)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, Users_Digits)
                                Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 - Qty, Users_Digits)
                            End If
                        End If
                        ' As in the Gather branch, UNumOut changes even when Send is False.
                        If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, Users_Digits)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, Users_Digits)
                            Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 - Qty, Users_Digits)
                        End If

                    Case "مر.مبيعات", "مر.مبيعات نقدية", "Returned Sales", "Returned Cash Sales", "مر.إخراج", "Returned Out"
                        If Send Then
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + (Total * MSolM), Users_Digits)
                            Stock_B_Rased2 = Math.Round(Stock_B_Rased2 + (Total * MSolM), Users_Digits)
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, Users_Digits)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, Users_Digits)
                                Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 + Qty, Users_Digits)
                            End If
                        End If
                        If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, Users_Digits)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, Users_Digits)
                            Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 + Qty, Users_Digits)
                        End If
                End Select
            End If
            ' A balance is in plus opening minus out. Example: NumIn1 10, FNum1 5 and NumOut1 3
            ' give NumNow1 12. These balances are recomputed only under Send, the same condition
            ' under which their counters change.
            If Send Then
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
            End If

            ' The U balances are recomputed on every call because their counters can change on
            ' every call.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)

            ' Writes both counter sets back for this code, store and measure.
            UpDate_Stock_A_B(BCode, Stock, Mensure)
        End If
        ' The success path also clears DS, so later callers do not find these tables still filled.
        DS.Clear()
        Exit Sub
Remove_Failed:
        ' The exception is taken from Err before DS.Clear runs and is then rethrown, so the caller
        ' receives the error that stopped the routine.
        Dim Failure As Exception = Err.GetException()
        DS.Clear()
        Throw Failure
    End Sub

#End Region

End Module
