Partial Public Class FrmSNE1
    Inherits System.Windows.Forms.Form

#Region "SS_Save"

    ''' <summary>
    ''' Writes the invoice as FrmSNA1's SS_Save does: the item lines of DG1 to Stock_G (with
    ''' Stock_D prices and the stock balances), the entry lines of DG2 to ACC_E (with the account
    ''' balances when Send is set), then the ACC_D and Stock_F headers. NoInv, TSale, TPay and Pay
    ''' hold English names here, so the Arabic columns get To_Arabic of them.
    ''' </summary>
    Private Sub SS_Save()
        ' Any runtime error jumps to SaveFailed, which restores the cursor and raises the same
        ' error to the caller. Statements that Run_Sql has already executed are not undone here,
        ' so a failure partway through leaves the earlier rows written.
        On Error GoTo SaveFailed
        Me.Cursor = Cursors.WaitCursor
        ' These strings are reused for different things. In the DG1 loop SDateP and SDateE hold
        ' the two line dates. In the DG2 loop SDateE holds the line currency and SDateP its
        ' RMoney. At the end SDateP holds the posting status text. SS holds codes for new
        ' warehouses and groups, and SI is passed to Read_NumB_ACC_D.
        Dim SDateP, SDateE, SS, SI, SO As String, i As Integer
        SDateP = ""
        SDateE = ""
        SS = ""
        SI = ""
        SO = ""
        Dim FNum As Double
        Dim SolR As Double
        Dim SS_SolRet As Double
        ' SolPay becomes the value handed back for this invoice plus SolD.
        SolPay.Text = RemoveItemsAndAccountsBalance(NumRec, NumQ, ACC_D_NumB, Val(SolPay.Text))
        SolPay.Text = Val(SolPay.Text) + Val(SolD.Text)
        ' The balance is the net total less what is paid, rounded to Users_Digits. For example,
        ' SolNet 500 and SolPay 200 give 300.
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)
        ' RemoveItemsAndAccountsBalance has already run with NumRec and NumQ as they stood. Only a
        ' zero number then gets a new NumB and a new record, so an existing invoice keeps its
        ' numbers.
        If NumRec = 0 Then
            Read_NumB_Stock_F(CodeInv, NumB, "")
            ' The returned number is the [Number] that the final UPDATE of Stock_F targets.
            ' Insert_Stock_G also uses it as the [Number] of every line.
            NumRec = Add_Rec_Empty(13, "Stock_F")
        End If
        If NumQ = 0 Then
            Read_NumB_ACC_D(NoInv.Text, ACC_D_NumB, SI)
            ' NumQ is the ACC_D [Number] that the header UPDATE targets. It is also the [Number]
            ' of every ACC_E line written by Insert_ACC_E.
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If
        ' SS_SolRet totals the FNum of every item line and is stored as SolRet in Stock_F. NumP
        ' numbers the Stock_G lines from 1.
        SS_SolRet = 0
        NumP = 1
        With DG1
            For i = 0 To .RowCount - 1
                ' Rows with an empty code in column 2, such as the grid's trailing blank row,
                ' write nothing and do not advance NumP.
                If .Item(2, i).Value <> "" Then
                    ' Read_Sql adds rows to the existing table, so Stock_A must be empty here.
                    ' Clearing it at the end of each row keeps Rows(0) pointing at this row's
                    ' item.
                    Read_Sql("SELECT * FROM [Stock_A] Where [Code] = @P0", "Stock_A", .Item(2, i).Value)
                    ' An unknown code adds its warehouse (Stock_V) and group (Stock_W) by name when
                    ' missing, then the item itself.
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        DS.Tables("Stock_A").Clear()
                        Read_Sql("SELECT * FROM [Stock_V] Where [Name] = @P0", "Stock_V", .Item(0, i).Value)
                        If DS.Tables("Stock_V").Rows.Count = 0 Then
                            ' A missing warehouse gets the next code from Read_SCode_Stock and a
                            ' new record. The UPDATE then fills in its code and the name typed in
                            ' column 0.
                            SS = Read_SCode_Stock("Stock_V")
                            T_NumRec = Add_Rec_Empty(17, "Stock_V")
                            Run_Sql("UPDATE [Stock_V] SET [Code] = @P0, [Name] = @P1 Where [Number] = @P2", SS, .Item(0, i).Value, T_NumRec)
                        End If
                        ' The warehouse rows are cleared so the next name lookup starts from an
                        ' empty table.
                        DS.Tables("Stock_V").Clear()
                        Read_Sql("SELECT * FROM [Stock_W] Where [Name] = @P0", "Stock_W", .Item(1, i).Value)
                        If DS.Tables("Stock_W").Rows.Count = 0 Then
                            SS = Read_SCode_Stock("Stock_W")
                            T_NumRec = Add_Rec_Empty(17, "Stock_W")
                            Run_Sql("UPDATE [Stock_W] SET [Code] = @P0, [Name] = @P1 Where [Number] = @P2", SS, .Item(1, i).Value, T_NumRec)
                        Else
                            SS = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                            T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                        End If
                        DS.Tables("Stock_W").Clear()
                        tNumInv = Add_Rec_Empty(1, "Stock_A")
                        ' The new item takes its name, group, measure, colour, unit (as Type1) and
                        ' serial (as Serial1) from the grid row, and the invoice currency from
                        ' SMoney and RMoney.
                        Run_Sql("UPDATE [Stock_A] SET [Code] = @P0, [NameA] = @P1, [SGroup] = @P2, [Mensure] = @P3, [Color] = @P4, " & _
                                "[Money] = @P5, [RMoney] = @P6, [Type1] = @P7, [Serial1] = @P8 Where [Number] = @P9", _
                                .Item(2, i).Value, .Item(3, i).Value, .Item(1, i).Value, .Item(6, i).Value, .Item(7, i).Value, _
                                SMoney.Text, RMoney.Text, .Item(9, i).Value, .Item(4, i).Value, tNumInv)
                        ' The item is read again so that Rows(0) below refers to the record just
                        ' created.
                        Read_Sql("SELECT * FROM [Stock_A] Where [Code] = @P0", "Stock_A", .Item(2, i).Value)
                    End If
                    ' Empty date cells take the invoice date.
                    If .Item(16, i).Value = "" Then SDateP = Format(SDate.Value, S_Date) Else SDateP = Format(CDate(.Item(16, i).Value), S_Date)
                    If .Item(17, i).Value = "" Then SDateE = Format(SDate.Value, S_Date) Else SDateE = Format(CDate(.Item(17, i).Value), S_Date)
                    ' The line's share of (SolOther - SolH), weighted by its total against Total.
                    If Val(Total.Text) <> 0 Then
                        SolR = Math.Round(Val(.Item(13, i).Value) * (Val(SolOther.Text) - Val(SolH.Text)) / Val(Total.Text), Users_Digits)
                    Else
                        SolR = 0
                    End If
                    ' A row whose group is "*" keeps the name typed in column 3. Every other row
                    ' takes NameA from the item record.
                    If .Item(1, i).Value <> "*" Then
                        .Item(3, i).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    End If
                    ' Gathered items are broken up except on purchases and stock-in documents.
                    If CBool(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString) And NoInv.Text <> "Purchases" And NoInv.Text <> "Returned Purchases" And NoInv.Text <> "Products In" And NoInv.Text <> "Secretariats In" Then
                        Add_Items_Gather(NumRec, NoInv.Text, SMoney.Text, Val(SolM.Text), Send, CInt(DS.Tables("Stock_A").Rows(0).Item("Number").ToString), .Item(0, i).Value, "", "", "", Val(.Item(8, i).Value), False, FNum, True, SDate.Value, .Item(5, i).Value)
                        ' FNum, as it stands after the call, is turned into a per-unit value by
                        ' dividing by the quantity in column 8. For example, 120 with quantity 4
                        ' gives 30, and a zero quantity gives 0.
                        If Val(.Item(8, i).Value) <> 0 Then
                            FNum = Math.Round(FNum / Val(.Item(8, i).Value), Users_Digits)
                        Else
                            FNum = 0
                        End If
                        ' The summary line of a gathered item: TypeE 'X', no discount or VAT.
                        Insert_Stock_G(i, SDateP, SDateE, "X", 0, 0, FNum, Math.Round(Val(.Item(8, i).Value) * FNum, Users_Digits), 0, 0, True)
                        Add_Items_Gather(NumRec, NoInv.Text, SMoney.Text, Val(SolM.Text), Send, CInt(DS.Tables("Stock_A").Rows(0).Item("Number").ToString), .Item(0, i).Value, .Item(6, i).Value, .Item(7, i).Value, .Item(9, i).Value, Val(.Item(8, i).Value), True, FNum, True, SDate.Value, .Item(5, i).Value)
                        NumP = NumP + 1
                    End If
                    Add_Items_Balance(NoInv.Text, SMoney.Text, CDbl(SolM.Text), SolR, Send, .Item(2, i).Value, .Item(0, i).Value, .Item(6, i).Value, .Item(7, i).Value, .Item(9, i).Value, Val(.Item(8, i).Value), Val(.Item(12, i).Value), Val(.Item(13, i).Value), FNum, NumRec, SDate.Value)
                    ' The sum is rounded after each addition rather than once at the end.
                    SS_SolRet = Math.Round(SS_SolRet + FNum, Users_Digits)
                    ' This item line carries the row's own discount, VAT, unit price, total and
                    ' VAT amount from columns 10 to 14, along with the FNum left from the steps
                    ' above.
                    Insert_Stock_G(i, SDateP, SDateE, "", Val(.Item(10, i).Value), Val(.Item(11, i).Value), Val(.Item(12, i).Value), Val(.Item(13, i).Value), Val(.Item(14, i).Value), FNum, CBool(DS.Tables("Stock_A").Rows(0).Item("Gather").ToString))
                    ' Price history only for a nonzero unit price.
                    If Val(.Item(12, i).Value) <> 0 Then
                        ' Each priced line adds one Stock_D row. The row links the Stock_F number
                        ' and the invoice account code in SCode to the item code, date, price,
                        ' currency, rate and unit.
                        Run_Sql("INSERT INTO [Stock_D] ([NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]) VALUES (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7)", _
                                NumRec, SCode.Text, .Item(2, i).Value, Format(SDate.Value, S_Date), Val(.Item(12, i).Value), SMoney.Text, Val(SolM.Text), .Item(9, i).Value)
                    End If
                    ' Insert_Stock_G reads Rows(0) of Stock_A, so the table may only be cleared
                    ' after both inserts.
                    DS.Tables("Stock_A").Clear()
                    NumP = NumP + 1
                    ' The warning shows for this row whenever PassGo is True at this point.
                    If PassGo = True Then
                        MsgBox("The product qty " & .Item(2, i).Value & " - " & .Item(3, i).Value & " is negative", MsgBoxStyle.Exclamation, STitle)
                    End If
                End If
            Next
        End With
        With DG2
            ' j is the ACC_E line number read by Insert_ACC_E. It advances for every row that has
            ' a code, even one whose account is not found, so Num can skip values.
            j = 1
            For i = 0 To .RowCount - 1
                If .Item(2, i).Value <> "" Then
                    Read_Sql("SELECT * FROM [ACC_A] Where [Code] = @P0", "ACC_A", .Item(2, i).Value)
                    ' A code with no ACC_A record writes no entry line and updates no balance.
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        ' NumDoc points to this invoice only when the line has a document number.
                        If Trim(.Item(5, i).Value) = "" Then
                            .Item(9, i).Value = 0
                        End If
                        If Trim(.Item(5, i).Value) <> "" Then
                            .Item(9, i).Value = NumRec
                        End If
                        ' A line without its own currency takes the invoice's currency and rate.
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
                        ' An empty RMoney is taken from the ACC_Y record of the line's currency.
                        If SDateP = "" Then
                            Read_Sql("SELECT * FROM [ACC_Y] Where [Money] = @P0", "ACC_Y", SDateE)
                            SDateP = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                        ' Only the line of the invoice's own account carries the customer.
                        If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text Then
                            Insert_ACC_E(i, FNum, SDateE, SDateP, NCustomer, CCode.Text, Customer.Text)
                        Else
                            Insert_ACC_E(i, FNum, SDateE, SDateP, 0, "", "")
                        End If
                        ' Balances change only when Send is set. A nonzero debit in column 0 is
                        ' posted with True. Otherwise the credit in column 1 is posted with False,
                        ' so a row with both amounts posts only its debit.
                        If Send = True Then
                            If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text And NCustomer <> 0 Then
                                If Val(.Item(0, i).Value) <> 0 Then
                                    Make_HR_A(Val(.Item(0, i).Value), FNum, SDateE, True, CCode.Text, NumQ, SDate.Value)
                                Else
                                    Make_HR_A(Val(.Item(1, i).Value), FNum, SDateE, False, CCode.Text, NumQ, SDate.Value)
                                End If
                            End If
                            If Val(.Item(0, i).Value) <> 0 Then
                                ' A negative result from Make_HR triggers the credit-limit
                                ' warning. The save carries on either way.
                                If Make_HR(Val(.Item(0, i).Value), FNum, SDateE, True, .Item(2, i).Value, NumQ, SDate.Value) < 0 Then
                                    MsgBox("The account " & .Item(2, i).Value & " - " & .Item(3, i).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                                End If
                            Else
                                If Make_HR(Val(.Item(1, i).Value), FNum, SDateE, False, .Item(2, i).Value, NumQ, SDate.Value) < 0 Then
                                    MsgBox("The account " & .Item(2, i).Value & " - " & .Item(3, i).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                                End If
                            End If
                        End If
                    End If
                    j = j + 1
                    ' DS.Clear empties every table in DS, ACC_A and ACC_Y among them, so the next
                    ' row's reads start from empty tables.
                    DS.Clear()
                End If
            Next
        End With
        ' The posting status is kept in Arabic in SSend and in English in SSendE.
        If Send = True Then
            SDateP = "مرحل"
        Else
            SDateP = "غير مرحل"
        End If
        ' The two headers point at each other. ACC_D's NumInv gets NumRec (the Stock_F number),
        ' and Stock_F's NumRec below gets NumQ (the ACC_D number).
        Run_Sql("UPDATE [ACC_D] SET [NumB] = @P0, [Date] = @P1, [NumRec] = @P2, [NumInv] = @P3, [Code] = @P4, [NoInv] = @P5, [NoInvE] = @P6, " & _
                "[Maden] = @P7, [Daen] = @P8, [Betwen] = @P9, [Money] = @P10, [RMoney] = @P11, [SolM] = @P12, [Note] = @P13, [SP] = @P14, " & _
                "[Send] = @P15, [SSend] = @P16, [SSendE] = @P17, [UserName] = @P18, [LastDate] = @P19 Where [Number] = @P20", _
                ACC_D_NumB, Format(SDate.Value, S_Date), NumInv.Text, NumRec, InvCode, To_Arabic(NoInv.Text), NoInv.Text, _
                Val(Maden.Text), Val(Daen.Text), Val(Betwen.Text), SMoney.Text, RMoney.Text, Val(SolM.Text), Note.Text, SP.Checked, _
                Send, SDateP, To_English(SDateP), Users_UserName, Format(Now.Date, S_Date), NumQ)
        ' The English texts of NoInv, TSale and TPay go to the E columns as typed. Their To_Arabic
        ' forms fill the plain columns.
        Run_Sql("UPDATE [Stock_F] SET [NumB] = @P0, [Date] = @P1, [NumInv] = @P2, [NumOrder] = @P3, [NumRec] = @P4, [CodeInv] = @P5, " & _
                "[NoInv] = @P6, [NoInvE] = @P7, [Total] = @P8, [SolNet] = @P9, [SolH] = @P10, [SolOther] = @P11, [SolD] = @P12, " & _
                "[SolPay] = @P13, [SolRet] = @P14, [MVAT] = @P15, [Discount] = @P16, [Money] = @P17, [RMoney] = @P18, [SolM] = @P19, " & _
                "[NumCode] = @P20, [Code] = @P21, [Name] = @P22, [NCustomer] = @P23, [CCode] = @P24, [Customer] = @P25, " & _
                "[TSale] = @P26, [TSaleE] = @P27, [TPay] = @P28, [TPayE] = @P29, [PayTime] = @P30, [Note] = @P31, [SalesMan] = @P32, " & _
                "[Audit] = @P33, [SP] = @P34, [Send] = @P35, [SSend] = @P36, [SSendE] = @P37, [UserName] = @P38, [LastDate] = @P39 " & _
                "Where [Number] = @P40", _
                NumB, Format(SDate.Value, S_Date), NumInv.Text, NumOrder.Text, NumQ, CodeInv, _
                To_Arabic(NoInv.Text), NoInv.Text, Val(Total.Text), Val(SolNet.Text), Val(SolH.Text), Val(SolOther.Text), Val(SolD.Text), _
                Val(SolPay.Text), SS_SolRet, MVAT, Val(Discount.Text), SMoney.Text, RMoney.Text, Val(SolM.Text), _
                NumCode, SCode.Text, SName.Text, NCustomer, CCode.Text, Customer.Text, _
                To_Arabic(TSale.Text), TSale.Text, To_Arabic(TPay.Text), TPay.Text, Val(PayTime.Text), Note.Text, SalesMan.Text, _
                Audit.Checked, SP.Checked, Send, SDateP, To_English(SDateP), Users_UserName, Format(Now.Date, S_Date), NumRec)
        ' The pay kind is written for purchases (CodeInv 1) only.
        If CodeInv = 1 Then
            Run_Sql("UPDATE [Stock_F] SET [Pay] = @P0, [PayE] = @P1 Where [Number] = @P2", To_Arabic(Pay.Text), Pay.Text, NumRec)
        End If

        Majed()
        Me.Cursor = Cursors.Default
        ' The caption shows the user and the NumB that was read or kept for this invoice.
        Me.Text = "Products Invoice / " & Users_UserName & " - " & NumB
        Exit Sub
SaveFailed:
        Me.Cursor = Cursors.Default
        ' The original error number, source and description are raised again, so the caller sees
        ' the same error with the cursor already reset.
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ''' <summary>
    ''' One Stock_G line for row R of DG1 under the current NumRec and NumP.
    ''' </summary>
    Private Sub Insert_Stock_G(ByVal R As Integer, ByVal SDateP As String, ByVal SDateE As String, ByVal TypeE As String, _
                               ByVal Discount As Double, ByVal VAT As Double, ByVal UPrice As Double, ByVal Total As Double, _
                               ByVal TVAT As Double, ByVal SolRet As Double, ByVal Gather As Boolean)
        With DG1
            ' The caller must have loaded the row's item into DS.Tables("Stock_A"), because its
            ' Number is read from Rows(0). Qty goes through Val, so empty or non-numeric text
            ' stores 0.
            Run_Sql("INSERT INTO [Stock_G] ([Number], [Num], [Stock], [SGroup], [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], " & _
                    "[Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]) VALUES " & _
                    "(@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9, @P10, @P11, @P12, @P13, @P14, @P15, @P16, @P17, @P18, @P19, @P20, @P21, @P22, @P23)", _
                    NumRec, NumP, .Item(0, R).Value, .Item(1, R).Value, CInt(DS.Tables("Stock_A").Rows(0).Item("Number").ToString), _
                    .Item(2, R).Value, .Item(3, R).Value, .Item(5, R).Value, .Item(4, R).Value, .Item(15, R).Value, .Item(6, R).Value, .Item(7, R).Value, _
                    SDateP, SDateE, .Item(9, R).Value, TypeE, Discount, VAT, Val(.Item(8, R).Value), UPrice, Total, TVAT, SolRet, Gather)
        End With
    End Sub

    ''' <summary>
    ''' One ACC_E line for row R of DG2 under the current NumQ and j, on the account just read into
    ''' DS.Tables("ACC_A").
    ''' </summary>
    Private Sub Insert_ACC_E(ByVal R As Integer, ByVal FNum As Double, ByVal SMoney1 As String, ByVal SRMoney As String, _
                             ByVal tNCustomer As Integer, ByVal tCCode As String, ByVal tCustomer As String)
        With DG2
            ' The line is tied to ACC_D through NumQ. Abeer is always False and Type always 0.
            ' Debit and credit come from columns 0 and 1 through Val, and NumDoc from column 9 as
            ' SS_Save set it.
            Run_Sql("INSERT INTO [ACC_E] ([Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], " & _
                    "[Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]) VALUES " & _
                    "(@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9, @P10, @P11, @P12, @P13, @P14, @P15, @P16, @P17, @P18, @P19, @P20)", _
                    NumQ, j, SMoney1, SRMoney, FNum, CInt(DS.Tables("ACC_A").Rows(0).Item("Number").ToString), _
                    DS.Tables("ACC_A").Rows(0).Item("Code").ToString, DS.Tables("ACC_A").Rows(0).Item("Name").ToString, _
                    Val(.Item(0, R).Value), Val(.Item(1, R).Value), .Item(4, R).Value, False, "فواتير مواد", Val(.Item(10, R).Value), _
                    .Item(5, R).Value, Val(.Item(9, R).Value), 0, tNCustomer, tCCode, tCustomer, Format(SDate.Value, S_Date))
        End With
    End Sub
#End Region

#Region "Infor_Stock, Infor_ACC"

    ''' <summary>
    ''' Called on a right-click of an item line before its menu opens: puts the line's item, its
    ''' warehouse and, for users allowed to see it (as column 18), its balance in that unit into
    ''' the tooltip of the line's code cell.
    ''' </summary>
    Private Sub Infor_Stock(ByVal R As Integer)
        ' If Read_Balance or any other step fails, that statement is skipped, and the tooltip
        ' still gets the text built so far.
        On Error Resume Next
        Dim SInfo As String = DG1.Item(2, R).Value & " - " & DG1.Item(3, R).Value & vbCrLf & "Warehouse: " & DG1.Item(0, R).Value
        If Users_CheckL(Enum_CheckL.Balance_Stock) Then
            SInfo = SInfo & vbCrLf & "Balance: " & Read_Balance(DG1.Item(2, R).Value, DG1.Item(0, R).Value, DG1.Item(9, R).Value) & " " & DG1.Item(9, R).Value
        End If
        DG1.Item(2, R).ToolTipText = SInfo
    End Sub

    ''' <summary>
    ''' Called on a right-click of an entry line before its menu opens: puts the line's account and
    ''' its debits, credits and balance from ACC_A into the tooltip of the line's code cell.
    ''' </summary>
    Private Sub Infor_ACC(ByVal R As Integer)
        On Error Resume Next
        ' Read_Sql adds rows, so the table is cleared at the end to keep the next lookup's Rows(0)
        ' correct.
        Read_Sql("SELECT * FROM [ACC_A] Where [Code] = @P0", "ACC_A", DG2.Item(2, R).Value)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            With DS.Tables("ACC_A").Rows(0)
                ' The balance is debits less credits, rounded to Users_Digits. For example, Maden
                ' 700 and Daen 250 show 450 in the account's currency.
                DG2.Item(2, R).ToolTipText = .Item("Code").ToString & " - " & .Item("Name").ToString & vbCrLf & _
                    "Debits: " & Val(.Item("Maden").ToString) & "   Credits: " & Val(.Item("Daen").ToString) & vbCrLf & _
                    "Balance: " & Math.Round(Val(.Item("Maden").ToString) - Val(.Item("Daen").ToString), Users_Digits) & " " & .Item("Money").ToString
            End With
        End If
        DS.Tables("ACC_A").Clear()
    End Sub
#End Region

#Region "Commands"

    ''' <summary>
    ''' Data_Command, with Nothing bound as "".
    ''' </summary>
    Private Function Sql_Command(ByVal SQL As String, ByVal ParamArray Values() As Object) As Object
        ' The array is changed in place, so a Nothing value is bound as an empty string and never
        ' as a missing parameter.
        For I As Integer = 0 To Values.Length - 1
            If Values(I) Is Nothing Then Values(I) = ""
        Next
        Return Data_Command(SQL, Values)
    End Function

    Private Sub Run_Sql(ByVal SQL As String, ByVal ParamArray Values() As Object)
        ' The affected row count is discarded, so an UPDATE that matches no row passes silently.
        Sql_Command(SQL, Values).ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Adds the rows of SQL to DS.Tables(STable), as Read_To_DataSet does.
    ''' </summary>
    Private Sub Read_Sql(ByVal SQL As String, ByVal STable As String, ByVal ParamArray Values() As Object)
        ' DatabaseType picks the adapter that matches the command type from Data_Command. Any
        ' other value reads nothing and leaves the table as it was.
        If DatabaseType = DatabaseTypes.SQLServer Then
            Dim DA As New SqlClient.SqlDataAdapter(CType(Sql_Command(SQL, Values), SqlClient.SqlCommand))
            DA.Fill(DS, STable)
        ElseIf DatabaseType = DatabaseTypes.Access Then
            Dim DA As New OleDb.OleDbDataAdapter(CType(Sql_Command(SQL, Values), OleDb.OleDbCommand))
            DA.Fill(DS, STable)
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            Dim DA As New MySql.Data.MySqlClient.MySqlDataAdapter(CType(Sql_Command(SQL, Values), MySql.Data.MySqlClient.MySqlCommand))
            DA.Fill(DS, STable)
        End If
    End Sub
#End Region

End Class
