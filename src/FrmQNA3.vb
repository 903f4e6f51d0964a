' Edits one receipt or payment voucher. Form Load sets NumRec from T_NumRec and calls Fill_Card,
' which loads the ACC_D_E row into the controls. The TextChanged handlers turn typed codes into
' the record numbers NumCodeD, NumCode, NCustomer and NumInv. S_Save validates those numbers,
' checks for a duplicate receipt number and decides whether to post. It then calls SS_Save, which
' updates the ACC_D header, inserts the ACC_E line and, when Send is set, posts balances. Majed
' refreshes button rights after each load and save, and CmdPrint copies the screen into a local
' report database.
Imports System.Data.OleDb
Imports ADODB

Public Class FrmQNA3
    ''' <summary>
    ''' Scratch DataSet shared by every lookup on the form. Each reader fills its own named table
    ''' and clears it afterwards, so stale rows never carry over to the next lookup.
    ''' </summary>
    Dim DS As New DataSet

    ''' <summary>
    ''' Ok is the result flag passed along the save chain (S_Save, Is_Older, SS_Save) and read by
    ''' the New and Exit buttons. Send holds the posted state of the voucher being edited.
    ''' </summary>
    Dim Ok, Send As Boolean
    ''' <summary>
    ''' NumRec is the ACC_D Number of the open voucher, and 0 means not yet saved. NumCodeD, NumCode
    ''' and NCustomer hold the record numbers resolved for CodeD, SCode and CCode. NumInv holds the
    ''' Number of the linked document.
    ''' </summary>
    Dim NumRec, NumCodeD, NumCode, NCustomer, NumInv As Integer

    ''' <summary>
    ''' i is a scratch Integer reused for dialog results and for the number returned through
    ''' Read_NumB_ACC_D. Allow is set from the customer row and read by EditCustomer_Click.
    ''' </summary>
    Dim i, Allow As Integer
    ''' <summary>
    ''' Hidden lists, never placed on the form. Read_Money fills them in parallel with SMoney, so
    ''' the same index gives a currency's RMoney text and SolM value.
    ''' </summary>
    Dim LRMoney As New ListBox, LSolM As New ListBox

    ''' <summary>
    ''' Prepares a value for a quoted SQL literal by doubling single quotes, so "it's" becomes
    ''' "it''s". On MySql, backslashes are doubled first, so "a\b" becomes "a\\b". Nothing is
    ''' returned as an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        If DatabaseType = DatabaseTypes.MySql Then Value = Value.Replace("\", "\\")
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Shows the voucher NumRec, or a blank card when no row matches. MR True also resets the
    ''' header fields to the user's defaults. MR False keeps the current CodeD account, currency and
    ''' voucher kind for the next entry.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' Any failing line is skipped and the next one runs, so a missing column leaves its
        ' control at the reset value set above.
        On Error Resume Next
        If MR Then
            SolM.Text = Users_SolM1
            NoInv.Text = tNoInv
            NumCode = 0
            SCode.Text = ""
            SName.Text = ""
            CodeD.Text = Users_Code1
            NameD.Text = Users_Name1
            NCustomer = 0
            CCode.Text = ""
            Customer.Text = ""
            SMoney.Text = Users_Money1
            RMoney.Text = Users_RmzMoney1
        End If
        ' These fields are always cleared, whatever MR is, before the stored row, if any,
        ' overwrites them.
        SNumRec.Text = ""
        Amount.Text = 0
        NumInv = 0
        Audit.Checked = False
        Note.Text = ""
        Send = False
        Option1.Checked = True
        SNumDoc.Text = ""
        Notes.Text = ""
        SDate.Value = Now.Date
        NumB.Text = ""

        SP.Checked = False

        ' NumRec 0 matches no row, which sends a new voucher to the Else branch below.
        Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [Number] = " & NumRec, "ACC_D_E", DS)
        If DS.Tables("ACC_D_E").Rows.Count > 0 Then
            NumB.Text = DS.Tables("ACC_D_E").Rows(0).Item("NumB").ToString
            SNumRec.Text = DS.Tables("ACC_D_E").Rows(0).Item("NumRec").ToString
            SDate.Value = DS.Tables("ACC_D_E").Rows(0).Item("Date").ToString
            SMoney.Text = DS.Tables("ACC_D_E").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("ACC_D_E").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("ACC_D_E").Rows(0).Item("SolM").ToString
            ' Setting the hidden lists' Text selects the matching item, keeping their index in
            ' step with the stored currency.
            LRMoney.Text = DS.Tables("ACC_D_E").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("ACC_D_E").Rows(0).Item("SolM").ToString
            NoInv.Text = DS.Tables("ACC_D_E").Rows(0).Item("NoInv").ToString
            Notes.Text = DS.Tables("ACC_D_E").Rows(0).Item("Note").ToString
            Note.Text = DS.Tables("ACC_D_E").Rows(0).Item("E_Note").ToString
            ' Exactly one of Maden and Daen is non-zero for a saved voucher, so their sum recovers
            ' the amount. For example, Maden 0 and Daen 150 gives 150.
            Amount.Text = Val(DS.Tables("ACC_D_E").Rows(0).Item("Maden").ToString) + Val(DS.Tables("ACC_D_E").Rows(0).Item("Daen").ToString)

            SP.Checked = DS.Tables("ACC_D_E").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("ACC_D_E").Rows(0).Item("Audit").ToString
            Send = DS.Tables("ACC_D_E").Rows(0).Item("Send").ToString

            ' Assigning CodeD.Text fires CodeD_TextChanged, which looks up NumCodeD and NameD. The
            ' next two lines then overwrite them with the stored values, so the saved name wins
            ' over the current account name.
            CodeD.Text = DS.Tables("ACC_D_E").Rows(0).Item("CodeD").ToString
            NameD.Text = DS.Tables("ACC_D_E").Rows(0).Item("NameD").ToString
            NumCodeD = DS.Tables("ACC_D_E").Rows(0).Item("NumCodeD").ToString

            ' Same pattern as CodeD: the stored NumCode and Name replace whatever
            ' SCode_TextChanged resolved.
            SCode.Text = DS.Tables("ACC_D_E").Rows(0).Item("E_Code").ToString
            SName.Text = DS.Tables("ACC_D_E").Rows(0).Item("Name").ToString
            NumCode = DS.Tables("ACC_D_E").Rows(0).Item("NumCode").ToString

            CCode.Text = DS.Tables("ACC_D_E").Rows(0).Item("CCode").ToString
            Customer.Text = DS.Tables("ACC_D_E").Rows(0).Item("Customer").ToString
            NCustomer = DS.Tables("ACC_D_E").Rows(0).Item("NCustomer").ToString

            ' The option is set before SNumDoc.Text so that the lookup fired by
            ' SNumDoc_TextChanged reads the right stock table. Type 0 picks Option1, 1 picks
            ' Option3 and 3 picks Option4.
            If Val(DS.Tables("ACC_D_E").Rows(0).Item("NumDoc").ToString) <> 0 Then
                If Val(DS.Tables("ACC_D_E").Rows(0).Item("Type").ToString) = 0 Then
                    Option1.Checked = True
                Else
                    If Val(DS.Tables("ACC_D_E").Rows(0).Item("Type").ToString) = 1 Then
                        Option3.Checked = True
                    Else
                        If Val(DS.Tables("ACC_D_E").Rows(0).Item("Type").ToString) = 3 Then
                            Option4.Checked = True
                        End If
                    End If
                End If
            End If
            SNumDoc.Text = DS.Tables("ACC_D_E").Rows(0).Item("SNumDoc").ToString
            ' Set after SNumDoc.Text, so the stored document Number replaces the one the
            ' text-change lookup found.
            NumInv = DS.Tables("ACC_D_E").Rows(0).Item("NumDoc").ToString
            Me.Text = NoInv.Text & " / " & DS.Tables("ACC_D_E").Rows(0).Item("UserName").ToString

        Else
            ' A new voucher takes its numbers from Read_NumB_ACC_D, which receives SNumRec.Text
            ' and leaves the sequence number in i.
            Read_NumB_ACC_D(NoInv.Text, i, SNumRec.Text)
            NumB.Text = i
            Me.Text = NoInv.Text & " / " & Users_UserName & " - جديد"
        End If
        ' Empties every table in DS, including ACC_D_E, so the next read starts fresh.
        DS.Clear()
        Majed()
    End Sub

    ''' <summary>
    ''' Sets Ok False only when another ACC_D row with Code 2 already has this NoInv and receipt
    ''' number. No match, or a match on this voucher's own Number (an edit), sets Ok True. All three
    ''' database branches run the same parameterised query, and only the first returned row is
    ''' compared.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [ACC_D] Where [Code] = 2 And [NoInv] = @NoInv And [NumRec] = @NumRec"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
            GSQLCmd.Parameters.AddWithValue("@NumRec", SNumRec.Text)
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If Not GDR.HasRows Then
                Ok = True
            Else
                If GDR("Number") = NumRec Then
                    Ok = True
                Else
                    If GDR("Number") <> NumRec Then
                        Ok = False
                    End If
                End If
            End If
            GDR.Close()
            GSQLCmd.Parameters.Clear()

        Else
            If DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select [Number] From [ACC_D] Where [Code] = 2 And [NoInv] = ? And [NumRec] = ?"
                AccessCmd.Parameters.Clear()
                AccessCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
                AccessCmd.Parameters.AddWithValue("@NumRec", SNumRec.Text)
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If Not AccessDR.HasRows Then
                    Ok = True
                Else
                    If AccessDR("Number") = NumRec Then
                        Ok = True
                    Else
                        If AccessDR("Number") <> NumRec Then
                            Ok = False
                        End If
                    End If
                End If
                AccessDR.Close()
                AccessCmd.Parameters.Clear()

            Else
                If DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Number From ACC_D Where Code = 2 And NoInv = @NoInv And NumRec = @NumRec"
                    MySQLCmd.Parameters.Clear()
                    MySQLCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
                    MySQLCmd.Parameters.AddWithValue("@NumRec", SNumRec.Text)
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    If Not MyDR.HasRows Then
                        Ok = True
                    Else
                        If MyDR("Number") = NumRec Then
                            Ok = True
                        Else
                            If MyDR("Number") <> NumRec Then
                                Ok = False
                            End If
                        End If
                    End If
                    MyDR.Close()
                    MySQLCmd.Parameters.Clear()

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the voucher. It first gets a record number, then updates the ACC_D header for the
    ''' matching voucher kind and inserts one ACC_E line. If no error has occurred and Send is set,
    ''' it posts to the accounts. Only the receipt and payment kinds are written; any other NoInv
    ''' text leaves the record as created. Expects Open_Net to have been called by S_Save.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor

        ' Called before anything is written, with the current NumRec, which is 0 for a voucher not
        ' yet saved.
        RemoveMasterVouchersBalance(NumRec)

        ' A new voucher reserves a fresh sequence number and an empty ACC_D record. From here on
        ' NumRec identifies that record in both the update and the insert.
        If NumRec = 0 Then
            Read_NumB_ACC_D(NoInv.Text, i, "")
            NumB.Text = i
            NumRec = Add_Rec_Empty(12, "ACC_D")
        End If

        Dim SSend As String, Tp As Byte, Date_Time2 As String
        ' Clears any error raised above so that the check after the writes reflects only the
        ' update and insert.
        Err.Clear()
        If Send = True Then
            SSend = "مرحل"
        Else
            SSend = "غير مرحل"
        End If
        If NoInv.Text = "إيصال قبض" Then
            ' For a receipt, the header takes the amount in Maden and Betwen equals the amount.
            ' For example, 500 gives Maden 500, Daen 0 and Betwen 500.
            Data_UpDate("ACC_D", "[NoInv] = 'إيصال قبض', [NoInvE] = 'Receipt Voucher', [NumB] = " & Val(NumB.Text) & ", [Code] = 2, [Date] = '" & Format$(SDate.Value, S_Date) & _
            "', [NumRec] = '" & SqlText(SNumRec.Text) & _
            "', [Maden] = " & Val(Amount.Text) & _
            ", [Daen] = 0, [Betwen] = " & Val(Amount.Text) & _
            ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & _
            ", [CodeD] = '" & SqlText(CodeD.Text) & "', [NameD] = '" & SqlText(NameD.Text) & _
            "', [NumCodeD] = " & NumCodeD & _
            ", [Note] = '" & SqlText(Notes.Text) & _
            "', [SP] = " & Change_To_String(SP.Checked) & _
            ", [Audit] = " & Change_To_String(Audit.Checked) & _
            ", [Send] = " & Change_To_String(Send) & _
            ", [SSend] = '" & SqlText(SSend) & _
            "', [SSendE] = '" & SqlText(To_English(SSend)) & _
            "', [UserName] = '" & SqlText(Users_UserName) & _
            "', [LastDate] = '" & Format$(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

            ' SSend is reused here. It now holds the chosen document option's caption, and Tp
            ' holds the type code that Fill_Card maps back to an option. Without a resolved
            ' NumInv, the link is dropped and SNumDoc is cleared.
            If NumInv <> 0 And Option1.Checked = True Then
                SSend = Option1.Text
                Tp = 0
            Else
                If NumInv <> 0 And Option3.Checked = True Then
                    SSend = Option3.Text
                    Tp = 1
                Else
                    If NumInv <> 0 And Option4.Checked = True Then
                        SSend = Option4.Text
                        Tp = 3
                    Else
                        SSend = ""
                        Tp = 0
                        SNumDoc.Text = ""
                    End If
                End If
            End If
            ' The line mirrors the header: 21 columns with 21 values. Maden is 0 and Daen carries
            ' the amount, so a receipt of 500 is credited 500 to the SCode account. SNumInv stores
            ' the option caption, and NumDoc stores NumInv.
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumRec & ", 1, '" & SqlText(SMoney.Text) & "', '" & SqlText(RMoney.Text) & "', " & Val(SolM.Text) & _
            ", " & NumCode & ", '" & SqlText(SCode.Text) & "', '" & SqlText(SName.Text) & _
            "', 0, " & Val(Amount.Text) & ", '" & SqlText(Note.Text) & _
            "', " & Change_To_String(False) & _
            ", '" & SqlText(SSend) & "', 0, '" & SqlText(SNumDoc.Text) & _
            "', " & NumInv & _
            ", " & Tp & _
            ", " & NCustomer & _
            ", '" & SqlText(CCode.Text) & _
            "', '" & SqlText(Customer.Text) & _
            "', '" & Format$(SDate.Value, S_Date) & "'")

        Else
            If NoInv.Text = "إيصال دفع" Then
                ' For a payment, the amount goes to Daen and Betwen is its negative. For example,
                ' 200 gives Daen 200, Maden 0 and Betwen -200.
                Data_UpDate("ACC_D", "[NoInv] = 'إيصال دفع', [NoInvE] = 'Payment Voucher', [NumB] = " & Val(NumB.Text) & ", [Code] = 2, [Date] = '" & Format$(SDate.Value, S_Date) & _
                "', [NumRec] = '" & SqlText(SNumRec.Text) & _
                "', [Daen] = " & Val(Amount.Text) & _
                ", [Maden] = 0, [Betwen] = " & -Val(Amount.Text) & _
                ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & _
                ", [CodeD] = '" & SqlText(CodeD.Text) & "', [NameD] = '" & SqlText(NameD.Text) & _
                "', [NumCodeD] = " & NumCodeD & _
                ", [Note] = '" & SqlText(Notes.Text) & _
                "', [SP] = " & Change_To_String(SP.Checked) & _
                ", [Audit] = " & Change_To_String(Audit.Checked) & _
                ", [Send] = " & Change_To_String(Send) & _
                ", [SSend] = '" & SqlText(SSend) & _
                "', [SSendE] = '" & SqlText(To_English(SSend)) & _
                "', [UserName] = '" & SqlText(Users_UserName) & _
                "', [LastDate] = '" & Format$(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

                If NumInv <> 0 And Option1.Checked = True Then
                    SSend = Option1.Text
                    Tp = 0
                Else
                    If NumInv <> 0 And Option3.Checked = True Then
                        SSend = Option3.Text
                        Tp = 1
                    Else
                        If NumInv <> 0 And Option4.Checked = True Then
                            SSend = Option4.Text
                            Tp = 3
                        Else
                            SSend = ""
                            Tp = 0
                            SNumDoc.Text = ""
                        End If
                    End If
                End If
                ' The columns are listed Daen then Maden, so the 0 lands in Daen and the amount in
                ' Maden. That is the reverse of the receipt line.
                Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumRec & ", 1, '" & SqlText(SMoney.Text) & "', '" & SqlText(RMoney.Text) & "', " & Val(SolM.Text) & _
                ", " & NumCode & ", '" & SqlText(SCode.Text) & "', '" & SqlText(SName.Text) & _
                "', 0, " & Val(Amount.Text) & ", '" & SqlText(Note.Text) & _
                "', " & Change_To_String(False) & _
                ", '" & SqlText(SSend) & "', 0, '" & SqlText(SNumDoc.Text) & _
                "', " & NumInv & _
                ", " & Tp & _
                ", " & NCustomer & _
                ", '" & SqlText(CCode.Text) & _
                "', '" & SqlText(Customer.Text) & _
                "', '" & Format$(SDate.Value, S_Date) & "'")

            End If
        End If

        ' Any error swallowed during the writes stops the save here, before any posting. Ok False
        ' tells the caller the save failed.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            Ok = False
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Posting runs only for a voucher marked as sent. The date is passed as SDate.Value to
        ' Make_HR and Make_HR_A, and as the formatted Date_Time2 string to Ins_To_Pay.
        If Send = True Then
            Date_Time2 = Format$(SDate.Value, S_Date)
            ' The customer side is posted only when CCode resolved to a customer, that is when
            ' NCustomer is not 0. Its Boolean argument is False for a receipt and True for a
            ' payment.
            If NCustomer <> 0 Then
                If NoInv.Text = "إيصال قبض" Then
                    Make_HR_A(Val(Amount.Text), Val(SolM.Text), SMoney.Text, False, CCode.Text, NumRec, SDate.Value)
                Else
                    If NoInv.Text = "إيصال دفع" Then
                        Make_HR_A(Val(Amount.Text), Val(SolM.Text), SMoney.Text, True, CCode.Text, NumRec, SDate.Value)
                    End If
                End If
            End If
            If NoInv.Text = "إيصال قبض" Then
                ' For a receipt, CodeD is posted with True and SCode with False; a payment swaps
                ' them. Only the SCode call's return is checked: a result below zero shows the
                ' exceeded-limit warning naming SCode and SName.
                Make_HR(Val(Amount.Text), Val(SolM.Text), SMoney.Text, True, CodeD.Text, NumRec, SDate.Value)

                If Make_HR(Val(Amount.Text), Val(SolM.Text), SMoney.Text, False, SCode.Text, NumRec, SDate.Value) < 0 Then MsgBox("تجاوز الحساب " & SCode.Text & " - " & SName.Text & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)

                ' Passes the amount, document type and NumInv together with the voucher kind flag:
                ' True for a receipt, False for a payment.
                Ins_To_Pay(Val(Amount.Text), Tp, NumInv, True, Val(SolM.Text), NumRec, Date_Time2, SCode.Text, SName.Text, NumCode)
            Else
                If NoInv.Text = "إيصال دفع" Then
                    Make_HR(Val(Amount.Text), Val(SolM.Text), SMoney.Text, False, CodeD.Text, NumRec, SDate.Value)

                    If Make_HR(Val(Amount.Text), Val(SolM.Text), SMoney.Text, True, SCode.Text, NumRec, SDate.Value) < 0 Then MsgBox("تجاوز الحساب " & SCode.Text & " - " & SName.Text & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)

                    Ins_To_Pay(Val(Amount.Text), Tp, NumInv, False, Val(SolM.Text), NumRec, Date_Time2, SCode.Text, SName.Text, NumCode)
                End If
            End If
        End If
        Me.Cursor = Cursors.Default
        Me.Text = NoInv.Text & " / " & Users_UserName
    End Sub

    ''' <summary>
    ''' Save entry point for the Save, New and Exit paths. It requires both accounts to be resolved,
    ''' checks the receipt number for duplicates and settles Send before calling SS_Save. Every path
    ''' ends in Close_Net, matching the Open_Net at the start.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Open_Net()

        If NumCodeD = 0 Then
            MsgBox("لا تستطيع الحفظ والترحيل دون إدخال الحساب النقدي", MsgBoxStyle.Exclamation, STitle)
            CodeD.Focus()
            Ok = False
        Else
            If NumCode = 0 Then
                MsgBox("لا تستطيع الحفظ والترحيل دون إدخال الحساب المقابل", MsgBoxStyle.Exclamation, STitle)
                SCode.Focus()
                Ok = False
            Else
                ' A blank receipt number skips the duplicate check, since SS_Save will obtain one.
                If Trim(SNumRec.Text) = "" Then
                    Ok = True
                Else
                    Is_Older()
                End If
                If Ok = True Then
                    ' The prompt appears only while the voucher is still unposted and
                    ' Users_Check(12) is False. Without Users_Check(37) the answer is taken as No,
                    ' so the voucher is saved unposted. In every other case the voucher is posted.
                    If Users_Check(12) = False And Send = False Then
                        If Users_Check(37) = True Then
                            i = MsgBox("هل تريد ترحيل الإيصال ؟", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
                        Else
                            i = vbNo
                        End If
                        ' Cancel aborts the save with Ok False, so callers such as CmdNew and
                        ' CmdExit keep the form as it is.
                        If i = vbCancel Then
                            Ok = False
                            Close_Net()
                            Exit Sub
                        Else
                            If i = vbYes Then
                                Send = True
                            Else
                                Send = False
                            End If
                        End If
                    Else
                        Send = True
                    End If
                    If Ok = True Then
                        SS_Save()
                        ' Majed runs again because a saved voucher may now open its master form
                        ' and may fall outside the edit window.
                        Majed()
                        If Ok = True Then Is_Save(12) = True
                        SNumRec.Focus()
                    End If
                Else
                    ' On a duplicate, a new receipt number is fetched and shown, but nothing is
                    ' saved. The user must save again.
                    MsgBox("رقم الإيصال المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
                    Read_NumB_ACC_D(NoInv.Text, i, SNumRec.Text)
                    NumB.Text = i
                    SNumRec.Focus()
                    Ok = False
                End If
            End If
        End If
        Close_Net()
    End Sub

    ''' <summary>
    ''' Applies the user's rights to the buttons. It also enforces an edit window of
    ''' Users_ACC_T_Num3 days from the voucher date. For example, with a value of 3 and a date of
    ''' day D, ADate is D+2, so from D+3 onward New_Edit(12) becomes False and Save is disabled.
    ''' Users with Can_Sell_Price_Less_BuyPrice are exempt.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(12) = True And Val(Users_ACC_T_Num3) > 0 Then
            Dim ADate As Date
            ADate = SDate.Value
            ADate = DateAdd("D", Val(Users_ACC_T_Num3) - 1, ADate)
            If Now.Date > ADate Then
                New_Edit(12) = False
            End If
        End If
        CmdNew.Enabled = Users_CheckL(33)
        CmdPrint.Enabled = Users_CheckL(35)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        CmdSave.Enabled = New_Edit(12)

        Label12.Visible = Users_CheckL(6)
        Label13.Visible = Users_CheckL(6)
        Label14.Visible = Users_CheckL(6)

        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_CheckL(2)
        MoveCustomer.Enabled = Users_CheckL(153)
        ' An unsaved voucher has no record for FrmQNA1 to open.
        If NumRec = 0 Then CmdMaster.Enabled = False
    End Sub

    ''' <summary>
    ''' Prints the screen values. It copies them into the local Report\Report.mdb through ADODB,
    ''' reads three of its tables back into DataReportSet and hands that to Print_Crystal. The
    ''' amount is split for the words line. For example, with Amount "10.25" and SolO 100, s is "10"
    ''' and S1 is 0.25 × 100 = 25; NumberToArWord then converts each part.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim s As String = "", S1 As String = ""
        Dim Rs1 As Recordset = New Recordset
        ' The ACC_Y row for the selected currency supplies SolO for the fraction and PMoney for
        ' the Temp row. It stays in DS until the DS.Clear below.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(SMoney.Text) & "'", "ACC_Y", DS)
        If Amount.Text.Contains(".") Then
            s = Amount.Text.Substring(0, Amount.Text.IndexOf("."))
            S1 = Val(Amount.Text.Substring(Amount.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString)
        Else
            s = Val(Amount.Text)
        End If
        s = NumberToArWord(Val(s), True)
        S1 = NumberToArWord(Val(S1), True)

        ' State 1 is ADODB's open state, so a connection left open by an earlier print is closed
        ' before reopening.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        ' The four report tables are emptied, so each print holds exactly one voucher.
        dbTemp.Execute("Delete * From [Temp]")
        dbTemp.Execute("Delete * From [ACC_D]")
        dbTemp.Execute("Delete * From [ACC_E]")
        dbTemp.Execute("Delete * From [Constants]")

        ' Each block adds its row only when Open_Rec returns 0. Maden receives the amount for both
        ' receipt and payment vouchers.
        If Open_Rec(dbTemp, Rs1, "Select * From [ACC_D]") = 0 Then
            Rs1.AddNew()
            Rs1.Fields("Date").Value = SDate.Value
            Rs1.Fields("NumB").Value = NumB.Text
            Rs1.Fields("NumRec").Value = SNumRec.Text
            Rs1.Fields("NoInv").Value = NoInv.Text
            Rs1.Fields("NoInvE").Value = To_English(NoInv.Text)
            Rs1.Fields("Maden").Value = Val(Amount.Text)
            Rs1.Fields("Money").Value = SMoney.Text
            Rs1.Fields("RMoney").Value = RMoney.Text
            Rs1.Fields("SolM").Value = Val(SolM.Text)
            Rs1.Fields("CodeD").Value = CodeD.Text
            Rs1.Fields("NameD").Value = NameD.Text
            Rs1.Fields("Note").Value = Notes.Text
            Rs1.Update()
        End If
        If Open_Rec(dbTemp, Rs1, "Select * From [ACC_E]") = 0 Then
            Rs1.AddNew()
            Rs1.Fields("Money").Value = SMoney.Text
            Rs1.Fields("RMoney").Value = RMoney.Text
            Rs1.Fields("SolM").Value = Val(SolM.Text)
            Rs1.Fields("Code").Value = SCode.Text
            Rs1.Fields("Name").Value = SName.Text
            Rs1.Fields("Maden").Value = Val(Amount.Text)
            Rs1.Fields("Note").Value = Note.Text
            Rs1.Fields("SNumDoc").Value = SNumDoc.Text
            Rs1.Fields("CCode").Value = CCode.Text
            Rs1.Fields("Customer").Value = Customer.Text
            Rs1.Fields("Date").Value = SDate.Value
            Rs1.Update()
        End If

        If Open_Rec(dbTemp, Rs1, "Select * From [Temp]") = 0 Then
            Rs1.AddNew()
            Rs1.Fields("Total1").Value = s
            Rs1.Fields("Total2").Value = S1
            Rs1.Fields("Money1").Value = SMoney.Text
            Rs1.Fields("Money2").Value = DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
            Rs1.Update()
        End If

        If Open_Rec(dbTemp, Rs1, "Select * From [Constants]") = 0 Then
            Rs1.AddNew()
            Rs1.Fields("Title1").Value = Users_Title1
            Rs1.Fields("Title2").Value = Users_Title2
            Rs1.Fields("Title3").Value = Users_Title3
            Rs1.Fields("Digits").Value = Users_Digits
            Rs1.Update()
        End If
        Rs1.Close()
        dbTemp.Close()
        DS.Clear()

        ReportCon.Open()
        ' Constants is filled above but not loaded into DataReportSet here.
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_D]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_D")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_E]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_E")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Temp]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Temp")
        ReportCon.Close()

        ClassReportA.Print_Crystal(DataReportSet, 6, False)
        ' Cleared after printing so the next print does not append to these rows.
        DataReportSet.Clear()
    End Sub

    ''' <summary>
    ''' Starts a blank voucher. When Save is enabled and Users_Check(0) is on, the user is asked
    ''' first: Cancel does nothing, Yes saves, No discards. Ok starts True, so only a failed save
    ''' keeps the current voucher on screen.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            Dim Answer As Integer = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If Answer = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save()
        End If
        If Ok = True Then
            New_Edit(12) = True
            NumRec = 0
            ' Users_Check(24) decides whether the header keeps its current values, through MR
            ' False, or resets to the user's defaults.
            Fill_Card(Not Users_Check(24))
            SNumRec.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    ''' <summary>
    ''' Hands the voucher number to FrmQNA1 through the shared T_NumRec. The form opens modeless
    ''' when Users_Check(10) is on and modal otherwise.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Frm As New FrmQNA1
        T_NumRec = NumRec
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) = True Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Closes the form, first offering a save when Save is enabled and Users_Check(3) is on. A
    ''' cancelled or failed save keeps the form open.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If Answer = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok = True Then Close()
        Else
            Close()
        End If
    End Sub

    ''' <summary>
    ''' F9, F10 and Escape focus the matching button and send Enter, so New and Save run through
    ''' their normal Click handlers, and only while enabled. Escape always goes to Exit.
    ''' </summary>
    Private Sub FrmQNA3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        Else
            If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
                CmdSave.Focus()
                SendKeys.Send("{Enter}")
            Else
                If e.KeyCode = Keys.Escape Then
                    CmdExit.Focus()
                    SendKeys.Send("{Enter}")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The opener must set T_NumRec before showing the form: 0 opens a blank voucher, and any other
    ''' value loads that record. Read_Money must run before Fill_Card so that the hidden lists can
    ''' follow the stored currency.
    ''' </summary>
    Private Sub FrmQNA3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Text(Note, "ACC_X", "Note")
        Read_Text(Notes, "ACC_X", "Note")
        Read_Money(SMoney, LRMoney, LSolM)
        NumRec = T_NumRec
        Fill_Card(True)
    End Sub

    ''' <summary>
    ''' Keeps the hidden lists on the same index as SMoney. For example, picking item 2 copies item
    ''' 2's SolM and RMoney into the visible boxes.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' An empty or non-numeric value becomes 1. Setting the text fires this handler once more,
        ' and Val("1") stops the loop.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    ''' <summary>
    ''' Shows the amount in words, with the fractional part scaled to hundredths. For example,
    ''' "125.5" gives words for 125 and for 0.5 × 100 = 50. On SQL Server the NoName filter used in
    ''' the lookup handlers below compares with the text 'False', while Access and MySql compare
    ''' with the Boolean literal.
    ''' </summary>
    Private Sub Amount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Amount.TextChanged
        On Error Resume Next
        If Amount.Text.Contains(".") Then
            Label9.Text = NumberToArWord(Val(Amount.Text.Substring(0, Amount.Text.IndexOf("."))), True) & " , "
            Label9.Text = Label9.Text & NumberToArWord(Val(Amount.Text.Substring(Amount.Text.IndexOf("."))) * 100, True)
        Else
            Label9.Text = NumberToArWord(Val(Amount.Text), True)
        End If
    End Sub

    ''' <summary>
    ''' Resolves CodeD to its ACC_A row. It sets NumCodeD, NameD and the balance label, which shows
    ''' Rased followed by SRased. An unknown or empty code resets NumCodeD to 0, and S_Save then
    ''' refuses to save.
    ''' </summary>
    Private Sub CodeD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodeD.TextChanged
        On Error Resume Next
        If CodeD.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(CodeD.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(CodeD.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCodeD = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                NameD.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                Label12.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
            Else
                NameD.Text = ""
                NumCodeD = 0
                Label12.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            NameD.Text = ""
            NumCodeD = 0
            Label12.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as CodeD_TextChanged, for SCode. It fills NumCode, SName and Label13, and
    ''' NumCode 0 blocks the save.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                Label13.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
            Else
                SName.Text = ""
                NumCode = 0
                Label13.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
            NumCode = 0
            Label13.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The customer's ACC_B row gives its name and balance. Allow is kept for EditCustomer, which
    ''' uses it to pick the card form.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        ' An unknown or empty customer code gives NCustomer 0, which makes SS_Save skip the
        ' customer posting.
        On Error Resume Next
        If CCode.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [NoName] = 'False'", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [NoName] = False", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Allow = Val(DS.Tables("ACC_B").Rows(0).Item("Allow").ToString)
                NCustomer = Val(DS.Tables("ACC_B").Rows(0).Item("Number").ToString)
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                Label14.Text = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0).Item("SRased").ToString
            Else
                Customer.Text = ""
                NCustomer = 0
                Allow = 0
                Label14.Text = ""
            End If
            DS.Tables("ACC_B").Clear()
        Else
            Customer.Text = ""
            NCustomer = 0
            Allow = 0
            Label14.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Resolves the typed document number to NumInv. Option1 looks in Stock_F, and both Option3 and
    ''' Option4 look in Stock_L. A number that is not found, or empty text, gives 0, and SS_Save
    ''' then drops the document link.
    ''' </summary>
    Private Sub SNumDoc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SNumDoc.TextChanged
        On Error Resume Next
        If SNumDoc.Text <> "" Then
            If Option1.Checked = True Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] = '" & SqlText(SNumDoc.Text) & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    NumInv = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
                Else
                    NumInv = 0
                End If
                DS.Tables("Stock_F").Clear()
            Else
                If Option3.Checked = True Then
                    Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] = '" & SqlText(SNumDoc.Text) & "'", "Stock_L", DS)
                    If DS.Tables("Stock_L").Rows.Count > 0 Then
                        NumInv = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                    Else
                        NumInv = 0
                    End If
                    DS.Tables("Stock_L").Clear()
                Else
                    If Option4.Checked = True Then
                        Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] = '" & SqlText(SNumDoc.Text) & "'", "Stock_L", DS)
                        If DS.Tables("Stock_L").Rows.Count > 0 Then
                            NumInv = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                        Else
                            NumInv = 0
                        End If
                        DS.Tables("Stock_L").Clear()
                    End If
                End If
            End If
        Else
            NumInv = 0
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the next control for these plain fields.
    ''' </summary>
    Private Sub SNumRec_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown, NoInv.KeyDown, SNumRec.KeyDown, SMoney.KeyDown, SolM.KeyDown, SP.KeyDown, Audit.KeyDown, Amount.KeyDown, RMoney.KeyDown, NumB.KeyDown
        If e.KeyCode = Keys.Return Then SendKeys.Send("{TAB}")
    End Sub

    ''' <summary>
    ''' Enter moves on once the account is resolved. F4, or Enter while NumCodeD is still 0, opens
    ''' the FrmALA1 picker for users with Users_CheckL(1). The picker is seeded through tCode and
    ''' tName. The chosen row's column 1 is written to CodeD, which fires the lookup. And binds
    ''' tighter than Or, so Enter counts only while NumCodeD is 0.
    ''' </summary>
    Private Sub CodeD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodeD.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return And NumCodeD <> 0 Then
            SendKeys.Send("{TAB}")
        Else
            If (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Return And NumCodeD = 0) And Users_CheckL(1) = True Then
                Dim Frm As New FrmALA1
                tCode = CodeD.Text
                tName = NameD.Text
                i = Frm.ShowDialog(Me)
                If i = DialogResult.OK Or i = DialogResult.Yes Then
                    CodeD.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same picker flow as CodeD_KeyDown, applied to SCode and NumCode.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
        Else
            If (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Return And NumCode = 0) And Users_CheckL(1) = True Then
                Dim Frm As New FrmALA1
                tCode = SCode.Text
                tName = SName.Text
                i = Frm.ShowDialog(Me)
                If i = DialogResult.OK Or i = DialogResult.Yes Then
                    SCode.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter always moves on, whether or not the customer resolved. Only F4 opens the FrmALA5
    ''' picker.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        Else
            If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
                Dim Frm As New FrmALA5
                tCode = CCode.Text
                tName = Customer.Text
                i = Frm.ShowDialog(Me)
                If i = DialogResult.OK Or i = DialogResult.Yes Then
                    CCode.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the picker for the checked option: FrmSLA1 for Option1, FrmSLA6 for Option3,
    ''' FrmSLA7 for Option4, each behind its own right. The customer, account and current number are
    ''' seeded through the shared globals. Column 2 is written to SNumDoc, which fires the text
    ''' lookup. Column 0 is then assigned to NumInv, so the picker's value is the one kept.
    ''' </summary>
    Private Sub SNumDoc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SNumDoc.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        Else
            If e.KeyCode = Keys.F4 And Option1.Checked = True And (Users_CheckL(51) = True Or Users_CheckL(61) = True) Then
                Dim Frm As New FrmSLA1
                tGroup = CCode.Text
                tCodeR = Customer.Text
                tCode = SCode.Text
                tName = SName.Text
                gStr = SNumDoc.Text
                If Frm.ShowDialog(Me) = DialogResult.OK Then
                    SNumDoc.Text = Frm.DG(2, Frm.DG.CurrentRow.Index).Value
                    NumInv = Frm.DG(0, Frm.DG.CurrentRow.Index).Value
                End If
            Else
                If e.KeyCode = Keys.F4 And Option3.Checked = True And Users_CheckL(121) = True Then
                    Dim Frm As New FrmSLA6
                    tGroup = CCode.Text
                    tCodeR = Customer.Text
                    tCode = SCode.Text
                    tName = SName.Text
                    gStr = SNumDoc.Text
                    If Frm.ShowDialog(Me) = DialogResult.OK Then
                        SNumDoc.Text = Frm.DG(2, Frm.DG.CurrentRow.Index).Value
                        NumInv = Frm.DG(0, Frm.DG.CurrentRow.Index).Value
                    End If
                Else
                    If e.KeyCode = Keys.F4 And Option4.Checked = True And Users_CheckL(121) = True Then
                        Dim Frm As New FrmSLA7
                        tGroup = CCode.Text
                        tCodeR = Customer.Text
                        tCode = SCode.Text
                        tName = SName.Text
                        gStr = SNumDoc.Text
                        If Frm.ShowDialog(Me) = DialogResult.OK Then
                            SNumDoc.Text = Frm.DG(2, Frm.DG.CurrentRow.Index).Value
                            NumInv = Frm.DG(0, Frm.DG.CurrentRow.Index).Value
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blocks typing a single quote in these fields.
    ''' </summary>
    Private Sub SNumRec_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SNumRec.KeyPress, Note.KeyPress, RMoney.KeyPress, CCode.KeyPress, SNumDoc.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Allows only backspace, 45 (the minus sign) and the digits 48 to 57 in the account codes. The
    ''' Keys values used here equal those character codes.
    ''' </summary>
    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress, CodeD.KeyPress
        If Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= Keys.D0 And Asc(e.KeyChar) <= Keys.D9) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter for numbers, also allowing 46, the decimal point.
    ''' </summary>
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, Amount.KeyPress
        If Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= Keys.D0 And Asc(e.KeyChar) <= Keys.D9) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Does nothing until CodeD resolves. A right-click shows the popup with the account items and
    ''' hides the customer items. T_NumRec and tCode are set on any mouse button, not only the right
    ''' one.
    ''' </summary>
    Private Sub Label3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseDown
        If NumCodeD = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True

            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem2.Visible = False

            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
        T_NumRec = NumCodeD
        tCode = CodeD.Text
    End Sub

    ''' <summary>
    ''' Same popup as Label3, for the SCode account.
    ''' </summary>
    Private Sub Label10_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseDown
        If NumCode = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = True
            MoveAC.Visible = True

            EditCustomer.Visible = False
            MoveCustomer.Visible = False
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = True
            ToolStripMenuItem2.Visible = False

            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
        T_NumRec = NumCode
        tCode = SCode.Text
    End Sub

    ''' <summary>
    ''' Customer variant: it shows only the customer items, and only once NCustomer is resolved.
    ''' </summary>
    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        If NCustomer = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = False
            MoveAC.Visible = False

            EditCustomer.Visible = True
            MoveCustomer.Visible = True
            ToolStripMenuItem1.Visible = False
            ToolStripSeparator12.Visible = False
            ToolStripMenuItem2.Visible = True

            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
        T_NumRec = NCustomer
        tCode = CCode.Text
    End Sub

    ''' <summary>
    ''' Opens FrmANA1 after resetting tCodeR, Is_Save(0) and GSearch(0) and setting New_Edit(0) from
    ''' the user's rights. It opens modeless when Users_Check(10) is on.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim Frm As New FrmANA1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) = True Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim Frm As New FrmAAA2
        If Users_Check(10) = True Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Allow, set in CCode_TextChanged, picks the card form. With 0 it opens FrmANA5 using slots 1
    ''' and GSearch(2). Otherwise it opens FrmENA1 using slot 23, GSearch(4) and Users_EmpChk(2).
    ''' </summary>
    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        If Allow = 0 Then
            Dim Frm As New FrmANA5
            tCodeR = ""
            Is_Save(1) = False
            New_Edit(1) = Users_CheckL(2)
            GSearch(2) = ""
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmENA1
            tCodeR = ""
            Is_Save(23) = False
            New_Edit(23) = Users_EmpChk(2)
            GSearch(4) = ""
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim Frm As New FrmAAA7
        If Users_Check(10) = True Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Available only for a saved voucher. It passes NumRec, the voucher date and CardG_SP False
    ''' through globals, then opens FrmSEA3 modally.
    ''' </summary>
    Private Sub Label5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label5.Click
        If NumRec = 0 Then Exit Sub
        Dim Frm As New FrmSEA3
        tNumInv = NumRec
        F_Date = SDate.Value
        CardG_SP = False
        Frm.ShowDialog(Me)
    End Sub
End Class
