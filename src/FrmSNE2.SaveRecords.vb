' Saves a point-of-sale invoice in one pass. SS_Save first calls RemoveItemsAndAccountsBalance
' with the invoice's current numbers. It then makes sure a Stock_F header row and an ACC_D entry
' row exist, writes Stock_G item lines from DG1 and ACC_E account lines from DG2, and finally
' fills in both header rows. NumRec ties the stock header to its lines and NumQ ties the account
' entry to its lines, and each header also stores the other's number. The shared DataSet DS is
' reused for every lookup, so its tables are cleared between rows, and SqlText doubles quotes in
' every text value placed inside SQL literals.
Partial Public Class FrmSNE2
    Inherits Form

    ''' <summary>
    ''' Takes no arguments and reads everything from form controls and fields. Non-zero NumRec and
    ''' NumQ make the save overwrite the existing header rows instead of adding new ones.
    ''' </summary>
    Private Sub SS_Save()
        ' Any failing statement is skipped and execution continues with the next one. The save
        ' never stops part way, and the cursor is still reset at the end. The first error is
        ' raised again at the end, for S_Save to show it and keep Ok False.
        On Error GoTo Save_Err
        ' Holds only the first error description, because the handler below sets it just while it
        ' is still empty.
        Dim sErr As String = ""
        Cursor = Cursors.WaitCursor
        Dim S_Stock_V As String = ""
        Dim S_Stock_W As String = ""
        ' Inside the item loop these hold each row's start and end dates. After the loops they are
        ' reused for the Send label and the payment-type label written to both headers.
        Dim SDateS As String = ""
        Dim SDateE As String = ""
        ' Runs before NumRec or NumQ can be replaced, so it receives the numbers the form held
        ' when Save started.
        Call RemoveItemsAndAccountsBalance(NumRec, NumQ, ACC_D_NumB, 0)
        ' Zero means no Stock_F row exists yet, so an empty one is added now and filled by the
        ' Stock_F update at the end. NumB is passed to Read_NumB_Stock_F here and later written to
        ' that row.
        If NumRec = 0 Then
            Call Read_PayTime_Stock_F("نقاط البيع", SDate.Value, TPay.Text, PayTime.Text)
            Call Read_NumB_Stock_F(CodeInv, NumB, "")
            ' The returned Number is the key every Stock_G and Stock_D line below uses, and the
            ' final Stock_F update targets it.
            NumRec = Add_Rec_Empty(13, "Stock_F")
        End If
        ' Same pattern for the ACC_D entry. SDateE is still empty when passed here because no item
        ' row has set it yet.
        If NumQ = 0 Then
            Call Read_NumB_ACC_D("نقاط البيع", ACC_D_NumB, SDateE)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If
        'Stock_G

        Dim SolRet As Double = 0
        Dim SolItem As Double = 0
        Dim SaverAvgPrice As Double = 0
        ' Stock_G line numbers start at 1 under NumRec. A Gather row consumes two numbers: one for
        ' its extra line and one for its normal line.
        NumP = 1
        With DG1
            Dim i As Integer
            For i = 0 To .RowCount - 1 Step 1
                ' Column 2 is the item code. A row whose code is empty, including the grid's
                ' new-row placeholder, writes nothing and does not advance NumP.
                If .Item(2, i).Value <> "" Then
                    ' Every later step in this row reads Rows(0) of the Stock_A table, so this
                    ' lookup or the re-read after creation must leave exactly the row's item
                    ' first.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, i).Value) & "'", "Stock_A", DS)
                    ' An unknown code makes the item on the fly. The Stock_V name comes from
                    ' column 0 and the Stock_W name from column 1; each is created only when no
                    ' row has that name.
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        DS.Tables("Stock_A").Clear()
                        Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(.Item(0, i).Value) & "'", "Stock_V", DS)
                        If DS.Tables("Stock_V").Rows.Count = 0 Then
                            ' The code comes from Read_SCode_Stock. The record is added empty and
                            ' then updated by its returned Number, which is the same
                            ' add-then-update pattern used for all new rows here.
                            S_Stock_V = Read_SCode_Stock("Stock_V")
                            T_NumRec = Add_Rec_Empty(17, "Stock_V")
                            Call Data_UpDate("Stock_V", "[Code] = '" & SqlText(S_Stock_V) & "', " & "[Name] = '" & SqlText(.Item(0, i).Value) & "'", " Where [Number] = " & T_NumRec)
                        End If
                        DS.Tables("Stock_V").Clear()
                        Call Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(.Item(1, i).Value) & "'", "Stock_W", DS)
                        If DS.Tables("Stock_W").Rows.Count = 0 Then
                            S_Stock_W = Read_SCode_Stock("Stock_W")
                            T_NumRec = Add_Rec_Empty(17, "Stock_W")
                            Call Data_UpDate("Stock_W", "[Code] = '" & SqlText(S_Stock_W) & "', " & "[Name] = '" & SqlText(.Item(1, i).Value) & "'", " Where [Number] = " & T_NumRec)
                        Else
                            S_Stock_W = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                            T_NumRec = CInt(DS.Tables("Stock_W").Rows(0).Item("Number").ToString)
                        End If
                        DS.Tables("Stock_W").Clear()
                        ' The new item takes its name, group, unit, colour, type and serial from
                        ' columns 3, 1, 6, 7, 9 and 4, plus the invoice currency pair.
                        tNumInv = Add_Rec_Empty(1, "Stock_A")
                        Call Data_UpDate("Stock_A", "[Code] = '" & SqlText(.Item(2, i).Value) & "', " &
                                            "[NameA] = '" & SqlText(.Item(3, i).Value) & "', " &
                                            "[SGroup] = '" & SqlText(.Item(1, i).Value) & "', " &
                                            "[Mensure] = '" & SqlText(.Item(6, i).Value) & "', " &
                                            "[Color] = '" & SqlText(.Item(7, i).Value) & "', " &
                                            "[Money] = '" & SqlText(SMoney.Text) & "', " &
                                            "[RMoney] = '" & SqlText(RMoney.Text) & "', " &
                                            "[Type1] = '" & SqlText(.Item(9, i).Value) & "', " &
                                            "[Serial1] = '" & SqlText(.Item(4, i).Value) & "'",
                                            " Where [Number] = " & tNumInv)
                        ' Re-reads the item so that Rows(0) now holds the row just created, with
                        ' its Number and Gather values.
                        Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, i).Value) & "'", "Stock_A", DS)
                    End If
                    ' An empty date cell falls back to the invoice date; any other value is parsed
                    ' with CDate and then formatted with S_Date.
                    If .Item(16, i).Value = "" Then
                        SDateS = Format(SDate.Value, S_Date)
                    Else
                        SDateS = Format(CDate(.Item(16, i).Value), S_Date)
                    End If
                    If .Item(17, i).Value = "" Then
                        SDateE = Format(SDate.Value, S_Date)
                    Else
                        SDateE = Format(CDate(.Item(17, i).Value), S_Date)
                    End If
                    ' Spreads SolOther minus SolH over the rows in proportion to each row's total
                    ' in column 13. For example, a total of 50, SolOther 20, SolH 5 and an invoice
                    ' Total of 200 gives 50 × 15 / 200 = 3.75, rounded to Users_Digits. A zero
                    ' Total gives 0 instead of dividing.
                    If Val(Total.Text) <> 0 Then
                        SolItem = Math.Round((Val("" & .Item(13, i).Value) * (Val(SolOther.Text) - Val(SolH.Text))) / Val(Total.Text), Users_Digits)
                    Else
                        SolItem = 0
                    End If
                    ' Unless column 1 holds "*", the displayed name is replaced by the stored
                    ' NameA, so the Stock_G line carries the catalog name.
                    If .Item(1, i).Value <> "*" Then
                        .Item(3, i).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    End If
                    If DS.Tables("Stock_A").Rows(0).Item("Gather").ToString Then
                        ' The value left in SaverAvgPrice after this call is treated as a total
                        ' for the row's quantity, which is why it is divided by the quantity next.
                        Call Add_Items_Gather(NumRec, "نقاط البيع", SMoney.Text, Val(SolM.Text), Send, DS.Tables("Stock_A").Rows(0).Item("Number").ToString, .Item(0, i).Value, "", "", "", Val(.Item(8, i).Value), False, SaverAvgPrice, True, SDate.Value, .Item(5, i).Value)
                        ' This turns the total into a unit cost; for example, 120 over quantity 4
                        ' gives 30. A zero or blank quantity gives 0 rather than a division.
                        If Val("" & .Item(8, i).Value) <> 0 Then
                            SaverAvgPrice = Math.Round(SaverAvgPrice / Val("" & .Item(8, i).Value), Users_Digits)
                        Else
                            SaverAvgPrice = 0
                        End If

                        ' This extra Gather line is marked TypeE 'X' with zero discount, VAT, TVAT
                        ' and SolRet, and Gather set to True. Its Total is quantity times unit
                        ' cost; for example, 4 × 30 = 120.
                        Call Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]",
                           "" & NumRec & ", " &
                            NumP & ", " &
                            "'" & SqlText(.Item(0, i).Value) & "', " &
                            "'" & SqlText(.Item(1, i).Value) & "', " &
                            DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", " &
                            "'" & SqlText(.Item(2, i).Value) & "', " &
                            "'" & SqlText(.Item(3, i).Value) & "', " &
                            "'" & SqlText(.Item(5, i).Value) & "', " &
                            "'" & SqlText(.Item(4, i).Value) & "', " &
                            "'" & SqlText(.Item(15, i).Value) & "', " &
                            "'" & SqlText(.Item(6, i).Value) & "', " &
                            "'" & SqlText(.Item(7, i).Value) & "', " &
                            "'" & SDateS & "', " &
                            "'" & SDateE & "', " &
                            "'" & SqlText(.Item(9, i).Value) & "', " &
                            "'X', " &
                            "0, " &
                            "0, " &
                            "" & Val("" & .Item(8, i).Value) & ", " &
                            "" & SaverAvgPrice & ", " &
                            "" & Math.Round(Val("" & .Item(8, i).Value) * SaverAvgPrice, Users_Digits) & ", " &
                            "0, " &
                            "0, " &
                            "" & Change_To_String(True))
                        ' The second call passes True together with the row's unit, colour and
                        ' type, where the first call passed False and empty strings. NumP then
                        ' advances so the normal line below gets the next number.
                        Call Add_Items_Gather(NumRec, "نقاط البيع", SMoney.Text, Val(SolM.Text), Send, DS.Tables("Stock_A").Rows(0).Item("Number").ToString, .Item(0, i).Value, .Item(6, i).Value, .Item(7, i).Value, .Item(9, i).Value, Val(.Item(8, i).Value), True, SaverAvgPrice, True, SDate.Value, .Item(5, i).Value)
                        NumP = NumP + 1
                    End If
                    ' Receives the row's share SolItem, its quantity, unit price (column 12),
                    ' total (column 13) and the unit cost.
                    Call Add_Items_Balance("نقاط البيع", SMoney.Text, Val("" & SolM.Text), SolItem, Send, .Item(2, i).Value, .Item(0, i).Value, .Item(6, i).Value, .Item(7, i).Value, .Item(9, i).Value, Val("" & .Item(8, i).Value), Val("" & .Item(12, i).Value), Val("" & .Item(13, i).Value), SaverAvgPrice, NumRec, SDate.Value)

                    ' Adds the unit cost, not the quantity times cost. For example, rows with unit
                    ' costs 30 and 12.5 give 42.5, which is rounded after each addition and
                    ' written to Stock_F SolRet.
                    SolRet = Math.Round(SolRet + SaverAvgPrice, Users_Digits)

                    ' The normal line takes discount, VAT, unit price, total and TVAT from columns
                    ' 10, 11, 12, 13 and 14. SolRet holds the unit cost, and Gather copies the
                    ' item's flag.
                    Call Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]",
                           "" & NumRec & ", " &
                            NumP & ", " &
                            "'" & SqlText(.Item(0, i).Value) & "', " &
                            "'" & SqlText(.Item(1, i).Value) & "', " &
                            DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", " &
                            "'" & SqlText(.Item(2, i).Value) & "', " &
                            "'" & SqlText(.Item(3, i).Value) & "', " &
                            "'" & SqlText(.Item(5, i).Value) & "', " &
                            "'" & SqlText(.Item(4, i).Value) & "', " &
                            "'" & SqlText(.Item(15, i).Value) & "', " &
                            "'" & SqlText(.Item(6, i).Value) & "', " &
                            "'" & SqlText(.Item(7, i).Value) & "', " &
                            "'" & SDateS & "', " &
                            "'" & SDateE & "', " &
                            "'" & SqlText(.Item(9, i).Value) & "', " &
                            "'', " &
                            "" & Val("" & .Item(10, i).Value) & ", " &
                            "" & Val("" & .Item(11, i).Value) & ", " &
                            "" & Val("" & .Item(8, i).Value) & ", " &
                            "" & Val("" & .Item(12, i).Value) & ", " &
                            "" & Val("" & .Item(13, i).Value) & ", " &
                            "" & Val("" & .Item(14, i).Value) & ", " &
                            "" & SaverAvgPrice & ", " &
                            "" & Change_To_String(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString))
                    ' A price record keyed by invoice, SCode and item code is kept only for rows
                    ' whose unit price is non-zero.
                    If Val("" & .Item(12, i).Value) <> 0 Then
                        Call Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]",
                            "" & NumRec & ", " &
                             "'" & SqlText(SCode.Text) & "', " &
                             "'" & SqlText(.Item(2, i).Value) & "', " &
                             "'" & Format(SDate.Value, S_Date) & "', " &
                             "" & Val("" & .Item(12, i).Value) & ", " &
                             "'" & SqlText(SMoney.Text) & "', " &
                             "" & Val("" & SolM.Text) & ", " &
                             "'" & SqlText(.Item(9, i).Value) & "'")
                    End If
                    ' Emptying the table keeps the next row's lookup from finding this item at
                    ' Rows(0).
                    DS.Tables("Stock_A").Clear()
                    NumP = NumP + 1
                    ' PassGo is not set in this method; whatever value it holds here decides
                    ' whether the warning appears for each row.
                    If PassGo = True Then MsgBox("The product qty " & .Item(2, i).Value & " - " & .Item(3, i).Value & " is negative", MsgBoxStyle.Exclamation, STitle)
                End If
            Next
        End With
        'ACC_E
        Dim Sol0 As Double
        Dim Money0 As String
        Dim Maden0 As String
        ' Account lines are numbered from 1 under NumQ. A code not found in ACC_A still uses up a
        ' number, because NumP advances outside that check.
        NumP = 1
        With DG2
            Dim i As Integer
            For i = 0 To .RowCount - 1 Step 1
                ' Column 2 is the account code; rows whose code is empty are skipped without using
                ' up a number.
                If .Item(2, i).Value <> "" Then
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(.Item(2, i).Value) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        ' Column 9 becomes the invoice number NumRec when column 5 holds a
                        ' document reference, and 0 when it does not.
                        If Trim(.Item(5, i).Value) = "" Then .Item(9, i).Value = 0
                        If Trim(.Item(5, i).Value) <> "" Then .Item(9, i).Value = NumRec
                        ' A blank currency or the invoice currency makes the line use SolM and the
                        ' invoice currency pair, and RMoney is written back to column 8. Any other
                        ' currency uses the row's own columns 6, 7 and 8.
                        If .Item(6, i).Value = "" Or .Item(6, i).Value = SMoney.Text Then
                            ' The text is converted implicitly to Double, so non-numeric text
                            ' fails here and is handled like any other error.
                            Sol0 = SolM.Text
                            Money0 = SMoney.Text
                            Maden0 = RMoney.Text
                            .Item(8, i).Value = Maden0
                        Else
                            Sol0 = .Item(7, i).Value
                            Money0 = .Item(6, i).Value
                            Maden0 = .Item(8, i).Value
                        End If
                        ' An empty rate-currency is looked up in ACC_Y by currency. With no match,
                        ' reading Rows(0) fails, so the error handler records it.
                        If Maden0 = "" Then
                            Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(Money0) & "'", "ACC_Y", DS)
                            Maden0 = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                        ' Only the line for the invoice's own account SCode carries the customer
                        ' number, code and name; every other line writes 0 and empty strings.
                        If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text Then
                            ' Maden and Daen come from columns 0 and 1 and the note from column 4.
                            ' SNumInv is always 'Invoices', and NumInv, SNumDoc and NumDoc take
                            ' columns 10, 5 and 9.
                            Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]",
                               "" & NumQ & ", " &
                                NumP & ", " &
                                "'" & SqlText(Money0) & "', " &
                                "'" & SqlText(Maden0) & "', " &
                                "" & Sol0 & ", " &
                                "" & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", " &
                                "'" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', " &
                                "'" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " &
                                "" & Val("" & .Item(0, i).Value) & ", " &
                                "" & Val("" & .Item(1, i).Value) & ", " &
                                "'" & SqlText(.Item(4, i).Value) & "', " &
                                "" & Change_To_String(False) & ", " &
                                "'Invoices', " &
                                "" & Val("" & .Item(10, i).Value) & ", " &
                                "'" & SqlText(.Item(5, i).Value) & "', " &
                                "" & Val("" & .Item(9, i).Value) & ", " &
                                "0, " &
                                "" & NCustomer & ", " &
                                "'" & SqlText(CCode.Text) & "', " &
                                "'" & SqlText(Customer.Text) & "', " &
                                "'" & Format(SDate.Value, S_Date) & "'")
                        Else
                            Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]",
                               "" & NumQ & ", " &
                                NumP & ", " &
                                "'" & SqlText(Money0) & "', " &
                                "'" & SqlText(Maden0) & "', " &
                                "" & Sol0 & ", " &
                                "" & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", " &
                                "'" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', " &
                                "'" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " &
                                "" & Val("" & .Item(0, i).Value) & ", " &
                                "" & Val("" & .Item(1, i).Value) & ", " &
                                "'" & SqlText(.Item(4, i).Value) & "', " &
                                "" & Change_To_String(False) & ", " &
                                "'Invoices', " &
                                "" & Val("" & .Item(10, i).Value) & ", " &
                                "'" & SqlText(.Item(5, i).Value) & "', " &
                                "" & Val("" & .Item(9, i).Value) & ", " &
                                "0, 0, '', '', '" & Format(SDate.Value, S_Date) & "'")
                        End If

                        ' Balances change only for a sent invoice; an unsent one stores its lines
                        ' without calling either balance routine.
                        If Send Then
                            ' A debit amount in column 0 takes precedence; only when it is zero is
                            ' column 1 passed as a credit. The customer balance is touched only
                            ' for the SCode line and only when a customer is chosen.
                            If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text And NCustomer <> 0 Then
                                If Val("" & .Item(0, i).Value) <> 0 Then
                                    Call Make_HR_A(Val(.Item(0, i).Value), Sol0, Money0, True, CCode.Text, NumQ, SDate.Value)
                                Else
                                    Call Make_HR_A(Val(.Item(1, i).Value), Sol0, Money0, False, CCode.Text, NumQ, SDate.Value)
                                End If
                            End If
                            ' Every sent account line updates its account. A negative result only
                            ' triggers a credit-limit message, and the save goes on.
                            If Val("" & .Item(0, i).Value) <> 0 Then
                                If Make_HR(Val(.Item(0, i).Value), Sol0, Money0, True, .Item(2, i).Value, NumQ, SDate.Value) < 0 Then MsgBox("The account " & .Item(2, i).Value & " - " & .Item(3, i).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                            Else
                                If Make_HR(Val(.Item(1, i).Value), Sol0, Money0, False, .Item(2, i).Value, NumQ, SDate.Value) < 0 Then MsgBox("The account " & .Item(2, i).Value & " - " & .Item(3, i).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                            End If
                        End If
                    End If
                    NumP = NumP + 1
                    ' Clears every table in DS, not only ACC_A, so each row's lookups start empty.
                    DS.Clear()

                End If
            Next
        End With

        ' The label written to both headers depends only on Send; its English form is produced by
        ' To_English.
        If Send = True Then
            SDateS = "مرحل"
        Else
            SDateS = "غير مرحل"
        End If
        ' An index other than 0, 1 or 2 leaves SDateE with whatever it last held from the item
        ' loop.
        If PayE.SelectedIndex = 0 Then
            SDateE = "Cash"
        ElseIf PayE.SelectedIndex = 1 Then
            SDateE = "Credit"
        ElseIf PayE.SelectedIndex = 2 Then
            SDateE = "Debit"
        End If
        ' Fills the ACC_D row made or reused above. NumInv links back to the stock header, while
        ' the NumRec column stores the invoice number text.
        Call Data_UpDate("ACC_D", "[Code] = 8, " &
                            "[NumB] = " & ACC_D_NumB & ", " &
                            "[Date] = '" & Format(SDate.Value, S_Date) & "', " &
                            "[NumRec] = '" & SqlText(NumInv.Text) & "', " &
                            "[NumInv] = " & NumRec & ", " &
                            "[NoInv] = 'نقاط البيع', " &
                            "[NoInvE] = 'POS Cash', " &
                            "[Maden] = " & Val(Maden.Text) & ", " &
                            "[Daen] = " & Val(Daen.Text) & ", " &
                            "[Betwen] = " & Val(Betwen.Text) & ", " &
                            "[Money] = '" & SqlText(SMoney.Text) & "', " &
                            "[RMoney] = '" & SqlText(RMoney.Text) & "', " &
                            "[SolM] = " & Val(SolM.Text) & ", " &
                            "[Note] = '" & SqlText(Note.Text) & "', " &
                            "[Send] = " & Change_To_String(Send) & ", " &
                            "[SSend] = '" & SDateS & "', " &
                            "[SSendE] = '" & SqlText(To_English(SDateS)) & "', " &
                            "[UserName] = '" & SqlText(Users_UserName) & "', " &
                            "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                            " Where [Number] = " & NumQ)

        ' Fills the Stock_F row, whose NumRec column points back to the ACC_D entry NumQ. NumOrder
        ' joins hour and minute without padding, so 9:05 is stored as "9:5".
        Call Data_UpDate("Stock_F", "[NumB] = " & NumB & ", " &
                           "[Payment] = " & Payment & ", " &
                           "[Date] = '" & Format(SDate.Value, S_Date) & "', " &
                           "[NumInv] = '" & SqlText(NumInv.Text) & "', " &
                           "[NumOrder] = '" & Now.Hour & ":" & Now.Minute & "', " &
                           "[NumRec] = " & NumQ & ", " &
                           "[CodeInv] = " & CodeInv & ", " &
                           "[NoInv] = 'نقاط البيع', " &
                           "[NoInvE] = 'POS Cash', " &
                           "[Total] = " & Val(Total.Text) & ", " &
                           "[SolNet] = " & Val(SolNet.Text) & ", " &
                           "[SolH] = " & Val(SolH.Text) & ", " &
                           "[SolOther] = " & Val(SolOther.Text) & ", " &
                           "[SolD] = " & Val(PCash.Text) & ", " &
                           "[SolPay] = " & SolPay & ", " &
                           "[SolRet] = " & SolRet & ", " &
                           "[MVAT] = " & MVAT & ", " &
                           "[PayE] = '" & SDateE & "', " &
                           "[Discount] = " & Val(Discount.Text) & ", " &
                           "[Money] = '" & SqlText(SMoney.Text) & "', " &
                           "[RMoney] = '" & SqlText(RMoney.Text) & "', " &
                           "[SolM] = " & Val(SolM.Text) & ", " &
                           "[NumCode] = " & NumCode & ", " &
                           "[Code] = '" & SqlText(SCode.Text) & "', " &
                           "[Name] = '" & SqlText(SName.Text) & "', " &
                           "[NCustomer] = " & NCustomer & ", " &
                           "[CCode] = '" & SqlText(CCode.Text) & "', " &
                           "[Customer] = '" & SqlText(Customer.Text) & "', " &
                           "[TSaleE] = '" & SqlText(TSale.Text) & "', " &
                           "[TSale] = '" & SqlText(To_Arabic(TSale.Text)) & "', " &
                           "[TPayE] = '" & SqlText(TPay.Text) & "', " &
                           "[TPay] = '" & SqlText(To_Arabic(TPay.Text)) & "', " &
                           "[PayTime] = " & Val(PayTime.Text) & ", " &
                           "[Note] = '" & SqlText(Note.Text) & "', " &
                           "[SalesMan] = '" & SqlText(SalesMan.Text) & "', " &
                           "[Audit] = " & Change_To_String(Audit.Checked) & ", " &
                           "[Send] = " & Change_To_String(Send) & ", " &
                           "[SSend] = '" & SDateS & "', " &
                           "[SSendE] = '" & SqlText(To_English(SDateS)) & "', " &
                           "[UserName] = '" & SqlText(Users_UserName) & "', " &
                           "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                           " Where [Number] = " & NumRec)
        ' Called only after both headers are written, so it sees the complete saved invoice.
        Call Majed()
        Cursor = Cursors.Default
        ' The title shows the invoice book number NumB for the saved invoice.
        Text = "Point of Sale / " & Users_UserName & " - " & NumB
        ' The handler must be switched off first; otherwise the raise below would jump back to
        ' Save_Err and be swallowed by Resume Next.
        On Error GoTo 0
        ' Re-raises with vbObjectError + 1 and the first description only; later errors are lost.
        If sErr <> "" Then Err.Raise(vbObjectError + 1, , sErr)
        Exit Sub
Save_Err:
        ' Later errors leave the first description unchanged.
        If sErr = "" Then sErr = Err.Description
        ' Resumes at the statement after the failing one. Inside a loop, the rest of that row
        ' still runs with whatever state was left, such as an empty DS table.
        Resume Next
    End Sub

    ''' <summary>
    ''' Turns Nothing into an empty string and doubles every single quote, so it''s is what lands
    ''' inside the quotes for it's. The caller still adds the surrounding quotes.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Replace("" & Value, "'", "''")
    End Function
End Class
