' Reverses an item's effect on stock balances and moves item quantities between two stores. Both
' methods read the item's Stock_A row into the shared DS, load per-store figures with Read_Stock_A
' and Open_Stock_B, adjust module-level Stock_A_ and Stock_B_ counters, and save through
' UpDate_Stock_A_B. UpDate_Stock_A_B gets no counter arguments, so each adjustment has to sit
' between the open calls and the matching update. Send decides whether the posted quantity and
' value counters move, while the U-prefixed counters move whenever SType matches. DS is cleared on
' exit, and any error is rethrown.
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports MySql.Data.MySqlClient

Partial Module Module4

    ''' <summary>
    ''' Undoes a line's stock effect for one item in one store. Gather picks the In side (Rased1,
    ''' NumIn, UNumIn) or the Out side (Rased2, NumOut, UNumOut). Qty is subtracted from the counter
    ''' of whichever unit type SType names. Total, scaled by a currency ratio, is subtracted from
    ''' the value. SColor takes no part in the result.
    ''' </summary>
    Public Sub Remove_Gather_Items(ByVal Send As Boolean, ByVal BCode As String, ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double, ByVal Total As Double, ByVal Gather As Boolean, ByVal Money As String, ByVal SolM As Double, ByVal NumInv As Integer)

        ' حذف من المخزن 
        ' An error stops the reversal before anything further is saved: DS is cleared and the
        ' error is passed on to the caller.
        On Error GoTo Remove_Failed
        ' Single quotes in BCode are doubled so the code stays inside the SQL string literal.
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(BCode, "'", "''") & "'", "Stock_A", DS)
        ' With no Stock_A row for the code, nothing is adjusted or saved, and the method only
        ' clears DS.
        If DS.Tables("Stock_A").Rows.Count > 0 Then

            Read_Stock_A()
            ' MSolM starts equal to SolM, so when the currencies match, the ratio computed below
            ' is exactly 1.
            MSolM = SolM
            Open_Stock_B(DS.Tables("Stock_A").Rows(0).Item("Number").ToString, BCode, Stock, Mensure)

            ' When the item's currency differs from the line's, MSolM is replaced by the SolM of
            ' the Stock_D row that has an empty CodeB for that currency and invoice number. If no
            ' such row exists, MSolM stays equal to SolM.
            If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> Money Then
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = '' And [Money] = '" & Replace(DS.Tables("Stock_A").Rows(0).Item("Money").ToString, "'", "''") & "' And [NumInv] = " & NumInv, "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then MSolM = CDbl(DS.Tables("Stock_D").Rows(0).Item("SolM").ToString)
                ' The Stock_D rows are dropped at once so they don't linger in the shared DS.
                DS.Tables("Stock_D").Clear()
            End If

            ' Users_Check(33) sets the direction of the ratio. With SolM 2 and a Stock_D SolM of
            ' 4, it gives 2/4 = 0.5 when the check is true and 4/2 = 2 when it is false. Because
            ' these are Double divisions, a zero SolM yields Infinity or NaN rather than an error.
            If Users_Check(33) = True Then
                MSolM = Math.Round((SolM / MSolM), 5)
            Else
                MSolM = Math.Round((MSolM / SolM), 5)
            End If

            ' The Gather branch works on the In counters and Rased1, and the other branch mirrors
            ' it on the Out counters and Rased2.
            If Gather = True Then

                If Send = True Then

                    ' Total 100 with MSolM 0.5 lowers both the item-wide and the store value by
                    ' 50. This happens even when SType matches neither type, in which case the
                    ' counters below stay unchanged.
                    Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - (Total * MSolM), Users_Digits)
                    Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Total * MSolM), Users_Digits)

                    ' Type1 is tested first, so if Type1 and Type2 are equal, only the Type1
                    ' counters change.
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, Users_Digits)
                        Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, Users_Digits)
                        Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 - Qty, Users_Digits)
                    End If

                End If

                ' The U counters follow the same type match as the posted ones, but outside the
                ' Send check.
                If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                    Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, Users_Digits)
                    Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, Users_Digits)
                ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                    Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, Users_Digits)
                    Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - Qty, Users_Digits)
                End If

            Else

                ' Reverses an outgoing line by lowering Rased2 and the Out counters.
                If Send = True Then

                    Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (Total * MSolM), Users_Digits)
                    Stock_B_Rased2 = Math.Round(Stock_B_Rased2 - (Total * MSolM), Users_Digits)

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

            End If

            ' Current stock is rebuilt from its parts as In + F - Out. For example, NumIn 10, FNum
            ' 5 and NumOut 3 give 12. Only the posted figures are rebuilt here, matching the Send
            ' check that changed them.
            If Send = True Then

                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)

            End If

            ' The U balances are rebuilt on every pass, since the U counters change regardless of
            ' Send.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)

            ' Saves the adjusted figures for this code, store and unit of measure.
            UpDate_Stock_A_B(BCode, Stock, Mensure)

        End If
        ' DS is emptied on the normal path too, so no tables stay behind for the next caller.
        DS.Clear()
        Exit Sub
