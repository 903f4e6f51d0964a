' Edits one invoice of three NoInv types as a header card and posts it as a balanced three-line
' ledger entry. Fill_Card loads a Stock_L record, or resets the card when there is none. The
' account fields turn codes and names into numbers through ACC_A lookups. S_Save checks both
' accounts and the invoice number, asks whether to post, and calls SS_Save. SS_Save writes the
' ACC_E lines through Add_Rec and updates the linked ACC_D and Stock_L rows. The fields NumRec,
' NumQ, NumCode and E_NumCode carry record identity between these steps, and Majed then sets which
' buttons are enabled.
Imports System.Data
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Public Class FrmSNA7
    ''' <summary>
    ''' Shared DataSet for Fill_Card, cleared once the card is loaded.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Ok is S_Save's result, read by CmdNew and CmdExit. Send says whether the invoice is posted.
    ''' </summary>
    Dim Ok, Send As Boolean
    ''' <summary>
    ''' Hidden lists kept parallel to SMoney by index, holding each currency's RMoney and SolM.
    ''' </summary>
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
    ''' <summary>
    ''' NumRec is the Stock_L record (0 for a new one) and NumQ is its linked ACC_D record. NumCode
    ''' and E_NumCode are the ACC_A numbers that SCode and E_Code resolve to.
    ''' </summary>
    Dim NumRec, NumCode, NumB, ACC_D_NumB, NumQ, i, E_NumCode As Integer

    Private Sub Fill_Card()
        On Error Resume Next
        ' Every field is reset before the read, so when no record is found the card is blank with
        ' the user's default currency and rate.
        Customer.Text = ""
        Note.Text = ""
        NumQ = 0
        CCode.Text = ""
        NumInv.Text = ""
        Total.Text = 0
        SDate.Value = Now.Date
        SMoney.Text = Users_Money1
        RMoney.Text = Users_RmzMoney1
        SP.Checked = False
        SalesMan.Text = ""
        Send = False
        NumCode = 0
        SCode.Text = ""
        SName.Text = ""
        NumB = 0
        SolM.Text = Users_SolM1
        NoInv.Text = tNoInv
        ACC_D_NumB = 0
        SolNet.Text = 0
        SolH.Text = 0
        Discount.Text = 0

        ' NumRec 0 matches no row and leads to the new-card branch.
        Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & NumRec, "Stock_L", DS)
        If DS.Tables("Stock_L").Rows.Count() > 0 Then
            NumB = DS.Tables("Stock_L").Rows(0).Item("NumB").ToString
            NumQ = DS.Tables("Stock_L").Rows(0).Item("NumRec").ToString
            NumInv.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
            NoInv.Text = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
            SDate.Value = DS.Tables("Stock_L").Rows(0).Item("Date").ToString
            NumCode = DS.Tables("Stock_L").Rows(0).Item("NumCode").ToString
            SName.Text = DS.Tables("Stock_L").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_L").Rows(0).Item("Code").ToString
            SMoney.Text = DS.Tables("Stock_L").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("Stock_L").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            LRMoney.Text = DS.Tables("Stock_L").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString

            Customer.Text = DS.Tables("Stock_L").Rows(0).Item("Customer").ToString
            SalesMan.Text = DS.Tables("Stock_L").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_L").Rows(0).Item("Note").ToString

            Total.Text = DS.Tables("Stock_L").Rows(0).Item("Total").ToString
            Discount.Text = DS.Tables("Stock_L").Rows(0).Item("Discount").ToString
            SolH.Text = DS.Tables("Stock_L").Rows(0).Item("SolH").ToString
            SolNet.Text = DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString

            ' SP and Send are set from the stored text "True" or "False" through implicit
            ' conversion. Under On Error Resume Next a bad value leaves the default set above.
            SP.Checked = DS.Tables("Stock_L").Rows(0).Item("SP").ToString
            CCode.Text = DS.Tables("Stock_L").Rows(0).Item("CCode").ToString
            Send = DS.Tables("Stock_L").Rows(0).Item("Send").ToString
            Me.Text = "فاتورة / " & DS.Tables("Stock_L").Rows(0).Item("UserName").ToString & " - " & _
            DS.Tables("Stock_L").Rows(0).Item("NumB").ToString

            If NoInv.Text <> "مرتجع شراء" Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num] DESC", "ACC_E", DS)
            End If
            If DS.Tables("ACC_E").Rows.Count() > 0 Then
                E_Code.Text = DS.Tables("ACC_E").Rows(0).Item("Code").ToString
            End If
        Else
            ' A new card gets its numbers from Read_NumB_Stock_L, and the title marks it as new.
            Read_NumB_Stock_L(NoInv.Text, NumB, NumInv.Text)
            Me.Text = "فاتورة / " & Users_UserName & " - " & "جديد"
        End If

        DS.Clear()
        ' Majed runs after every load, so button states match the record just shown.
        Majed()
    End Sub

    ''' <summary>
    ''' Sets Ok True when no Stock_L row has this NoInv and NumInv, or when the first matching row
    ''' is this record. Otherwise Ok is False. Only the first row returned is checked.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.Parameters.Clear()
            GSQLCmd.CommandText = "Select [Number] from [Stock_L] Where [NoInv] = @NoInv And [NumInv] = @NumInv"
            GSQLCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            GDR = GSQLCmd.ExecuteReader()
            GDR.Read()
            If GDR.HasRows = False Then
                Ok = True
            Else
                ' When editing record 42, a match on 42 gives True. On a new card (NumRec 0), any
                ' match gives False.
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            ' Closing the reader and clearing the parameters leaves the shared command ready for
            ' its next use.
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.Parameters.Clear()
            ' Access parameters are positional (?), so the two AddWithValue calls must stay in the
            ' order NoInv, NumInv.
            AccessCmd.CommandText = "Select [Number] from [Stock_L] Where [NoInv] = ? And [NumInv] = ?"
            AccessCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            AccessDR = AccessCmd.ExecuteReader()
            AccessDR.Read()
            If AccessDR.HasRows = False Then
                Ok = True
            Else
                If AccessDR("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.Parameters.Clear()
            MySQLCmd.CommandText = "Select Number from Stock_L Where NoInv = @NoInv And NumInv = @NumInv"
            MySQLCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
            MySQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            MyDR = MySQLCmd.ExecuteReader()
            MyDR.Read()
            If MyDR.HasRows = False Then
                Ok = True
            Else
                If MyDR("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()
            MySQLCmd.Parameters.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Escapes text for embedding in SQL strings. MySQL uses MySqlHelper.EscapeString, and the
    ''' other databases double each quote, so O'Neil becomes O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then
            Return MySqlHelper.EscapeString(Value)
        End If
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Writes one ACC_E line of entry NumQ at position NumP. The two inserts share the same value
    ''' list and differ only in the order of [Maden] and [Daen] in the column list. TF True
    ''' therefore puts Amount in Maden, and False puts it in Daen, with 0 on the other side.
    ''' </summary>
    Private Sub Add_Rec(ByVal Amount As Double, ByVal Code1 As String, ByVal Name1 As String, _
                        ByVal NumCode1 As Integer, ByVal TF As Boolean)
        ' A failing statement is skipped and the line goes on with the next one. The first error is
        ' raised again at the end, for SS_Save to keep.
        On Error GoTo Rec_Err
        Dim sErr As String = ""
        If TF Then
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], " & _
           "[Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], " & _
           "[CCode], [Customer], [Date]", NumQ & ", " & NumP & ", '" & SqlText(SMoney.Text) & "', '" & SqlText(RMoney.Text) & _
           "', " & Val(SolM.Text) & ", " & NumCode1 & ", '" & SqlText(Code1) & "', '" & SqlText(Name1) & "', " & Amount & _
           ", 0, '" & SqlText(gStr) & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & _
           Format(SDate.Value, S_Date) & "'")
        Else
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], " & _
           "[Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], " & _
           "[CCode], [Customer], [Date]", NumQ & ", " & NumP & ", '" & SqlText(SMoney.Text) & "', '" & SqlText(RMoney.Text) & _
           "', " & Val(SolM.Text) & ", " & NumCode1 & ", '" & SqlText(Code1) & "', '" & SqlText(Name1) & "', " & Amount & _
           ", 0, '" & SqlText(gStr) & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & _
           Format(SDate.Value, S_Date) & "'")
        End If

        ' When posting, Make_HR is applied to the same side. A negative result only shows a
        ' warning naming the account, and the line stays written.
        If Send Then
            If TF Then
                If Make_HR(Amount, Val(SolM.Text), SMoney.Text, True, Code1, NumQ, SDate.Value) < 0 Then
                    MsgBox("تجاوز الحساب " & Code1 & " - " & Name1 & " اعتماده المخصص", _
                    MsgBoxStyle.Exclamation, STitle)
                End If
            Else
                If Make_HR(Amount, Val(SolM.Text), SMoney.Text, False, Code1, NumQ, SDate.Value) < 0 Then
                    MsgBox("تجاوز الحساب " & Code1 & " - " & Name1 & " اعتماده المخصص", _
                    MsgBoxStyle.Exclamation, STitle)
                End If
            End If
        End If
        On Error GoTo 0
        ' Raises the first error seen, so the caller learns the line was only partly written even
        ' though every statement was tried.
        If sErr <> "" Then Err.Raise(vbObjectError + 1, , sErr)
        Exit Sub
Rec_Err:
        ' Only the first error's text is kept. Resume Next then carries on with the statement
        ' after the one that failed.
        If sErr = "" Then sErr = Err.Description
        Resume Next
    End Sub

    Private Sub SS_Save()
        ' A failing statement is skipped and the save goes on with the next one. The first error is
        ' raised again at the end, for S_Save to show it and keep Ok False.
        On Error GoTo Save_Err
        Dim sErr As String = ""
        Me.Cursor = Cursors.WaitCursor
        Dim Audit As Boolean
        Dim Foun, SSend As String
        Foun = ""
        SSend = ""
        ' Runs before any new number is assigned, so on a new card it is called with NumRec and
        ' NumQ still 0.
        Call RemoveAccountsBalance(NumRec, NumQ, ACC_D_NumB, 0)

        If NumRec = 0 Then
            Read_NumB_Stock_L(NoInv.Text, NumB, "")
            ' Creates empty header rows for a new invoice. The Data_UpDate calls below fill them
            ' under the numbers returned.
            NumRec = Add_Rec_Empty(14, "Stock_L")
        End If
        If NumQ = 0 Then
            Read_NumB_ACC_D(NoInv.Text, ACC_D_NumB, Foun)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If

        ' gStr becomes the Note of every ACC_E line that Add_Rec writes.
        gStr = NoInv.Text

        ' Local Audit flag, True whenever CCode has text, saved to Stock_L.
        If CCode.Text = "" Then
            Audit = False
        Else
            Audit = True
        End If

        ' Purchase type: debit the counter account and SolH's account, and credit the SCode
        ' account with SolNet. With Discount 0, SolNet equals Total, so 950 + 50 = 1000. With
        ' Discount 5 on 1000, SolH is 50 and SolNet is 1050, so 1000 + 50 = 1050.
        If NoInv.Text = "فاتورة شراء" Then
            If Val(Discount.Text) = 0 Then
                NumP = 1
                Add_Rec(Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits), E_Code.Text, E_Name.Text, E_NumCode, True)
            Else
                NumP = 1
                Add_Rec(Val(Total.Text), E_Code.Text, E_Name.Text, E_NumCode, True)
            End If
            If Val(SolH.Text) <> 0 Then
                NumP = 2
                Add_Rec(Val(SolH.Text), Users_Code12, Users_Name12, Users_NumCode12, True)
            End If
            NumP = 3
            Add_Rec(Val(SolNet.Text), SCode.Text, SName.Text, NumCode, False)
        ElseIf NoInv.Text = "مرتجع شراء" Then
            NumP = 1
            Add_Rec(Val(SolNet.Text), SCode.Text, SName.Text, NumCode, True)
            If Val(SolH.Text) <> 0 Then
                NumP = 2
                Add_Rec(Val(SolH.Text), Users_Code12, Users_Name12, Users_NumCode12, False)
            End If
            If Val(Discount.Text) = 0 Then
                NumP = 3
                Add_Rec(Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits), E_Code.Text, E_Name.Text, E_NumCode, False)
            Else
                NumP = 3
                Add_Rec(Val(Total.Text), E_Code.Text, E_Name.Text, E_NumCode, False)
            End If
        ElseIf NoInv.Text = "فاتورة مصروف" Then
            If Val(Discount.Text) = 0 Then
                NumP = 1
                Add_Rec(Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits), E_Code.Text, E_Name.Text, E_NumCode, True)
            Else
                NumP = 1
                Add_Rec(Val(Total.Text), E_Code.Text, E_Name.Text, E_NumCode, True)
            End If
            If Val(SolH.Text) <> 0 Then
                NumP = 2
                Add_Rec(Val(SolH.Text), Users_Code12, Users_Name12, Users_NumCode12, True)
            End If
            NumP = 3
            Add_Rec(Val(SolNet.Text), SCode.Text, SName.Text, NumCode, False)
        End If

        ' SSend is a text form of Send, stored with an English copy from To_English.
        If Send Then
            SSend = "مرحل"
        Else
            SSend = "غير مرحل"
        End If

        ' The ACC_D header has equal Maden and Daen of SolNet. It points back to the invoice
        ' through NumInv = NumRec and stores the invoice's own number text in NumRec.
        Data_UpDate("ACC_D", "[NumB] = " & ACC_D_NumB & ", [Date] = '" & Format(SDate.Value, S_Date) & _
                    "', [NumRec] = '" & SqlText(NumInv.Text) & "', [NumInv] = " & NumRec & ", [Code] = 9" & _
                    ", [NoInv] = '" & SqlText(NoInv.Text) & "', [NoInvE] = '" & SqlText(To_English(NoInv.Text)) & _
                    "', [Maden] = " & Val(SolNet.Text) & ", [Daen] = " & Val(SolNet.Text) & _
                    ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & _
                    Val(SolM.Text) & ", [Note] = '" & SqlText(Note.Text) & "', [SP] = " & Change_To_String(SP.Checked) & _
                    ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SSend & "', [SSendE] = '" & _
                    To_English(SSend) & "', [UserName] = '" & SqlText(Users_UserName) & _
                    "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)

        ' Stock_L points to its ledger entry through NumRec = NumQ, the reverse of the ACC_D link
        ' above.
        Data_UpDate("Stock_L", "[NumB] = " & NumB & ", [Date] = '" & Format(SDate.Value, S_Date) & _
                    "', [NumInv] = '" & SqlText(NumInv.Text) & "', [NumRec] = " & NumQ & ", [NoInv] = '" & _
                    SqlText(NoInv.Text) & "', [NoInvE] = '" & SqlText(To_English(NoInv.Text)) & "', [Total] = " & _
                    Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & _
                    Val(SolH.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & _
                    SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & _
                    ", [NumCode] = " & NumCode & ", [Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & _
                    SqlText(SName.Text) & "', [Customer] = '" & SqlText(Customer.Text) & "', [Note] = '" & SqlText(Note.Text) & _
                    "', [CCode] = '" & SqlText(CCode.Text) & "', [SalesMan] = '" & SqlText(SalesMan.Text) & _
                    "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send) & _
                    ", [Audit] = " & Change_To_String(Audit) & ", [SSend] = '" & SSend & _
                    "', [SSendE] = '" & To_English(SSend) & "', [UserName] = '" & _
                    SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                    " Where [Number] = " & NumRec)

        Me.Cursor = Cursors.Default
        Me.Text = "فاتورة / " & Users_UserName
        On Error GoTo 0
        If sErr <> "" Then Err.Raise(vbObjectError + 1, , sErr)
        Exit Sub
Save_Err:
        If sErr = "" Then sErr = Err.Description
        Resume Next
    End Sub

    ''' <summary>
    ''' Saves only when both accounts have resolved to numbers. Every path after Open_Net ends in
    ''' Close_Net, and Ok tells the caller whether the save finished.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Open_Net()
        If NumCode = 0 Then
            MsgBox("لا تستطيع الحفظ والترحيل دون إدخال الحساب", _
            MsgBoxStyle.Exclamation, STitle)
            SCode.Focus()
            Ok = False
        ElseIf E_NumCode = 0 Then
            MsgBox("لا تستطيع الحفظ والترحيل دون إدخال الحساب المقابل", _
            MsgBoxStyle.Exclamation, STitle)
            E_Code.Focus()
            Ok = False
        Else
            ' A blank invoice number skips the duplicate check. Otherwise Is_Older sets Ok.
            If Trim(NumInv.Text) = "" Then
                Ok = True
            Else
                Is_Older()
            End If
            If Ok Then
                ' With Users_Check(12) off and the invoice not yet posted, the user is asked only
                ' when Users_Check(37) is on, and otherwise it stays unposted. In every other case
                ' it is posted.
                If Users_Check(12) = False And Send = False Then
                    If Users_Check(37) = True Then
                        ' OkCancel (1) plus AbortRetryIgnore (2) adds up to 3, the Yes/No/Cancel
                        ' buttons, which is why Cancel and Yes are tested below.
                        i = MsgBox("هل تريد ترحيل الفاتورة ؟", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + _
                        MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton1, STitle)
                    Else
                        i = MsgBoxResult.No
                    End If

                    ' Cancel sets Ok False, so CmdNew and CmdExit keep the card open.
                    If i = MsgBoxResult.Cancel Then
                        Ok = False
                        Close_Net()
                        Exit Sub
                    ElseIf i = MsgBoxResult.Yes Then
                        Send = True
                    Else
                        Send = False
                    End If
                Else
                    Send = True
                End If
                If Ok Then
                    ' Clears Err first, so the check after the call sees only the error SS_Save
                    ' raised.
                    Err.Clear()
                    Call SS_Save()
                    If Err.Number <> 0 Then
                        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                        Ok = False
                        Call Close_Net()
                        Exit Sub
                    End If
                    Majed()
                    Is_Save(13) = True
                    NumInv.Focus()
                End If
            Else
                ' The number is already in use by another record, so a fresh one is read in and Ok
                ' is False. The user has to save again.
                MsgBox("رقم الفاتورة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", _
                       MsgBoxStyle.Exclamation, STitle)
                Read_NumB_Stock_L(NoInv.Text, NumB, NumInv.Text)
                NumInv.Focus()
                Ok = False
            End If
        End If
        Close_Net()
    End Sub

    ''' <summary>
    ''' Locks editing once the date passes SDate plus Users_ACC_T_Num3 - 1 days. With a value of 3
    ''' and an invoice dated day 1, day 3 is the last editable day. Users with the
    ''' Can_Sell_Price_Less_BuyPrice right are not locked.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(13) = True And Val(Users_ACC_T_Num3) > 0 Then
            Dim Nd1 As Date = SDate.Value
            Nd1 = DateAdd("D", Val(Users_ACC_T_Num3) - 1, Nd1)
            If Now.Date > Nd1 Then
                New_Edit(13) = False
            End If
        End If

        Button1.Enabled = True
        CmdSave.Enabled = New_Edit(13)
        CmdNew.Enabled = Users_CheckL(123)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)

        ' There is no ledger entry to open until NumQ is set, and no record for Button1 until
        ' NumRec is set.
        If NumQ = 0 Then
            CmdMaster.Enabled = False
        End If
        If NumRec = 0 Then
            Button1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Ok starts True. A Yes answer saves first, and a failed save leaves the current card in
    ''' place.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + _
                    MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton1, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            ' Same combined message-box style as in S_Save. Cancel leaves the card, Yes saves, and
            ' No discards and starts a new card.
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then
                S_Save()
            End If
        End If

        If Ok Then
            New_Edit(13) = True
            NumRec = 0
            Fill_Card()
            NumInv.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    ''' <summary>
    ''' Opens the ledger entry NumQ through T_NumRec. Users_Check(10) makes it modeless.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim D As New FrmQNA1
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            D.Show(Me)
        Else
            D.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmSEA4 on this record and passes on whether it may be edited.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If NumRec <> 0 Then
            Dim D As New FrmSEA4
            New_Edit(15) = New_Edit(13)
            T_NumRec = NumRec
            D.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Answer As Integer
        ' Asks only when saving is possible and Users_Check(3) is on. After a Yes, the form closes
        ' only if the save left Ok True. No closes it without saving.
        If CmdSave.Enabled And Users_Check(3) Then
            Answer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton1 + _
                   MsgBoxStyle.AbortRetryIgnore, STitle)

            If Answer = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If Answer = MsgBoxResult.Yes Then
                    S_Save()
                End If
                Me.Cursor = Cursors.Default
                If Ok Then
                    Me.Close()
                End If
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shortcut keys focus a button and send Enter to it, so its Click handler runs with the same
    ''' checks as a mouse click.
    ''' </summary>
    Private Sub FrmSNA7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmSNA7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the salesman and customer suggestions from earlier rows whose NoInvE is 'Expenses
        ' Invoice'.
        Read_Text_Where(SalesMan, "Stock_L", "SalesMan", " Where NoInvE = 'Expenses Invoice'")
        Read_Text_Where(Customer, "Stock_L", "Customer", " Where NoInvE = 'Expenses Invoice'")

        ' The SolH, SolNet and Discount fields and their labels are shown only when
        ' Users_Check(17) is on.
        SolH.Visible = Users_Check(17)
        SolNet.Visible = Users_Check(17)
        Discount.Visible = Users_Check(17)
        Label12.Visible = Users_Check(17)
        Label13.Visible = Users_Check(17)
        Label14.Visible = Users_Check(17)

        ' The currency list and its parallel lists must be filled before Fill_Card sets SMoney.
        Read_Money(SMoney, LRMoney, LSolM)

        NumRec = T_NumRec
        Call Fill_Card()
    End Sub

    ''' <summary>
    ''' Sets the counter account code for the type and the SP choice, which triggers the E_Code
    ''' lookup. The salesman and customer fields are shown only for the expense type.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        If NoInv.Text = "فاتورة شراء" Then
            If SP.Checked Then
                E_Code.Text = Users_Code9
            Else
                E_Code.Text = Users_Code5
            End If
            GroupBox4.Text = " حساب المشتريات "
            Label10.Visible = False
            Label11.Visible = False
            SalesMan.Visible = False
            Customer.Visible = False
        ElseIf NoInv.Text = "مرتجع شراء" Then
            If SP.Checked Then
                E_Code.Text = Users_Code9
            Else
                E_Code.Text = Users_Code6
            End If
            GroupBox4.Text = " حساب مردودات المشتريات "
            Label10.Visible = False
            Label11.Visible = False
            SalesMan.Visible = False
            Customer.Visible = False
        ElseIf NoInv.Text = "فاتورة مصروف" Then
            E_Code.Text = Users_Code15
            GroupBox4.Text = " حساب المصاريف العامة "
            Label10.Visible = True
            Label11.Visible = True
            SalesMan.Visible = True
            Customer.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Repeats the type rules, so changing SP switches the counter account just as changing the
    ''' type does.
    ''' </summary>
    Private Sub SP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SP.CheckedChanged
        If NoInv.Text = "فاتورة شراء" Then
            If SP.Checked Then
                E_Code.Text = Users_Code9
            Else
                E_Code.Text = Users_Code5
            End If
            GroupBox4.Text = " حساب المشتريات "
            Label10.Visible = False
            Label11.Visible = False
            SalesMan.Visible = False
            Customer.Visible = False
        ElseIf NoInv.Text = "مرتجع شراء" Then
            If SP.Checked Then
                E_Code.Text = Users_Code9
            Else
                E_Code.Text = Users_Code6
            End If
            GroupBox4.Text = " حساب مردودات المشتريات "
            Label10.Visible = False
            Label11.Visible = False
            SalesMan.Visible = False
            Customer.Visible = False
        ElseIf NoInv.Text = "فاتورة مصروف" Then
            E_Code.Text = Users_Code15
            GroupBox4.Text = " حساب المصاريف العامة "
            Label10.Visible = True
            Label11.Visible = True
            SalesMan.Visible = True
            Customer.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps the hidden lists on the same index as SMoney, so the rate and symbol follow the chosen
    ''' currency.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' Zero or blank becomes 1. Setting the text runs this handler once more, and Val then
        ' gives 1, so it stops.
        If Val(SolM.Text) = 0 Then
            SolM.Text = 1
        End If
    End Sub

    ''' <summary>
    ''' With Discount 0, net equals Total and SolH is ignored. Otherwise a change to Total
    ''' recomputes SolH: Total 200 at 5 gives SolH 10 and net 210. Writing SolH fires this handler
    ''' again with SolH as sender, and that pass only refreshes the net.
    ''' </summary>
    Private Sub Total_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                    Handles Total.TextChanged, SolH.TextChanged
        If Val(Discount.Text) = 0 Then
            SolNet.Text = Val(Total.Text)
        Else
            If sender Is Total Then
                SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
            End If
            SolNet.Text = Math.Round(Val(Total.Text) + Val(SolH.Text), Users_Digits)
        End If
    End Sub

    Private Sub Discount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Discount.TextChanged
        ' Changing SolH here fires Total_TextChanged through SolH.TextChanged, which refreshes the
        ' net.
        SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
    End Sub

    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' SQL Server compares NoName with the text 'False', while Access and MySQL use the
                ' bare literal.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            ' The first match sets NumCode and SName. No match clears both, which blocks saving
            ' until the code resolves.
            If DS.Tables("ACC_A").Rows.Count() > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = ""
                NumCode = 0
            End If
            DS.Clear()
        Else
            SName.Text = ""
            NumCode = 0
        End If
    End Sub

    ''' <summary>
    ''' The name is looked up only while the code is empty. A match fills SCode, which runs
    ''' SCode_TextChanged. Writing SName from the code lookup does nothing here because the code is
    ''' then set.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(SName.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(SName.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count() > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = 0
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub E_Code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles E_Code.TextChanged
        On Error Resume Next
        If E_Code.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(E_Code.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(E_Code.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            ' Fills the name and E_NumCode from the first match, or clears both, which S_Save then
            ' rejects.
            If DS.Tables("ACC_A").Rows.Count() > 0 Then
                E_Name.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                E_NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
            Else
                E_Name.Text = ""
                E_NumCode = 0
            End If
            DS.Clear()
        Else
            E_Name.Text = ""
            E_NumCode = 0
        End If
    End Sub

    Private Sub E_Name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles E_Name.TextChanged
        On Error Resume Next
        ' Same reverse lookup for the counter account, run only while E_Code is empty.
        If E_Name.Text <> "" And E_Code.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(E_Name.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(E_Name.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count() > 0 Then
                E_NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                E_Code.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                E_NumCode = 0
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                        Handles NumInv.KeyDown, Customer.KeyDown, RMoney.KeyDown, _
                                            Discount.KeyDown, SolM.KeyDown, Total.KeyDown, SolNet.KeyDown, _
                                                SolH.KeyDown, SP.KeyDown, SalesMan.KeyDown, SMoney.KeyDown, _
                                                    SDate.KeyDown, NoInv.KeyDown, CCode.KeyDown
        ' Enter moves focus to the next field, as Tab does.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim D As New FrmALA1
            tCode = SCode.Text
            tName = SName.Text
            i = D.ShowDialog(Me)
            If i = MsgBoxResult.Ok Or i = MsgBoxResult.Yes Then
                SCode.Text = D.DG.Item(1, D.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only once an account is resolved. With NumCode 0, Enter opens the picker,
        ' as F4 does.
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = 0)) And Users_CheckL(1) Then
            Dim D As New FrmALA1
            tCode = SCode.Text
            tName = SName.Text
            i = D.ShowDialog(Me)
            If i = MsgBoxResult.Ok Or i = MsgBoxResult.Yes Then
                SCode.Text = D.DG.Item(1, D.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub E_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles E_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim D As New FrmALA1
            tCode = E_Code.Text
            tName = E_Name.Text
            i = D.ShowDialog(Me)
            If i = MsgBoxResult.Ok Or i = MsgBoxResult.Yes Then
                E_Code.Text = D.DG.Item(1, D.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub E_Name_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles E_Name.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim D As New FrmALA1
            tCode = E_Code.Text
            tName = E_Name.Text
            i = D.ShowDialog(Me)
            If i = MsgBoxResult.Ok Or i = MsgBoxResult.Yes Then
                E_Code.Text = D.DG.Item(1, D.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub NumInv_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                                                Handles NumInv.KeyPress, Customer.KeyPress, Note.KeyPress, _
                                                                    SalesMan.KeyPress, E_Code.KeyPress, SName.KeyPress, RMoney.KeyPress, E_Name.KeyPress
        ' Typing a single quote is blocked in these text fields.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress
        ' SCode accepts only backspace (8), minus (45) and the digits 0–9 (48–57).
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, Total.KeyPress, _
                  SolH.KeyPress, SolNet.KeyPress, Discount.KeyPress
        ' The amount fields also accept the decimal point (46).
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or _
                                                       (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                                                                                    Handles Label9.MouseDown, Label7.MouseDown
        ' The menu appears only for a resolved account. T_NumRec and tCode are set for the forms
        ' the menu opens.
        If NumCode = 0 Then
            Exit Sub
        End If

        If e.Button = MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True
            ToolStripSeparator12.Visible = True

            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_NumRec = NumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim D As New FrmANA1
        ' Resets the shared flags before opening the account form, with editing allowed by
        ' Users_CheckL(2).
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) Then
            D.Show(Me)
        Else
            D.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim D As New FrmAAA2
        If Users_Check(10) Then
            D.Show(Me)
        Else
            D.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
        ' Opens FrmSEA3 for this invoice with its number and date, and only after the invoice has
        ' a record.
        If NumRec <> 0 Then
            Dim D As New FrmSEA3
            tNumInv = NumRec
            F_Date = SDate.Value
            CardG_SP = True
            D.ShowDialog(Me)
        End If
    End Sub

End Class
