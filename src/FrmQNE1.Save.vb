' Saves a journal voucher from the form and then refreshes which buttons are available. S_Save is
' the entry point: it checks that debits equal credits, checks the voucher number, asks whether to
' post, and then calls SS_Save. SS_Save writes the header row to ACC_D. For each grid line it
' resolves or creates the account in ACC_A and the optional sub-account in ACC_B, then inserts the
' line into ACC_E. When Send is set, it also posts balances. The module-level counters i, j and k
' and the shared DS dataset are reused across these steps, so their order matters. Majed runs
' after every save attempt to set the save and edit permissions.
Partial Public Class FrmQNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal. For example, O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Raises any failure again after restoring the cursor. S_Save clears Err before calling this
    ''' and checks Err.Number afterwards to detect a failed save.
    ''' </summary>
    Private Sub SS_Save(ByVal Is_Ref As Boolean)
        On Error GoTo SS_Save_Error
        Dim FTotal As Double
        Dim To_Text, SType, C_Money, CertMoney As String
        Dim V As Boolean
        Cursor = Cursors.WaitCursor
        ' k numbers the ACC_E lines and only advances when a line is written.
        k = 1
        SType = "" : C_Money = "" : To_Text = ""
        FTotal = 0
        V = False
        ' Runs with the voucher number the form currently holds, before a new record is allocated
        ' below, so for a new voucher it receives 0.
        Call RemoveMasterVouchersBalance(NumRec)
        If NumRec = 0 Then
            ' The values left in i and gStr1 become the sequence number and the voucher serial.
            ' The serial is shown only if user right 4 is granted.
            Read_NumB_ACC_D("سند قيد", i, gStr1)
            If Users_Check(4) = True Then
                SNumRec.Text = gStr1
            End If
            NumB.Text = i
            ' Allocates an empty ACC_D row, and its Number becomes the key that every later update
            ' and ACC_E insert uses.
            NumRec = Add_Rec_Empty(12, "ACC_D")
        End If
        If Send = True Then SType = "مرحل" Else SType = "غير مرحل"
        ' Numeric fields go through Val, so non-numeric text is stored as 0. Text fields go
        ' through SqlText. LastDate is always today's date, whatever the voucher date is.
        Data_UpDate("ACC_D", "[NoInvE] = '" & SqlText(NoInv) & "', " & "[NoInv] = '" & SqlText(To_Arabic(NoInv)) & "', " & "[NumB] = " & Val(NumB.Text) & ", " & "[Code] = 0, " _
            & "[Date] = '" & Format(SDate.Value, S_Date) & "', " _
            & "[NumRec] = '" & SqlText(SNumRec.Text) & "', " _
            & "[Maden] = " & Val(Maden.Text) & ", " _
            & "[Daen] = " & Val(Daen.Text) & ", " _
            & "[Betwen] = " & Val(Betwen.Text) & ", " _
            & "[Money] = '" & SqlText(SMoney.Text) & "', " _
            & "[RMoney] = '" & SqlText(RMoney.Text) & "', " _
            & "[SolM] = " & Val(SolM.Text) & ", " _
            & "[Note] = '" & SqlText(Note.Text) & "', " _
            & "[SP] = " & Change_To_String(SP.Checked) & ", " _
            & "[Audit] = " & Change_To_String(Audit.Checked) & ", " _
            & "[Send] = " & Change_To_String(Send) & ", " _
            & "[SSend] = '" & SType & "', " _
            & "[SSendE] = '" & To_English(SType) & "', " _
            & "[UserName] = '" & SqlText(Users_UserName) & "', " _
            & "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
        With DG
            For Row As Integer = 0 To .RowCount - 1
                ' Rows with an empty account code in column 2 are skipped entirely and do not
                ' consume a k number.
                If .Item(2, Row).Value <> "" Then
                    ' A line with no currency, or the header currency, uses the header rate SolM
                    ' and writes the header RMoney back into column 9. Any other currency uses the
                    ' line's own rate in column 6.
                    If .Item(5, Row).Value = "" Or .Item(5, Row).Value = SMoney.Text Then
                        FTotal = CDbl(SolM.Text)
                        C_Money = SMoney.Text
                        CertMoney = RMoney.Text
                        .Item(9, Row).Value = CertMoney
                    Else
                        FTotal = CDbl(.Item(6, Row).Value)
                        C_Money = .Item(5, Row).Value
                        CertMoney = .Item(9, Row).Value
                    End If
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(C_Money) & "'", "ACC_Y", DS)
                    ' Replaces CertMoney with the ACC_Y value for C_Money. If the currency has no
                    ' ACC_Y row, Rows(0) throws and the whole save goes to SS_Save_Error.
                    CertMoney = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    Dim TypeNo As Byte = 0
                    ' With no document reference in column 8, the document number in column 11 is
                    ' forced to 0.
                    If Trim(.Item(8, Row).Value) = "" Then .Item(11, Row).Value = 0
                    ' The line date comes from column 14 when it is filled, otherwise from the
                    ' voucher date.
                    If .Item(14, Row).Value = "" Then
                        To_Text = Format(SDate.Value, S_Date)
                    Else
                        To_Text = Format(CDate(.Item(14, Row).Value), S_Date)
                    End If
                    If .Item(12, Row).Value <> "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(.Item(12, Row).Value) & "'", "ACC_B", DS)
                        ' An unknown sub-account code is created under the first main account
                        ' whose code is a prefix of it. Codes are scanned in descending order, so
                        ' for a new code 1205 with main codes 12 and 1, code 12 is tested first
                        ' and becomes the parent.
                        If DS.Tables("ACC_B").Rows.Count = 0 Then
                            DS.Clear()
                            V = False
                            j = 0
                            Read_To_DataSet("SELECT * FROM [ACC_B] Where [SNoName] = '" & "رئيسي" & "' Order By [Code] DESC", "ACC_B", DS)
                            For h = 0 To DS.Tables("ACC_B").Rows.Count - 1
                                ' Tries each leading substring of the new code, from one character
                                ' up to the full length.
                                For jAdd = (1) To Len(.Item(12, Row).Value)
                                    If Mid(.Item(12, Row).Value, 1, jAdd) = DS.Tables("ACC_B").Rows(h).Item("Code").ToString Then
                                        j = Add_Rec_Empty(19, "ACC_B")
                                        Data_UpDate("ACC_B", "[Code] = '" & SqlText(.Item(12, Row).Value) & "', " _
                                                    & "[Name] = '" & SqlText(.Item(13, Row).Value) & "', " _
                                                    & "[CodeR] = '" & SqlText(DS.Tables("ACC_B").Rows(h).Item("Code").ToString) & "', " _
                                                    & "[NameR] = '" & SqlText(DS.Tables("ACC_B").Rows(h).Item("Name").ToString) & "', " _
                                                    & "[Money] = '" & SqlText(C_Money) & "', [RMoney] = '" & SqlText(CertMoney) & "', " _
                                                    & "[Mos] = " & CDbl(DS.Tables("ACC_B").Rows(h).Item("Mos").ToString) + 1 _
                                                    , " Where [Number] = " & j)
                                        V = True
                                        ' Leaves both loops after the first match, so only one
                                        ' record is created. If nothing matches, j stays 0 and no
                                        ' sub-account is linked.
                                        GoTo 1
                                    End If
                                Next
                            Next
                        Else
                            ' j holds the ACC_B Number, which is stored as NCustomer and used to
                            ' decide whether Make_HR_A runs.
                            j = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                            V = True
                        End If