Remove_Failed:
        Dim RemoveError As Exception = Err.GetException()
        DS.Clear()
        Throw RemoveError
    End Sub

    ''' <summary>
    ''' Moves Qty of one unit type from FStock to TStock. The move lowers the In counter in the
    ''' source and raises it in the destination, rather than touching the Out counters. When Send is
    ''' set, it also shifts value by Qty times a cost price. SColor is not read.
    ''' </summary>
    Public Sub Add_Moving_Items(ByVal Send As Boolean, ByVal BCode As String, ByVal FStock As String, ByVal TStock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double)

        ' إكمال في المستودع
        ' An error stops the move before anything further is saved: DS is cleared and the error
        ' is passed on to the caller.
        On Error GoTo Moving_Failed
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(BCode, "'", "''") & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then

            Read_Stock_A()
            ' The source store is opened first, and its figures are saved before the destination
            ' is opened.
            Open_Stock_B(DS.Tables("Stock_A").Rows(0).Item("Number").ToString, BCode, FStock, Mensure)

            If Send = True Then

                If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                    Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, Users_Digits)
                    ' NoTK selects which of five cost prices values the move: Pur02 to Pur06 for
                    ' Type1 and Pur12 to Pur16 for Type2. A NoTK matching none of the five labels
                    ' moves quantity but no value.
                    If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Qty * Pur02), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Qty * Pur03), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Qty * Pur04), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Qty * Pur05), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Qty * Pur06), Users_Digits)
                    End If
                ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                    ' Both type branches adjust Stock_B_Rased1.
                    Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 - Qty, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Qty * Pur12), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Qty * Pur13), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Qty * Pur14), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Qty * Pur15), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Qty * Pur16), Users_Digits)
                    End If
                End If

            End If

            ' The U counter of the matching type drops in the source whether or not Send is set.
            If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, Users_Digits)
            ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - Qty, Users_Digits)
            End If

            If Send = True Then
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
            End If
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
            ' The source row is written here, as a separate call from the destination write below.
            ' An error after this point leaves the source change saved.
            UpDate_Stock_A_B(BCode, FStock, Mensure)

            ' Reopening for TStock reloads the shared Stock_B_ figures, which is why the source
            ' had to be saved first.
            Open_Stock_B(DS.Tables("Stock_A").Rows(0).Item("Number").ToString, BCode, TStock, Mensure)

            ' Each subtraction done for the source is mirrored as an addition here. With Qty 3 and
            ' Pur04 at 20, the source value falls by 60 and the destination rises by 60, so the
            ' combined value is unchanged.
            If Send = True Then

                If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                    Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Qty * Pur02), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Qty * Pur03), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Qty * Pur04), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Qty * Pur05), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Qty * Pur06), Users_Digits)
                    End If
                ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                    Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + Qty, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Qty * Pur12), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Qty * Pur13), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Qty * Pur14), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Qty * Pur15), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Qty * Pur16), Users_Digits)
                    End If
                End If

            End If

            ' The destination U counter rises by the same Qty that the source lost.
            If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, Users_Digits)
            ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + Qty, Users_Digits)
            End If

            If Send = True Then
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
            End If
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
            ' Saves the destination store's row, completing the move.
            UpDate_Stock_A_B(BCode, TStock, Mensure)

        End If
        ' The normal path also empties DS before returning.
        DS.Clear()
        Exit Sub
Moving_Failed:
        Dim MovingError As Exception = Err.GetException()
        DS.Clear()
        Throw MovingError
    End Sub
End Module
