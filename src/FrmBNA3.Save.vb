' Saves an opening-inventory count from two grids: DG1 rows become item lines in Stock_G under a
' Stock_F header, and DG2 rows become account lines in ACC_E under an ACC_D header. S_Save is the
' entry point: it opens the connection, validates the form, decides whether the count is posted
' (Send) and calls SS_Save only while Ok is True. SS_Save creates either header when NumRec or
' NumQ is zero, creates unknown items and their Stock_V and Stock_W names, inserts the lines, then
' writes each header with the other's number. The two methods share Ok, Send, NumRec, NumQ, NumB,
' the counters i and j, and the DS data set, and every text value goes into SQL through SqlText.
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

    Private Sub SS_Save()
        ' A failing statement stops the save, reports the error and clears Ok, so the headers
        ' are not updated after a failed lookup or insert.
        On Error GoTo SaveFailed
        Cursor = Cursors.WaitCursor
        Dim SCODEN As String = "", MSBNO As String = "", S1 As String = "", S2 As String = ""
        Dim M, MBal As Double
        Dim SRow, ARow As Integer
        ' Runs with the current header numbers before any header is created or any line is
        ' inserted, so on a first save it receives zeros.
        RemoveItemsAndAccountsBalance(NumRec, NumQ, 0, 0)

        ' A zero NumRec means no Stock_F header exists yet, so an empty row is added and its
        ' Number is kept in NumRec for every later line and update.
        If NumRec = 0 Then
            Read_NumB_Stock_F("أول المدة", NumB, "")
            NumRec = Add_Rec_Empty(13, "Stock_F")
            Data_UpDate("Stock_F", "[NumB] = " & NumB & ", [CodeInv] = 5, [NoInv] = 'أول المدة', [NoInvE] = 'Opening Inventory'", " Where [Number] = " & NumRec)
        End If
        If NumQ = 0 Then
            ' The shared counter i is reused here as the NumB of the new ACC_D header; S2 is
            ' overwritten later for each row.
            Read_NumB_ACC_D("أول المدة", i, S2)
            NumQ = Add_Rec_Empty(12, "ACC_D")
            Data_UpDate("ACC_D", "[NumB] = " & i & ", [Code] = 10, [NoInv] = 'أول المدة', [NoInvE] = 'Opening Inventory'", " Where [Number] = " & NumQ)
        End If

        ' Lines are numbered only over rows that have a code, so with codes in rows 0 and 2 and a
        ' blank row 1 they get Num 1 and 2.
        j = 1
        With DG1
            For SRow = 0 To .RowCount - 1
                ' A row whose code cell is empty is skipped and does not use up a line number.
                If .Item(2, SRow).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, SRow).Value) & "'", "Stock_A", DS)
                    ' No item with this code exists, so the store named in column 0 and the group
                    ' named in column 1 are created when missing, then the item itself is added.
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        ' The empty table is cleared before it is reused for the next lookup.
                        DS.Tables("Stock_A").Clear()
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(.Item(0, SRow).Value) & "'", "Stock_V", DS)
                        If DS.Tables("Stock_V").Rows.Count = 0 Then
                            S1 = Read_SCode_Stock("Stock_V")
                            T_NumRec = Add_Rec_Empty(17, "Stock_V")
                            Data_UpDate("Stock_V", "[Code] = '" & SqlText(S1) & "', [Name] = '" & SqlText(.Item(0, SRow).Value) & "'", " Where [Number] = " & T_NumRec)
                        End If
                        DS.Tables("Stock_V").Clear()
                        Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(.Item(1, SRow).Value) & "'", "Stock_W", DS)
                        If DS.Tables("Stock_W").Rows.Count = 0 Then
                            S1 = Read_SCode_Stock("Stock_W")
                            T_NumRec = Add_Rec_Empty(17, "Stock_W")
                            Data_UpDate("Stock_W", "[Code] = '" & SqlText(S1) & "', [Name] = '" & SqlText(.Item(1, SRow).Value) & "'", " Where [Number] = " & T_NumRec)
                        Else
                            S1 = DS.Tables("Stock_W").Rows(0)("Code").ToString
                            T_NumRec = DS.Tables("Stock_W").Rows(0)("Number").ToString
                        End If
                        DS.Tables("Stock_W").Clear()
                        tNumInv = Add_Rec_Empty(1, "Stock_A")
                        Data_UpDate("Stock_A", "[Code] = '" & SqlText(.Item(2, SRow).Value) & "', " & _
                                               "[NameA] = '" & SqlText(.Item(3, SRow).Value) & "', " & _
                                               "[SGroup] = '" & SqlText(.Item(1, SRow).Value) & "', " & _
                                               "[Mensure] = '" & SqlText(.Item(6, SRow).Value) & "', " & _
                                               "[Color] = '" & SqlText(.Item(7, SRow).Value) & "', " & _
                                               "[Money] = '" & SqlText(SMoney.Text) & "', " & _
                                               "[RMoney] = '" & SqlText(RMoney.Text) & "', " & _
                                               "[Type1] = '" & SqlText(.Item(9, SRow).Value) & "', " & _
                                               "[Serial1] = '" & SqlText(.Item(4, SRow).Value) & "'", " Where [Number] = " & tNumInv)
                        ' The new item is read back so that its NameA and Number are in DS for the
                        ' name copy and the Stock_G insert below.
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, SRow).Value) & "'", "Stock_A", DS)
                    End If
                    ' A blank date in column 13 or 14 falls back to the form date, and both are
                    ' written in the S_Date format.
                    If .Item(13, SRow).Value = "" Then S1 = Format(SDate.Value, S_Date) Else S1 = Format(CDate(.Item(13, SRow).Value), S_Date)
                    If .Item(14, SRow).Value = "" Then S2 = Format(SDate.Value, S_Date) Else S2 = Format(CDate(.Item(14, SRow).Value), S_Date)
                    ' The stored item name replaces whatever was typed in column 3, and that
                    ' stored name goes into the Stock_G line.
                    .Item(3, SRow).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    ' MBal is reset for every row before it is passed to Add_Items_Balance.
                    MBal = 0
                    Add_Items_Balance("أول المدة", SMoney.Text, CDbl(SolM.Text), 0, Send, .Item(2, SRow).Value, .Item(0, SRow).Value, .Item(6, SRow).Value, .Item(7, SRow).Value, .Item(9, SRow).Value, Val(.Item(8, SRow).Value), Val(.Item(10, SRow).Value), Val(.Item(11, SRow).Value), MBal, NumRec, SDate.Value)

                    ' The line is linked to the Stock_F header by NumRec and to the item by its
                    ' Number. Qty, unit price and total come from columns 8, 10 and 11, while
                    ' Discount, VAT, TVAT and SolRet are written as zero.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", NumRec & ", " & j & ", '" & SqlText(.Item(0, SRow).Value) & "'," & " '" & SqlText(.Item(1, SRow).Value) & "', " & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" & SqlText(.Item(2, SRow).Value) & "', '" & SqlText(.Item(3, SRow).Value) & "', '" & SqlText(.Item(5, SRow).Value) & "', '" & SqlText(.Item(4, SRow).Value) & "', '" & SqlText(.Item(12, SRow).Value) & "', '" & SqlText(.Item(6, SRow).Value) & "', '" & SqlText(.Item(7, SRow).Value) & "', '" & SqlText(S1) & "', '" & SqlText(S2) & "', '" & SqlText(.Item(9, SRow).Value) & "', '', " & "0, 0, " & Val(.Item(8, SRow).Value) & ", " & Val(.Item(10, SRow).Value) & ", " & Val(.Item(11, SRow).Value) & ", 0, 0, " & Change_To_String(False))
                    ' The item table is emptied so the next row's lookup starts from an empty
                    ' table and its row count reflects only that lookup.
                    DS.Tables("Stock_A").Clear()
                    j = j + 1
                End If
            Next
        End With
        ' NumP rises for every row with a code, even when that code is not found in ACC_A, so
        ' lines for found codes A, X, B get Num 1 and 3.
        NumP = 1
        With DG2
            For ARow = 0 To .RowCount - 1
                If .Item(2, ARow).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(.Item(2, ARow).Value) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        ' A blank column 5 forces the document number in column 9 to zero. Those
                        ' two columns become SNumDoc and NumDoc in the insert.
                        If Trim(.Item(5, ARow).Value) = "" Then .Item(9, ARow).Value = 0
                        ' A blank currency, or the form's own currency, takes its rate from SolM
                        ' and its RMoney from the form, and that RMoney is also written back into
                        ' column 8.
                        If .Item(6, ARow).Value = "" Or .Item(6, ARow).Value = SMoney.Text Then
                            M = CDbl(SolM.Text)
                            MSBNO = SMoney.Text
                            SCODEN = RMoney.Text
                            .Item(8, ARow).Value = SCODEN
                        Else
                            M = .Item(7, ARow).Value
                            MSBNO = .Item(6, ARow).Value
                            SCODEN = .Item(8, ARow).Value
                        End If
                        ' Without a code the currency's RMoney is read from ACC_Y. If no row
                        ' matches, Rows(0) raises an error and the save ends at SaveFailed.
                        If SCODEN = "" Then
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(MSBNO) & "'", "ACC_Y", DS)
                            SCODEN = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                        End If
                        ' Debit (Maden) comes from column 0 and credit (Daen) from column 1. The
                        ' line carries rate M, the form date and the ACC_D header number NumQ.
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & NumP & ", '" & SqlText(MSBNO) & "', '" & SqlText(SCODEN) & "', " & M & ", " & DS.Tables("ACC_A").Rows(0)("Number").ToString & ", '" & SqlText(DS.Tables("ACC_A").Rows(0)("Code").ToString) & "', '" & SqlText(DS.Tables("ACC_A").Rows(0)("Name").ToString) & "', " & Val(.Item(0, ARow).Value) & ", " & Val(.Item(1, ARow).Value) & ", '" & SqlText(.Item(4, ARow).Value) & "', " & Change_To_String(False) & ", '', 0, '" & SqlText(.Item(5, ARow).Value) & "', " & Val(.Item(9, ARow).Value) & ", 0, 0, '', '', '" & SqlText(Format(SDate.Value, S_Date)) & "'")
                        ' The Else belongs to the inner If: when posting, a nonzero debit is sent
                        ' with True, otherwise the credit is sent with False.
                        If Send Then If Val(.Item(0, ARow).Value) <> 0 Then Make_HR(Val(.Item(0, ARow).Value), M, MSBNO, True, .Item(2, ARow).Value, NumQ, SDate.Value) Else Make_HR(Val(.Item(1, ARow).Value), M, MSBNO, False, .Item(2, ARow).Value, NumQ, SDate.Value)
                    End If
                    NumP = NumP + 1
                    ' All tables in DS are cleared, ready for the next account row.
                    DS.Clear()
                End If
            Next
        End With
        ' SCODEN is reused here for one of two status texts chosen by Send, and both headers store
        ' that text with its To_English form.
        If Send Then SCODEN = "مرحل" Else SCODEN = "غير مرحل"
        ' The ACC_D header stores NumRec as NumInv, and the Stock_F update below stores NumQ as
        ' NumRec, so each header points to the other.
        Data_UpDate("ACC_D", "[Date] = '" & SqlText(Format(SDate.Value, S_Date)) & "', [NumRec] = '" & SqlText(NumInv.Text) & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [Note] = '" & SqlText(Note.Text) & "', [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SqlText(SCODEN) & "', [SSendE] = '" & SqlText(To_English(SCODEN)) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & SqlText(Format(Now.Date, S_Date)) & "'", " Where [Number] = " & NumQ)
        Data_UpDate("Stock_F", "[Date] = '" & SqlText(Format(SDate.Value, S_Date)) & "', [NumInv] = '" & SqlText(NumInv.Text) & "', [NumRec] = " & NumQ & ", [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(Total.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NumCode] = " & NumCode & ", [Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text) & "', [TSale] = '" & SqlText(TSale.Text) & "', [TSaleE] = '" & SqlText(To_English(TSale.Text)) & "', [Note] = '" & SqlText(Note.Text) & "', [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SqlText(SCODEN) & "', [SSendE] = '" & SqlText(To_English(SCODEN)) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & SqlText(Format(Now.Date, S_Date)) & "'", " Where [Number] = " & NumRec)
        Majed()
        Cursor = Cursors.Default
        ' The window title shows the user and the NumB of the saved count.
        Text = "جرد كمية أول المدة / " & Users_UserName & " - " & NumB
        Exit Sub
SaveFailed:
        Ok = False
        DS.Clear()
        Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    ''' <summary>
    ''' IsRef asks for Ref(1) and Ref(2) to run after a successful save.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        ' A failing statement here moves on to the next one, while errors inside SS_Save go to its
        ' own handler, which clears Ok.
        On Error Resume Next
        Open_Net()
        ' Both grids are summed before the checks, so the Betwen test below sees the current
        ' totals.
        SumNumbers(1, False)
        SumNumbers(2, True)
        ' A zero NumCode means no opening-inventory account is chosen, and the save is refused.
        If NumCode = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال حساب بضاعة أول المدة", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
        ElseIf Val(Betwen.Text) <> 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون مساواة المجاميع", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
        Else
            ' A blank number skips Is_Older and allows the save, while a typed number lets
            ' Is_Older decide Ok.
            If Trim(NumInv.Text) = "" Then
                Ok = True
            Else
                Is_Older()
            End If
            If Ok Then
                If Not Users_Check(12) And Not Send Then
                    ' MsgBox returns 6 for Yes, 7 for No and 2 for Cancel. Without permission 37
                    ' the answer is taken as 7, so the count is saved but not posted.
                    If Users_Check(37) Then i = MsgBox("هل تريد ترحيل الجرد ؟", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle) Else i = 7
                    If i = 2 Then
                        Ok = False
                        ' Cancel closes the connection itself, because Exit Sub skips the
                        ' Close_Net at the end.
                        Close_Net()
                        Exit Sub
                    End If
                    Send = i = 6
                Else
                    ' When Users_Check(12) is true, or Send is already True, the count is always
                    ' posted with no question.
                    Send = True
                End If
                ' Ok is checked again after SS_Save because SaveFailed clears it, which skips the
                ' refresh below.
                If Ok Then SS_Save()
                If Ok Then
                    Majed()
                    MSolM = Val(SolM.Text)
                    Is_Save(2) = True
                    NumInv.Focus()
                    If IsRef Then
                        Ref(1)
                        Ref(2)
                    End If
                End If
            Else
                ' Reached when Is_Older leaves Ok false. Read_NumB_Stock_F is called with the
                ' typed number, and Ok stays false, so nothing is saved.
                MsgBox("رقم الجرد المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
                Read_NumB_Stock_F("أول المدة", NumB, NumInv.Text)
                NumInv.Focus()
                Ok = False
            End If
        End If
        Close_Net()
    End Sub

    Private Function SqlText(ByVal Value As Object) As String
        ' Null becomes an empty string and each single quote is doubled, so it's becomes it''s
        ' inside the quoted SQL literals.
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

End Class
