Partial Public Class FrmSNA2
    Inherits Form

    ''' <summary>
    ''' Saves the invoice in stages. Item rows from DG1 go to Stock_G and the stock balances, and
    ''' account rows from DG2 go to ACC_E. Then the two header rows are rewritten: ACC_D keyed by
    ''' NumQ and Stock_F keyed by NumRec. S_Save calls it only after the totals balance, and after
    ''' Send has been settled, because Send decides whether accounts are posted here.
    ''' </summary>
    Private Sub SS_Save()
        ' A failing statement is skipped and the save goes on with the next one. The first error
        ' is raised again at the end, for S_Save to show it and keep Ok False.
        On Error GoTo Save_Err
        ' Stays empty unless Save_Err records a description, and only the first description is
        ' kept.
        Dim sErr As String = ""
        ' The cursor goes back to default near the end, which is always reached because every
        ' error resumes at the next statement.
        Me.Cursor = Cursors.WaitCursor
        Dim SCodeA As String, SCodeQ As String
        Dim X2 As String = ""
        Dim RG As String = ""
        SCodeA = ""
        SCodeQ = ""

        ' Runs before any row is written, using the current NumRec, NumQ and ACC_D_NumB. For a new
        ' invoice NumRec and NumQ are still 0 at this point.
        Call RemoveItemsAndAccountsBalance(NumRec, NumQ, ACC_D_NumB, 0)

        ' Y1 is passed to Add_Items_Gather and read back after the call. It is never reset between
        ' rows, so a row keeps whatever value the previous statements left in it.
        Dim X6 As Double, Y1 As Double

        ' In a single-line If, every colon-separated statement belongs to Then. So for a new
        ' invoice the pay time and next NumB are read, and an empty Stock_F row is created. Its
        ' number becomes NumRec, the key for every Stock_G and Stock_D row below.
        If NumRec = 0 Then Call Read_PayTime_Stock_F("نقاط البيع", SDate.Value, TPay.Text, PayTime.Text) : Call Read_NumB_Stock_F(CodeInv, NumB, "") : NumRec = Add_Rec_Empty(13, "Stock_F")
        ' Same pattern for the accounting header: a new ACC_D row is created, and NumQ keys every
        ' ACC_E row written in the second loop.
        If NumQ = 0 Then Call Read_NumB_ACC_D("نقاط البيع", ACC_D_NumB, SCodeQ) : NumQ = Add_Rec_Empty(12, "ACC_D")

        ' Running total of Y1 over the item rows, stored later as Stock_F.SolRet.
        Dim SNetA As Double = 0

        ' Line number within Stock_G for this invoice. A gathered item uses two numbers, one for
        ' its extra row and one for its own row.
        NumP = 1
        With DG1
            For I As Integer = 0 To .RowCount - 1
                ' Rows with an empty code in column 2 are skipped, matching how Sum_Qty treats
                ' them.
                If .Item(2, I).Value <> "" Then

                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, I).Value) & "'", "Stock_A", DS)

                    ' If the code is unknown, the item is created on the fly. First, Stock_V gets
                    ' a row named after column 0 and Stock_W one named after column 1, if none
                    ' exists. Then a Stock_A row is filled from the grid and read back, so row 0
                    ' exists for the rest of this row's work.
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        DS.Tables("Stock_A").Clear()
                        Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(.Item(0, I).Value) & "'", "Stock_V", DS)
                        If DS.Tables("Stock_V").Rows.Count = 0 Then
                            ' SCodeA is only a scratch value here; it is overwritten with a date
                            ' string further down.
                            SCodeA = Read_SCode_Stock("Stock_V")
                            T_NumRec = Add_Rec_Empty(17, "Stock_V")
                            Call Data_UpDate("Stock_V", "[Code] = '" & SCodeA & "', " & _
                                             "[Name] = '" & SqlText(.Item(0, I).Value) & "'", " Where [Number] = " & T_NumRec)
                        End If
                        ' Each lookup table is emptied after use because every lookup in this
                        ' routine reads its row 0.
                        DS.Tables("Stock_V").Clear()

                        Call Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(.Item(1, I).Value) & "'", "Stock_W", DS)
                        If DS.Tables("Stock_W").Rows.Count = 0 Then
                            SCodeA = Read_SCode_Stock("Stock_W")
                            T_NumRec = Add_Rec_Empty(17, "Stock_W")
                            Call Data_UpDate("Stock_W", "[Code] = '" & SCodeA & "', " & _
                                             "[Name] = '" & SqlText(.Item(1, I).Value) & "'", " Where [Number] = " & T_NumRec)
                        Else
                            SCodeA = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                            T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                        End If
                        DS.Tables("Stock_W").Clear()
                        ' tNumInv is reused as the record number of the newly added Stock_A row.
                        tNumInv = Add_Rec_Empty(1, "Stock_A")
                        Call Data_UpDate("Stock_A", "[Code] = '" & SqlText(.Item(2, I).Value) & "', " & _
                                        "[NameA] = '" & SqlText(.Item(3, I).Value) & "', " & _
                                        "[SGroup] = '" & SqlText(.Item(1, I).Value) & "', " & _
                                        "[Mensure] = '" & SqlText(.Item(6, I).Value) & "', " & _
                                        "[Color] = '" & SqlText(.Item(7, I).Value) & "', " & _
                                        "[Money] = '" & SMoney.Text & "', " & _
                                        "[RMoney] = '" & RMoney.Text & "', " & _
                                        "[Type1] = '" & SqlText(.Item(9, I).Value) & "', " & _
                                        "[Serial1] = '" & SqlText(.Item(4, I).Value) & "'", " Where [Number] = " & tNumInv)
                        ' Re-reads by code so DS holds the new item, including its Gather and
                        ' Number fields, for the statements that follow.
                        Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, I).Value) & "'", "Stock_A", DS)
                    End If

                    ' Date1 and Date2 come from columns 16 and 17, falling back to the invoice
                    ' date when blank. Both are formatted with S_Date and held in the reused
                    ' SCodeA and SCodeQ.
                    If .Item(16, I).Value = "" Then
                        SCodeA = Format(SDate.Value, S_Date)
                    Else
                        SCodeA = Format(CDate(.Item(16, I).Value), S_Date)
                    End If
                    If .Item(17, I).Value = "" Then
                        SCodeQ = Format(SDate.Value, S_Date)
                    Else
                        SCodeQ = Format(CDate(.Item(17, I).Value), S_Date)
                    End If

                    ' SolFat is the row's share of SolOther minus SolH, split in proportion to the
                    ' row amount. For example, with amount 25, Total 100, SolOther 12 and SolH 4,
                    ' the share is 25 × 8 / 100 = 2.
                    Dim SolFat As Double
                    ' A zero Total gives a zero share instead of dividing by zero.
                    If Val(Total.Text) <> 0 Then
                        SolFat = Val(.Item(13, I).Value) * (Val(SolOther.Text) - Val(SolH.Text)) / Val(Total.Text)
                        SolFat = Math.Round(SolFat, Users_Digits)
                    Else
                        SolFat = 0
                    End If

                    ' Unless column 1 holds "*", the grid name is replaced by the stored NameA
                    ' before it is written to Stock_G.
                    If .Item(1, I).Value <> "*" Then .Item(3, I).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString

                    ' The Gather field's text is used directly as the condition. Gathered items
                    ' get an extra Stock_G row, placed between two Add_Items_Gather calls that
                    ' differ in the flag after the quantity.
                    If DS.Tables("Stock_A").Rows(0).Item("Gather").ToString Then
                        Call Add_Items_Gather(NumRec, "نقاط البيع", SMoney.Text, Val(SolM.Text), Send, _
                                  DS.Tables("Stock_A").Rows(0).Item("Number").ToString, .Item(0, I).Value, "", _
                                  "", "", Val(.Item(8, I).Value), False, Y1, True, SDate.Value, .Item(5, I).Value)
                        ' Y1 comes back from the first call as a row figure and is turned into a
                        ' per-unit value. For example, 30 over a quantity of 4 gives 7.5. A zero
                        ' quantity gives 0.
                        If Val(.Item(8, I).Value) <> 0 Then
                            Y1 = Math.Round(Y1 / Val(.Item(8, I).Value), Users_Digits)
                        Else
                            Y1 = 0
                        End If
                        ' The extra row is marked TypeE 'X', with zero discount and VAT. Its unit
                        ' price is Y1, its total is quantity × Y1 rounded to Users_Digits, and
                        ' Gather is true.
                        Call Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], " & _
                                       "[Code], [Name], [Serial], [BarCode], [Note], [Mensure], " & _
                                       "[Color], [Date1], [Date2], [Type], [TypeE], [Discount], " & _
                                       "[VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                                       NumRec & ", " & NumP & ", '" & SqlText(.Item(0, I).Value) & "', '" & SqlText(.Item(1, I).Value) & "', " & _
                                       DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & _
                                       SqlText(.Item(2, I).Value) & "', '" & SqlText(.Item(3, I).Value) & "', '" & _
                                       SqlText(.Item(5, I).Value) & "', '" & SqlText(.Item(4, I).Value) & "', '" & _
                                       SqlText(.Item(15, I).Value) & "', '" & SqlText(.Item(6, I).Value) & "', '" & _
                                       SqlText(.Item(7, I).Value) & "', '" & SCodeA & "', '" & SCodeQ & "', '" & _
                                       SqlText(.Item(9, I).Value) & "', " & _
                                       "'X', " & "0, 0, " & Val(.Item(8, I).Value) & ", " & Y1 & ", " & _
                                       Math.Round(Val(.Item(8, I).Value) * Y1, Users_Digits) & ", 0, 0, " & _
                                       Change_To_String(True))
                        ' Unlike the first call, this one also passes the row's measure, color and
                        ' type columns.
                        Call Add_Items_Gather(NumRec, "نقاط البيع", SMoney.Text, Val(SolM.Text), Send, _
                                              DS.Tables("Stock_A").Rows(0).Item("Number").ToString, .Item(0, I).Value, .Item(6, I).Value, _
                                              .Item(7, I).Value, .Item(9, I).Value, Val(.Item(8, I).Value), True, Y1, True, SDate.Value, .Item(5, I).Value)
                        ' Advances NumP so the extra row and the item's own row get different Num
                        ' values.
                        NumP += 1
                    End If

                    ' CDbl here raises an error on a blank or non-numeric SolM, unlike Val. That
                    ' error is caught by Save_Err and the save continues.
                    Call Add_Items_Balance("نقاط البيع", SMoney.Text, CDbl(SolM.Text), SolFat, Send, .Item(2, I).Value, _
                                           .Item(0, I).Value, .Item(6, I).Value, .Item(7, I).Value, .Item(9, I).Value, _
                                           Val(.Item(8, I).Value), Val(.Item(12, I).Value), Val(.Item(13, I).Value), Y1, NumRec, SDate.Value)
                    ' Adds this row's current Y1 to the running total, rounded at each step.
                    SNetA = Math.Round(SNetA + Y1, Users_Digits)
                    ' The item's own line carries discount (column 10), VAT (column 11), quantity,
                    ' unit price, amount, column 14 as TVAT, and Y1 as SolRet. Its Gather flag is
                    ' copied from the item record.
                    Call Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], " & _
                                     "[Code], [Name], [Serial], [BarCode], [Note], [Mensure], " & _
                                     "[Color], [Date1], [Date2], [Type], [TypeE], [Discount], " & _
                                     "[VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                                     NumRec & ", " & NumP & ", '" & SqlText(.Item(0, I).Value) & "', '" & SqlText(.Item(1, I).Value) & "', " & _
                                     DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & _
                                     SqlText(.Item(2, I).Value) & "', '" & SqlText(.Item(3, I).Value) & "', '" & _
                                     SqlText(.Item(5, I).Value) & "', '" & SqlText(.Item(4, I).Value) & "', '" & _
                                     SqlText(.Item(15, I).Value) & "', '" & SqlText(.Item(6, I).Value) & "', '" & _
                                     SqlText(.Item(7, I).Value) & "', '" & SCodeA & "', '" & SCodeQ & "', '" & _
                                     SqlText(.Item(9, I).Value) & "', " & _
                                     "'', " & Val(.Item(10, I).Value) & ", " & Val(.Item(11, I).Value) & ", " & _
                                     Val(.Item(8, I).Value) & ", " & Val(.Item(12, I).Value) & ", " & Val(.Item(13, I).Value) & ", " & _
                                     Val(.Item(14, I).Value) & ", " & Y1 & ", " & _
                                     Change_To_String(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString))

                    ' A price row, keyed by the invoice account code and the item code, is kept
                    ' only when the unit price is non-zero.
                    If Val(.Item(12, I).Value) <> 0 Then Call Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], " & _
                                    "[Money], [SolM], [Type]", NumRec & ", '" & SqlText(SCode.Text) & "', '" & _
                                    SqlText(.Item(2, I).Value) & "', '" & Format(SDate.Value, S_Date) & "', " & Val(.Item(12, I).Value) & ", '" & _
                                    SMoney.Text & "', " & Val(SolM.Text) & ", '" & SqlText(.Item(9, I).Value) & "'")
                    DS.Tables("Stock_A").Clear()
                    NumP += 1
                    ' When PassGo is true, a warning naming the item's code and name is shown, and
                    ' the loop carries on.
                    If PassGo Then MsgBox("كمية المادة " & .Item(2, I).Value & " - " & .Item(3, I).Value & " سالبة", MsgBoxStyle.Exclamation, STitle)
                End If
            Next I
        End With

        ' Line number for ACC_E rows. It advances for every non-empty grid row, even when the
        ' account code is not found, so numbers can have gaps.
        Dim NumE As Integer
        NumE = 1
        With DG2
            For I As Integer = 0 To .RowCount - 1
                If .Item(2, I).Value <> "" Then
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(.Item(2, I).Value) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then

                        ' Column 9 becomes NumRec when column 5 has text, otherwise 0. It is
                        ' written as the NumDoc field.
                        If Trim(.Item(5, I).Value) = "" Then .Item(9, I).Value = 0
                        If Trim(.Item(5, I).Value) <> "" Then .Item(9, I).Value = NumRec

                        ' Rows with no currency, or with the invoice currency, take the invoice
                        ' rate SolM and RMoney, and RMoney is written back into column 8. Other
                        ' rows use their own currency, rate and column 8.
                        If .Item(6, I).Value = "" Or .Item(6, I).Value = SMoney.Text Then
                            X6 = CDbl(SolM.Text)
                            RG = SMoney.Text
                            X2 = RMoney.Text
                            .Item(8, I).Value = X2
                        Else
                            X6 = .Item(7, I).Value
                            RG = .Item(6, I).Value
                            X2 = .Item(8, I).Value
                        End If
                        ' When no RMoney is known, the first ACC_Y row for that currency supplies
                        ' it. An empty result makes the row access fail, and the error is handled
                        ' by Save_Err.
                        If X2 = "" Then
                            Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & RG & "'", "ACC_Y", DS)
                            X2 = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                        ' The invoice's own account, SCode, gets the customer fields. Every other
                        ' account row gets 0 and empty strings for them. Column 0 is written as
                        ' Maden and column 1 as Daen.
                        If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text Then
                            Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], " & _
                                             "[NumCode], [Code], [Name], " & _
                                             "[Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], " & _
                                             "[NCustomer], [CCode], [Customer], [Date]",
                                             NumQ & ", " & NumE & ", '" & RG & "', '" & X2 & "', " & X6 & ", " & _
                                             DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & _
                                             SqlText(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', '" & _
                                             SqlText(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " & _
                                             Val(.Item(0, I).Value) & ", " & Val(.Item(1, I).Value) & ", '" & _
                                             SqlText(.Item(4, I).Value) & "', " & Change_To_String(False) & ", 'فواتير مواد', " & _
                                             Val(.Item(10, I).Value) & ", '" & SqlText(.Item(5, I).Value) & "', " & _
                                             Val(.Item(9, I).Value) & ", 0, " & NCustomer & ", '" & SqlText(CCode.Text) & "', '" & _
                                             SqlText(Customer.Text) & "', '" & Format(SDate.Value, S_Date) & "'")
                        Else
                            Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], " & _
                                             "[NumCode], [Code], [Name], " & _
                                             "[Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], " & _
                                             "[NCustomer], [CCode], [Customer], [Date]",
                                             NumQ & ", " & NumE & ", '" & RG & "', '" & X2 & "', " & X6 & ", " & _
                                             DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & _
                                             SqlText(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', '" & _
                                             SqlText(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " & _
                                             Val(.Item(0, I).Value) & ", " & Val(.Item(1, I).Value) & ", '" & _
                                             SqlText(.Item(4, I).Value) & "', " & Change_To_String(False) & ", 'فواتير مواد', " & _
                                             Val(.Item(10, I).Value) & ", '" & SqlText(.Item(5, I).Value) & "', " & _
                                             Val(.Item(9, I).Value) & ", 0, 0, '', '', '" & Format(SDate.Value, S_Date) & "'")
                        End If
                        ' Balances are changed only when posting. A non-zero column 0 is applied
                        ' as debit (True); otherwise column 1 is applied as credit (False).
                        If Send Then
                            ' The customer side is updated only for the invoice account row, and
                            ' only when a customer is selected.
                            If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text And NCustomer <> 0 Then
                                If Val(.Item(0, I).Value) <> 0 Then
                                    Call Make_HR_A(Val(.Item(0, I).Value), X6, RG, True, CCode.Text, NumQ, SDate.Value)
                                Else
                                    Call Make_HR_A(Val(.Item(1, I).Value), X6, RG, False, CCode.Text, NumQ, SDate.Value)
                                End If
                            End If

                            If Val(.Item(0, I).Value) <> 0 Then
                                ' A negative result from Make_HR shows a warning naming the
                                ' account, and saving goes on.
                                If Make_HR(Val(.Item(0, I).Value), X6, RG, True, .Item(2, I).Value, NumQ, SDate.Value) < 0 Then MsgBox("تجاوز الحساب " & .Item(2, I).Value & " - " & .Item(3, I).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                            Else
                                If Make_HR(Val(.Item(1, I).Value), X6, RG, False, .Item(2, I).Value, NumQ, SDate.Value) < 0 Then MsgBox("تجاوز الحساب " & .Item(2, I).Value & " - " & .Item(3, I).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                            End If
                        End If
                    End If
                    NumE += 1
                    ' Empties every table in DS before the next account row.
                    DS.Clear()
                End If
            Next I
        End With

        ' X2 is reused for the posting-status label written to both headers, with To_English
        ' giving its English form.
        If Send Then X2 = "مرحل" Else X2 = "غير مرحل"
        ' Selected indexes 0, 1 and 2 map to fixed payment labels. Any other index leaves RG
        ' holding its last value from the accounts loop.
        If PayE.SelectedIndex = 0 Then
            RG = "Cash"
        Else
            If PayE.SelectedIndex = 1 Then
                RG = "Credit"
            Else
                If PayE.SelectedIndex = 2 Then
                    RG = "Debit"
                End If
            End If
        End If
        ' Rewrites the accounting header. NumInv links it to the Stock_F record, and NumRec holds
        ' the typed invoice number as text. Maden, Daen and Betwen are copied from the form
        ' totals.
        Call Data_UpDate("ACC_D", "[Code] = 8, [NumB] = " & ACC_D_NumB & ", " & _
                         "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                         "[NumRec] = '" & SqlText(NumInv.Text) & "', " & _
                         "[NumInv] = " & NumRec & ", " & _
                         "[NoInv] = '" & "نقاط البيع" & "', " & _
                         "[NoInvE] = '" & "POS Cash" & "', " & _
                         "[Maden] = " & Val(Maden.Text) & ", " & _
                         "[Daen] = " & Val(Daen.Text) & ", " & _
                         "[Betwen] = " & Val(Betwen.Text) & ", " & _
                         "[Money] = '" & SMoney.Text & "', " & _
                         "[RMoney] = '" & RMoney.Text & "', " & _
                         "[SolM] = " & Val(SolM.Text) & ", " & _
                         "[Note] = '" & SqlText(Note.Text) & "', " & _
                         "[Send] = " & Change_To_String(Send) & ", " & _
                         "[SSend] = '" & X2 & "', " & _
                         "[SSendE] = '" & To_English(X2) & "', " & _
                         "[UserName] = '" & SqlText(Users_UserName) & "', " & _
                         "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)
        ' Rewrites the stock header. Its NumRec field stores NumQ, so the two headers point to
        ' each other. NumOrder is the unpadded time, for example 9:5 at five past nine.
        Call Data_UpDate("Stock_F", "[NumB] = " & NumB & ", " & _
                         "[Payment] = " & Payment & ", " & _
                         "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                         "[NumInv] = '" & SqlText(NumInv.Text) & "', " & _
                         "[NumOrder] = '" & Now.Hour & ":" & Now.Minute & "', " & _
                         "[NumRec] = " & NumQ & ", " & _
                         "[CodeInv] = " & CodeInv & ", " & _
                         "[NoInv] = '" & "نقاط البيع" & "', " & _
                         "[NoInvE] = '" & "POS Cash" & "', " & _
                         "[Total] = " & Val(Total.Text) & ", " & _
                         "[SolNet] = " & Val(SolNet.Text) & ", " & _
                         "[SolH] = " & Val(SolH.Text) & ", " & _
                         "[SolOther] = " & Val(SolOther.Text) & ", " & _
                         "[SolD] = " & Val(PCash.Text) & ", " & _
                         "[SolPay] = " & SolPay & ", " & _
                         "[SolRet] = " & SNetA & ", " & _
                         "[MVAT] = " & MVAT & ", " & _
                         "[PayE] = '" & RG & "', " & _
                         "[Discount] = " & Val(Discount.Text) & ", " & _
                         "[Money] = '" & SMoney.Text & "', " & _
                         "[RMoney] = '" & RMoney.Text & "', " & _
                         "[SolM] = " & Val(SolM.Text) & ", " & _
                         "[NumCode] = " & NumCode & ", " & _
                         "[Code] = '" & SqlText(SCode.Text) & "', " & _
                         "[Name] = '" & SqlText(SName.Text) & "', " & _
                         "[NCustomer] = " & NCustomer & ", " & _
                         "[CCode] = '" & SqlText(CCode.Text) & "', " & _
                         "[Customer] = '" & SqlText(Customer.Text) & "', " & _
                         "[TSale] = '" & TSale.Text & "', " & _
                         "[TSaleE] = '" & To_English(TSale.Text) & "', " & _
                         "[TPay] = '" & TPay.Text & "', " & _
                         "[TPayE] = '" & To_English(TPay.Text) & "', " & _
                         "[PayTime] = " & Val(PayTime.Text) & ", " & _
                         "[Note] = '" & SqlText(Note.Text) & "', " & _
                         "[SalesMan] = '" & SqlText(SalesMan.Text) & "', " & _
                         "[Audit] = " & Change_To_String(Audit.Checked) & ", " & _
                         "[Send] = " & Change_To_String(Send) & ", " & _
                         "[SSend] = '" & X2 & "', " & _
                         "[SSendE] = '" & To_English(X2) & "', " & _
                         "[UserName] = '" & SqlText(Users_UserName) & "', " & _
                         "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

        ' Re-runs the button rules now that NumRec and NumQ are set, so printing can be enabled if
        ' the user is permitted.
        Call Majed()
        Me.Cursor = Cursors.Default
        Me.Text = "فاتورة نقاط البيع / " & Users_UserName & " - " & NumB
        ' Error handling is switched off before raising, so the raised error leaves this routine.
        ' S_Save then sees it through Err.Number, shows it, and keeps Ok false.
        On Error GoTo 0
        If sErr <> "" Then Err.Raise(vbObjectError + 1, , sErr)
        Exit Sub
' Records only the first error's description, then resumes at the statement after the one that
' failed.
Save_Err:
        If sErr = "" Then sErr = Err.Description
        Resume Next
    End Sub

    ''' <summary>
    ''' Joins V with an empty string, so Nothing becomes "", and doubles single quotes for use
    ''' inside a quoted SQL literal. For example, it's becomes it''s.
    ''' </summary>
    Private Function SqlText(ByVal V As Object) As String
        Return Replace("" & V, "'", "''")
    End Function
End Class
