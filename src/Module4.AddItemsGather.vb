' Posts one invoice line to stock. It converts the line's money into each item's own currency,
' moves the item's quantity and value counters, and writes them back through UpDate_Stock_A_B.
' With Gather False and Ok True, the item NumCode is expanded into its parts listed in Stock_C;
' each part is priced with Get_Price, written as its own Stock_G row numbered by NumP, and its
' value is summed into TTotal for the caller. With Gather False and Ok False, the single item's
' out counters move by Qty and by the caller's TTotal. With Gather True, the in counters and
' Rased1 move instead, and for sends of the first Case kinds with a non-zero cost the Pur cost
' fields are recalculated. Every path reads through the shared DataSet DS, runs Read_Stock_A and
' Open_Stock_B before touching an item's counters, and ends by clearing DS, on error too.
Partial Module Module4

    ''' <summary>
    ''' TTotal is both input and output. The Ok branch resets it and hands back the summed part
    ''' values, while the other two branches only read it as the line amount. SolM is ByVal, so
    ''' reassigning it in the Gather branch never reaches the caller. NumRec is the invoice number
    ''' used in the Stock_G rows and the Stock_D rate lookup. Send gates the Rased totals and the
    ''' plain In/Out/Now counters, while the U-prefixed counters move whether Send is True or False.
    ''' </summary>
    Public Sub Add_Items_Gather(ByVal NumRec As Integer, ByVal NoInv As String, ByVal Money As String, _
    ByVal SolM As Double, ByVal Send As Boolean, ByVal NumCode As Integer, ByVal Stock As String, _
    ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double, _
    ByVal Gather As Boolean, ByRef TTotal As Double, ByVal Ok As Boolean, ByVal SDate As Date, ByVal Serial As String)
        ' Any runtime error stops the method: DS is cleared and the error is raised to the caller.
        ' A missing Stock_A row, for example, makes the read of Rows(0) fail, and no later step runs.
        On Error GoTo Gather_Failed
        '------------------------------------------------
        If Gather = False And Ok = True Then
            '------------------------------------------------
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NumCode, "Stock_A", DS)
            ' The parts of the set are the Stock_C rows whose Number is the set's item number;
            ' rows with NumCode 0 are left out, so a set with no parts inserts nothing and returns
            ' TTotal as 0.
            Read_To_DataSet("SELECT * FROM [Stock_C] Where [Number] = " & NumCode & " And [NumCode] <> 0", "Stock_C", DS)
            '------------------------------------------------
            Dim MNa As String = DS.Tables("Stock_A").Rows(0)("NameA").ToString
            ' Unit price, line value and quantity of the current part; all three are recomputed on
            ' every pass and feed both the Stock_G row and the counters.
            Dim SPrice As Double
            Dim SValue As Double
            Dim SQty As Double
            '------------------------------------------------
            TTotal = 0
            ' TTotal has just been reset, so the caller gets back only this call's part values.
            ' The set's own Stock_A row is emptied here, and again at the end of every pass, so
            ' inside a pass Rows(0) is read as the row of the current part.
            DS.Tables("Stock_A").Clear()
            '------------------------------------------------
            For xS As Integer = 0 To DS.Tables("Stock_C").Rows.Count - 1
                ' Each part is looked up in Stock_A by the NumCode column of its Stock_C row, not
                ' by the set's number.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & _
                DS.Tables("Stock_C").Rows(xS)("NumCode").ToString, "Stock_A", DS)
                '------------------------------------------------
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    '------------------------------------------------
                    Read_Stock_A()
                    '------------------------------------------------
                    MSolM = SolM
                    ' The part's own number, code and the Mensure from its Stock_C row are used
                    ' here, not the Mensure parameter, which only the other two branches pass on.
                    Open_Stock_B(DS.Tables("Stock_A").Rows(0)("Number").ToString, DS.Tables("Stock_A").Rows(0)("Code").ToString, Stock, DS.Tables("Stock_C").Rows(xS)("Mensure").ToString)
                    '------------------------------------------------
                    If DS.Tables("Stock_A").Rows(0)("Money").ToString <> Money Then
                        '------------------------------------------------
                        Add_Money_To_Stock_D(Money, SDate, NumRec, DS.Tables("Stock_A").Rows(0)("Money").ToString, True)
                        '------------------------------------------------
                        Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = '' And [Money] = '" & _
                        Replace(DS.Tables("Stock_A").Rows(0)("Money").ToString, "'", "''") & "' And [NumInv] = " & NumRec, "Stock_D", DS)
                        '------------------------------------------------
                        If DS.Tables("Stock_D").Rows.Count > 0 Then
                            '------------------------------------------------
                            MSolM = DS.Tables("Stock_D").Rows(0)("SolM").ToString
                            '------------------------------------------------
                        End If
                        '------------------------------------------------
                        DS.Tables("Stock_D").Clear()
                        '------------------------------------------------
                    End If
                    '------------------------------------------------
                    If Users_Check(33) = True Then
                        ' Before this, MSolM holds the Stock_D SolM for the part's currency on
                        ' this invoice when the part's Money differs from Money and such a row
                        ' exists; otherwise it still equals SolM and the factor becomes 1.
                        ' Example: SolM 3.75 and a Stock_D rate of 1 give 3.75 when
                        ' Users_Check(33) is True, else 1/3.75 = 0.26667, rounded to 5 places.
                        MSolM = Math.Round(SolM / MSolM, 5)
                    Else
                        ' The reversed ratio; a Stock_D SolM of 0 would make this factor 0, while
                        ' in the line above it would divide by zero.
                        MSolM = Math.Round(MSolM / SolM, 5)
                    End If
                    '------------------------------------------------
                    t_NumInv = NumRec
                    '------------------------------------------------
                    SPrice = Get_Price(DS.Tables("Stock_A").Rows(0)("Code").ToString, DS.Tables("Stock_C").Rows(xS)("Type").ToString, DS.Tables("Stock_C").Rows(xS)("TPrice").ToString, SolM, Money, False)
                    ' The part quantity per set times the number of sets on the line. Example: 2
                    ' per set with Qty 3 gives SQty 6; at SPrice 1.5 the line value below is 9,
                    ' and TTotal grows by 9.
                    SQty = Math.Round(Val(DS.Tables("Stock_C").Rows(xS)("Qty").ToString) * Qty, Users_Digits)
                    ' SValue stays in the invoice currency; it is multiplied by MSolM only when it
                    ' is added to the Rased totals.
                    SValue = Math.Round(SPrice * SQty, Users_Digits)
                    ' Each step of the running sum is rounded, so TTotal can differ slightly from
                    ' rounding one unrounded sum.
                    TTotal = Math.Round(TTotal + SValue, Users_Digits)
                    '------------------------------------------------
                    Data_Insert("Stock_G", _
                    "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                    NumRec & ", " & _
                    NumP & ", '" & _
                    Replace(Stock, "'", "''") & "', '" & _
                    Replace(DS.Tables("Stock_A").Rows(0)("SGroup").ToString, "'", "''") & "', " & _
                    DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" & _
                    Replace(DS.Tables("Stock_A").Rows(0)("Code").ToString, "'", "''") & "', '" & _
                    Replace(DS.Tables("Stock_A").Rows(0)("NameA").ToString, "'", "''") & "', '" & _
                    Replace(Serial, "'", "''") & "', '" & _
                    Replace(DS.Tables("Stock_A").Rows(0)("Source").ToString, "'", "''") & "', '" & _
                    Replace(MNa, "'", "''") & "', '" & _
                    Replace(DS.Tables("Stock_C").Rows(xS)("Mensure").ToString, "'", "''") & "', '" & _
                    Replace(DS.Tables("Stock_C").Rows(xS)("Color").ToString, "'", "''") & "', '" & _
                    Format(Now.Date, S_Date) & "', '" & _
                    Format(Now().Date, S_Date) & "', '" & _
                    Replace(DS.Tables("Stock_C").Rows(xS)("Type").ToString, "'", "''") & "', " & _
                    "'X', 0, 0, " & _
                    SQty & ", " & _
                    SPrice & ", " & _
                    SValue & ", 0, 0, " & _
                    Change_To_String(False) _
                    )
                    '------------------------------------------------
                    Select Case NoInv
                        ' For these kinds, part values and quantities are added to the out side;
                        ' the second Case list subtracts the same amounts. Any other NoInv value
                        ' changes no counter, yet the balances are still recomputed and written
                        ' below.
                        Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع", _
                        "Sales", "Products Out", "Secretariats Out", "Cash Sales", "POS Cash"
                            '------------------------------------------------
                            If Send = True Then
                                '------------------------------------------------
                                Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + (SValue * MSolM), Users_Digits)
                                ' The Rased2 totals take the part value converted by MSolM.
                                ' Example: SValue 9 and factor 0.26667 add 2.40003 before rounding
                                ' to Users_Digits.
                                Stock_B_Rased2 = Math.Round(Stock_B_Rased2 + (SValue * MSolM), Users_Digits)
                                '------------------------------------------------
                                If DS.Tables("Stock_A").Rows(0)("Type1").ToString = DS.Tables("Stock_C").Rows(xS)("Type").ToString Then
                                    ' Type1 is tested first. A part whose Type matches neither
                                    ' Type1 nor Type2 changes no out count, although its value has
                                    ' already been added to Rased2.
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + SQty, Users_Digits)
                                    Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + SQty, Users_Digits)
                                Else
                                    If DS.Tables("Stock_A").Rows(0)("Type2").ToString = DS.Tables("Stock_C").Rows(xS)("Type").ToString Then
                                        Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + SQty, Users_Digits)
                                        Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 + SQty, Users_Digits)
                                    End If
                                End If
                                '------------------------------------------------
                            End If
                            '------------------------------------------------
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString = DS.Tables("Stock_C").Rows(xS)("Type").ToString Then
                                ' The U counters follow the same Type1/Type2 choice but are
                                ' updated even when Send is False.
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + SQty, Users_Digits)
                                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + SQty, Users_Digits)
                            Else
                                If DS.Tables("Stock_A").Rows(0)("Type2").ToString = DS.Tables("Stock_C").Rows(xS)("Type").ToString Then
                                    Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + SQty, Users_Digits)
                                    Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 + SQty, Users_Digits)
                                End If
                            End If
                            '------------------------------------------------
                        Case "مر.مبيعات", "مر.مبيعات نقدية", "Returned Sales", "Returned Cash Sales", "مر.إخراج", "Returned Out"
                            '------------------------------------------------
                            If Send = True Then
                                '------------------------------------------------
                                Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (SValue * MSolM), Users_Digits)
                                ' A return reverses a send with the same converted amount, so a
                                ' sale and its return of equal value leave Rased2 where it
                                ' started.
                                Stock_B_Rased2 = Math.Round(Stock_B_Rased2 - (SValue * MSolM), Users_Digits)
                                '------------------------------------------------
                                If DS.Tables("Stock_A").Rows(0)("Type1").ToString = DS.Tables("Stock_C").Rows(xS)("Type").ToString Then
                                    ' Only the out counters decrease on a return; the in counters
                                    ' are not touched in this branch.
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - SQty, Users_Digits)
                                    Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - SQty, Users_Digits)
                                Else
                                    If DS.Tables("Stock_A").Rows(0)("Type2").ToString = DS.Tables("Stock_C").Rows(xS)("Type").ToString Then
                                        Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - SQty, Users_Digits)
                                        Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 - SQty, Users_Digits)
                                    End If
                                End If
                                '------------------------------------------------
                            End If
                            '------------------------------------------------
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString = DS.Tables("Stock_C").Rows(xS)("Type").ToString Then
                                ' Like the sale case, returns reduce the U counters regardless of
                                ' Send.
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - SQty, Users_Digits)
                                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - SQty, Users_Digits)
                            Else
                                If DS.Tables("Stock_A").Rows(0)("Type2").ToString = DS.Tables("Stock_C").Rows(xS)("Type").ToString Then
                                    Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - SQty, Users_Digits)
                                    Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 - SQty, Users_Digits)
                                End If
                            End If
                            '------------------------------------------------
                            '------------------------------------------------
                    End Select
                    '------------------------------------------------
                    If Send = True Then
                        '------------------------------------------------
                        Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                        ' Each balance is built fresh from the stored parts rather than adjusted
                        ' by SQty, so it reflects every counter change made above.
                        Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                        '------------------------------------------------
                        Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                        Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
                        '------------------------------------------------
                    End If
                    '------------------------------------------------
                    Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
                    Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
                    '------------------------------------------------
                    Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
                    ' All balances must be current before UpDate_Stock_A_B runs, since that call
                    ' gets only the code, the stock and the part's Mensure.
                    Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
                    '------------------------------------------------
                    UpDate_Stock_A_B(DS.Tables("Stock_A").Rows(0)("Code").ToString, Stock, DS.Tables("Stock_C").Rows(xS)("Mensure").ToString)
                    '------------------------------------------------
                    NumP = NumP + 1
                    '------------------------------------------------
                End If
                '------------------------------------------------
                DS.Tables("Stock_A").Clear()
                ' Both tables are emptied after every part, found or not, so the next part's
                ' Stock_A read and Open_Stock_B start from empty tables and Rows(0) belongs to
                ' that part.
                DS.Tables("Stock_B").Clear()
                '------------------------------------------------
            Next
            '------------------------------------------------
        ElseIf Gather = False And Ok = False Then
            '------------------------------------------------
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NumCode, "Stock_A", DS)
            '------------------------------------------------
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                '------------------------------------------------
                Read_Stock_A()
                '------------------------------------------------
                MSolM = SolM
                ' The single-item path uses the NumCode and Mensure arguments directly, and it
                ' inserts no Stock_G row and leaves NumP unchanged.
                Open_Stock_B(NumCode, DS.Tables("Stock_A").Rows(0)("Code").ToString, Stock, Mensure)
                '------------------------------------------------
                If DS.Tables("Stock_A").Rows(0)("Money").ToString <> Money Then
                    '------------------------------------------------
                    Add_Money_To_Stock_D(Money, SDate, NumRec, DS.Tables("Stock_A").Rows(0)("Money").ToString, True)
                    '------------------------------------------------
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = '' And [Money] = '" & _
                    Replace(DS.Tables("Stock_A").Rows(0)("Money").ToString, "'", "''") & "' And [NumInv] = " & NumRec, "Stock_D", DS)
                    '------------------------------------------------
                    If DS.Tables("Stock_D").Rows.Count > 0 Then
                        '------------------------------------------------
                        MSolM = DS.Tables("Stock_D").Rows(0)("SolM").ToString
                        '------------------------------------------------
                    End If
                    '------------------------------------------------
                    DS.Tables("Stock_D").Clear()
                    '------------------------------------------------
                End If
                '------------------------------------------------
                If Users_Check(33) = True Then
                    ' Same factor rule as the set path: the Stock_D rate when the currencies
                    ' differ and a row is found, otherwise 1.
                    MSolM = Math.Round(SolM / MSolM, 5)
                Else
                    MSolM = Math.Round(MSolM / SolM, 5)
                End If
                '------------------------------------------------
                Select Case NoInv
                    ' Here the line value is the TTotal passed in, and the quantity is Qty, with
                    ' no per-part scaling.
                    Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع", _
                    "Sales", "Products Out", "Secretariats Out", "Cash Sales", "POS Cash"
                        '------------------------------------------------
                        If Send = True Then
                            '------------------------------------------------
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + (TTotal * MSolM), Users_Digits)
                            ' TTotal is converted by the factor before it is added. Example:
                            ' TTotal 100 and factor 0.26667 add 26.667 before rounding to
                            ' Users_Digits.
                            Stock_B_Rased2 = Math.Round(Stock_B_Rased2 + (TTotal * MSolM), Users_Digits)
                            '------------------------------------------------
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                                ' SType picks the unit: it is matched against Type1 first, then
                                ' Type2. Any other SType leaves both out counts unchanged.
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, Users_Digits)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, Users_Digits)
                            Else
                                If DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                                    Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, Users_Digits)
                                    Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 + Qty, Users_Digits)
                                End If
                            End If
                            '------------------------------------------------
                        End If
                        '------------------------------------------------
                        If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                            ' The U out counters move even when Send is False.
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, Users_Digits)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, Users_Digits)
                        Else
                            If DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, Users_Digits)
                                Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 + Qty, Users_Digits)
                            End If
                        End If
                        '------------------------------------------------
                    Case "مر.مبيعات", "مر.مبيعات نقدية", "Returned Sales", "Returned Cash Sales", "مر.إخراج", "Returned Out"
                        '------------------------------------------------
                        If Send = True Then
                            '------------------------------------------------
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (TTotal * MSolM), Users_Digits)
                            ' The return mirrors the send by subtracting the same converted
                            ' amount.
                            Stock_B_Rased2 = Math.Round(Stock_B_Rased2 - (TTotal * MSolM), Users_Digits)
                            '------------------------------------------------
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                                ' Returned quantities are taken off the out side.
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, Users_Digits)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, Users_Digits)
                            Else
                                If DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                                    Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, Users_Digits)
                                    Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 - Qty, Users_Digits)
                                End If
                            End If
                            '------------------------------------------------
                        End If
                        '------------------------------------------------
                        If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                            ' The U return counters are also adjusted regardless of Send.
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, Users_Digits)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, Users_Digits)
                        Else
                            If DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, Users_Digits)
                                Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 - Qty, Users_Digits)
                            End If
                        End If
                        '------------------------------------------------
                        '------------------------------------------------
                End Select
                '------------------------------------------------
                If Send = True Then
                    '------------------------------------------------
                    Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                    ' The balances are recomputed from In + FNum − Out, as in the set path.
                    Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                    '------------------------------------------------
                    Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                    ' The B balances use the same formula on the B counters.
                    Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
                    '------------------------------------------------
                End If
                '------------------------------------------------
                Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
                ' The U balances are always refreshed.
                Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
                '------------------------------------------------
                Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
                ' All U balances must be up to date before the write-back below.
                Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
                '------------------------------------------------
                UpDate_Stock_A_B(DS.Tables("Stock_A").Rows(0)("Code").ToString, Stock, Mensure)
                '------------------------------------------------
            End If
            '------------------------------------------------
            DS.Tables("Stock_A").Clear()
            ' Emptying both tables here matches the set path. DS.Clear at the end would empty them
            ' anyway.
            DS.Tables("Stock_B").Clear()
            '------------------------------------------------
        ElseIf Gather = True Then
            '------------------------------------------------
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NumCode, "Stock_A", DS)
            '------------------------------------------------
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                '------------------------------------------------
                Read_Stock_A()
                '------------------------------------------------
                MSolM = SolM
                ' The Gather path moves the in side and Rased1 instead of the out side and Rased2,
                ' for the same invoice kinds.
                Open_Stock_B(DS.Tables("Stock_A").Rows(0)("Number").ToString, DS.Tables("Stock_A").Rows(0)("Code").ToString, Stock, Mensure)
                '------------------------------------------------
                If DS.Tables("Stock_A").Rows(0)("Money").ToString <> Money Then
                    '------------------------------------------------
                    Add_Money_To_Stock_D(Money, SDate, NumRec, DS.Tables("Stock_A").Rows(0)("Money").ToString, True)
                    '------------------------------------------------
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = '' And [Money] = '" & _
                    Replace(DS.Tables("Stock_A").Rows(0)("Money").ToString, "'", "''") & "' And [NumInv] = " & NumRec, "Stock_D", DS)
                    '------------------------------------------------
                    If DS.Tables("Stock_D").Rows.Count > 0 Then
                        '------------------------------------------------
                        MSolM = DS.Tables("Stock_D").Rows(0)("SolM").ToString
                        '------------------------------------------------
                    End If
                    '------------------------------------------------
                    DS.Tables("Stock_D").Clear()
                    '------------------------------------------------
                End If
                '------------------------------------------------
                If Users_Check(33) = True Then
                    ' The factor is fixed here; the later reuse of SolM as a quantity does not
                    ' change MSolM.
                    MSolM = Math.Round(SolM / MSolM, 5)
                Else
                    MSolM = Math.Round(MSolM / SolM, 5)
                End If
                '------------------------------------------------
                Dim CostB As Double = Math.Round(TTotal * MSolM, Users_Digits)
                ' CostB (line above) is TTotal converted by the factor, while CostM is TTotal
                ' times Qty, so TTotal is treated as a per-unit amount here. Example: TTotal 4,
                ' Qty 5 and factor 1 give CostB 4 and CostM 20. Rased1 then grows by CostM ×
                ' factor, which is 20.
                Dim CostM As Double = Math.Round(TTotal * Qty, Users_Digits)
                '------------------------------------------------
                Select Case NoInv
                    ' For these kinds the gathered quantity is added to the in counters, and the
                    ' Pur fields are recalculated only when Send is True and CostB is not 0.
                    Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع", _
                    "Sales", "Products Out", "Secretariats Out", "Cash Sales", "POS Cash"
                        '------------------------------------------------
                        If Send = True Then
                            '------------------------------------------------
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + (CostM * MSolM), Users_Digits)
                            ' Rased1 takes CostM times the factor, which here applies the currency
                            ' conversion to an amount already multiplied by Qty.
                            Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (CostM * MSolM), Users_Digits)
                            '------------------------------------------------
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                                ' NumIn1 is raised before the quantity sum below, so that sum
                                ' already includes this line's Qty.
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, Users_Digits)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, Users_Digits)
                                '------------------------------------------------
                                If CostB <> 0 Then
                                    ' Pur01 and Pur02 take the latest unit cost, while Pur03 only
                                    ' rises, keeping the highest cost seen.
                                    Pur01 = CostB
                                    Pur02 = CostB
                                    If Pur03 <= CostB Then Pur03 = CostB
                                    ' SolM is reused as a local holding the total quantity in
                                    ' type-1 units: the updated NumIn1 plus the stored FNum1, with
                                    ' the stored type-2 fields divided by NumType. Example: 20 + 4
                                    ' + 24/12 + 12/12 = 27. Val returns 0 for an empty NumType,
                                    ' and Double division by 0 gives Infinity or NaN instead of
                                    ' raising an error.
                                    SolM = Math.Round(Stock_A_NumIn1 + Val( _
                                    DS.Tables("Stock_A").Rows(0)("FNum1").ToString) + (Val( _
                                    DS.Tables("Stock_A").Rows(0)("NumIn2").ToString) / Val( _
                                    DS.Tables("Stock_A").Rows(0)("NumType").ToString)) + (Val( _
                                    DS.Tables("Stock_A").Rows(0)("FNum2").ToString) / Val( _
                                    DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                                    If SolM <> 0 Then
                                        ' The average cost is the Rased1 total over that quantity.
                                        ' Example: Rased1 540 over 27 gives Pur04 20.
                                        Pur04 = Math.Round(Stock_A_Rased1 / SolM, Users_Digits)
                                    Else
                                        Pur04 = 0
                                    End If
                                    ' Pur05 keeps the lowest cost, and a 0 is treated as unset, so
                                    ' the first non-zero cost replaces it.
                                    If Pur05 >= CostB Or Pur05 = 0 Then Pur05 = CostB
                                    ' The type-2 prices Pur11–Pur15 are the type-1 prices divided
                                    ' by NumType. Example: Pur01 10 with NumType 12 gives 0.83
                                    ' when Users_Digits is 2.
                                    Pur11 = Math.Round(Pur01 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                                    Pur12 = Math.Round(Pur02 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                                    Pur13 = Math.Round(Pur03 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                                    Pur14 = Math.Round(Pur04 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                                    Pur15 = Math.Round(Pur05 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                                End If
                                '------------------------------------------------
                            Else
                                ' The Type2 branch mirrors the Type1 branch: it updates the type-2
                                ' prices first and derives the type-1 prices from them.
                                If DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                                    Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, Users_Digits)
                                    Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + Qty, Users_Digits)
                                    '------------------------------------------------
                                    If CostB <> 0 Then
                                        Pur11 = CostB
                                        Pur12 = CostB
                                        If Pur13 <= CostB Then Pur13 = CostB
                                        ' The total quantity is counted here in type-2 units, so
                                        ' the stored type-1 fields are multiplied by NumType.
                                        ' Example: 30 + 6 + 2×12 + 1×12 = 72.
                                        SolM = Math.Round(Stock_A_NumIn2 + Val( _
                                        DS.Tables("Stock_A").Rows(0)("FNum2").ToString) + (Val( _
                                        DS.Tables("Stock_A").Rows(0)("NumIn1").ToString) * Val( _
                                        DS.Tables("Stock_A").Rows(0)("NumType").ToString)) + (Val( _
                                        DS.Tables("Stock_A").Rows(0)("FNum1").ToString) * Val( _
                                        DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                                        If SolM <> 0 Then
                                            ' The type-2 average cost is Rased1 over the type-2
                                            ' quantity, and it is 0 when that quantity is 0.
                                            Pur14 = Math.Round(Stock_A_Rased1 / SolM, Users_Digits)
                                        Else
                                            Pur14 = 0
                                        End If
                                        ' As with Pur05, Pur15 keeps the lowest non-zero cost.
                                        If Pur15 >= CostB Or Pur15 = 0 Then Pur15 = CostB
                                        ' The type-1 prices come from the type-2 prices times
                                        ' NumType. Example: Pur11 0.5 with NumType 12 gives Pur01
                                        ' 6.
                                        Pur01 = Math.Round(Pur11 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                                        Pur02 = Math.Round(Pur12 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                                        Pur03 = Math.Round(Pur13 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                                        Pur04 = Math.Round(Pur14 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                                        Pur05 = Math.Round(Pur15 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                                    End If
                                    '------------------------------------------------
                                End If
                            End If
                            '------------------------------------------------
                        End If
                        '------------------------------------------------
                        If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                            ' The U in counters move even when Send is False, and no Pur field
                            ' depends on them.
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, Users_Digits)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, Users_Digits)
                        Else
                            If DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, Users_Digits)
                                Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + Qty, Users_Digits)
                            End If
                        End If
                        '------------------------------------------------
                        '------------------------------------------------
                    Case "مر.مبيعات", "مر.مبيعات نقدية", "Returned Sales", "Returned Cash Sales", "مر.إخراج", "Returned Out"
                        '------------------------------------------------
                        If Send = True Then
                            '------------------------------------------------
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - (CostM * MSolM), Users_Digits)
                            ' On a return, Rased1 drops by the same converted CostM that a send
                            ' adds.
                            Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (CostM * MSolM), Users_Digits)
                            '------------------------------------------------
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                                ' Returns only reduce the in quantities; the Pur cost fields are
                                ' not recalculated on this path.
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, Users_Digits)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, Users_Digits)
                            Else
                                If DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                                    Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, Users_Digits)
                                    Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 - Qty, Users_Digits)
                                End If
                            End If
                            '------------------------------------------------
                        End If
                        '------------------------------------------------
                        If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                            ' The U in counters are also reduced regardless of Send.
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, Users_Digits)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, Users_Digits)
                        Else
                            If DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, Users_Digits)
                                Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - Qty, Users_Digits)
                            End If
                        End If
                        '------------------------------------------------
                        '------------------------------------------------
                End Select
                '------------------------------------------------
                If Send = True Then
                    '------------------------------------------------
                    Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                    ' The balances include the changed in counters: In + FNum − Out.
                    Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                    '------------------------------------------------
                    Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                    ' The B balances use the same formula on the B counters.
                    Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
                    '------------------------------------------------
                End If
                '------------------------------------------------
                Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
                ' The U balances are recomputed on every Gather call.
                Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
                '------------------------------------------------
                Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
                ' All balances are set before the write-back. This branch leaves Stock_A and
                ' Stock_B filled until DS.Clear below.
                Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
                '------------------------------------------------
                UpDate_Stock_A_B(DS.Tables("Stock_A").Rows(0)("Code").ToString, Stock, Mensure)
                '------------------------------------------------
            End If
            '------------------------------------------------
        End If
        '------------------------------------------------
        DS.Clear()
        '------------------------------------------------
        Exit Sub
' The error handler is reached only through On Error, since the normal path leaves by Exit Sub
' just above.
Gather_Failed:
        ' Err is read before any other call, so the exception rethrown is the one that stopped the
        ' method.
        Dim GatherError As Exception = Err.GetException()
        ' The shared DataSet is emptied on failure as on success, so the next caller does not find
        ' this call's leftover rows.
        DS.Clear()
        ' Throw hands the original exception to the caller; the counter changes and inserts made
        ' before the failure are not undone here.
        Throw GatherError
    End Sub
End Module
