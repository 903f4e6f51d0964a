''' <summary>
''' Shows one receipt or payment voucher, lets the user edit and save it, and optionally posts it to
''' account balances. Fill_Card loads the row whose key is in NumRec, or resets the screen for a new
''' voucher when no row matches. The code-box change handlers look up each typed code and turn it
''' into a numeric key (NumCodeD, NumCode, NCustomer, NumInv). S_Save later checks these keys and
''' then hands off to SS_Save, which writes one header row to ACC_D and one line row to ACC_E and,
''' when Send is set, runs the balance updates. Majed runs after loading and after a successful save
''' and sets which buttons the current user may use. The form-level DataSet, the Ok flag and the
''' scratch integer i are shared by many of these methods, so the order of calls matters.
''' </summary>
Public Class FrmQNE3
    Dim DS As New DataSet
    Dim Ok As Boolean
    Dim Send As Boolean
    Dim NumRec As Integer
    Dim NumCodeD As Integer
    Dim NumCode As Integer
    Dim NCustomer As Integer
    Dim NumInv As Integer
    Dim i As Integer
    Dim Allow As Integer
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Protects text placed between quotes in the SQL strings built here: "a'b" becomes "a''b", so
    ''' the quote stays inside the literal instead of ending it.
    ''' </summary>
    Private Function SqlStr(ByVal Value As String) As String

        '*** Double The Apostrophe Inside SQL Text ***
        Return Replace(Value, "'", "''")

    End Function
    ''' <summary>
    ''' MR True loads the header defaults (voucher kind, currency, cash account) from the user
    ''' profile and clears the account and customer. MR False keeps whatever is on screen, so
    ''' several vouchers can be entered in a row against the same header. The per-voucher fields are
    ''' reset in both cases, and then the stored row for NumRec is loaded over them if one exists.
    ''' </summary>
    Private Sub Fill_Card(
                          ByVal MR As Boolean
                          )

        '-------------------------------------------------------
        'purpose   : Fill Fields With Voucher Data.
        '-------------------------------------------------------

        On Error Resume Next

        ' With On Error Resume Next active, any assignment below that fails is skipped and that
        ' field keeps its reset value.
        If MR Then

            SolM.Text = Users_SolM1
            NoInv.Text = tNoInv
            NumCode = 0
            SCode.Text = ""
            SName.Text = ""
            ' Setting CodeD, SCode and CCode here fires their TextChanged lookups, which fill the
            ' matching name and numeric key from the accounts tables.
            CodeD.Text = Users_Code1
            NameD.Text = Users_Name1
            NCustomer = 0
            CCode.Text = ""
            Customer.Text = ""
            SMoney.Text = Users_Money1
            RMoney.Text = Users_RmzMoney1

        End If

        ' Setting Amount to 0 also fires Amount_TextChanged, so the amount-in-words label is
        ' refreshed.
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

        '-----------------------------------------------

        Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [Number] = " & NumRec, "ACC_D_E", DS)

        '-----------------------------------------------

        '*** Read If Exist ***
        If DS.Tables("ACC_D_E").Rows.Count > 0 Then

            '*** Rea Only The First Row ***

            NumB.Text = DS.Tables("ACC_D_E").Rows(0).Item("NumB").ToString
            ' Setting the currency box can fire SMoney_SelectedIndexChanged, which overwrites SolM
            ' and RMoney; the stored RMoney and SolM are therefore assigned after SMoney so that
            ' the saved values win.
            SNumRec.Text = DS.Tables("ACC_D_E").Rows(0).Item("NumRec").ToString
            SDate.Value = DS.Tables("ACC_D_E").Rows(0).Item("Date").ToString
            SMoney.Text = DS.Tables("ACC_D_E").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("ACC_D_E").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("ACC_D_E").Rows(0).Item("SolM").ToString
            ' The hidden lists are set to the stored rate and code so that they stay in step with
            ' the currency values that were just loaded.
            LRMoney.Text = DS.Tables("ACC_D_E").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("ACC_D_E").Rows(0).Item("SolM").ToString
            NoInv.Text = DS.Tables("ACC_D_E").Rows(0).Item("NoInvE").ToString
            Notes.Text = DS.Tables("ACC_D_E").Rows(0).Item("Note").ToString
            Note.Text = DS.Tables("ACC_D_E").Rows(0).Item("E_Note").ToString
            ' SS_Save writes the amount into only one of [Maden] or [Daen] and writes 0 into the
            ' other, so adding them gives back the amount for either kind of voucher. Example: a
            ' payment of 250 is stored as [Maden] 0 and [Daen] 250, which reads back as 250.
            Amount.Text = Val(DS.Tables("ACC_D_E").Rows(0).Item("Maden").ToString) + Val(DS.Tables("ACC_D_E").Rows(0).Item("Daen").ToString)
            SP.Checked = DS.Tables("ACC_D_E").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("ACC_D_E").Rows(0).Item("Audit").ToString
            Send = DS.Tables("ACC_D_E").Rows(0).Item("Send").ToString
            ' The stored account names and keys below are assigned after the code boxes. That
            ' order overrides whatever the code lookups fired by those boxes have just put there.
            CodeD.Text = DS.Tables("ACC_D_E").Rows(0).Item("CodeD").ToString
            NameD.Text = DS.Tables("ACC_D_E").Rows(0).Item("NameD").ToString
            NumCodeD = DS.Tables("ACC_D_E").Rows(0).Item("NumCodeD").ToString
            SCode.Text = DS.Tables("ACC_D_E").Rows(0).Item("E_Code").ToString
            SName.Text = DS.Tables("ACC_D_E").Rows(0).Item("Name").ToString
            NumCode = DS.Tables("ACC_D_E").Rows(0).Item("NumCode").ToString
            CCode.Text = DS.Tables("ACC_D_E").Rows(0).Item("CCode").ToString
            Customer.Text = DS.Tables("ACC_D_E").Rows(0).Item("Customer").ToString
            NCustomer = DS.Tables("ACC_D_E").Rows(0).Item("NCustomer").ToString
            ' A linked document exists only when [NumDoc] is nonzero. [Type] 0, 1 and 3 match the
            ' SNoInv values that SS_Save writes; any other value leaves Option1 checked from the
            ' reset above.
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
            ' Setting SNumDoc fires SNumDoc_TextChanged, which looks up the document again and
            ' sets NumInv. NumInv is assigned from [NumDoc] on the next line so that the stored
            ' key replaces the lookup result.
            SNumDoc.Text = DS.Tables("ACC_D_E").Rows(0).Item("SNumDoc").ToString
            NumInv = DS.Tables("ACC_D_E").Rows(0).Item("NumDoc").ToString
            ' The caption shows the voucher kind and the user who last saved it.
            Me.Text = NoInv.Text & " / " & DS.Tables("ACC_D_E").Rows(0).Item("UserName").ToString

        Else

            ' No stored row was found, which is the normal case for NumRec = 0. The next sequence
            ' number for this voucher kind comes back in the shared integer i and is shown in
            ' NumB.
            Read_NumB_ACC_D(NoInv.Text, i, SNumRec.Text)
            NumB.Text = i
            Me.Text = NoInv.Text & " / " & Users_UserName & " - New"

        End If

        ' Clearing the rows stops the next read into the same DataSet from seeing this voucher's
        ' data.
        DS.Clear()

        '----------------------------------------------------

        Call Majed()

    End Sub
    ''' <summary>
    ''' Sets Ok to True when no ACC_D voucher with [Code] 2 has the same kind and receipt number, or
    ''' when the one found is this voucher itself (its [Number] equals NumRec). Sets Ok to False
    ''' when another voucher already uses the number. The same query runs against whichever of the
    ''' three database engines is configured.
    ''' </summary>
    Private Sub Is_Older()

        '-------------------------------------------------------
        'purpose   : Is The Receipt Number Exist.
        '-------------------------------------------------------

        On Error Resume Next

        ' SQL Server and Access accept bracketed names; the MySQL version below uses the bare
        ' names instead.
        If DatabaseType = DatabaseTypes.SQLServer Then

            '----------------------------------------------

            GSQLCmd.CommandText = "Select [Number] From [ACC_D] Where [Code] = 2 And [NoInv] = '" & SqlStr(NoInv.Text) & "' And [NumRec] = '" & SqlStr(SNumRec.Text) & "'"
            GDR = GSQLCmd.ExecuteReader
            ' Only the first matching row is read, so a single other voucher using the number is
            ' enough to set Ok False.
            GDR.Read()

            If Not GDR.HasRows Then
                Ok = True
            Else
                If GDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf GDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            ' The reader is closed on every path, so that the shared command can be used again.
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd.CommandText = "Select [Number] From [ACC_D] Where [Code] = 2 And [NoInv] = '" & SqlStr(NoInv.Text) & "' And [NumRec] = '" & SqlStr(SNumRec.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()

            If Not AccessDR.HasRows Then
                Ok = True
            Else

                If AccessDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            '----------------------------------------------

            MySQLCmd.CommandText = "Select Number From ACC_D Where Code = 2 And NoInv = '" & SqlStr(NoInv.Text) & "' And NumRec = '" & SqlStr(SNumRec.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()

            If Not MyDR.HasRows Then

                Ok = True

            Else

                If MyDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()

        End If

    End Sub
    ''' <summary>
    ''' Writes the voucher as it stands and, when Send is True, posts it. Callers must have already
    ''' checked that the accounts are present and the receipt number is free (see S_Save). Ok is set
    ''' False only when one of the writes raises an error.
    ''' </summary>
    Private Sub SS_Save()

        '-------------------------------------------------------
        'purpose   : Save Voucher Data Without Confirming.
        '-------------------------------------------------------

        On Error Resume Next

        ' TSend is reused for three purposes: first the status text for ACC_D, then the document
        ' option caption for ACC_E, and finally the formatted date that is passed to Ins_To_Pay.
        Dim TSend As String
        Dim SNoInv As Byte

        Me.Cursor = Cursors.WaitCursor

        ' Called with the current key before anything is rewritten. For a voucher that has not
        ' been saved yet, that key is still 0.
        Call RemoveMasterVouchersBalance(NumRec)

        ' For a new voucher, a blank ACC_D row is added first to obtain its key. The UPDATE below
        ' then fills that row, so the same statement handles both new and existing vouchers.
        If NumRec = 0 Then
            Read_NumB_ACC_D(NoInv.Text, i, "")
            NumB.Text = i
            NumRec = Add_Rec_Empty(12, "ACC_D")
        End If

        '-----------------------------------------------

        If Send Then
            ' One of two fixed status labels is chosen from Send. The label goes to [SSend], and
            ' its converted form goes to [SSendE].
            TSend = "مرحل"
        Else
            TSend = "غير مرحل"
        End If

        '-----------------------------------------------

        Err.Clear()

        If NoInv.Text = "Receipt Voucher" Then

            ' For a receipt, the amount goes to the header's [Maden] and [Betwen]. Example: a
            ' receipt of 100 stores [Maden] 100, [Daen] 0 and [Betwen] 100.
            Data_UpDate("ACC_D", "[NoInv] = 'إيصال قبض', [NoInvE] = 'Receipt Voucher', [NumB] = " & NumB.Text & ", [Code] = 2, [Date] = '" & Format(SDate.Value, S_Date) & "', [NumRec] = '" & SqlStr(SNumRec.Text) & "', [Maden] = " & Val(Amount.Text) & ", [Daen] = 0, [Betwen] = " & Val(Amount.Text) & ", [Money] = '" & SqlStr(SMoney.Text) & "', [RMoney] = '" & SqlStr(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [CodeD] = '" & SqlStr(CodeD.Text) & "', [NameD] = '" & SqlStr(NameD.Text) & "', [NumCodeD] = " & NumCodeD & ", [Note] = '" & SqlStr(Notes.Text) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Audit] = " & Change_To_String(Audit.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & TSend & "', [SSendE] = '" & To_English(TSend) & "', [UserName] = '" & SqlStr(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

            '-----------------------------------------------

            If NumInv <> 0 And Option1.Checked Then
                ' The SNoInv codes 0, 1 and 3 are the same [Type] values that Fill_Card maps back
                ' to Option1, Option3 and Option4.
                TSend = Option1.Text
                SNoInv = 0
            ElseIf NumInv <> 0 And Option3.Checked Then
                TSend = Option3.Text
                SNoInv = 1
            ElseIf NumInv <> 0 And Option4.Checked Then
                TSend = Option4.Text
                SNoInv = 3
            Else
                ' Without a resolved document key, the typed document number is cleared so that no
                ' half-filled link is stored.
                TSend = ""
                SNoInv = 0
                SNumDoc.Text = ""
            End If

            '-----------------------------------------------

            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumRec & ", 1, '" & SqlStr(SMoney.Text) & "', '" & SqlStr(RMoney.Text) & "', " & Val(SolM.Text) & ", " & NumCode & ", '" & SqlStr(SCode.Text) & "', '" & SqlStr(SName.Text) & "', 0, " & Val(Amount.Text) & ", '" & SqlStr(Note.Text) & "', " & Change_To_String(False) & ", '" & TSend & "', 0, '" & SqlStr(SNumDoc.Text) & "', " & NumInv & ", " & SNoInv & ", " & NCustomer & ", '" & SqlStr(CCode.Text) & "', '" & SqlStr(Customer.Text) & "', '" & Format(SDate.Value, S_Date) & "'")

        ElseIf NoInv.Text = "Payment Voucher" Then

            ' For a payment, the amount goes to the header's [Daen], and [Betwen] gets its
            ' negative. Example: a payment of 100 stores [Daen] 100, [Maden] 0 and [Betwen] -100.
            Data_UpDate("ACC_D", "[NoInv] = 'إيصال دفع', [NoInvE] = 'Payment Voucher', [NumB] = " & NumB.Text & ", [Code] = 2, [Date] = '" & Format(SDate.Value, S_Date) & "', [NumRec] = '" & SqlStr(SNumRec.Text) & "', [Daen] = " & Val(Amount.Text) & ", [Maden] = 0, [Betwen] = " & -Val(Amount.Text) & ", [Money] = '" & SqlStr(SMoney.Text) & "', [RMoney] = '" & SqlStr(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [CodeD] = '" & SqlStr(CodeD.Text) & "', [NameD] = '" & SqlStr(NameD.Text) & "', [NumCodeD] = " & NumCodeD & ", [Note] = '" & SqlStr(Notes.Text) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Audit] = " & Change_To_String(Audit.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & TSend & "', [SSendE] = '" & To_English(TSend) & "', [UserName] = '" & SqlStr(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

            '-----------------------------------------------

            If NumInv <> 0 And Option1.Checked Then
                TSend = Option1.Text
                SNoInv = 0
            ElseIf NumInv <> 0 And Option3.Checked Then
                TSend = Option3.Text
                SNoInv = 1
            ElseIf NumInv <> 0 And Option4.Checked Then
                TSend = Option4.Text
                SNoInv = 3
            Else
                TSend = ""
                SNoInv = 0
                SNumDoc.Text = ""
            End If

            '-----------------------------------------------

            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumRec & ", 1, '" & SqlStr(SMoney.Text) & "', '" & SqlStr(RMoney.Text) & "', " & Val(SolM.Text) & ", " & NumCode & ", '" & SqlStr(SCode.Text) & "', '" & SqlStr(SName.Text) & "', 0, " & Val(Amount.Text) & ", '" & SqlStr(Note.Text) & "', " & Change_To_String(False) & ", '" & TSend & "', 0, '" & SqlStr(SNumDoc.Text) & "', " & NumInv & ", " & SNoInv & ", " & NCustomer & ", '" & SqlStr(CCode.Text) & "', '" & SqlStr(Customer.Text) & "', '" & Format(SDate.Value, S_Date) & "'")

        End If

        '-----------------------------------------------

        If Err.Number <> 0 Then
            ' 16 is the critical-icon message style. Returning here leaves Ok False, so S_Save
            ' skips its after-save steps and the New and Exit buttons stay on this voucher.
            MsgBox("The voucher could not be saved: " & Err.Description, 16, STitle)
            Ok = False
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        If Send Then

            ' From here on, TSend holds the voucher date in the configured S_Date format, for
            ' Ins_To_Pay.
            TSend = Format(SDate.Value, S_Date)

            ' The customer balance is updated only when a customer code was resolved, because the
            ' customer is optional.
            If NCustomer <> 0 Then

                ' The Boolean argument is the opposite for the two voucher kinds: False for a
                ' receipt and True for a payment.
                If NoInv.Text = "Receipt Voucher" Then
                    Make_HR_A(Val(Amount.Text), Val(SolM.Text), SMoney.Text, False, CCode.Text, NumRec, SDate.Value)
                ElseIf NoInv.Text = "Payment Voucher" Then
                    Make_HR_A(Val(Amount.Text), Val(SolM.Text), SMoney.Text, True, CCode.Text, NumRec, SDate.Value)
                End If

            End If

            If NoInv.Text = "Receipt Voucher" Then

                ' The cash account (CodeD) and the other account (SCode) are posted with opposite
                ' flags. Only the second result is checked: a negative return only shows a warning
                ' (style 48) and does not undo the save.
                Make_HR(Val(Amount.Text), Val(SolM.Text), SMoney.Text, True, CodeD.Text, NumRec, SDate.Value)

                If Make_HR(Val(Amount.Text), Val(SolM.Text), SMoney.Text, False, SCode.Text, NumRec, SDate.Value) < 0 Then
                    MsgBox("The account " & SCode.Text & " - " & SName.Text & " exceeded credit limit", 48, STitle)
                End If

                ' The flag is True for a receipt, and the document type and key are the ones
                ' chosen above, so the linked invoice is recorded with this voucher.
                Ins_To_Pay(Val(Amount.Text), SNoInv, NumInv, True, Val(SolM.Text), NumRec, TSend, SCode.Text, SName.Text, NumCode)

            ElseIf NoInv.Text = "Payment Voucher" Then

                Make_HR(Val(Amount.Text), Val(SolM.Text), SMoney.Text, False, CodeD.Text, NumRec, SDate.Value)

                If Make_HR(Val(Amount.Text), Val(SolM.Text), SMoney.Text, True, SCode.Text, NumRec, SDate.Value) < 0 Then
                    MsgBox("The account " & SCode.Text & " - " & SName.Text & " exceeded credit limit", 48, STitle)
                End If

                Ins_To_Pay(Val(Amount.Text), SNoInv, NumInv, False, Val(SolM.Text), NumRec, TSend, SCode.Text, SName.Text, NumCode)

            End If

        End If

        '-----------------------------------------------

        Me.Cursor = Cursors.Default

        ' The "- New" suffix that Fill_Card showed is dropped once the voucher has been saved.
        Me.Text = NoInv.Text & " / " & Users_UserName

    End Sub
    ''' <summary>
    ''' Saves after checking the input and asking about posting. It leaves Ok True only when the
    ''' voucher was written. Open_Net and Close_Net bracket the whole method, and the early exit
    ''' also calls Close_Net.
    ''' </summary>
    Private Sub S_Save()

        '-------------------------------------------------------
        'purpose   : Save Voucher Data With Confirming.
        '-------------------------------------------------------

        On Error Resume Next

        Call Open_Net()

        ' NumCodeD and NumCode are nonzero only when the CodeD and SCode lookups found an active
        ' account, so typing a code that does not exist blocks the save.
        If NumCodeD = 0 Then

            MsgBox("You may not save, without the cash account", 48, STitle)
            CodeD.Focus()
            Ok = False

        ElseIf NumCode = 0 Then

            MsgBox("You may not save, without the account Name", 48, STitle)
            SCode.Focus()
            Ok = False

        Else

            ' A blank receipt number skips the duplicate check.
            If Trim(SNumRec.Text) = "" Then
                Ok = True
            Else
                Call Is_Older()
            End If

            '-----------------------------------------------

            If Ok Then

                '-----------------------------------------------

                If Not Users_Check(12) And Not Send = True Then

                    If Users_Check(37) = True Then
                        ' 35 is the Yes/No/Cancel style with a question icon. The reply codes are
                        ' 2 for Cancel, 6 for Yes and 7 for No.
                        i = MsgBox("Do you want to confirm receipt ?", 35, STitle)
                    Else
                        ' Without permission 37 the reply is taken as No, so the voucher is saved
                        ' without posting.
                        i = MsgBoxResult.No
                    End If

                    ' Cancel leaves the voucher unsaved and Ok False.
                    If i = 2 Then
                        Ok = False
                        Call Close_Net()
                        Exit Sub
                    ElseIf i = 6 Then
                        Send = True
                    Else
                        Send = False
                    End If

                Else
                    Send = True
                End If

                '-----------------------------------------------

                If Ok Then
                    Call SS_Save()
                End If
                ' Ok is checked again because SS_Save sets it False when a write fails.
                If Ok Then
                    Call Majed()
                    Is_Save(12) = True
                    SNumRec.Focus()
                End If

                '-----------------------------------------------

            Else

                ' The number is already taken by another voucher. A fresh sequence is fetched into
                ' NumB, Ok is set False, and nothing is written; the user has to press Save again.
                MsgBox("Receipt number entry already exists, will be changed automatically, save again !", 48, STitle)
                Read_NumB_ACC_D(NoInv.Text, i, SNumRec.Text)
                NumB.Text = i
                SNumRec.Focus()
                Ok = False

            End If

        End If

        '-----------------------------------------------

        Call Close_Net()

    End Sub
    ''' <summary>
    ''' Checks the edit-age limit first and then sets buttons and labels from the user's
    ''' permissions. CmdSave follows New_Edit(12), so a voucher that is past the limit cannot be
    ''' saved.
    ''' </summary>
    Private Sub Majed()

        '-------------------------------------------------------
        'purpose   : Set Enabled list Depend on User Permssions. 
        '-------------------------------------------------------

        On Error Resume Next

        '-----------------------------------------------

        If Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And New_Edit(12) = True And Val(Users_ACC_T_Num3) > 0 Then

            '-----------------------------------------------

            Dim mDate As Date = SDate.Value

            ' The limit counts the voucher date as day 1. Example: with Users_ACC_T_Num3 = 3, a
            ' voucher dated day 10 can be edited through day 12 and is locked from day 13. A value
            ' of 0 or less turns the limit off.
            mDate = DateAdd("D", Val(Users_ACC_T_Num3) - 1, mDate)

            ' Only a date after the limit locks the voucher; on the last allowed day the
            ' comparison returns 0 and editing stays allowed.
            If DateTime.Compare(Now.Date, mDate) > 0 Then New_Edit(12) = False

            '-----------------------------------------------

        End If

        '-----------------------------------------------

        CmdNew.Enabled = Users_CheckL(33)
        CmdPrint.Enabled = Users_CheckL(35)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        CmdSave.Enabled = New_Edit(12)

        ' These three labels show the balances loaded by the code lookups, so hiding them hides
        ' every balance on the form.
        Label12.Visible = Users_CheckL(6)
        Label13.Visible = Users_CheckL(6)
        Label14.Visible = Users_CheckL(6)

        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_CheckL(2)
        MoveCustomer.Enabled = Users_CheckL(153)

        ' A voucher that has not been saved has no key to open in the vouchers form.
        If NumRec = 0 Then
            CmdMaster.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Builds the printed voucher by writing the on-screen values into a local Access report
    ''' database, reading three of its tables back into DataReportSet, and passing that set to
    ''' Print_Crystal. The amount in words is split into a whole part and a fractional part in the
    ''' currency's minor unit.
    ''' </summary>
    Private Sub CmdPrint_Click(
                               ByVal sender As System.Object,
                               ByVal e As System.EventArgs) Handles CmdPrint.Click

        '-------------------------------------------------------------
        'Purpose    : Print Data Of The Voucher
        '-------------------------------------------------------------

        On Error Resume Next

        Dim rsPrint As New ADODB.Recordset
        Dim TotalS1 As String = ""
        Dim TotalS2 As String = ""

        '*** read Data Of Money ***
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlStr(SMoney.Text) & "'", "ACC_Y", DS)

        '*** Adjust the tow Currency ***
        If Amount.Text.Contains(".") Then

            ' Example: with Amount "12.5" and [SolO] 100, TotalS1 is "12" and TotalS2 is 0.5 × 100
            ' = 50. With no decimal point, TotalS2 stays empty, so Val gives 0 below.
            TotalS1 = Amount.Text.Substring(0, Amount.Text.IndexOf("."))
            TotalS2 = Val(Amount.Text.Substring(Amount.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString)

        Else

            TotalS1 = Val(Amount.Text)

        End If

        '*** Convert Number To Name Number ***
        TotalS1 = NumberToEnWord(Val(TotalS1), True)
        TotalS2 = NumberToEnWord(Val(TotalS2), True)

        '*** Open Report Tables ***
        If dbTemp.State = 1 Then dbTemp.Close()
        ' A State of 1 means the ADO connection is open; it is closed first so that it can be
        ' reopened on the report file. The four tables are emptied so that each one holds only
        ' this voucher.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb", , , -1)
        dbTemp.Execute("Delete * From [Temp]")
        dbTemp.Execute("Delete * From [ACC_D]")
        dbTemp.Execute("Delete * From [ACC_E]")
        dbTemp.Execute("Delete * From [Constants]")

        '*** Set Data Into Tables ***
        If Open_Rec(dbTemp, rsPrint, "Select * From [ACC_D]") = 0 Then
            rsPrint.AddNew()
            rsPrint.Fields("Date").Value = SDate.Value
            rsPrint.Fields("NumB").Value = NumB.Text
            rsPrint.Fields("NumRec").Value = SNumRec.Text
            rsPrint.Fields("NoInvE").Value = NoInv.Text
            rsPrint.Fields("NoInv").Value = To_Arabic(NoInv.Text)
            rsPrint.Fields("Maden").Value = Val(Amount.Text)
            rsPrint.Fields("Money").Value = SMoney.Text
            rsPrint.Fields("RMoney").Value = RMoney.Text
            rsPrint.Fields("SolM").Value = Val(SolM.Text)
            rsPrint.Fields("CodeD").Value = CodeD.Text
            rsPrint.Fields("NameD").Value = NameD.Text
            rsPrint.Fields("Note").Value = Notes.Text
            rsPrint.Update()
        End If

        '-----------------------------------------------

        If Open_Rec(dbTemp, rsPrint, "Select * From [ACC_E]") = 0 Then
            rsPrint.AddNew()
            rsPrint.Fields("Money").Value = SMoney.Text
            rsPrint.Fields("RMoney").Value = RMoney.Text
            rsPrint.Fields("SolM").Value = Val(SolM.Text)
            rsPrint.Fields("Code").Value = SCode.Text
            rsPrint.Fields("Name").Value = SName.Text
            rsPrint.Fields("Maden").Value = Val(Amount.Text)
            rsPrint.Fields("Note").Value = Note.Text
            rsPrint.Fields("SNumDoc").Value = SNumDoc.Text
            rsPrint.Fields("CCode").Value = CCode.Text
            rsPrint.Fields("Customer").Value = Customer.Text
            rsPrint.Fields("Date").Value = SDate.Value
            rsPrint.Update()
        End If

        '-----------------------------------------------

        If Open_Rec(dbTemp, rsPrint, "Select * From [Temp]") = 0 Then
            rsPrint.AddNew()
            rsPrint.Fields("Total1").Value = TotalS1
            rsPrint.Fields("Total2").Value = TotalS2
            rsPrint.Fields("Money1").Value = SMoney.Text
            rsPrint.Fields("Money2").Value = DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
            rsPrint.Update()
        End If

        '-----------------------------------------------

        If Open_Rec(dbTemp, rsPrint, "Select * From [Constants]") = 0 Then
            rsPrint.AddNew()
            rsPrint.Fields("Title1").Value = Users_Title1
            rsPrint.Fields("Title2").Value = Users_Title2
            rsPrint.Fields("Title3").Value = Users_Title3
            rsPrint.Fields("Digits").Value = Users_Digits
            rsPrint.Update()
        End If

        '-----------------------------------------------

        rsPrint.Close()
        dbTemp.Close()

        ' Removes the currency rows so that the next read into the shared DataSet starts empty.
        DS.Clear()

        ReportCon.Open()

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_D]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_D")

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_E]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_E")

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Temp]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Temp")

        '-----------------------------------------------

        ReportCon.Close()

        Call ClassReportE.Print_Crystal(DataReportSet, 106, False)

        ' Emptying the report set after printing stops the next print from adding rows to this
        ' one.
        DataReportSet.Clear()

    End Sub
    ''' <summary>
    ''' Offers to save the current voucher and then clears the form for a new one. Ok starts True,
    ''' so the form is cleared when no prompt is shown, when the user answers No, or when the save
    ''' succeeds. A failed save leaves the current voucher on screen.
    ''' </summary>
    Private Sub CmdNew_Click(
                             ByVal sender As System.Object,
                             ByVal e As System.EventArgs) Handles CmdNew.Click

        Dim i As Integer

        Ok = True

        If CmdSave.Enabled And Users_Check(0) Then

            ' 35 is Yes/No/Cancel; 2 means Cancel and 6 means Yes.
            i = MsgBox(LMessage(18), 35, STitle)

            If i = 2 Then
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor
                If i = 6 Then
                    Call S_Save()
                End If
            End If
        End If

        If Ok Then
            New_Edit(12) = True
            NumRec = 0
            ' When check 24 is set, the header (kind, currency, cash account, account) is kept
            ' from the previous voucher.
            Call Fill_Card(Not Users_Check(24))
            SNumRec.Focus()
        End If

        Me.Cursor = Cursors.Default

    End Sub
    Private Sub CmdSave_Click(
                              ByVal sender As System.Object,
                              ByVal e As System.EventArgs) Handles CmdSave.Click

        Call S_Save()

    End Sub
    Private Sub CmdMaster_Click(
                                ByVal sender As System.Object,
                                ByVal e As System.EventArgs) Handles CmdMaster.Click

        '-------------------------------------------------------
        'purpose   : Call Vouchers form.
        '-------------------------------------------------------

        On Error Resume Next

        ' T_NumRec is a shared global that passes this voucher's key to the form being opened.
        ' Check 10 chooses between opening that form modeless or modal.
        Dim F1 As New FrmQNE1

        '-----------------------------------------------

        T_NumRec = NumRec

        '*** Check User Permessions ***
        New_Edit(10) = Users_CheckL(22)

        '-----------------------------------------------

        If Users_Check(10) Then
            F1.Show(Me)
        Else
            F1.ShowDialog(Me)
        End If

    End Sub
    ''' <summary>
    ''' Asks about saving only when Save is enabled and check 3 is set. The form closes after a No
    ''' answer or after a successful save, and stays open after Cancel or a failed save.
    ''' </summary>
    Private Sub CmdExit_Click(
                              ByVal sender As System.Object,
                              ByVal e As System.EventArgs) Handles CmdExit.Click

        Dim i As Integer

        If CmdSave.Enabled And Users_Check(3) Then

            i = MsgBox(LMessage(17), 35, STitle)

            If i = 2 Then
                Exit Sub
            Else

                Ok = True

                '-----------------------------------------------

                Me.Cursor = Cursors.WaitCursor
                If i = 6 Then Call S_Save()
                Me.Cursor = Cursors.Default

                '-----------------------------------------------

                If Ok Then
                    Me.Close()
                End If

            End If

        Else
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Each shortcut focuses its button and sends Enter, which clicks it, so the same prompts and
    ''' checks run as for a mouse click. Escape has no enabled check because Exit is always
    ''' available.
    ''' </summary>
    Private Sub FrmQNE3_KeyDown(
                                ByVal sender As Object,
                                ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        '-------------------------------------------------------
        'purpose   : Press The F9 To Execute New Record
        '            Press The F10 To Execute Save
        '            Press The ESC To Execute Close form.
        '-------------------------------------------------------

        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
            Exit Sub
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
            Exit Sub
        ElseIf e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Fills the two note boxes from ACC_X and the currency box together with its parallel hidden
    ''' lists. It then loads the voucher whose key the caller placed in T_NumRec.
    ''' </summary>
    Private Sub FrmQNE3_Load(
                             ByVal sender As Object,
                             ByVal e As System.EventArgs) Handles MyBase.Load

        '-------------------------------------------------------
        'purpose   : When form LoaD.
        '-------------------------------------------------------

        Call Read_Text(Note, "ACC_X", "Note")
        Call Read_Text(Notes, "ACC_X", "Note")
        Call Read_Money(SMoney, LRMoney, LSolM)

        NumRec = T_NumRec
        Call Fill_Card(True)

    End Sub
    ''' <summary>
    ''' SMoney and the two hidden lists hold one entry per currency at the same index, so matching
    ''' the index gives the rate and code for the chosen currency.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(
                                            ByVal sender As Object,
                                            ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged

        '-------------------------------------------------------
        'purpose   : Set Money Code & Money Value.
        '-------------------------------------------------------

        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text

    End Sub
    ''' <summary>
    ''' Replaces a blank, zero or non-numeric rate with 1. Setting the text fires this handler
    ''' again, but Val is then 1, so it stops.
    ''' </summary>
    Private Sub SolM_TextChanged(
                                 ByVal sender As Object,
                                 ByVal e As System.EventArgs) Handles SolM.TextChanged

        '-------------------------------------------------------
        'purpose   : Money Value Change to more than zero.
        '-------------------------------------------------------

        If Val(SolM.Text) = 0 Then SolM.Text = 1

    End Sub
    ''' <summary>
    ''' Shows the amount in words. The fractional part is always scaled by 100 here, whereas the
    ''' printout uses the currency's [SolO]. Example: "12.75" gives the words for 12 and then for
    ''' 75.
    ''' </summary>
    Private Sub Amount_TextChanged(
                                   ByVal sender As Object,
                                   ByVal e As System.EventArgs) Handles Amount.TextChanged

        '-------------------------------------------------------
        'purpose   : Convert Number To Literal.
        '-------------------------------------------------------

        On Error Resume Next

        If Amount.Text.Contains(".") Then

            Label9.Text = NumberToEnWord(Val(Amount.Text.Substring(0, Amount.Text.IndexOf("."))), True) & " , "
            Label9.Text = Label9.Text & NumberToEnWord(Val(Amount.Text.Substring(Amount.Text.IndexOf("."))) * 100, True)

        Else
            Label9.Text = NumberToEnWord(Val(Amount.Text), True)
        End If

    End Sub
    ''' <summary>
    ''' Each change of text runs a new lookup. NumCodeD is nonzero only while the text matches an
    ''' active account, and S_Save uses that to decide whether the cash account is valid.
    ''' </summary>
    Private Sub CodeD_TextChanged(
                                  ByVal sender As Object,
                                  ByVal e As System.EventArgs) Handles CodeD.TextChanged

        '-------------------------------------------------------
        'purpose   : IS CashCode Entered Exixt.
        '-------------------------------------------------------

        On Error Resume Next

        If CodeD.Text <> "" Then

            ' SQL Server compares [NoName] with the text 'False', while the other engines use the
            ' Boolean literal False.
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlStr(CodeD.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlStr(CodeD.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If

            '*** Read Data Into Code Field ***
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCodeD = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                NameD.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                ' The balance label joins [Rased] and [SRasedE] from the same account row.
                Label12.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRasedE").ToString
            Else
                NameD.Text = ""
                NumCodeD = 0
                Label12.Text = ""
            End If

            '*** Clear Data Set ***
            DS.Tables("ACC_A").Clear()

        Else

            NameD.Text = ""
            NumCodeD = 0
            Label12.Text = ""

        End If

    End Sub
    ''' <summary>
    ''' Same lookup as for the cash account, but it fills NumCode, which S_Save requires to be
    ''' nonzero.
    ''' </summary>
    Private Sub SCode_TextChanged(
                                  ByVal sender As Object,
                                  ByVal e As System.EventArgs) Handles SCode.TextChanged

        '-------------------------------------------------------
        'purpose   : IS AccountCode Entered Exixt.
        '-------------------------------------------------------

        On Error Resume Next

        If SCode.Text <> "" Then

            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlStr(SCode.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlStr(SCode.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If

            '*** Read Data Into Code Field ***
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                Label13.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRasedE").ToString
            Else
                SName.Text = ""
                NumCode = 0
                Label13.Text = ""
            End If

            '*** Clear Data Set ***
            DS.Tables("ACC_A").Clear()

        Else

            SName.Text = ""
            NumCode = 0
            Label13.Text = ""

        End If

    End Sub
    ''' <summary>
    ''' Looks up the optional customer in ACC_B. Allow is read from the same row, and
    ''' EditCustomer_Click later uses it to choose which form to open.
    ''' </summary>
    Private Sub CCode_TextChanged(
                                  ByVal sender As Object,
                                  ByVal e As System.EventArgs) Handles CCode.TextChanged

        '-------------------------------------------------------
        'purpose   : IS CustomerCode Entered Exixt.
        '-------------------------------------------------------

        On Error Resume Next

        If CCode.Text <> "" Then

            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlStr(CCode.Text) & "' And [NoName] = 'False'", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlStr(CCode.Text) & "' And [NoName] = False", "ACC_B", DS)
            End If

            '*** Read Data Into Code Field ***
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Allow = Val(DS.Tables("ACC_B").Rows(0).Item("Allow").ToString)
                NCustomer = Val(DS.Tables("ACC_B").Rows(0).Item("Number").ToString)
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                Label14.Text = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0).Item("SRasedE").ToString
            Else
                Customer.Text = ""
                NCustomer = 0
                Allow = 0
                Label14.Text = ""
            End If

            '*** Clear Data Set ***
            DS.Tables("ACC_B").Clear()

        Else

            Customer.Text = ""
            NCustomer = 0
            Allow = 0
            Label14.Text = ""

        End If

    End Sub
    ''' <summary>
    ''' Resolves the typed document number into NumInv for the chosen type: Option1 looks in
    ''' Stock_F, while Option3 and Option4 both look in Stock_L. NumInv becomes 0 when nothing
    ''' matches or the box is empty. If none of the three options is checked, NumInv keeps its old
    ''' value.
    ''' </summary>
    Private Sub SNumDoc_TextChanged(
                                    ByVal sender As Object,
                                    ByVal e As System.EventArgs) Handles SNumDoc.TextChanged

        '-------------------------------------------------------
        'purpose   : Read Data About The Invoice.
        '-------------------------------------------------------

        On Error Resume Next

        If SNumDoc.Text <> "" Then

            '---------------------------------------------

            If Option1.Checked Then

                Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] = '" & SqlStr(SNumDoc.Text) & "'", "Stock_F", DS)

                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    NumInv = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
                Else
                    NumInv = 0
                End If

                DS.Tables("Stock_F").Clear()

            ElseIf Option3.Checked Then

                Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] = '" & SqlStr(SNumDoc.Text) & "'", "Stock_L", DS)

                If DS.Tables("Stock_L").Rows.Count > 0 Then
                    NumInv = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                Else
                    NumInv = 0
                End If

                DS.Tables("Stock_L").Clear()

            ElseIf Option4.Checked Then

                Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] = '" & SqlStr(SNumDoc.Text) & "'", "Stock_L", DS)

                If DS.Tables("Stock_L").Rows.Count > 0 Then
                    NumInv = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                Else
                    NumInv = 0
                End If

                DS.Tables("Stock_L").Clear()

            End If

        Else
            NumInv = 0
        End If

    End Sub

    ''' <summary>
    ''' Pressing Enter in any of these controls moves focus to the next field.
    ''' </summary>
    Private Sub SNumRec_KeyDown(
                                ByVal sender As Object,
                                ByVal e As System.Windows.Forms.KeyEventArgs) Handles SNumRec.KeyDown,
                                        RMoney.KeyDown,
                                        NumB.KeyDown,
                                        SDate.KeyDown,
                                        SMoney.KeyDown,
                                        SP.KeyDown,
                                        SolM.KeyDown,
                                        Audit.KeyDown,
                                        Amount.KeyDown,
                                        NoInv.KeyDown

        '-------------------------------------------------------
        'purpose   : when User Press on Enter Move To next field.
        '-------------------------------------------------------

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If

    End Sub
    ''' <summary>
    ''' Enter moves on only when the code has already resolved to an account. F4, or Enter while the
    ''' code is still unresolved, opens the account search if permission 1 is granted. The search
    ''' form gets the current code and name through the tCode and tName globals.
    ''' </summary>
    Private Sub CodeD_KeyDown(
                              ByVal sender As Object,
                              ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodeD.KeyDown

        '-------------------------------------------------------
        'purpose   : Open Accounts Search Form .
        '-------------------------------------------------------

        On Error Resume Next

        If e.KeyCode = Keys.Enter And NumCodeD <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCodeD = 0)) And Users_CheckL(1) Then

            Dim FL As New FrmALE1

            tCode = CodeD.Text
            tName = NameD.Text

            i = FL.ShowDialog(Me)

            ' OK or Yes copies column 1 of the selected search row into the box, which fires the
            ' lookup that fills the key and the name.
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                CodeD.Text = FL.DG.Item(1, FL.DG.CurrentRow.Index).Value
            End If

        End If
    End Sub
    Private Sub SCode_KeyDown(
                              ByVal sender As Object,
                              ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown

        '-------------------------------------------------------
        'purpose   : Open Accounts Search Form.
        '-------------------------------------------------------

        On Error Resume Next

        ' Same behaviour as CodeD_KeyDown, but for the other account and its key NumCode.
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = 0)) And Users_CheckL(1) Then

            Dim FL As New FrmALE1

            tCode = SCode.Text
            tName = SName.Text

            i = FL.ShowDialog(Me)

            If i = DialogResult.OK Or i = DialogResult.Yes Then
                SCode.Text = FL.DG.Item(1, FL.DG.CurrentRow.Index).Value
            End If

        End If
    End Sub
    ''' <summary>
    ''' Because the customer is optional, Enter always moves on, and the customer search opens only
    ''' on F4.
    ''' </summary>
    Private Sub CCode_KeyDown(
                              ByVal sender As Object,
                              ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown

        '-------------------------------------------------------
        'purpose   : Open Customers And Trubills Search Form .
        '-------------------------------------------------------

        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then

            Dim FL As New FrmALE5

            tCode = CCode.Text
            tName = Customer.Text

            i = FL.ShowDialog(Me)

            If i = DialogResult.OK Or i = DialogResult.Yes Then
                CCode.Text = FL.DG.Item(1, FL.DG.CurrentRow.Index).Value
            End If

        End If
    End Sub
    ''' <summary>
    ''' F4 opens a different document search for each option, each under its own permission. The
    ''' current customer, account and typed number are passed through globals.
    ''' </summary>
    Private Sub SNumDoc_KeyDown(
                                ByVal sender As Object,
                                ByVal e As System.Windows.Forms.KeyEventArgs) Handles SNumDoc.KeyDown

        '-------------------------------------------------------
        'purpose   : Open Invoices Search Form .
        '-------------------------------------------------------

        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Option1.Checked = True And (Users_CheckL(51) Or Users_CheckL(61)) Then

            Dim FSL As New FrmSLE1

            tGroup = CCode.Text
            tCodeR = Customer.Text
            tCode = SCode.Text
            tName = SName.Text
            gStr = SNumDoc.Text

            If FSL.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Column 2 is copied into the box first, which fires the lookup that sets NumInv.
                ' Column 0 is then assigned to NumInv directly, so the selected row's key is the
                ' one kept.
                SNumDoc.Text = FSL.DG.Item(2, FSL.DG.CurrentRow.Index).Value
                NumInv = FSL.DG.Item(0, FSL.DG.CurrentRow.Index).Value
            End If

        ElseIf (e.KeyCode = Keys.F4 And Option3.Checked = True) And Users_CheckL(121) Then

            Dim FSL As New FrmSLE6

            tGroup = CCode.Text
            tCodeR = Customer.Text
            tCode = SCode.Text
            tName = SName.Text
            gStr = SNumDoc.Text

            If FSL.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SNumDoc.Text = FSL.DG.Item(2, FSL.DG.CurrentRow.Index).Value
                NumInv = FSL.DG.Item(0, FSL.DG.CurrentRow.Index).Value
            End If

        ElseIf e.KeyCode = Keys.F4 And Option4.Checked = True And Users_CheckL(121) Then

            Dim FSL As New FrmSLE7

            tGroup = CCode.Text
            tCodeR = Customer.Text
            tCode = SCode.Text
            tName = SName.Text
            gStr = SNumDoc.Text

            If FSL.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SNumDoc.Text = FSL.DG.Item(2, FSL.DG.CurrentRow.Index).Value
                NumInv = FSL.DG.Item(0, FSL.DG.CurrentRow.Index).Value
            End If

        End If

    End Sub
    ''' <summary>
    ''' Blocking the apostrophe as it is typed keeps it out of these fields. SqlStr still escapes
    ''' any apostrophe that reaches the SQL.
    ''' </summary>
    Private Sub SNumRec_KeyPress(
                                 ByVal sender As Object,
                                 ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SNumRec.KeyPress,
                                         RMoney.KeyPress,
                                         Note.KeyPress,
                                         CCode.KeyPress,
                                         SNumDoc.KeyPress

        '-------------------------------------------------------
        'purpose   : Prevent The Apostrophe.
        '-------------------------------------------------------

        If e.KeyChar = "'" Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Only backspace (8), minus (45) and the digits (48 to 57) are accepted as typed keys.
    ''' </summary>
    Private Sub SCode_KeyPress(
                               ByVal sender As Object,
                               ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress,
                                       CodeD.KeyPress

        '-------------------------------------------------------
        'purpose   : Allow Numeric Value Only.
        '-------------------------------------------------------

        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Same filter as for the account codes, plus the period (46), so that decimal amounts and
    ''' rates can be typed.
    ''' </summary>
    Private Sub SolM_KeyPress(
                              ByVal sender As Object,
                              ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Amount.KeyPress,
                                      SolM.KeyPress

        '-------------------------------------------------------
        'purpose   : Allow Numeric And Float Value Only.
        '-------------------------------------------------------

        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Works only once the cash account has resolved. A right-click shows just the account items of
    ''' the shared popup menu.
    ''' </summary>
    Private Sub Label3_MouseDown(
                                 ByVal sender As Object,
                                 ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseDown

        '-------------------------------------------------------
        'purpose   : Show The Accounts Popup Menu.
        '-------------------------------------------------------

        If NumCodeD = 0 Then
            Exit Sub
        End If

        '*****************************************************************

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

        '*****************************************************************

        T_NumRec = NumCodeD
        tCode = CodeD.Text

    End Sub
    ''' <summary>
    ''' The same menu as for the cash account, but aimed at the other account through NumCode and
    ''' SCode.
    ''' </summary>
    Private Sub Label10_MouseDown(
                                  ByVal sender As Object,
                                  ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseDown

        '-------------------------------------------------------
        'purpose   : Show The Accounts Popup Menu.
        '-------------------------------------------------------

        If NumCode = 0 Then
            Exit Sub
        End If

        '*****************************************************************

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

        '*****************************************************************

        T_NumRec = NumCode
        tCode = SCode.Text

    End Sub
    ''' <summary>
    ''' Shows only the customer items, and hides the account items and their separator.
    ''' </summary>
    Private Sub Label11_MouseDown(
                                  ByVal sender As Object,
                                  ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown

        '-------------------------------------------------------
        'purpose   : Show The Customers Popup Menu.
        '-------------------------------------------------------

        If NCustomer = 0 Then
            Exit Sub
        End If

        '*****************************************************************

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

        '*****************************************************************

        T_NumRec = NCustomer
        tCode = CCode.Text

    End Sub
    ''' <summary>
    ''' Opens the accounts form after resetting its shared search and save state. The edit right is
    ''' taken from permission 2.
    ''' </summary>
    Private Sub EditAC_Click(
                             ByVal sender As Object,
                             ByVal e As System.EventArgs) Handles EditAC.Click

        '-------------------------------------------------------
        'purpose   : Call Accounts Form.
        '-------------------------------------------------------

        On Error Resume Next

        Dim FAN As New FrmANE1

        '*****************************************************************

        tCodeR = ""

        Is_Save(0) = False

        New_Edit(0) = Users_CheckL(2)

        GSearch(0) = ""

        '*****************************************************************

        If Users_Check(10) Then
            FAN.Show(Me)
        Else
            FAN.ShowDialog(Me)
        End If

    End Sub
    ''' <summary>
    ''' Opens the account statement for whichever account was last chosen through the label popups.
    ''' </summary>
    Private Sub MoveAC_Click(
                             ByVal sender As Object,
                             ByVal e As System.EventArgs) Handles MoveAC.Click

        '-------------------------------------------------------
        'purpose   : Call Account Statement Form.
        '-------------------------------------------------------

        Dim FAA As New FrmAAE2

        If Users_Check(10) Then
            FAA.Show(Me)
        Else
            FAA.ShowDialog(Me)
        End If

    End Sub
    Private Sub EditCustomer_Click(
                                   ByVal sender As System.Object,
                                   ByVal e As System.EventArgs) Handles EditCustomer.Click

        '-------------------------------------------------------
        'purpose   : Call Customers Or Employees Form.
        '-------------------------------------------------------

        On Error Resume Next

        ' Allow comes from the customer lookup. When it is 0 the customer form opens with state
        ' slots 1 and 2; otherwise the other form opens with slots 23 and 4 and the Users_EmpChk
        ' right.
        If Allow = 0 Then

            Dim AE5 As New FrmANE5

            '*****************************************************************

            tCodeR = ""

            Is_Save(1) = False

            New_Edit(1) = Users_CheckL(2)

            GSearch(2) = ""

            '*****************************************************************

            If Users_Check(10) Then
                AE5.Show(Me)
            Else
                AE5.ShowDialog(Me)
            End If

        Else

            Dim FEE As New FrmENE1

            '*****************************************************************

            tCodeR = ""

            Is_Save(23) = False

            New_Edit(23) = Users_EmpChk(2)

            GSearch(4) = ""

            '*****************************************************************

            If Users_Check(10) Then
                FEE.Show(Me)
            Else
                FEE.ShowDialog(Me)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Opens the customer statement for the customer that was last chosen through the label popup.
    ''' </summary>
    Private Sub MoveCustomer_Click(
                                   ByVal sender As Object,
                                   ByVal e As System.EventArgs) Handles MoveCustomer.Click

        '-------------------------------------------------------
        'purpose   : Call Customer Statement Form.
        '-------------------------------------------------------

        Dim FAA As New FrmAAE7

        If Users_Check(10) Then
            FAA.Show(Me)
        Else
            FAA.ShowDialog(Me)
        End If

    End Sub
    ''' <summary>
    ''' Works only for a saved voucher. The statement form receives this voucher's key and date
    ''' through globals and opens modally.
    ''' </summary>
    Private Sub Label5_Click(
                             ByVal sender As System.Object,
                             ByVal e As System.EventArgs) Handles Label5.Click

        '-------------------------------------------------------
        'purpose   : Call Vouchers Statement Form.
        '-------------------------------------------------------

        If NumRec = 0 Then Exit Sub

        Dim Se3 As New FrmSEE3

        '-----------------------------------------------

        tNumInv = NumRec

        F_Date = SDate.Value

        '*** Open Statment Form As Relate ***
        CardG_SP = False

        '-----------------------------------------------

        Se3.ShowDialog(Me)

    End Sub

End Class