1:                      DS.Clear()
                    Else
                        ' Lines without a sub-account code carry NCustomer 0.
                        j = 0
                    End If
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(.Item(2, Row).Value) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 0 Then
                        DS.Clear()
                        ' V is reset here or set below, so only the outcome of the account lookup
                        ' decides whether the line is inserted.
                        V = False
                        i = 0
                        ' Uses the same prefix search as for sub-accounts. The new account also
                        ' copies NameKh, NameKhE and Kind from its parent.
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [SNoName] = '" & "رئيسي" & "' Order By [Code] DESC", "ACC_A", DS)
                        For h = 0 To DS.Tables("ACC_A").Rows.Count - 1
                            For jAdd = (1) To Len(.Item(2, Row).Value)
                                If Mid(.Item(2, Row).Value, 1, jAdd) = DS.Tables("ACC_A").Rows(h).Item("Code").ToString Then
                                    i = Add_Rec_Empty(10, "ACC_A")
                                    Data_UpDate("ACC_A", "[Code] = '" & SqlText(.Item(2, Row).Value) & "', " _
                                                & "[Name] = '" & SqlText(.Item(3, Row).Value) & "', " _
                                                & "[CodeR] = '" & SqlText(DS.Tables("ACC_A").Rows(h).Item("Code").ToString) & "', " _
                                                & "[NameR] = '" & SqlText(DS.Tables("ACC_A").Rows(h).Item("Name").ToString) & "', " _
                                                & "[NameKh] = '" & SqlText(DS.Tables("ACC_A").Rows(h).Item("NameKh").ToString) & "', " _
                                                & "[NameKhE] = '" & SqlText(DS.Tables("ACC_A").Rows(h).Item("NameKhE").ToString) & "', " _
                                                & "[Money] = '" & SqlText(C_Money) & "', [RMoney] = '" & SqlText(CertMoney) & "', " _
                                                & "[Kind] = '" & SqlText(DS.Tables("ACC_A").Rows(h).Item("Kind").ToString) & "', " _
                                                & "[Mos] = " & CDbl(DS.Tables("ACC_A").Rows(h).Item("Mos").ToString) + 1 _
                                                , " Where [Number] = " & i)
                                    V = True
                                    GoTo 2
                                End If
                            Next
                        Next
                    Else
                        ' i becomes NumCode in the ACC_E insert, and Ins_To_Pay receives it too.
                        i = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                        V = True
                    End If
