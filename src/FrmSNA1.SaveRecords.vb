' Saves an invoice form to the database as two header records that point at each other: a stock
' invoice in Stock_F and a journal entry in ACC_D. Item lines come from grid DG1 and journal lines
' from grid DG2. Control runs top-down. First the paid and balance totals are recomputed and empty
' headers are created for a new invoice. Then the item grid is walked, creating missing master
' rows and writing Stock_G lines and price history, followed by the account grid, which writes
' ACC_E lines and posts them when Send is set. Last, both headers are filled. Class-level state
' (NumRec, NumQ, NumB, ACC_D_NumB, NumP, j and the DataSet DS) carries record numbers between
' these steps, so both headers must exist before any line is written.
Imports RESTAURANT.Module1
Imports RESTAURANT.Module2
Imports RESTAURANT.Module4
Imports RESTAURANT.Module7
Imports RESTAURANT.MdlConnection
Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the whole invoice in one pass. Grid column positions are fixed by index and must
    ''' match the layouts of DG1 and DG2.
    ''' </summary>
    Private Sub SS_Save()
        ' Any runtime error jumps to SaveFailed. That handler restores the cursor and re-raises
        ' the error to the caller.
        On Error GoTo SaveFailed
        Me.Cursor = Cursors.WaitCursor
        ' SDateP and SDateE hold dates in the item loop, currency names in the account loop, and
        ' the posting status text near the end. SS holds a generated master code, and SI is passed
        ' to Read_NumB_ACC_D.
        Dim SDateP, SDateE As String, i As Integer, SS, SI, SO As String
        SDateP = ""
        SDateE = ""
        SS = ""
        SI = ""
        ' FNum is a per-row amount. In DG1 it is the value used with Add_Items_Gather and the
        ' SolRet column. In DG2 it is the exchange rate written to ACC_E.
        Dim FNum As Double
        Dim SolR As Double
        Dim SS_SolRet As Double
        ' SolPay is replaced by the value returned from RemoveItemsAndAccountsBalance for the
        ' current record numbers, and SolD is then added to it.
        SolPay.Text = RemoveItemsAndAccountsBalance(NumRec, NumQ, ACC_D_NumB, Val(SolPay.Text))
        SolPay.Text = Val(SolPay.Text) + Val(SolD.Text)
        ' Balance is the net total minus the paid amount. For example, SolNet 500 with SolPay 300
        ' and SolD 50 gives SolPay 350 and Balance 150, rounded to Users_Digits.
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
        ' NumRec = 0 means the invoice has no Stock_F row yet. The next NumB is read, and a blank
        ' row is created whose number becomes NumRec, the key used by every line written below.
        If NumRec = 0 Then
            Read_NumB_Stock_F(CodeInv, NumB, "")
            NumRec = Add_Rec_Empty(13, "Stock_F")
        End If
        ' This does the same for the journal header: a blank ACC_D row is created and its number
        ' becomes NumQ, the key for the ACC_E lines.
        If NumQ = 0 Then
            Read_NumB_ACC_D(NoInv.Text, ACC_D_NumB, SI)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If
        ' SS_SolRet sums FNum over the item rows and is stored as SolRet on Stock_F. NumP numbers
        ' the Stock_G lines of this invoice starting at 1.
        SS_SolRet = 0
        NumP = 1
        With DG1
            For i = 0 To .RowCount - 1
                ' In Visual Basic, Nothing compares equal to "", so blank rows and the grid's new
                ' row are skipped.
                If .Item(2, i).Value <> "" Then
                    ' The item is looked up by its code in column 2. Rows(0) of this table is used
                    ' as the item's master row for the rest of the iteration.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlLiteral(.Item(2, i).Value) & "'", "Stock_A", DS)
                    ' For an unknown code, the name (column 0) and group (column 1) master rows
                    ' are created if missing, and then a new Stock_A row is built from the grid.
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        DS.Tables("Stock_A").Clear()
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlLiteral(.Item(0, i).Value) & "'", "Stock_V", DS)
                        ' A missing Stock_V name gets the next generated code and a new record
                        ' holding that code and the name.
                        If DS.Tables("Stock_V").Rows.Count = 0 Then
                            SS = Read_SCode_Stock("Stock_V")
                            T_NumRec = Add_Rec_Empty(17, "Stock_V")
                            Data_UpDate("Stock_V", "[Code] = '" & SqlLiteral(SS) & "', [Name] = '" & SqlLiteral(.Item(0, i).Value) & "'", " Where [Number] = " & T_NumRec)
                        End If
                        DS.Tables("Stock_V").Clear()
                        ' The group in column 1 is handled the same way in Stock_W. When a row
                        ' already exists, its code and number are taken instead.
                        Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlLiteral(.Item(1, i).Value) & "'", "Stock_W", DS)
                        If DS.Tables("Stock_W").Rows.Count = 0 Then
                            SS = Read_SCode_Stock("Stock_W")
                            T_NumRec = Add_Rec_Empty(17, "Stock_W")
                            Data_UpDate("Stock_W", "[Code] = '" & SqlLiteral(SS) & "', [Name] = '" & SqlLiteral(.Item(1, i).Value) & "'", " Where [Number] = " & T_NumRec)
                        Else
                            SS = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                            T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                        End If
                        DS.Tables("Stock_W").Clear()
                        ' The new Stock_A record is filled from columns 2, 3, 1, 6, 7, 9 and 4
                        ' plus the invoice currency.
                        tNumInv = Add_Rec_Empty(1, "Stock_A")
                        Data_UpDate("Stock_A", "[Code] = '" & SqlLiteral(.Item(2, i).Value) & "', " & _
                                    "[NameA] = '" & SqlLiteral(.Item(3, i).Value) & "', " & _
                                    "[SGroup] = '" & SqlLiteral(.Item(1, i).Value) & "', " & _
                                    "[Mensure] = '" & SqlLiteral(.Item(6, i).Value) & "', " & _
                                    "[Color] = '" & SqlLiteral(.Item(7, i).Value) & "', " & _
                                    "[Money] = '" & SqlLiteral(SMoney.Text) & "', " & _
                                    "[RMoney] = '" & SqlLiteral(RMoney.Text) & "', " & _
                                    "[Type1] = '" & SqlLiteral(.Item(9, i).Value) & "', " & _
                                    "[Serial1] = '" & SqlLiteral(.Item(4, i).Value) & "'", " Where [Number] = " & tNumInv)
                        ' The item is read again so that Rows(0) below refers to the record just
                        ' created.
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlLiteral(.Item(2, i).Value) & "'", "Stock_A", DS)
                    End If
                    ' A blank production or expiry date in columns 16 and 17 falls back to the
                    ' invoice date. Both are formatted with S_Date.
                    If .Item(16, i).Value = "" Then SDateP = Format(SDate.Value, S_Date) Else SDateP = Format(CDate(.Item(16, i).Value), S_Date)
                    If .Item(17, i).Value = "" Then SDateE = Format(SDate.Value, S_Date) Else SDateE = Format(CDate(.Item(17, i).Value), S_Date)
                    ' SolR is the row's share of SolOther minus SolH, in proportion to the row
                    ' total. For example, a row total of 200 with SolOther 50, SolH 10 and Total
                    ' 1000 gives 200 × 40 / 1000 = 8. A zero Total gives 0 instead of dividing.
                    If Val(Total.Text) <> 0 Then
                        SolR = Math.Round(Val(.Item(13, i).Value) * (Val(SolOther.Text) - Val(SolH.Text)) / Val(Total.Text), Users_Digits)
                    Else
                        SolR = 0
                    End If
                    ' A group of "*" keeps the name typed in the grid. Any other group has column
                    ' 3 overwritten with the master name.
                    If .Item(1, i).Value <> "*" Then
                        .Item(3, i).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    End If
                    ' Items flagged Gather get extra handling, except when NoInv is one of the
                    ' four listed invoice types.
                    If CBool(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString) And NoInv.Text <> "مشتريات" And NoInv.Text <> "مر.مشتريات" And NoInv.Text <> "إدخال" And NoInv.Text <> "إدخال أمانات" Then
                        ' The first call passes False with blank measure, colour and type.
                        ' Afterwards FNum is divided by the row quantity, so 120 for a quantity of
                        ' 4 gives a unit value of 30. A zero quantity gives 0.
                        Add_Items_Gather(NumRec, NoInv.Text, SMoney.Text, Val(SolM.Text), Send, CInt(DS.Tables("Stock_A").Rows(0).Item("Number").ToString), .Item(0, i).Value, "", "", "", Val(.Item(8, i).Value), False, FNum, True, SDate.Value, .Item(5, i).Value)
                        If Val(.Item(8, i).Value) <> 0 Then
                            FNum = Math.Round(FNum / Val(.Item(8, i).Value), Users_Digits)
                        Else
                            FNum = 0
                        End If
                        ' This writes a separate Stock_G line marked TypeE 'X' with zero discount
                        ' and VAT. Its UPrice is FNum, its Total is quantity × FNum, and Gather is
                        ' True.
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], " & _
                                    "[Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                                    NumRec & ", " & NumP & ", '" & SqlLiteral(.Item(0, i).Value) & "', '" & SqlLiteral(.Item(1, i).Value) & "', " & _
                                    DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", " & _
                                    "'" & SqlLiteral(.Item(2, i).Value) & "', '" & SqlLiteral(.Item(3, i).Value) & "', '" & SqlLiteral(.Item(5, i).Value) & "', '" & SqlLiteral(.Item(4, i).Value) & "', '" & SqlLiteral(.Item(15, i).Value) & "', '" & SqlLiteral(.Item(6, i).Value) & "', '" & SqlLiteral(.Item(7, i).Value) & "', '" & SDateP & "', '" & SDateE & "', " & _
                                    "'" & SqlLiteral(.Item(9, i).Value) & "', 'X', " & _
                                    "0, 0, " & Val(.Item(8, i).Value) & ", " & FNum & ", " & Math.Round(Val(.Item(8, i).Value) * FNum, Users_Digits) & "," & _
                                    " 0, 0, " & Change_To_String(True))
                        ' The second call repeats the arguments with True and the row's own
                        ' measure, colour and type.
                        Add_Items_Gather(NumRec, NoInv.Text, SMoney.Text, Val(SolM.Text), Send, CInt(DS.Tables("Stock_A").Rows(0).Item("Number").ToString), .Item(0, i).Value, .Item(6, i).Value, .Item(7, i).Value, .Item(9, i).Value, Val(.Item(8, i).Value), True, FNum, True, SDate.Value, .Item(5, i).Value)
                        ' NumP is advanced so the main line below gets the next Num after the
                        ' gather line.
                        NumP = NumP + 1
                    End If
                    ' The row's quantity, price, total, SolR share, FNum and the invoice key are
                    ' passed to Add_Items_Balance.
                    Add_Items_Balance(NoInv.Text, SMoney.Text, CDbl(SolM.Text), SolR, Send, .Item(2, i).Value, .Item(0, i).Value, .Item(6, i).Value, .Item(7, i).Value, .Item(9, i).Value, Val(.Item(8, i).Value), Val(.Item(12, i).Value), Val(.Item(13, i).Value), FNum, NumRec, SDate.Value)
                    SS_SolRet = Math.Round(SS_SolRet + FNum, Users_Digits)
                    ' This writes the main Stock_G line: discount, VAT, quantity, unit price,
                    ' total and TVAT come from columns 10, 11, 8, 12, 13 and 14. SolRet is FNum,
                    ' and Gather is copied from the item master.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], " & _
                                "[Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                                NumRec & ", " & NumP & ", '" & SqlLiteral(.Item(0, i).Value) & "', '" & SqlLiteral(.Item(1, i).Value) & "', " & _
                                DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", " & _
                                "'" & SqlLiteral(.Item(2, i).Value) & "', '" & SqlLiteral(.Item(3, i).Value) & "', '" & SqlLiteral(.Item(5, i).Value) & "', '" & SqlLiteral(.Item(4, i).Value) & "', '" & SqlLiteral(.Item(15, i).Value) & "', '" & SqlLiteral(.Item(6, i).Value) & "', '" & SqlLiteral(.Item(7, i).Value) & "', '" & SDateP & "', '" & SDateE & "', " & _
                                "'" & SqlLiteral(.Item(9, i).Value) & "', '', " & _
                                "" & Val(.Item(10, i).Value) & ", " & Val(.Item(11, i).Value) & ", " & Val(.Item(8, i).Value) & "," & _
                                " " & Val(.Item(12, i).Value) & ", " & Val(.Item(13, i).Value) & ", " & Val(.Item(14, i).Value) & ", " & FNum & ", " & Change_To_String(CBool(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString)))
                    ' Price history goes to Stock_D only for a nonzero unit price. It is keyed by
                    ' this invoice, the supplier code SCode and the item code.
                    If Val(.Item(12, i).Value) <> 0 Then
                        Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", NumRec & ", '" & SqlLiteral(SCode.Text) & "', '" & SqlLiteral(.Item(2, i).Value) & "', '" & Format(SDate.Value, S_Date) & "', " & Val(.Item(12, i).Value) & ", '" & SqlLiteral(SMoney.Text) & "', " & Val(SolM.Text) & ", '" & SqlLiteral(.Item(9, i).Value) & "'")
                    End If
                    ' The table is emptied so the next row's Rows.Count test and Rows(0) see only
                    ' that row's lookup.
                    DS.Tables("Stock_A").Clear()
                    NumP = NumP + 1
                    ' When PassGo is set, a warning names the row's code and name. Saving still
                    ' continues.
                    If PassGo = True Then
                        MsgBox("كمية المادة " & .Item(2, i).Value & " - " & .Item(3, i).Value & " سالبة", MsgBoxStyle.Exclamation, STitle)
                    End If
                End If
            Next
        End With
        With DG2
            ' j numbers the ACC_E lines from 1. It advances for every row that has a code, even
            ' when the account is not found, so Num values can skip.
            j = 1
            For i = 0 To .RowCount - 1
                If .Item(2, i).Value <> "" Then

                    ' A code not found in ACC_A writes nothing for that row.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlLiteral(.Item(2, i).Value) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        ' Column 9 becomes the document number: NumRec when column 5 has text,
                        ' otherwise 0.
                        If Trim(.Item(5, i).Value) = "" Then
                            .Item(9, i).Value = 0
                        End If
                        If Trim(.Item(5, i).Value) <> "" Then
                            .Item(9, i).Value = NumRec
                        End If
                        ' A blank currency or the invoice currency uses SolM, SMoney and RMoney,
                        ' and column 8 is set to RMoney. Any other currency uses the row's own
                        ' rate (column 7), currency (column 6) and column 8.
                        If .Item(6, i).Value = "" Or .Item(6, i).Value = SMoney.Text Then
                            FNum = CDbl(SolM.Text)
                            SDateE = SMoney.Text
                            SDateP = RMoney.Text
                            .Item(8, i).Value = SDateP
                        Else
                            FNum = .Item(7, i).Value
                            SDateE = .Item(6, i).Value
                            SDateP = .Item(8, i).Value
                        End If
                        ' When no RMoney text is known, it is read from ACC_Y for that currency.
                        ' Rows(0) expects a matching row.
                        If SDateP = "" Then
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlLiteral(SDateE) & "'", "ACC_Y", DS)
                            SDateP = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If

                        ' Only the line whose account equals the invoice's SCode carries the
                        ' customer number, code and name. The other lines get 0 and empty strings.
                        If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text Then
                            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], " & _
                                        "[Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                        NumQ & ", " & j & ", '" & SqlLiteral(SDateE) & "', '" & SqlLiteral(SDateP) & "', " & FNum & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & SqlLiteral(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', '" & SqlLiteral(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " & _
                                        Val(.Item(0, i).Value) & ", " & Val(.Item(1, i).Value) & ", '" & SqlLiteral(.Item(4, i).Value) & "', " & Change_To_String(False) & ", 'فواتير مواد', " & Val(.Item(10, i).Value) & ", " & _
                                        "'" & SqlLiteral(.Item(5, i).Value) & "', " & Val(.Item(9, i).Value) & ", 0, " & NCustomer & ", '" & SqlLiteral(CCode.Text) & "', '" & SqlLiteral(Customer.Text) & "', '" & Format(SDate.Value, S_Date) & "'")
                        Else
                            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], " & _
                                        "[Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                        NumQ & ", " & j & ", '" & SqlLiteral(SDateE) & "', '" & SqlLiteral(SDateP) & "', " & FNum & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & SqlLiteral(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', '" & SqlLiteral(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " & _
                                        Val(.Item(0, i).Value) & ", " & Val(.Item(1, i).Value) & ", '" & SqlLiteral(.Item(4, i).Value) & "', " & Change_To_String(False) & ", 'فواتير مواد', " & Val(.Item(10, i).Value) & ", " & _
                                        "'" & SqlLiteral(.Item(5, i).Value) & "', " & Val(.Item(9, i).Value) & ", 0, 0, '', '', '" & Format(SDate.Value, S_Date) & "'")
                        End If
                        ' Posting happens only when Send is set. A nonzero debit (column 0) is
                        ' posted with True, otherwise the credit (column 1) is posted with False.
                        If Send = True Then
                            ' The customer side is posted as well when this is the invoice's own
                            ' account and a customer is set.
                            If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text And NCustomer <> 0 Then
                                If Val(.Item(0, i).Value) <> 0 Then
                                    Make_HR_A(Val(.Item(0, i).Value), FNum, SDateE, True, CCode.Text, NumQ, SDate.Value)
                                Else
                                    Make_HR_A(Val(.Item(1, i).Value), FNum, SDateE, False, CCode.Text, NumQ, SDate.Value)
                                End If
                            End If
                            If Val(.Item(0, i).Value) <> 0 Then
                                ' A negative result from Make_HR shows a warning naming the
                                ' account, and the save continues.
                                If Make_HR(Val(.Item(0, i).Value), FNum, SDateE, True, .Item(2, i).Value, NumQ, SDate.Value) < 0 Then
                                    MsgBox("تجاوز الحساب " & .Item(2, i).Value & " - " & .Item(3, i).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                                End If
                            Else
                                If Make_HR(Val(.Item(1, i).Value), FNum, SDateE, False, .Item(2, i).Value, NumQ, SDate.Value) < 0 Then
                                    MsgBox("تجاوز الحساب " & .Item(2, i).Value & " - " & .Item(3, i).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                                End If
                            End If
                        End If
                    End If
                    j = j + 1
                    ' Clearing the whole DataSet empties ACC_A and ACC_Y before the next row.
                    DS.Clear()
                End If
            Next
        End With
        ' SDateP now holds the posting status text. It is stored in SSend, and its English form in
        ' SSendE.
        If Send = True Then
            SDateP = "مرحل"
        Else
            SDateP = "غير مرحل"
        End If
        ' Pay fields are written only when CodeInv is 1. SO is spliced into the Stock_F update
        ' between SSend and SSendE, so when it is non-empty it must end with ", ".
        If CodeInv = 1 Then SO = "[Pay] = '" & SqlLiteral(Pay.Text) & "', [PayE] = '" & SqlLiteral(To_English(Pay.Text)) & "', " Else SO = ""
        ' This fills the journal header. Its NumInv points to the Stock_F row (NumRec), and its
        ' totals come from the Maden, Daen and Betwen boxes.
        Data_UpDate("ACC_D", "[NumB] = " & ACC_D_NumB & ", " & _
                    "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                    "[NumRec] = '" & SqlLiteral(NumInv.Text) & "', " & _
                    "[NumInv] = " & NumRec & ", " & _
                    "[Code] = " & InvCode & ", " & _
                    "[NoInv] = '" & SqlLiteral(NoInv.Text) & "', " & _
                    "[NoInvE] = '" & SqlLiteral(To_English(NoInv.Text)) & "', " & _
                    "[Maden] = " & Val(Maden.Text) & ", " & _
                    "[Daen] = " & Val(Daen.Text) & ", " & _
                    "[Betwen] = " & Val(Betwen.Text) & ", " & _
                    "[Money] = '" & SqlLiteral(SMoney.Text) & "', " & _
                    "[RMoney] = '" & SqlLiteral(RMoney.Text) & "', " & _
                    "[SolM] = " & Val(SolM.Text) & ", " & _
                    "[Note] = '" & SqlLiteral(Note.Text) & "', " & _
                    "[SP] = " & Change_To_String(SP.Checked) & ", " & _
                    "[Send] = " & Change_To_String(Send) & ", " & _
                    "[SSend] = '" & SDateP & "', " & _
                    "[SSendE] = '" & SqlLiteral(To_English(SDateP)) & "', " & _
                    "[UserName] = '" & SqlLiteral(Users_UserName) & "', " & _
                    "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)
        ' This fills the stock header. Its NumRec column holds the journal number NumQ, which
        ' completes the two-way link, and SolRet is the sum built in the item loop.
        Data_UpDate("Stock_F", "[NumB] = " & NumB & ", " & _
                    "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                    "[NumInv] = '" & SqlLiteral(NumInv.Text) & "', " & _
                    "[NumOrder] = '" & SqlLiteral(NumOrder.Text) & "', " & _
                    "[NumRec] = " & NumQ & ", " & _
                    "[CodeInv] = " & CodeInv & ", " & _
                    "[NoInv] = '" & SqlLiteral(NoInv.Text) & "', " & _
                    "[NoInvE] = '" & SqlLiteral(To_English(NoInv.Text)) & "', " & _
                    "[Total] = " & Val(Total.Text) & ", " & _
                    "[SolNet] = " & Val(SolNet.Text) & ", " & _
                    "[SolH] = " & Val(SolH.Text) & ", " & _
                    "[SolOther] = " & Val(SolOther.Text) & ", " & _
                    "[SolD] = " & Val(SolD.Text) & ", " & _
                    "[SolPay] = " & Val(SolPay.Text) & ", " & _
                    "[SolRet] = " & SS_SolRet & ", " & _
                    "[MVAT] = " & MVAT & ", " & _
                    "[Discount] = " & Val(Discount.Text) & ", " & _
                    "[Money] = '" & SqlLiteral(SMoney.Text) & "', " & _
                    "[RMoney] = '" & SqlLiteral(RMoney.Text) & "', " & _
                    "[SolM] = " & Val(SolM.Text) & ", " & _
                    "[NumCode] = " & NumCode & ", " & _
                    "[Code] = '" & SqlLiteral(SCode.Text) & "', " & _
                    "[Name] = '" & SqlLiteral(SName.Text) & "', " & _
                   "[NCustomer] = " & NCustomer & ", " & _
                    "[CCode] = '" & SqlLiteral(CCode.Text) & "', " & _
                    "[Customer] = '" & SqlLiteral(Customer.Text) & "', " & _
                    "[TSale] = '" & SqlLiteral(TSale.Text) & "', " & _
                    "[TSaleE] = '" & SqlLiteral(To_English(TSale.Text)) & "', " & _
                    "[TPay] = '" & SqlLiteral(TPay.Text) & "', " & _
                    "[TPayE] = '" & SqlLiteral(To_English(TPay.Text)) & "', " & _
                    "[PayTime] = " & Val(PayTime.Text) & ", " & _
                    "[Note] = '" & SqlLiteral(Note.Text) & "', " & _
                    "[SalesMan] = '" & SqlLiteral(SalesMan.Text) & "', " & _
                    "[Audit] = " & Change_To_String(Audit.Checked) & ", " & _
                    "[SP] = " & Change_To_String(SP.Checked) & ", " & _
                    "[Send] = " & Change_To_String(Send) & ", " & _
                    "[SSend] = '" & SDateP & "', " & SO & _
                    "[SSendE] = '" & SqlLiteral(To_English(SDateP)) & "', " & _
                    "[UserName] = '" & SqlLiteral(Users_UserName) & "', " & _
                    "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

        ' Majed runs only after both headers and all lines have been written.
        Majed()
        Me.Cursor = Cursors.Default
        ' The form title shows the user and the invoice's NumB.
        Me.Text = "فاتورة المواد اليومية / " & Users_UserName & " - " & NumB
        Exit Sub
' This restores the cursor and re-raises the same number, source and description. Records written
' before the error are not undone here.
SaveFailed:
        Me.Cursor = Cursors.Default
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' The returned text is meant to sit between single quotes in SQL. Convert.ToString turns
    ''' Nothing into "", and each single quote is doubled, so it's becomes it''s.
    ''' </summary>
    Private Function SqlLiteral(ByVal value As Object) As String
        Return Replace(Convert.ToString(value), "'", "''")
    End Function


End Class
