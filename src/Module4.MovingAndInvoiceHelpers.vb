' Reverses stock transfers between two stores, checks for overdue unpaid invoices before a save,
' adds free gift lines to an invoice grid, and records a document's currency rate. Every routine
' reads into the shared module dataset DS and clears it before returning, so no results carry over
' from one call to the next. The transfer reversal works on the global Stock_B_ fields. For each
' store it runs Open_Stock_B first, then adjusts those fields, then saves them with
' UpDate_Stock_A_B. It does this once for the source store and then once for the target store.
Partial Module Module4

#Region "غير متعلقة"
    ''' <summary>
    ''' Undoes a move of Qty of item BCode from FStock to TStock: the source store's counters rise
    ''' by Qty and the target's fall by Qty. SType picks whether the quantity counts in the item's
    ''' Type1 or Type2 unit; if it matches neither, no count changes but both stores are still
    ''' rewritten. With Send False only the U-prefixed counters change, and stock value and the
    ''' plain Now totals stay as they were.
    ''' </summary>
    Public Sub Remove_Moving_Items(ByVal Send As Boolean, ByVal BCode As String, _
    ByVal FStock As String, ByVal TStock As String, ByVal Mensure As String, ByVal SColor As String, _
    ByVal SType As String, ByVal Qty As Double)
        ' An error stops the reversal before anything further is saved: DS is cleared and the
        ' error is passed on to the caller.
        On Error GoTo Moving_Failed
        ' When no item has this code, nothing is adjusted and DS is simply cleared.
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(BCode, "'", "''") & "'", "Stock_A", DS) '- Read the selected Item
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            ' The cost figures below come in two sets: Pur02–Pur06 for the first unit and
            ' Pur12–Pur16 for the second. NoTK chooses one of five by exact text match. Any other
            ' NoTK text leaves Stock_B_Rased1 unchanged while the quantity still moves.
            Read_Stock_A()
            ' The Stock_B_ fields changed below are written back by UpDate_Stock_A_B for the same
            ' store. The open, adjust and update steps must stay in this order for each store.
            Open_Stock_B(DS.Tables("Stock_A").Rows(0).Item("Number").ToString, BCode, FStock, Mensure)

            If Send = True Then ' -- Remove Mov from the From Stock
                If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                    Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                        ' Example: with NoTK set to the last-cost text, Qty 3 and Pur02 12.5,
                        ' Rased1 rises by 37.5, rounded to Users_Digits places.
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
            ' The U counters are reversed whatever Send is.
            If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, Users_Digits)
            ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + Qty, Users_Digits)
            End If

            If Send = True Then
                ' Current balance is received plus opening minus issued. For example, in 10,
                ' opening 5 and out 4 give 11.
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits) '- Calculate Items Numbers
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits) '- Calculate Items Numbers
            End If
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits) '- Calculate Items Numbers
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits) '- Calculate Items Numbers
            UpDate_Stock_A_B(BCode, FStock, Mensure)

            ' This reuses the item row still held in DS. It mirrors the source-store steps with
            ' Qty subtracted, so the combined quantity across both stores is unchanged.
            Open_Stock_B(DS.Tables("Stock_A").Rows(0).Item("Number").ToString, BCode, TStock, Mensure)
            If Send = True Then ' -- Add Mov to the To Stock
                If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                    Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, Users_Digits)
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

            If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, Users_Digits)
            ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - Qty, Users_Digits)
            End If

            If Send = True Then
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits) '- Calculate Items Numbers
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits) '- Calculate Items Numbers
            End If
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits) '- Calculate Items Numbers
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits) '- Calculate Items Numbers
            UpDate_Stock_A_B(BCode, TStock, Mensure)
        End If
        ' DS is shared module state, so it is cleared on the success path as well as the error
        ' path.
        DS.Clear()
        Exit Sub
Moving_Failed:
        ' The exception is captured before DS.Clear and rethrown afterwards, so the caller
        ' receives the original error.
        Dim MovingError As Exception = Err.GetException()
        DS.Clear()
        Throw MovingError
    End Sub

    ''' <summary>
    ''' Returns True when saving may proceed. An invoice is overdue when SolPay is below SolNet and
    ''' Date plus PayTime days falls before today. For example, an invoice dated the 1st with
    ''' PayTime 30 becomes overdue once today is past the 31st.
    ''' </summary>
    Public Function Is_Paid(ByVal NoInv As String, ByVal SCode As String) As Boolean
        On Error Resume Next
        Is_Paid = False
        ' Only these eight invoice kinds, in Arabic or English, are checked. Any other NoInv
        ' returns True without a query.
        If NoInv = "مبيعات" Or NoInv = "مشتريات" Or NoInv = "مر.مبيعات" Or NoInv = "مر.مشتريات" Or _
            NoInv = "Sales" Or NoInv = "Purchases" Or NoInv = "Returned Sales" Or NoInv = "Returned Purchases" Then '---- Check for Invice for paid
            ' All three branches build the same filter in each database's date syntax: Access
            ' needs 'd' and # delimiters, and MySQL uses DATE_ADD with INTERVAL. If DatabaseType
            ' matches none of them, no query runs and the check below decides.
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("Select * FROM Stock_F WHERE ([NoInv] = '" & NoInv & "' Or " & _
                    "[NoInvE] = '" & NoInv & "') And [Code] = '" & Replace(SCode, "'", "''") & "' And " & _
                    "[SolPay] < [SolNet] And DateAdd(D, [PayTime], [Date]) < '" & _
                    Format(Now.Date, R_Date) & "'", "Stock_F", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Then
                Read_To_DataSet("Select * FROM Stock_F WHERE ([NoInv] = '" & NoInv & "' Or " & _
                    "[NoInvE] = '" & NoInv & "') And [Code] = '" & Replace(SCode, "'", "''") & "' And " & _
                    "[SolPay] < [SolNet] And DateAdd('d', [PayTime], [Date]) < #" & _
                    Format(Now.Date, R_Date) & "#", "Stock_F", DS)
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("Select * FROM Stock_F WHERE ([NoInv] = '" & NoInv & "' Or " & _
                    "[NoInvE] = '" & NoInv & "') And [Code] = '" & Replace(SCode, "'", "''") & "' And " & _
                    "[SolPay] < [SolNet] And DATE_ADD(Date, INTERVAL PayTime DAY) < '" & _
                    Format(Now.Date, R_Date) & "'", "Stock_F", DS)
            End If

            ' Because errors resume, a failed query ends up here. The user is shown the error and
            ' the function returns False, which stops the save.
            If Err.Number <> 0 OrElse DS.Tables("Stock_F") Is Nothing Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                DS.Clear()
                Exit Function
            End If
            ' Overdue invoices do not block the save outright; they only require confirmation.
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                If xLang = 0 Then
                    ' Only an explicit Yes returns True. No leaves the result False.
                    If MsgBox("يوجد " & DS.Tables("Stock_F").Rows.Count & " فاتورة لم تسدد، فهل أنت متأكد من الحفظ ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                        Is_Paid = True
                    End If
                Else
                    If MsgBox("There are " & DS.Tables("Stock_F").Rows.Count & " invoices not paid, are you sure for save ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                        Is_Paid = True
                    End If
                End If
            Else
                Is_Paid = True
            End If
            DS.Clear()
        Else
            Is_Paid = True
        End If
    End Function

    ''' <summary>
    ''' Adds, updates or removes a free gift line directly below the grid's current row, based on
    ''' the quantity (column 8) and unit (column 9) of that row. The gift item and the rule come
    ''' from the current item's Stock_A record.
    ''' </summary>
    Public Sub Add_Free_Item(ByVal NumRec As Integer, ByRef DG As DataGridView, ByVal SCode As String)
        On Error Resume Next
        With DG
            ' The current row is the paid line, and its gift line, if any, sits at Nu + 1.
            Dim Nu As Integer = .CurrentRow.Index
            Dim xAdd As Boolean, hChange As Boolean
            hChange = True
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Nu).Value & "", "'", "''") & "'", "Stock_A", DS) '- Read the selected Item

            Dim TypeG1 As String, TypeG2 As String, NumG As Integer, NumT As Double
            TypeG1 = DS.Tables("Stock_A").Rows(0).Item("TypeG1").ToString
            TypeG2 = DS.Tables("Stock_A").Rows(0).Item("TypeG2").ToString
            NumG = Val(DS.Tables("Stock_A").Rows(0).Item("NumG").ToString) '= 5 (5 numbers to Free for each NumT numbers for , (5 Boxes To 20 Boxes
            NumT = Val(DS.Tables("Stock_A").Rows(0).Item("NumT").ToString) '= 20 (Any numbers for during sales), 10 Boxes
            Dim NumH As Double = Val(DS.Tables("Stock_A").Rows(0).Item("Gift").ToString) ' = 1
            DS.Tables("Stock_A").Clear()

            ' NumG is the Number of the gift item and NumH the gift multiplier. If either is zero,
            ' the grid is left unchanged.
            If Not NumG = 0 And Not NumH = 0 Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NumG, "Stock_A", DS) '- Read the selected Item
                If DS.Tables("Stock_A").Rows.Count = 0 Then
                    DS.Clear()
                    Exit Sub
                End If

                Dim NumGift As Double, PiInvoice As Double
                ' When the row below already holds the gift item, it is overwritten instead of
                ' inserting another. This stops gift rows stacking up when the quantity is edited
                ' again.
                If .Item(2, Nu + 1).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString Then
                    hChange = False
                End If
                '       المجاني
                If NumT > 0 And Val(.Item(8, Nu).Value) >= NumT And .Item(9, Nu).Value = TypeG2 Then '**** Add One 
                    ' The backslash is integer division. For example, quantity 45 with NumT 20
                    ' gives 2 sets, and times NumH 1 gives 2 gift units in unit TypeG1.
                    NumGift = Val(.Item(8, Nu).Value) \ NumT
                    NumGift = Math.Round(NumGift * NumH, Users_Digits)
                    xAdd = True
                ElseIf Val(.Item(8, Nu).Value) > 0 And NumT = 1 And NumH = 1 And .Item(9, Nu).Value = TypeG2 Then  '****** Add Many and Many
                    NumGift = Val(.Item(8, Nu).Value)
                    xAdd = True
                End If

                If xAdd = True Then
                    If hChange = True Then .Rows.Insert(Nu + 1)
                    .Item(0, Nu + 1).Value = .Item(0, Nu).Value
                    .Item(1, Nu + 1).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    .Item(2, Nu + 1).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                    .Item(3, Nu + 1).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    ' The gift line uses Serial1 when TypeG1 is the gift item's first unit, and
                    ' Serial2 otherwise.
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = TypeG1 Then
                        .Item(4, Nu + 1).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                    Else
                        .Item(4, Nu + 1).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                    End If
                    .Item(6, Nu + 1).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                    .Item(7, Nu + 1).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                    .Item(8, Nu + 1).Value = NumGift
                    .Item(9, Nu + 1).Value = TypeG1
                    .Item(10, Nu + 1).Value = -1
                    ' Focus returns to the paid line's quantity cell, not the gift row.
                    .CurrentCell = .Rows(Nu).Cells(8)
                ElseIf hChange = False Then
                    .Rows.RemoveAt(Nu + 1)
                    .CurrentCell = .Rows(Nu).Cells(8)
                End If
            End If
            DS.Clear()
        End With
    End Sub
#End Region

#Region "العملة"
    ''' <summary>
    ''' Stores the rate of currency BMoney for a document only when BMoney differs from SMoney. Ok
    ''' True keys the row by NumInv with CodeB empty and UPrice 0. Ok False puts the number in
    ''' UPrice with CodeA empty and NumInv 0.
    ''' </summary>
    Public Sub Add_Money_To_Stock_D(ByVal SMoney As String, ByVal SDate As Date, ByVal NumInv As Integer, ByVal BMoney As String, ByVal Ok As Boolean)
        On Error Resume Next
        If SMoney = BMoney Then Exit Sub
        Dim SolM As Double

        If Ok = True Then
            Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = " & NumInv & " And [Money] = '" & Replace(BMoney, "'", "''") & "' And [CodeB] = ''", "Stock_D", DS)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_D] Where [UPrice] = " & NumInv & " And [Money] = '" & Replace(BMoney, "'", "''") & "' And [CodeA] = ''", "Stock_D", DS)
        End If

        ' A matching row means the rate is already stored. It is not rewritten, so later rate
        ' changes in ACC_Y do not reach this document.
        If DS.Tables("Stock_D").Rows.Count = 0 Then
            SolM = 1
            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(BMoney, "'", "''") & "'", "ACC_Y", DS)
            ' If the currency has no ACC_Y row, nothing is inserted.
            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                SolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                If Ok = True Then
                    ' SolM is taken from the currency's ACC_Y rate, and Type stores ACC_Y's RMoney
                    ' text.
                    Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", NumInv & ", '', '', '" & Format(SDate, S_Date) & "', 0, '" & Replace(BMoney, "'", "''") & "', " & SolM & ", '" & Replace(DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString, "'", "''") & "'")
                Else
                    Data_Insert("Stock_D", "[UPrice], [CodeA], [CodeB], [Date], [NumInv], [Money], [SolM], [Type]", NumInv & ", '', '', '" & Format(SDate, S_Date) & "', 0, '" & Replace(BMoney, "'", "''") & "', " & SolM & ", '" & Replace(DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString, "'", "''") & "'")
                End If
            End If
            DS.Tables("ACC_Y").Clear()
        End If
        DS.Tables("Stock_D").Clear()
    End Sub
#End Region

End Module
