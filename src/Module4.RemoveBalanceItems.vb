' Reverses a single stock movement on an item's stored balance figures and saves them back. It
' reads the item's Stock_A row into the shared DS and runs Read_Stock_A and Open_Stock_B. It then
' adjusts the module-level Stock_A_ and Stock_B_ counters, rounding each to Users_Digits, and
' passes them to UpDate_Stock_A_B. Every change is made in matching pairs on the Stock_A_ and
' Stock_B_ fields, so both sets move together. A currency factor, MSolM, scales money amounts when
' the movement's Money differs from the item's.
Partial Module Module4
    ''' <summary>
    ''' Reverses one stock movement of item BCode: CodeInv 0 undoes a write-off, 1 undoes a purchase
    ''' and 2 undoes a unit conversion. The U-prefixed totals always change, but the others change
    ''' only when Send is True. An error stops the reversal before anything further is saved: DS
    ''' is cleared and the error is passed on to the caller.
    ''' </summary>
    Public Sub Remove_Balance_Items(ByVal CodeInv As Byte, TTotal2 As Double, SolOther As Double, ByVal Send As Boolean, ByVal BCode As String, ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double, ByVal Total As Double, ByVal Money As String, ByVal SolM As Double, NumInv As Integer)
        On Error GoTo Remove_Failed
        Dim Totalo As Double
        Totalo = 0
        ' Any apostrophe in the code is doubled so the code stays one SQL string literal; only the
        ' first matching row is used below.
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(BCode, "'", "''") & "'", "Stock_A", DS)
        ' With no item row nothing is adjusted or saved, and the sub only clears DS.
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Read_Stock_A()
            ' MSolM starts as the movement's own rate; when the currencies match it keeps that
            ' rate, and the ratio below comes out as 1 for any nonzero SolM.
            MSolM = SolM
            ' Both calls come before any arithmetic on the Stock_A_ and Stock_B_ fields; a
            ' non-numeric Number makes CInt raise and jumps to Remove_Failed.
            Open_Stock_B(CInt(DS.Tables("Stock_A").Rows(0)("Number").ToString), BCode, Stock, Mensure)
            If Not DS.Tables("Stock_A").Rows(0)("Money").ToString = Money Then
                ' When the currencies differ, the rate comes from the Stock_D row with an empty
                ' CodeB, the item's currency and this NumInv; if there is no such row, MSolM keeps
                ' SolM.
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = '' And [Money] = '" & Replace(DS.Tables("Stock_A").Rows(0)("Money").ToString, "'", "''") & "' And [NumInv] = " & NumInv, "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then MSolM = CDbl(DS.Tables("Stock_D").Rows(0)("SolM").ToString)
                ' Clearing Stock_D stops its rows from staying in the shared DS.
                DS.Tables("Stock_D").Clear()
            End If
            ' Option 33 sets the direction of the ratio: with SolM 3.75 and MSolM 1 it gives 3.75
            ' when set and 0.26667 (five places) otherwise.
            If Users_Check(33) = True Then
                MSolM = Math.Round(SolM / MSolM, 5)
            Else
                MSolM = Math.Round(MSolM / SolM, 5)
            End If
            If CodeInv = 0 Then 'قيمة مدخل للاتلاف تنقص الصادر
                If Send = True Then 'لتحديث المخازن المتتالية او الجرد الدوري
                    Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (Total * MSolM), Users_Digits)
                    Stock_B_Rased2 = Math.Round(Stock_B_Rased2 - (Total * MSolM), Users_Digits)
                    ' Type1 is tested before Type2, so only the first pair changes if both equal
                    ' SType; an SType matching neither leaves the counts unchanged, though Rased2
                    ' has already moved.
                    If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                        Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, Users_Digits)
                        Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                        Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, Users_Digits)
                        Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 - Qty, Users_Digits)
                    End If
                End If
                If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                    Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, Users_Digits)
                    Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, Users_Digits)
                ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                    Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, Users_Digits)
                    Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 - Qty, Users_Digits)
                End If
            ElseIf CodeInv = 1 Then 'قيمة اضافة تنقص الوارد
                ' The zero test avoids dividing by TTotal2, and Totalo then stays 0.
                If TTotal2 <> 0 Then
                    ' Totalo is this line's share of SolOther in proportion to Total: Total 200,
                    ' SolOther 50, TTotal2 1000 and MSolM 1 give 10, so Rased1 below drops by 210.
                    Totalo = Math.Round(Total * SolOther / TTotal2 * MSolM, Users_Digits)
                Else
                    Totalo = 0
                End If
                If Send = True Then 'لتحديث المخازن المتتالية او الجرد الدوري
                    Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - (Total * MSolM) - Totalo, Users_Digits)
                    Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Total * MSolM) - Totalo, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                        Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, Users_Digits)
                        Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                        Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, Users_Digits)
                        Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 - Qty, Users_Digits)
                    End If
                End If
                If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                    Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, Users_Digits)
                    Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, Users_Digits)
                ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                    Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, Users_Digits)
                    Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - Qty, Users_Digits)
                End If
            ElseIf CodeInv = 2 Then
                If Send = True Then 'لتحديث المخازن المتتالية او الجرد الدوري
                    ' A positive Qty takes Qty units off NumIn1 and adds Qty times NumType to
                    ' NumIn2: Qty 2 with NumType 12 gives -2 and +24. A negative Qty does the
                    ' opposite, and zero changes nothing.
                    If Qty > 0 Then
                        Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, Users_Digits)
                        Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, Users_Digits)
                        ' Val turns a blank or non-numeric NumType into 0, and NumIn2 then stays
                        ' the same.
                        Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + (Qty * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                        Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + (Qty * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                    ElseIf Qty < 0 Then
                        Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Math.Abs(Qty), Users_Digits)
                        Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Math.Abs(Qty), Users_Digits)
                        Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - (Math.Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                        Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 - (Math.Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                    End If
                End If
                ' The same conversion is applied to the U fields, which change whatever the value
                ' of Send.
                If Qty > 0 Then
                    Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, Users_Digits)
                    Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, Users_Digits)
                    Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + (Qty * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                    Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + (Qty * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                ElseIf Qty < 0 Then
                    Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Math.Abs(Qty), Users_Digits)
                    Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Math.Abs(Qty), Users_Digits)
                    Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - (Math.Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                    Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - (Math.Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                End If
            End If
            If Send = True Then 'لتحديث المخازن المتتالية او الجرد الدوري
                ' The current quantity is recomputed as In plus F minus Out from the adjusted
                ' figures, so it must come after every change above: In 10, F 5 and Out 3 give 12.
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
            End If
            ' The U balances are recomputed on every call, even when CodeInv is none of 0, 1 or 2.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
            ' Saving happens only after all counters are recomputed; an error in any earlier step
            ' skips it.
            UpDate_Stock_A_B(BCode, Stock, Mensure)
        End If
        ' Clearing every table in DS leaves none of this item's rows for the next use of the
        ' shared DataSet.
        DS.Clear()
        Exit Sub
Remove_Failed:
        ' The exception is captured before DS.Clear so that it can still be rethrown once the
        ' DataSet has been emptied.
        Dim RemoveError As Exception = Err.GetException()
        DS.Clear()
        Throw RemoveError
    End Sub
End Module