2:                  DS.Clear()
                    If V = True Then
                        ' Num is k, numbered 1, 2, 3 over the written lines only. Type is always 0
                        ' and Abeer always False.
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                    NumRec & ", " & k & ", '" & SqlText(C_Money) & "', '" & SqlText(CertMoney) & "', " & FTotal & ", " & i & ", '" & SqlText(.Item(2, Row).Value) & "', '" & SqlText(.Item(3, Row).Value) & "', " & Val(.Item(0, Row).Value) & ", " & Val(.Item(1, Row).Value) & ", '" & SqlText(.Item(4, Row).Value) & "', " & Change_To_String(False) & ", '" & SqlText(.Item(7, Row).Value) & "', " & Val(.Item(10, Row).Value) & ", '" & SqlText(.Item(8, Row).Value) & "', " & Val(.Item(11, Row).Value) & ", " & TypeNo & ", " & j & ", '" & SqlText(.Item(12, Row).Value) & "', '" & SqlText(.Item(13, Row).Value) & "', '" & To_Text & "'")
                        ' Balances are posted only for confirmed vouchers. An unconfirmed save
                        ' stores the lines without touching balances.
                        If Send = True Then
                            If j <> 0 Then
                                ' A non-zero debit in column 0 takes precedence and is passed with
                                ' True. Otherwise the credit in column 1 is passed with False.
                                If Val(.Item(0, Row).Value) <> 0 Then
                                    Make_HR_A(Val(.Item(0, Row).Value), FTotal, C_Money, True, .Item(12, Row).Value, NumRec, SDate.Value)
                                Else
                                    Make_HR_A(Val(.Item(1, Row).Value), FTotal, C_Money, False, .Item(12, Row).Value, NumRec, SDate.Value)
                                End If
                            End If

                            If Val(.Item(0, Row).Value) <> 0 Then
                                ' A negative result from Make_HR only shows a credit-limit
                                ' warning. The line stays saved and the loop continues.
                                If Make_HR(Val(.Item(0, Row).Value), FTotal, C_Money, True, .Item(2, Row).Value, NumRec, SDate.Value) < 0 Then MsgBox("The account " & .Item(2, Row).Value & " - " & .Item(3, Row).Value & " exceeded credit limit", vbExclamation, STitle)
                                ' The flag here is the reverse of the one given to Make_HR: False
                                ' on the debit side, True on the credit side.
                                Ins_To_Pay(Val(.Item(0, Row).Value), TypeNo, CInt(Val(.Item(11, Row).Value)), False, FTotal, NumRec, To_Text, .Item(2, Row).Value, .Item(3, Row).Value, i)
                            Else
                                If Make_HR(Val(.Item(1, Row).Value), FTotal, C_Money, False, .Item(2, Row).Value, NumRec, SDate.Value) < 0 Then MsgBox("The account " & .Item(2, Row).Value & " - " & .Item(3, Row).Value & " exceeded credit limit", vbExclamation, STitle)
                                Ins_To_Pay(Val(.Item(1, Row).Value), TypeNo, CInt(Val(.Item(11, Row).Value)), True, FTotal, NumRec, To_Text, .Item(2, Row).Value, .Item(3, Row).Value, i)
                            End If

                        End If
                        k = k + 1
                    End If
                End If
            Next
        End With
        ' Ref runs only after every line has been processed, and only when the caller asks for it.
        If Is_Ref = True Then Call Ref()
        Cursor = Cursors.Default
        Me.Text = "Journal Voucher / " & Users_UserName
        Exit Sub
