' Posts one invoice line against the inventory cards (Stock_A) and the per-store rows (Stock_B).
' The Gather and Ok flags choose one of three paths. With Gather false and Ok true, the item is
' exploded through its component rows in Stock_C, and each component is priced, written to Stock_G
' and deducted. With Gather false and Ok false, the item itself is deducted using the caller's
' total; with Gather true, its quantity and value are added as incoming stock and its
' purchase-price figures are refreshed. Every path loads the card, opens the store row, derives
' the currency factor, adjusts the module-level counters and then writes them back with
' UpDate_Stock_A_B, and the module DataSet DS is cleared on every exit.
Imports RESTAURANT.MdlConnection
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Data.OleDb

Partial Module Module4
    ''' <summary>
    ''' TTotal is ByRef and has two roles. In the exploding path it is reset and returned as the sum
    ''' of the component totals. In the other two paths it is an input: a line amount when
    ''' deducting, and a per-unit value when gathering, since that path multiplies it by Qty. Send
    ''' limits changes to the NumOut/NumIn, NumNow and Rased counters, while the UNum counters move
    ''' whether Send is set or not. NumRec ties the Stock_G rows and the Stock_D currency lookup to
    ''' one invoice.
    ''' </summary>
    Public Sub Add_Gather_Items(ByVal NumRec As Integer, ByVal Send As Boolean, ByVal NumCode As Integer,
ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double,
ByVal Gather As Boolean, ByRef TTotal As Double, ByVal Ok As Boolean, ByVal Money As String, ByVal SolM As Double, ByVal SDate As Date)

        ' A failing statement stops the posting; DS is cleared and the error goes to the caller.
        On Error GoTo Add_Gather_Items_Error
        ' In the exploding path, NumCode must exist in Stock_A, because the parent's name is read
        ' from Rows(0) before any row check. The Stock_C query skips rows whose NumCode is 0, so
        ' only rows with a nonzero component number are walked.
        If Gather = False And Ok = True Then
            Dim ST As String
            Dim Item_Qty, Item_Total, Item_Price As Double
            Dim NumItem As Integer
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NumCode, "Stock_A", DS) 'Inventory Card
            Read_To_DataSet("SELECT * FROM [Stock_C] Where [Number] = " & NumCode & " And [NumCode] <> 0", "Stock_C", DS)
            ' The name is captured before the table is cleared because it is written as the Note
            ' of every component row inserted below.
            ST = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString 'Represent Mother Item Name 
            TTotal = 0
            ' Clearing the parent card leaves Stock_A empty, so inside the loop Rows(0) is the
            ' component card just read. The same clear at the end of each pass keeps that true for
            ' the next component.
            DS.Tables("Stock_A").Clear()
            For NumItem = 0 To DS.Tables("Stock_C").Rows.Count - 1
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & DS.Tables("Stock_C").Rows(NumItem).Item("NumCode").ToString, "Stock_A", DS)
                ' A Stock_C row whose component card is missing is skipped: nothing is inserted,
                ' no counter moves and NumP is not advanced.
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    Read_Stock_A()
                    ' MSolM starts at the invoice rate. If the component's currency equals Money,
                    ' it stays there, and the factor below comes out 1 for any nonzero SolM.
                    MSolM = SolM
                    Open_Stock_B(DS.Tables("Stock_A").Rows(0).Item("Number").ToString, DS.Tables("Stock_A").Rows(0).Item("Code").ToString, _
                    Stock, DS.Tables("Stock_C").Rows(NumItem).Item("Mensure").ToString)
                    ' When the card's currency differs from Money, Add_Money_To_Stock_D is called
                    ' for this invoice. The Stock_D row with an empty CodeB, that currency and
                    ' this NumRec is then read back, and its SolM becomes MSolM; if no such row
                    ' exists, MSolM stays at SolM.
                    If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> Money Then
                        Add_Money_To_Stock_D(Money, SDate, NumRec, DS.Tables("Stock_A").Rows(0).Item("Money").ToString, True)
                        'SolM=1 mean Money
                        Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = '' And [Money] = '" _
                                         & Replace(DS.Tables("Stock_A").Rows(0).Item("Money").ToString, "'", "''") _
                                         & "' And [NumInv] = " & NumRec, "Stock_D", DS) ' find SolM of Money 
                        If DS.Tables("Stock_D").Rows.Count > 0 Then
                            MSolM = DS.Tables("Stock_D").Rows(0).Item("SolM").ToString
                        End If
                        ' Stock_D is emptied so the next lookup does not find this row at Rows(0).
                        DS.Tables("Stock_D").Clear()
                    End If
                    ' Users_Check(33) picks the direction of the factor, rounded to 5 places.
                    ' Example: SolM 1 and a Stock_D rate of 4 give 0.25 when the check is set and
                    ' 4 when it is not. The factor scales only the Rased value counters, never
                    ' quantities.
                    If Users_Check(33) = True Then MSolM = Math.Round(SolM / MSolM, 5) Else MSolM = Math.Round(MSolM / SolM, 5)
                    ' t_NumInv is assigned the invoice number just before Get_Price; only this
                    ' path assigns it in this method.
                    t_NumInv = NumRec
                    ' The price is taken from Get_Price using the component code, the Stock_C unit
                    ' type and TPrice, together with the invoice currency Money and rate SolM.
                    Item_Price = Get_Price(DS.Tables("Stock_A").Rows(0).Item("Code").ToString, DS.Tables("Stock_C").Rows(NumItem).Item("Type").ToString,
                                DS.Tables("Stock_C").Rows(NumItem).Item("TPrice").ToString, SolM, Money, False)
                    ' Component quantity scales with the parent quantity. Example: a Stock_C Qty
                    ' of 0.25 and a parent Qty of 3 give 0.75; at a price of 8, Item_Total is 6,
                    ' which is added to TTotal. Val reads a non-numeric Qty as 0.
                    Item_Qty = Math.Round(Val(DS.Tables("Stock_C").Rows(NumItem).Item("Qty").ToString) * Qty, Users_Digits)
                    Item_Total = Math.Round(Item_Price * Item_Qty, Users_Digits)
                    TTotal = Math.Round(TTotal + Item_Total, Users_Digits)
                    ' Each component becomes one Stock_G row numbered by the module counter NumP.
                    ' The row holds the store, the component's group, code and name, the parent's
                    ' name as Note, and today's date in both date fields. It also holds TypeE 'X',
                    ' zero discount, VAT and returns, and a false Gather column. Text values have
                    ' single quotes doubled.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], " &
                                  "[Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                       NumRec & ", " & NumP & ", '" & Replace(Stock, "'", "''") & "', '" & Replace(DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString, "'", "''") & "', " _
                        & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & Replace(DS.Tables("Stock_A").Rows(0).Item("Code").ToString, "'", "''") _
                         & "', '" & Replace(DS.Tables("Stock_A").Rows(0).Item("NameA").ToString, "'", "''") _
                           & "', '', '', '" & Replace(ST, "'", "''") & "', '" & Replace(DS.Tables("Stock_C").Rows(NumItem).Item("Mensure").ToString, "'", "''") _
                             & "', '" & Replace(DS.Tables("Stock_C").Rows(NumItem).Item("Color").ToString, "'", "''") _
                   & "', '" & Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & "', '" & Replace(DS.Tables("Stock_C").Rows(NumItem).Item("Type").ToString, "'", "''") _
                   & "', 'X', 0, 0, " & Item_Qty & ", " & Item_Price & ", " & Item_Total & ", 0, 0, " & Change_To_String(False))
                    ' Only a sent line moves Rased2 and the NumOut counters; the value added is
                    ' the component total times the currency factor.
                    If Send = True Then
                        'Stock_A & Stock_B Sold2    
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + Item_Total * MSolM, Users_Digits)
                        Stock_B_Rased2 = Math.Round(Stock_B_Rased2 + Item_Total * MSolM, Users_Digits)
                        'Stock_A & Stock_B NumOut
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = DS.Tables("Stock_C").Rows(NumItem).Item("Type").ToString Then
                            ' This branch is reached when the Stock_C unit type equals the card's
                            ' Type1; a match on Type2 uses the second pair. A type matching
                            ' neither changes no out counter, though the row was still inserted
                            ' and priced.
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Item_Qty, Users_Digits)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Item_Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = DS.Tables("Stock_C").Rows(NumItem).Item("Type").ToString Then
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Item_Qty, Users_Digits)
                            Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 + Item_Qty, Users_Digits)
                        End If
                        'Stock_A & Stock_B NumNow      
                        Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                        ' NumNow values are recomputed rather than decremented, so each stays
                        ' equal to In + FNum - Out for its unit type. Example: In 10, FNum 2 and
                        ' Out 5 give 7.
                        Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                        Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                        Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
                    End If
                    'Stock_A & Stock_B UNumOut
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = DS.Tables("Stock_C").Rows(NumItem).Item("Type").ToString Then
                        ' The UNum counters mirror the sent counters but are updated for every
                        ' line, sent or not.
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Item_Qty, Users_Digits)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Item_Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = DS.Tables("Stock_C").Rows(NumItem).Item("Type").ToString Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Item_Qty, Users_Digits)
                        Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 + Item_Qty, Users_Digits)
                    End If
                    'Stock_A & Stock_B UNumNow    
                    Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
                    ' The same recomputation is done for the U counters: UNumNow = UNumIn + UFNum
                    ' - UNumOut, per unit type, for both the card and the store.
                    Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
                    Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
                    Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
                    '=======================================================
                    UpDate_Stock_A_B(DS.Tables("Stock_A").Rows(0).Item("Code").ToString, Stock, DS.Tables("Stock_C").Rows(NumItem).Item("Mensure").ToString)
                    ' NumP advances only after a row has been inserted, so each inserted Stock_G
                    ' row takes the next number.
                    NumP += 1
                End If
                ' Both tables are cleared after every pass, found or not, so the next pass finds
                ' its own rows at Rows(0).
                DS.Tables("Stock_A").Clear()
                DS.Tables("Stock_B").Clear()
            Next
        ElseIf Gather = False And Ok = False Then
            ' In the direct deduction path the item itself is the card, and a missing card leaves
            ' every counter untouched.
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NumCode, "Stock_A", DS) 'Inventory Card
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Read_Stock_A()
                MSolM = SolM
                ' Unlike the exploding path, the store row uses the caller's Mensure, and quantity
                ' and unit type come straight from Qty and SType.
                Open_Stock_B(NumCode, DS.Tables("Stock_A").Rows(0).Item("Code").ToString, Stock, Mensure)
                If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> Money Then
                    Add_Money_To_Stock_D(Money, SDate, NumRec, DS.Tables("Stock_A").Rows(0).Item("Money").ToString, True)
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = '' And [Money] = '" _
                                     & Replace(DS.Tables("Stock_A").Rows(0).Item("Money").ToString, "'", "''") _
                                     & "' And [NumInv] = " & NumRec, "Stock_D", DS)
                    If DS.Tables("Stock_D").Rows.Count > 0 Then MSolM = DS.Tables("Stock_D").Rows(0).Item("SolM").ToString
                    DS.Tables("Stock_D").Clear()
                End If
                If Users_Check(33) = True Then MSolM = Math.Round(SolM / MSolM, 5) Else MSolM = Math.Round(MSolM / SolM, 5)
                If Send = True Then
                    ' Here TTotal is taken as the line amount in invoice currency. Example: with a
                    ' factor of 0.25, a TTotal of 40 adds 10 to Rased2.
                    Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + TTotal * MSolM, Users_Digits)
                    Stock_B_Rased2 = Math.Round(Stock_B_Rased2 + TTotal * MSolM, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, Users_Digits)
                        Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, Users_Digits)
                        Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 + Qty, Users_Digits)
                    End If
                    Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                    Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                    Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                    Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
                End If
                If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                    Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, Users_Digits)
                    Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, Users_Digits)
                ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                    Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, Users_Digits)
                    Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 + Qty, Users_Digits)
                End If
                Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
                Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
                Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
                Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
                UpDate_Stock_A_B(DS.Tables("Stock_A").Rows(0).Item("Code").ToString, Stock, Mensure)
            End If
            DS.Tables("Stock_A").Clear()
            DS.Tables("Stock_B").Clear()
        ElseIf Gather = True Then
            ' In the gathering path the item is taken in, so quantities go to NumIn/UNumIn and
            ' value goes to Rased1 instead of the out counters. Ok is not read here.
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NumCode, "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Read_Stock_A()
                MSolM = SolM
                Open_Stock_B(DS.Tables("Stock_A").Rows(0).Item("Number").ToString, _
                             DS.Tables("Stock_A").Rows(0).Item("Code").ToString, Stock, Mensure)
                If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> Money Then
                    Add_Money_To_Stock_D(Money, SDate, NumRec, DS.Tables("Stock_A").Rows(0).Item("Money").ToString, True)
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = '' And [Money] = '" _
                                     & Replace(DS.Tables("Stock_A").Rows(0).Item("Money").ToString, "'", "''") _
                                     & "' And [NumInv] = " & NumRec, "Stock_D", DS)
                    If DS.Tables("Stock_D").Rows.Count > 0 Then MSolM = DS.Tables("Stock_D").Rows(0).Item("SolM").ToString
                    DS.Tables("Stock_D").Clear()
                End If
                If Users_Check(33) = True Then MSolM = Math.Round(SolM / MSolM, 5) Else MSolM = Math.Round(MSolM / SolM, 5)
                ' Tr is the per-unit cost converted by the factor. m first holds the line value in
                ' invoice currency (TTotal times Qty) and is later reused as a quantity divisor.
                Dim Tr, m As Double
                Tr = Math.Round(TTotal * MSolM, Users_Digits)
                m = Math.Round(TTotal * Qty, Users_Digits)
                If Send = True Then
                    ' Rased1 grows by the converted line value. Example: TTotal 5, Qty 4 and a
                    ' factor of 2 add 40.
                    Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + m * MSolM, Users_Digits)
                    Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + m * MSolM, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, Users_Digits)
                        Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, Users_Digits)
                        ' A zero converted cost leaves all purchase-price fields as they were.
                        If Tr <> 0 Then
                            ' Pur01 and Pur02 both take the new cost, while Pur03 only rises,
                            ' keeping the highest cost seen.
                            Pur01 = Tr : Pur02 = Tr
                            If Pur03 <= Tr Then Pur03 = Tr
                            ' The divisor counts stock in Type1 units: the updated NumIn1 plus the
                            ' card's FNum1, plus its NumIn2 and FNum2 each divided by NumType
                            ' (division binds before addition). Example: NumIn1 10, FNum1 0,
                            ' NumIn2 24, FNum2 0 and NumType 12 give 12, so a Rased1 of 120 yields
                            ' Pur04 = 10. FNum1, NumIn2 and FNum2 come from the row as read.
                            m = Math.Round(Stock_A_NumIn1 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum1").ToString) +
                            Val(DS.Tables("Stock_A").Rows(0).Item("NumIn2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString) + _
                            Val(DS.Tables("Stock_A").Rows(0).Item("FNum2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            ' A zero quantity sets the average to 0 instead of dividing.
                            If m <> 0 Then
                                Pur04 = Math.Round(Stock_A_Rased1 / m, Users_Digits)
                            Else
                                Pur04 = 0
                            End If
                            ' Pur05 only falls, and a stored 0 counts as no value yet, so the
                            ' first nonzero cost always lands in it.
                            If Pur05 >= Tr Or Pur05 = 0 Then Pur05 = Tr
                            ' The Pur1x fields hold the same five prices per Type2 unit. Example:
                            ' with NumType 12, a Pur01 of 24 gives Pur11 = 2.
                            Pur11 = Math.Round(Pur01 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur12 = Math.Round(Pur02 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur13 = Math.Round(Pur03 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur14 = Math.Round(Pur04 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur15 = Math.Round(Pur05 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                        End If
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        ' This mirrors the Type1 case with the units swapped: the cost is a Type2
                        ' price, the divisor is in Type2 units (Type1 quantities multiplied by
                        ' NumType), and the Pur0x fields are derived by multiplying back.
                        Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, Users_Digits)
                        Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + Qty, Users_Digits)
                        If Tr <> 0 Then
                            Pur11 = Tr : Pur12 = Tr
                            If Pur13 <= Tr Then Pur13 = Tr
                            ' Example: NumIn2 24, FNum2 0, NumIn1 1, FNum1 0 and NumType 12 give
                            ' 36 units. A Rased1 of 72 then makes Pur14 = 2 and Pur04 = 24.
                            m = Math.Round(Stock_A_NumIn2 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum2").ToString) + Val(DS.Tables("Stock_A").Rows(0).Item("NumIn1").ToString) *
                                           Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString) +
                                           Val(DS.Tables("Stock_A").Rows(0).Item("FNum1").ToString) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            If m <> 0 Then
                                Pur14 = Math.Round(Stock_A_Rased1 / m, Users_Digits)
                            Else
                                Pur14 = 0
                            End If
                            If Pur15 >= Tr Or Pur15 = 0 Then Pur15 = Tr
                            Pur01 = Math.Round(Pur11 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur02 = Math.Round(Pur12 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur03 = Math.Round(Pur13 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur04 = Math.Round(Pur14 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur05 = Math.Round(Pur15 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                        End If
                    End If
                    ' NumNow is recomputed after the NumIn change so it reflects the incoming
                    ' quantity.
                    Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                    Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                    Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                    Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
                End If
                ' The UNumIn counters take Qty for every gathered line, sent or not.
                If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                    Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, Users_Digits)
                    Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, Users_Digits)
                ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                    Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, Users_Digits)
                    Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + Qty, Users_Digits)
                End If
                Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
                Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
                Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
                Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
                UpDate_Stock_A_B(DS.Tables("Stock_A").Rows(0).Item("Code").ToString, Stock, Mensure)
            End If
        End If
        ' On success every table in DS is emptied, including Stock_C from the exploding path, so
        ' the next call's Rows(0) reads start from empty tables.
        DS.Clear()
        Exit Sub
Add_Gather_Items_Error:
        ' The exception is taken from Err before the cleanup so it can be rethrown after it.
        Dim Ex As Exception = Err.GetException()
        DS.Clear()
        Throw Ex

    End Sub
End Module
