' Saves a summary invoice that has two grids. DG1 holds item lines and DG2 holds account entries.
' S_Save checks the totals and asks whether the invoice is posted, then calls SS_Save. SS_Save
' writes an item header in Stock_L and an entry header in ACC_D and links each header to the
' other. When Send is set, it also posts each account row to balances. Majed recomputes which
' buttons the user may use, both after a save and when editing stops. Sum_Qty keeps quantity, unit
' price and total consistent in DG1. Every SQL string passes its text values through SqlText.
Partial Public Class FrmSNE6
    Inherits System.Windows.Forms.Form

    Private Sub SS_Save()
        ' A failed insert or update stops the save before the later steps and both header
        ' updates, and Ok is set False so the caller does not treat the invoice as saved.
        On Error GoTo SaveError
        'تحويل المؤشر إلى العمليات الحسابية
        Cursor = Cursors.WaitCursor
        Dim SS As String, SMoneyH As String, CurMoney As String
        SS = "" : SMoneyH = "" : CurMoney = ""
        Dim CurSolM As Double = 0
        ' j numbers only the rows actually written, so Stock_M lines stay consecutive (1, 2, 3)
        ' even when blank grid rows are skipped.
        j = 1
        'حذف الارصدة السابقة
        SolD.Text = RemoveAccountsBalance(NumRec, NumQ, ACC_D_NumB, Val(SolD.Text))
        ' SolD is what the Stock_L update later writes. It is the figure returned after removing
        ' previous balances, plus the current discount.
        SolD.Text = Val(SolD.Text) + Val(Discount.Text)
        Dim X As Integer, m As Integer
        'حفظ الاصناف في جدول الاصناف
        If NumRec = 0 Then
            Read_NumB_Stock_L(NoInv.Text, NumB, "")
            NumRec = Add_Rec_Empty(14, "Stock_L")
        End If
        If NumQ = 0 Then
            Read_NumB_ACC_D(NoInv.Text, ACC_D_NumB, SS)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If
        With DG1
            For X = 0 To .RowCount - 1
                ' DG1 columns are 0 name, 1 quantity, 2 unit price, 3 note and 4 total. A row with
                ' no name is not saved.
                If .Item(0, X).Value <> "" Then
                    Data_Insert("Stock_M", "[Number], [Num], [Name], [Qty], [UPrice], [Total], [Note]", _
                    NumRec & ", " & j & ", '" & SqlText(.Item(0, X).Value) & "', " & _
                    Val(.Item(1, X).Value) & ", " & _
                    Val(.Item(2, X).Value) & ", " & _
                    Val(.Item(4, X).Value) & ", '" & _
                    SqlText(.Item(3, X).Value) & "'")
                    j = j + 1
                End If
            Next
        End With
        'حفظ الحسابات والارصدة في جدول الاصناف التفصيلي
        j = 1
        With DG2
            For m = 0 To .RowCount - 1
                If .Item(2, m).Value <> "" Then
                    ' Rows whose code matches no ACC_A account are not written, but j still
                    ' advances for them at the end of the row.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(.Item(2, m).Value) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        ' Column 9 is stored as NumInv in ACC_E. It is 0 when the row has no
                        ' invoice reference in column 5 and the item header number otherwise.
                        If Trim(.Item(5, m).Value) = "" Then .Item(9, m).Value = 0
                        If Trim(.Item(5, m).Value) <> "" Then .Item(9, m).Value = NumRec
                        ' A row with no currency, or with the header currency, uses the header
                        ' rate and writes the header's RMoney into column 8. For example, SMoney
                        ' "USD" with SolM 3.75 applies 3.75. A row in another currency uses its
                        ' own rate from column 7 and its own column 8.
                        If .Item(6, m).Value = "" Or .Item(6, m).Value = SMoney.Text Then
                            CurSolM = SolM.Text
                            CurMoney = SMoney.Text
                            SMoneyH = RMoney.Text
                            .Item(8, m).Value = SMoneyH
                        Else
                            CurSolM = .Item(7, m).Value
                            CurMoney = .Item(6, m).Value
                            SMoneyH = .Item(8, m).Value
                        End If
                        ' When no RMoney is known, it is taken from the first ACC_Y row for that
                        ' currency. If no such row exists, Rows(0) raises an error and control
                        ' jumps to SaveError.
                        If SMoneyH = "" Then
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(CurMoney) & "'", "ACC_Y", DS)
                            SMoneyH = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                        ' Only the invoice's own account (SCode) carries the customer number, code
                        ' and name. Other accounts are stored with 0 and empty strings.
                        If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text Then
                            'حفظ الارصدة التفصيلية
                            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & j & ", '" & SqlText(CurMoney) & "', '" & SqlText(SMoneyH) & "', " & CurSolM & ", " & _
                            DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', '" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " & _
                            Val(.Item(0, m).Value) & ", " & Val(.Item(1, m).Value) & ", '" & SqlText(.Item(4, m).Value) & "', " & Change_To_String(False) & ", 'Invoices', " & _
                            Val(.Item(10, m).Value) & ", '" & SqlText(.Item(5, m).Value) & "', " & Val(.Item(9, m).Value) & ", 0, " & NCustomer & ", '" & SqlText(CCode.Text) & "', '" & SqlText(Customer.Text) & "', '" & _
                             Format(SDate.Value, S_Date) & "'")
                        Else
                            'حفظ الارصدة التفصيلية
                            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & j & ", '" & SqlText(CurMoney) & "', '" & SqlText(SMoneyH) & "', " & CurSolM & ", " & _
                            DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Code").ToString) & "', '" & SqlText(DS.Tables("ACC_A").Rows(0).Item("Name").ToString) & "', " & _
                            Val(.Item(0, m).Value) & ", " & Val(.Item(1, m).Value) & ", '" & SqlText(.Item(4, m).Value) & "', " & Change_To_String(False) & ", 'Invoices', " & _
                            Val(.Item(10, m).Value) & ", '" & SqlText(.Item(5, m).Value) & "', " & Val(.Item(9, m).Value) & ", 0, 0, '', '', '" & _
                             Format(SDate.Value, S_Date) & "'")
                        End If
                        ' Posting happens only for confirmed invoices. A nonzero debit in column 0
                        ' is posted as a debit (True); otherwise the credit in column 1 is posted
                        ' (False).
                        If Send = True Then
                            ' The customer balance is posted too, but only for the main account
                            ' row and only when a customer is chosen.
                            If DS.Tables("ACC_A").Rows(0).Item("Code").ToString = SCode.Text And NCustomer <> 0 Then
                                If Val(.Item(0, m).Value) <> 0 Then
                                    Make_HR_A(Val(.Item(0, m).Value), CurSolM, CurMoney, True, CCode.Text, NumQ, SDate.Value)
                                Else
                                    Make_HR_A(Val(.Item(1, m).Value), CurSolM, CurMoney, False, CCode.Text, NumQ, SDate.Value)
                                End If
                            End If
                            If Val(.Item(0, m).Value) <> 0 Then
                                ' A negative result from Make_HR produces a credit-limit warning.
                                ' The save continues after the warning.
                                If Make_HR(Val(.Item(0, m).Value), CurSolM, CurMoney, True, .Item(2, m).Value, NumQ, SDate.Value) < 0 Then MsgBox("The account " & .Item(2, m).Value & " - " & .Item(3, m).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                            Else
                                If Make_HR(Val(.Item(1, m).Value), CurSolM, CurMoney, False, .Item(2, m).Value, NumQ, SDate.Value) < 0 Then MsgBox("The account " & .Item(2, m).Value & " - " & .Item(3, m).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                            End If
                        End If
                    End If
                    j = j + 1
                    ' Clearing DS after each row keeps the next lookup's Rows(0) from reading an
                    ' earlier row's account or currency.
                    DS.Clear()
                End If
            Next
        End With
        ' The headers are updated after all details are written, and they point to each other:
        ' ACC_D.NumInv stores NumRec and Stock_L.NumRec stores NumQ. Both store the Arabic posting
        ' status in SSend and its English form in SSendE.
        If Send = True Then SS = "مرحل" Else SS = "غير مرحل"
        'Update Head
        Data_UpDate("ACC_D", "[NumB] = " & ACC_D_NumB & ", " & _
        "[Date] = '" & Format(SDate.Value, S_Date) & _
        "', [NumRec] = '" & SqlText(NumInv.Text) & "', " & _
        "[NumInv] = " & NumRec & ", " & _
        "[Code] = 9, " & _
        "[NoInvE] = '" & SqlText(NoInv.Text) & "', " & _
        "[NoInv] = '" & SqlText(To_Arabic(NoInv.Text)) & "', " & _
        "[Maden] = " & Val(Maden.Text) & ", " & _
        "[Daen] = " & Val(Daen.Text) & ", " & _
        "[Betwen] = " & Val(Betwen.Text) & ", " & _
        "[Money] = '" & SqlText(SMoney.Text) & "', " & _
        "[RMoney] = '" & SqlText(RMoney.Text) & "', " & _
        "[SolM] = " & Val(SolM.Text) & ", " & _
        "[Note] = '" & SqlText(Note.Text) & "', " & _
        "[SP] = " & Change_To_String(SP.Checked) & ", " & _
        "[Send] = " & Change_To_String(Send) & ", " & _
        "[SSend] = '" & SqlText(SS) & "', " & _
        "[SSendE] = '" & SqlText(To_English(SS)) & "', " & _
        "[UserName] = '" & SqlText(Users_UserName) & "', " & _
        "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
        " Where [Number] = " & NumQ)
        'Update Body
        Data_UpDate("Stock_L", "[NumB] = " & NumB & ", " & _
        "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
        "[NumInv] = '" & SqlText(NumInv.Text) & "', " & _
        "[NumRec] = " & NumQ & ", " & _
        "[NoInvE] = '" & SqlText(NoInv.Text) & "', " & _
        "[NoInv] = '" & SqlText(To_Arabic(NoInv.Text)) & "', " & _
        "[Total] = " & Val(Total.Text) & ", " & _
        "[SolNet] = " & Val(SolNet.Text) & ", " & _
        "[SolH] = " & Val(SolH.Text) & ", " & _
        "[SolD] = " & Val(SolD.Text) & ", " & _
        "[Discount] = " & Val(Discount.Text) & ", " & _
        "[Money] = '" & SqlText(SMoney.Text) & "', " & _
        "[RMoney] = '" & SqlText(RMoney.Text) & "', " & _
        "[SolM] = " & Val(SolM.Text) & ", " & _
        "[NumCode] = " & NumCode & ", " & _
        "[Code] = '" & SqlText(SCode.Text) & "', " & _
        "[Name] = '" & SqlText(SName.Text) & "', " & _
        "[NCustomer] = " & NCustomer & ", " & _
        "[CCode] = '" & SqlText(CCode.Text) & "', " & _
        "[Customer] = '" & SqlText(Customer.Text) & "', " & _
        "[Note] = '" & SqlText(Note.Text) & "', " & _
        "[SalesMan] = '" & SqlText(SalesMan.Text) & "', " & _
        "[Audit] = " & Change_To_String(Audit.Checked) & ", " & _
        "[SP] = " & Change_To_String(SP.Checked) & ", " & _
        "[Send] = " & Change_To_String(Send) & ", " & _
        "[SSend] = '" & SqlText(SS) & "', " & _
        "[SSendE] = '" & SqlText(To_English(SS)) & "', " & _
        "[UserName] = '" & SqlText(Users_UserName) & "', " & _
        "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
        " Where [Number] = " & NumRec)
        ' NumRec and NumQ are now nonzero, so Majed can enable the print and master buttons.
        Majed()
        Cursor = Cursors.Default
        Text = "Summary Invoice / " & Users_UserName & " - " & NumB
        Exit Sub
' An error here leaves Ok False, so S_Save closes the connection and skips its after-save steps.
' Rows written before the error are not removed.
SaveError:
        Cursor = Cursors.Default
        Ok = False
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    ''' <summary>
    ''' SS_Save never sets Ok to True, so S_Save must set it first. Errors here are ignored line by
    ''' line, so each check relies on the values already held in the form.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        Open_Net()
        ' Totals are recomputed first, so the NumCode and Betwen checks below see the current grid
        ' contents.
        SumNumbers(1, False)
        SumNumbers(2, True)
        If NumCode = 0 Then
            MsgBox("You cannot save, without the account entry", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
        ElseIf Val(Betwen.Text) <> 0 Then
            MsgBox("You cannot save, without equality total", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
        Else
            If Trim(NumInv.Text) = "" Then
                Ok = True
            Else
                ' Is_Older decides Ok for an existing invoice number. When it leaves Ok False, the
                ' branch at the end reports a duplicate number and reads a new one.
                Is_Older()
            End If
            If Ok = True Then
                ' Users without right 12 choose whether a draft is posted. Users with that right,
                ' and invoices already posted, are always saved as posted.
                If Users_Check(12) = False And Send = False Then
                    If Users_Check(37) = True Then
                        i = MsgBox("Do you want to confirm invoice ?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
                    Else
                        ' 7 is the value of MsgBoxResult.No. Without right 37 the prompt is
                        ' skipped and the invoice is saved unposted.
                        i = 7
                    End If
                    If i = MsgBoxResult.Cancel Then
                        Ok = False
                        Close_Net() : Exit Sub
                    ElseIf i = MsgBoxResult.Yes Then
                        Send = True
                    Else
                        Send = False
                    End If
                Else
                    Send = True
                End If
                If Ok = True Then
                    SS_Save()
                    If Ok = False Then Close_Net() : Exit Sub
                    Majed()
                    ' MSolM keeps the exchange rate that was just saved.
                    MSolM = Val(SolM.Text)
                    Is_Save(13) = True
                    NumInv.Focus()
                    If IsRef = True Then
                        Ref(1) : Ref(2)
                    End If
                End If
            Else
                MsgBox("Invoice number entry already exists, will be changed automatically, save again !", MsgBoxStyle.Exclamation, STitle)
                ' A new NumB is read for the same NoInv. The user must save again, and Ok stays
                ' False so no caller treats this attempt as a save.
                Read_NumB_Stock_L(NoInv.Text, NumB, NumInv.Text)
                NumInv.Focus()
                Ok = False
            End If
        End If
        Close_Net()
    End Sub

    Private Sub Majed()
        On Error Resume Next
        ' The edit window counts SDate as day one. For example, with Num3 = 3 and an invoice dated
        ' the 10th, editing is allowed through the 12th and saving is disabled from the 13th.
        ' Users allowed to sell below the buy price are exempt.
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(13) = True And Val(Users_ACC_T_Num3) > 0 Then
            Dim D As Date = SDate.Value
            D = DateAdd("D", Val(Users_ACC_T_Num3) - 1, D)
            If Now.Date > D Then New_Edit(13) = False
        End If
        CmdSave.Enabled = New_Edit(13)
        Audit.Enabled = Users_CheckL(130)
        CmdNew.Enabled = Users_CheckL(123)
        CmdPrint.Enabled = Users_CheckL(125)
        SP.Visible = Users_CheckL(126)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_CheckL(2)
        EditCustomer.Enabled = Users_CheckL(12)
        ' Print is disabled until the item header exists, and the master button until the entry
        ' header exists.
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
    End Sub

    Private Shared Function SqlText(ByVal Value As Object) As String
        ' Single quotes are doubled so text can sit inside a quoted SQL literal, for example
        ' O'Neil becomes O''Neil. A Nothing value becomes an empty string.
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If .Item(0, Row).Value <> "" Then
                ' When the total (column 4) was edited and the quantity is nonzero, the unit price
                ' is recalculated, for example 100 / 4 = 25. Any other edit recalculates the
                ' total, for example 3 × 2.5 = 7.5. Both results are rounded to Users_Digits.
                If Col = 4 And Val(.Item(1, Row).Value) <> 0 Then
                    .Item(2, Row).Value = Math.Round(Val(.Item(4, Row).Value) / Val(.Item(1, Row).Value), Users_Digits)
                Else
                    .Item(4, Row).Value = Math.Round(Val(.Item(1, Row).Value) * Val(.Item(2, Row).Value), Users_Digits)
                End If
                ' Both grids' sums are refreshed after a line changes.
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End With
    End Sub
End Class