SS_Save_Error:
        Cursor = Cursors.Default
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub
    Private Sub S_Save(ByVal Is_Ref As Boolean)
        ' Failures in the steps below are ignored. The result of SS_Save is read from Err.Number
        ' after it returns.
        On Error Resume Next
        Open_Net()
        ' Totals are recalculated before the balance check so that Betwen reflects the current
        ' grid.
        Call SumNumbers(True)
        If Val(Betwen.Text) <> 0 Then
            MsgBox("You cannot save, without equality total", vbExclamation, STitle)
            DG.Focus()
            Ok = False
        Else
            ' A blank serial needs no check, because SS_Save generates one. Otherwise Is_Older is
            ' relied on to set Ok.
            If Trim(SNumRec.Text) = "" Then Ok = True Else Call Is_Older()

            If Ok = True Then
                ' Users holding right 12 always post. Users without it are asked only when right
                ' 37 is granted, and otherwise the voucher is saved unposted.
                If Users_Check(12) = False And Send = False Then
                    If Users_Check(37) = True Then
                        ' vbOKCancel (1) Or vbAbortRetryIgnore (2) gives 3, which is the
                        ' Yes/No/Cancel button set. Yes posts, No saves unposted, and Cancel
                        ' aborts.
                        i = MsgBox("Do you want to confirm voucher ?", vbOKCancel Or vbAbortRetryIgnore Or vbQuestion, STitle)
                    Else
                        i = vbNo
                    End If
                    ' The cancel path closes the connection itself, because it exits before the
                    ' Close_Net at the end.
                    If i = vbCancel Then Ok = False : Close_Net() : Exit Sub
                    If i = vbYes Then Send = True Else Send = False
                Else
                    Send = True
                End If
                If Ok = True Then
                    Err.Clear()
                    Call SS_Save(Is_Ref)
                    If Err.Number <> 0 Then
                        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                        Ok = False
                        ' Majed also runs on failure, so the buttons are refreshed either way.
                        ' Only a successful save sets Is_Save(10).
                        Call Majed()
                    Else
                        Call Majed()
                        Is_Save(10) = True
                    End If
                    SNumRec.Focus()
                End If
            Else
                MsgBox("Voucher number entry already exists, will be changed automatically, save again !", vbExclamation, STitle)
                ' Generates a fresh serial straight into SNumRec.Text, so the user's next save
                ' attempt passes the check.
                Read_NumB_ACC_D("سند قيد", i, SNumRec.Text)

                NumB.Text = i
                SNumRec.Focus()
                Ok = False
            End If
        End If
        Close_Net()
    End Sub
    Private Sub Majed()
        Dim D1, D2 As Date
        ' The edit window applies only to users without this right, and only while editing is
        ' still on and the day limit Users_ACC_T_Num3 is positive.
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(10) = True And Val(Users_ACC_T_Num3) > 0 Then
            D1 = SDate.Value
            ' For a voucher dated day 10 with a limit of 3, D1 is day 12, so saving is disabled
            ' from day 13 onward.
            D1 = DateAdd("D", Val(Users_ACC_T_Num3) - 1, D1)
            D2 = Now
            If D2.Date > D1 Then New_Edit(10) = False
            Ayman = New_Edit(10)
        End If
        CmdNew.Enabled = Users_CheckL(23)
        CmdPrint.Enabled = Users_CheckL(25)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        ' A non-zero BCode means the voucher is tied to another document. Saving is hidden and
        ' editing is locked, and CmdMaster shows NoInv instead.
        If BCode <> 0 Then
            CmdMaster.Visible = True
            CmdSave.Visible = False
            New_Edit(10) = False
            CmdMaster.Text = NoInv
        Else
            CmdMaster.Visible = False
            CmdSave.Visible = True
            New_Edit(10) = Ayman
            CmdMaster.Text = NoInv
        End If
        CmdSave.Enabled = New_Edit(10)

        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        ' An unsaved voucher has no record to print, so printing stays off whatever the user's
        ' rights are.
        If NumRec = 0 Then CmdPrint.Enabled = False
    End Sub

End Class
