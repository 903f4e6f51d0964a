''' <summary>
''' Edits one employee advance card. It loads the header from Emp_B, the detail from Emp_C and the
''' linked ACC_D voucher, lets the user pick a cash account, a counter account and an employee by
''' code, and on save rewrites those rows plus two ACC_E lines. Load takes the year, week or month
''' and the record number from shared globals, then calls Fill_Card, which ends in Majed to set
''' button enablement from permissions and the date lock. S_Save checks the three looked-up numbers,
''' decides Send, then runs SS_Save and Majed. The TextChanged handlers keep NumCode3, NumCode2 and
''' NCustomer in step with the typed codes, and SS_Save writes those numbers.
''' </summary>
Public Class FrmENA6
#Region "Constant variables "
    ''' <summary>
    ''' Scratch DataSet shared by every query on the form; Fill_Card clears it at its end and each
    ''' lookup handler clears its own table after reading.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Result flag of S_Save. CmdNew_Click and CmdExit_Click read it after calling S_Save to decide
    ''' whether to go on.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Posted state of the voucher: read from ACC_D, decided in S_Save, and in SS_Save it decides
    ''' whether Make_HR and Make_HR_A run.
    ''' </summary>
    Dim Send As Boolean
    ''' <summary>
    ''' SQL fragment appended to ACC_B lookups and passed to the employee search: Mos 0 or 2 for a
    ''' monthly card, Mos 0 or 1 for a weekly one.
    ''' </summary>
    Dim SMos As String
    Dim ACC_D_NumRec As String
    ''' <summary>
    ''' ACC_B Number of the chosen employee; 0 means none and blocks saving.
    ''' </summary>
    Dim NCustomer As Integer
    ''' <summary>
    ''' ACC_D voucher number, linked through Emp_B.NumRec2; 0 means no voucher exists yet and
    ''' SS_Save allocates one.
    ''' </summary>
    Dim NumQ As Integer
    Dim SMonth As Integer
    ''' <summary>
    ''' SWeek = 0 marks a monthly card; any other value marks a weekly card (see the end of
    ''' Fill_Card).
    ''' </summary>
    Dim SWeek As Integer
    Dim i As Integer
    ''' <summary>
    ''' Hidden lists that run parallel to the SMoney items and are kept aligned by index in
    ''' SMoney_SelectedIndexChanged.
    ''' </summary>
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Emp_B Number of the card shown; 0 means a new card.
    ''' </summary>
    Dim NumRec As Integer
    ''' <summary>
    ''' ACC_A Numbers of the counter account (2) and cash account (3); 0 means the code did not
    ''' match and blocks saving.
    ''' </summary>
    Dim NumCode2 As Integer
    Dim NumCode3 As Integer
    Dim ACC_D_NumB As Integer
#End Region

    ''' <summary>
    ''' Doubles single quotes so text can go inside a quoted SQL literal: O'Neil becomes O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

#Region "Fill Card"
    ''' <summary>
    ''' MR = True first resets the accounts, employee and currency to the user's defaults; MR =
    ''' False keeps what the form shows. Either way, values stored for NumRec then overwrite them if
    ''' its Emp_B row exists.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        If MR = True Then
            SolM.Text = Users_SolM1
            Code3.Text = Users_Code1
            Name3.Text = Users_Name1
            Code2.Text = Users_Text19
            Name2.Text = Users_Text20
            NCustomer = 0
            CCode.Text = ""
            Customer.Text = ""
            SMoney.Text = Users_Money1
            RMoney.Text = Users_RmzMoney1
        End If
        Note.Text = ""
        Send = False
        SDate.Value = Now.Date
        ' Interim value only; the SWeek test at the end of this method replaces it.
        Month_Week.Text = SWeek + SMonth
        SPaid.Text = 0
        NumQ = 0
        ' Whether the Emp_B row exists decides if this is a stored card; the Emp_C row is read on
        ' the same key.
        Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & NumRec, "Emp_B", DS)
        Read_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & NumRec, "Emp_C", DS)
        If DS.Tables("Emp_B").Rows.Count > 0 Then
            NumQ = DS.Tables("Emp_B").Rows(0).Item("NumRec2").ToString
            SWeek = DS.Tables("Emp_B").Rows(0).Item("SWeek").ToString
            SMonth = DS.Tables("Emp_B").Rows(0).Item("SMonth").ToString
            SYear.Text = DS.Tables("Emp_B").Rows(0).Item("SYear").ToString
            SDate.Value = DS.Tables("Emp_B").Rows(0).Item("Date").ToString
            SMoney.Text = DS.Tables("Emp_C").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("Emp_C").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("Emp_C").Rows(0).Item("SolM").ToString
            LRMoney.Text = DS.Tables("Emp_C").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("Emp_C").Rows(0).Item("SolM").ToString
            SPaid.Text = DS.Tables("Emp_C").Rows(0).Item("SPaid").ToString
            ' Setting Code3.Text fires Code3_TextChanged, which looks the account up; the next two
            ' lines then override it with the stored name and number. Code2 and CCode work the
            ' same way.
            Code3.Text = DS.Tables("Emp_B").Rows(0).Item("Code3").ToString
            Name3.Text = DS.Tables("Emp_B").Rows(0).Item("Name3").ToString
            NumCode3 = DS.Tables("Emp_B").Rows(0).Item("NumCode3").ToString
            Code2.Text = DS.Tables("Emp_B").Rows(0).Item("Code2").ToString
            Name2.Text = DS.Tables("Emp_B").Rows(0).Item("Name2").ToString
            NumCode2 = DS.Tables("Emp_B").Rows(0).Item("NumCode2").ToString
            ' CCode_TextChanged uses the SMos left by the previous Fill_Card, so the stored
            ' NCustomer two lines down is what counts.
            CCode.Text = DS.Tables("Emp_C").Rows(0).Item("CCode").ToString
            Customer.Text = DS.Tables("Emp_C").Rows(0).Item("Customer").ToString
            NCustomer = DS.Tables("Emp_C").Rows(0).Item("NCustomer").ToString
            Note.Text = DS.Tables("Emp_C").Rows(0).Item("Note").ToString
            ' The voucher row is only read when NumQ links to one; otherwise the voucher fields
            ' are reset so SS_Save creates a new voucher.
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D", DS)
            If NumQ > 0 Then
                Send = DS.Tables("ACC_D").Rows(0).Item("Send").ToString
                ACC_D_NumB = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
                ACC_D_NumRec = DS.Tables("ACC_D").Rows(0).Item("NumRec").ToString
            Else
                Send = False
                ACC_D_NumB = 0
                ACC_D_NumRec = ""
            End If
            Me.Text = "بطاقة سلفة موظف / " & DS.Tables("Emp_B").Rows(0).Item("UserName").ToString
        Else
            Me.Text = "بطاقة سلفة موظف / " & Users_UserName & " - جديد"
        End If
        ' Week 0 means a monthly card: the label reads month and employees with Mos 0 or 2 are
        ' allowed. Otherwise it is weekly with Mos 0 or 1.
        If SWeek = 0 Then
            Month_Week.Text = SMonth
            SMos = " And (Mos = 0 Or Mos = 2)"
            Label2.Text = "الشــــــــــهر : "
        Else
            Month_Week.Text = SWeek
            SMos = " And (Mos = 0 Or Mos = 1)"
            Label2.Text = "الأســـــــبوع : "
        End If
        ' Empties the rows of every table but keeps the tables, so the next load starts clean.
        DS.Clear()
        ' Called after SDate is set, because the edit lock depends on the card date.
        Majed()
    End Sub
#End Region

#Region "Save Data In Records Data Base"
    ''' <summary>
    ''' Rewrites the whole card. It first calls RemoveMasterVouchersBalance on the old voucher,
    ''' drops the detail, and allocates Emp_B and ACC_D numbers when they are 0. It then updates the
    ''' header and voucher and inserts the detail and both entry lines.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Dim T As String = ""
        Me.Cursor = Cursors.WaitCursor
        Call RemoveMasterVouchersBalance(NumQ)
        ' The detail is deleted and re-inserted rather than updated, so each card keeps a single
        ' Emp_C row with NumP 1.
        Data_Delete("Emp_C", " Where [Number] = " & NumRec)
        If NumRec = 0 Then
            NumRec = Add_Rec_Empty(20, "Emp_B")
        End If
        If NumQ = 0 Then
            ' Runs only for a new voucher; ACC_D_NumB and ACC_D_NumRec are passed in here and
            ' later written into the ACC_D row.
            Read_NumB_ACC_D("سلفة", ACC_D_NumB, ACC_D_NumRec)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If
        ' gStr1 becomes the Note of both ACC_E lines.
        gStr1 = "سلفة الموظف / " & Customer.Text
        ' T is the text form of Send stored in SSend; To_English gives the SSendE counterpart.
        If Send = True Then
            T = "مرحل"
        Else
            T = "غير مرحل"
        End If
        ' NumRec2 = NumQ is the link Fill_Card follows to find the voucher again. Val turns a
        ' non-numeric year or amount into 0.
        Data_UpDate("Emp_B", "[SWeek] = " & SWeek & ", [SMonth] = " & SMonth & ", [NumRec2] = " & NumQ & ", [SQty] = 1, [NoInv] = 'سلفة'" & _
        ", [SYear] = " & Val(SYear.Text) & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [SPaid] = " & Val(SPaid.Text) & _
        ", [NumCode3] = " & NumCode3 & ", [Code3] = '" & SqlText(Code3.Text) & "', [Name3] = '" & SqlText(Name3.Text) & "', [NumCode2] = " & NumCode2 & _
        ", [Code2] = '" & SqlText(Code2.Text) & "', [Name2] = '" & SqlText(Name2.Text) & "', [Note] = '" & SqlText(Note.Text) & _
        "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
        Data_Insert("Emp_C", "[Number], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], [SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]", _
                    NumRec & ", 1, '" & SqlText(SMoney.Text) & "', '" & SqlText(RMoney.Text) & "', " & Val(SolM.Text) & ", " & NCustomer & ", '" & SqlText(CCode.Text) & "', '" & SqlText(Customer.Text) & _
                    "', 0, 0, " & Val(SPaid.Text) & ", 0, 0, 0, 0, '" & SqlText(Note.Text) & "'")
        ' NumInv points back to the card. Maden and Daen both equal SPaid, so the voucher totals
        ' balance.
        Data_UpDate("ACC_D", "[NumInv] = " & NumRec & ", [NoInv] = 'سلفة', [NoInvE] = 'Advances', [NumB] = " & ACC_D_NumB & ", [Code] = 13" & _
                ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NumRec] = '" & ACC_D_NumRec & "', [Maden] = " & Val(SPaid.Text) & _
                ", [Daen] = " & Val(SPaid.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & _
                ", [Note] = '" & SqlText(Note.Text) & "', [Send] = " & Change_To_String(Send) & ", [SSend] = '" & T & "', [SSendE] = '" & To_English(T) & _
                "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)
        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], " & _
                    "[SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                    NumQ & ", 1, '" & SqlText(SMoney.Text) & "', '" & SqlText(RMoney.Text) & "', " & Val(SolM.Text) & ", " & NumCode2 & ", '" & _
                    SqlText(Code2.Text) & "', '" & SqlText(Name2.Text) & "', " & Val(SPaid.Text) & ", 0, '" & SqlText(gStr1) & "', " & Change_To_String(False) & _
                    ", '', 0, '', 0, 0, " & NCustomer & ", '" & SqlText(CCode.Text) & "', '" & SqlText(Customer.Text) & "', '" & Format(SDate.Value, S_Date) & "'")
        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], " & _
                    "[SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                    NumQ & ", 2, '" & SqlText(SMoney.Text) & "', '" & SqlText(RMoney.Text) & "', " & Val(SolM.Text) & ", " & NumCode3 & ", '" & _
                    SqlText(Code3.Text) & "', '" & SqlText(Name3.Text) & "', 0, " & Val(SPaid.Text) & ", '" & SqlText(gStr1) & "', " & Change_To_String(False) & _
                    ", '', 0, '', 0, 0, 0, '', '', '" & Format(SDate.Value, S_Date) & "'")
        ' Posting happens only for a sent card: the counter account with True, the cash account
        ' with False, and the employee through Make_HR_A.
        If Send = True Then
            Make_HR(Val(SPaid.Text), Val(SolM.Text), SMoney.Text, True, Code2.Text, NumQ, SDate.Value)
            Make_HR(Val(SPaid.Text), Val(SolM.Text), SMoney.Text, False, Code3.Text, NumQ, SDate.Value)
            Make_HR_A(Val(SPaid.Text), Val(SolM.Text), SMoney.Text, True, CCode.Text, NumQ, SDate.Value)
        End If
        Me.Cursor = Cursors.Default
        ' Drops the new-card suffix from the caption now that the record exists.
        Me.Text = "بطاقة سلفة موظف / " & Users_UserName
    End Sub
#End Region

#Region "Save"
    ''' <summary>
    ''' Checks the employee, then the cash account, then the counter account. The first one missing
    ''' shows a message, focuses its field, sets Ok to False and leaves. Every exit path calls
    ''' Close_Net to match Open_Net.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Open_Net()
        If NCustomer = 0 Then
            MsgBox("لا تستطيع الحفظ والترحيل دون إدخال إسم الموظف", MsgBoxStyle.Exclamation, STitle)
            CCode.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If
        If NumCode3 = 0 Then
            MsgBox("لا تستطيع الحفظ والترحيل دون إدخال الحساب النقدي", MsgBoxStyle.Exclamation, STitle)
            Code3.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If
        If NumCode2 = 0 Then
            MsgBox("لا تستطيع الحفظ والترحيل دون إدخال الحساب المقابل", MsgBoxStyle.Exclamation, STitle)
            Code2.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If
        Ok = True
        ' A card already sent stays sent, and Users_Check(12) forces sending. Otherwise the user
        ' is asked only when Users_Check(37) allows it, and not being asked counts as No.
        If Users_Check(12) = False And Send = False Then
            If Users_Check(37) = True Then i = MsgBox("هل تريد ترحيل السلفة ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle) _
            Else i = vbNo
            If i = vbCancel Then Ok = False : Close_Net() : Exit Sub
            If i = vbYes Then Send = True Else Send = False
        Else
            Send = True
        End If
        If Ok = False Then Close_Net() : Exit Sub
        Call SS_Save()
        Call Majed()
        ' Index 28 is this form's slot in the shared Is_Save and New_Edit arrays.
        Is_Save(28) = True
        SPaid.Focus()
        Close_Net()
    End Sub
#End Region

#Region "Majed"
    ''' <summary>
    ''' Locks saving once the advance is older than Users_ACC_T_Num3 days, unless Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) is
    ''' set. With 3 days and SDate on the 10th, T1 is the 12th, and from the 13th New_Edit(28)
    ''' becomes False.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        Dim T1 As Date
        ' This only ever switches New_Edit(28) off; CmdNew_Click switches it back on for a new
        ' card.
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(28) = True And Val(Users_ACC_T_Num3) > 0 Then
            T1 = SDate.Value
            T1 = DateAdd("D", Val(Users_ACC_T_Num3) - 1, T1)
            If Now.Date > T1 Then New_Edit(28) = False
        End If
        CmdSave.Enabled = New_Edit(28)
        CmdNew.Enabled = Users_EmpChk(53)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_EmpChk(2)
        MoveCustomer.Enabled = Users_EmpChk(11)
        ' The voucher button needs an existing voucher, whatever the permission says.
        If NumQ = 0 Then CmdMaster.Enabled = False
    End Sub
#End Region

#Region "Buttons Of Master Form  "
    ' New 
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim ii As Integer
        Ok = True
        ' Asks to save first only when saving is possible and Users_Check(0) requests it. Yes
        ' saves, No discards, and Cancel stays on the card.
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ii = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If ii = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If ii = vbYes Then S_Save()
        End If
        ' Ok is False only when the save requested here failed validation, in which case the
        ' current card is kept.
        If Ok = True Then
            New_Edit(28) = True
            ' NumRec 0 makes Fill_Card find no Emp_B row and makes SS_Save allocate a new one.
            NumRec = 0
            ' When Users_Check(24) is set, the current accounts, employee and currency are carried
            ' over to the new card.
            Fill_Card(Not Users_Check(24))
            SPaid.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ' Save 
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ' Master 
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Ob As New FrmQNA1
        ' T_NumRec passes the voucher number to FrmQNA1. Users_Check(10) chooses between a
        ' modeless and a modal window, here and in the other launchers.
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) = True Then
            Ob.Show(Me)
        Else
            Ob.ShowDialog(Me)
        End If
    End Sub
    ' Close 
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim ii As Integer
        ' Ok starts True, so No closes the form; a Yes whose save fails validation keeps the form
        ' open.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            ii = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If ii = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If ii = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
#End Region

#Region "Form Load "
    Private Sub FrmENA6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Shortcuts work by focusing the button and sending Enter, so a disabled button is
        ' skipped.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.Escape Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmENA6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error Resume Next
        ' The caller passes the year, week and month through the shared tCode, tCodeR and tNoInv
        ' globals.
        SYear.Text = Val(tCode)
        SWeek = Val(tCodeR)
        SMonth = Val(tNoInv)
        If SYear.Text = "0" Then
            SYear.Text = Now.Date.Year
        End If
        ' Without a week or month, the week is derived from today. On 15 Jan the day difference is
        ' 14: 14 Mod 7 = 0 gives week 2. On 16 Jan it is 15: the remainder 1 gives 15 \ 7 + 1 = 3.
        ' On 1 Jan the result 0 becomes 1.
        If SMonth = 0 And SWeek = 0 Then
            SWeek = (Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) Mod 7
            If SWeek > 0 Then SWeek = (Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7 + 1 _
            Else SWeek = (Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7
            If SWeek = 0 Then SWeek = 1
        End If
        Read_Text(Note, "Emp_B", "Note")
        ' T_NumRec chooses the card to open; 0 opens a new one.
        NumRec = T_NumRec
        ' Fills the currency list and its parallel lists before Fill_Card, so the stored currency
        ' text can select an item.
        Read_Money(SMoney, LRMoney, LSolM)
        Fill_Card(True)
    End Sub
#End Region

#Region "SMoney Money Rased  "
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' The three lists share item order, so the same index gives the matching RMoney and SolM
        ' for the chosen currency.
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' Val of a blank or non-numeric value is 0, so SolM falls back to 1 and is never left at
        ' 0.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub
#End Region

#Region " Change Code Accounting Card "
    ''' <summary>
    ''' Looks the code up in ACC_A, skipping NoName rows. SQL Server compares the flag as the string
    ''' 'False', other databases as a boolean literal. No match sets NumCode3 to 0, which S_Save
    ''' rejects.
    ''' </summary>
    Private Sub Code3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code3.TextChanged
        On Error Resume Next
        If Code3.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code3.Text) & "' And [NoName] = 'False'", "ACC_A", DS) _
            Else Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code3.Text) & "' And [NoName] = False", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode3 = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name3.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name3.Text = ""
                NumCode3 = 0
            End If
            ' Clears the rows so the next lookup cannot read a stale match.
            DS.Tables("ACC_A").Clear()
        Else
            Name3.Text = ""
            NumCode3 = 0
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as Code3_TextChanged, for the counter account.
    ''' </summary>
    Private Sub Code2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = 'False'", "ACC_A", DS) _
            Else Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = False", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode2 = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name2.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name2.Text = ""
                NumCode2 = 0
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name2.Text = ""
            NumCode2 = 0
        End If
    End Sub
    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            ' Only allowed employees are matched, restricted by SMos to the weekly or monthly mode
            ' of the card.
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [Allow] = 1" & SMos, "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = Val(DS.Tables("ACC_B").Rows(0).Item("Number").ToString)
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                Customer.Text = ""
                NCustomer = 0
            End If
            DS.Tables("ACC_B").Clear()
        Else
            Customer.Text = ""
            NCustomer = 0
        End If
    End Sub
#End Region

#Region "Scan Code Accounting Card "
    Private Sub SNumRec_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
    SDate.KeyDown, SYear.KeyDown, SMoney.KeyDown, SolM.KeyDown, SPaid.KeyDown, RMoney.KeyDown, Month_Week.KeyDown
        ' Enter acts as Tab on these fields.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub Code3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code3.KeyDown
        On Error Resume Next
        ' Enter moves on only when the code matched. Because And binds before Or, the search opens
        ' on F4, or on Enter with no match, provided Users_CheckL(1) allows it.
        If e.KeyCode = Keys.Enter And NumCode3 <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode3 = 0) And Users_CheckL(1) = True Then
            Dim Ob As New FrmALA1
            tCode = Code3.Text : tName = Name3.Text
            i = Ob.ShowDialog(Me)
            ' On OK or Yes, column 1 of the chosen row becomes the code, which triggers the lookup
            ' again.
            If i = vbOK Or i = vbYes Then Code3.Text = Ob.DG(1, Ob.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode2 <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode2 = 0) And Users_CheckL(1) = True Then
            Dim Ob As New FrmALA1
            tCode = Code2.Text : tName = Name2.Text
            i = Ob.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then Code2.Text = Ob.DG(1, Ob.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' Enter always moves on here; the search opens only on F4. gStr passes SMos so the search
        ' uses the same employee filter.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(1) = True Then
            Dim Ob As New FrmELA1
            tCode = CCode.Text : tName = Customer.Text : gStr = SMos
            i = Ob.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then CCode.Text = Ob.DG(1, Ob.DG.CurrentRow.Index).Value
        End If
    End Sub
#End Region

#Region "Scan Text Write Accounting Card "
    Private Sub SNumRec_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
    RMoney.KeyPress, Month_Week.KeyPress, CCode.KeyPress, Note.KeyPress
        ' Blocks typing an apostrophe into these boxes.
        If CStr(e.KeyChar) = "'" Then e.Handled = True
    End Sub
    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code2.KeyPress, Code3.KeyPress
        ' Allows only backspace (8), minus (45) and the digits 0 to 9 (48 to 57); And binds before
        ' Or, so the digit range stays one test.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then e.Handled = False _
        Else e.Handled = True
    End Sub
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, SPaid.KeyPress
        ' Same as the code boxes but also allows the decimal point (46).
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then e.Handled = False _
        Else e.Handled = True
    End Sub
#End Region

#Region " Mouse Down "
    Private Sub Label3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseDown
        ' Does nothing until an account has matched. Any button then stores the account in
        ' T_NumRec and tCode, and a right click also shows the account menu items.
        If NumCode3 = 0 Then Exit Sub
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
        T_NumRec = NumCode3 : tCode = Code3.Text
    End Sub
    Private Sub Label10_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseDown
        If NumCode2 = 0 Then Exit Sub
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
        T_NumRec = NumCode2 : tCode = Code2.Text
    End Sub
    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        ' Same as the account labels, but for the employee, showing the employee menu items.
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
        T_NumRec = NCustomer : tCode = CCode.Text
    End Sub
#End Region

#Region "Click Mouse To Show Card Accounting And Wages "
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        ' FrmANA1 reads its setup from shared globals: T_NumRec and tCode set by the label click,
        ' a cleared tCodeR and GSearch(0), Is_Save(0) reset, and the edit right in New_Edit(0).
        Dim Ob As New FrmANA1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) = True Then
            Ob.Show(Me)
        Else
            Ob.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim Ob As New FrmAAA2
        If Users_Check(10) = True Then Ob.Show(Me) _
        Else Ob.ShowDialog(Me)
    End Sub
    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        ' Same pattern for the employee card, using slot 23 of Is_Save and New_Edit and
        ' GSearch(4).
        Dim Ob As New FrmENA1
        tCodeR = ""
        Is_Save(23) = False
        New_Edit(23) = Users_EmpChk(2)
        If Users_Check(10) = True Then
            GSearch(4) = ""
            Ob.Show(Me)
        Else
            GSearch(4) = ""
            Ob.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim Ob As New FrmEAA2
        If Users_Check(10) = True Then Ob.Show(Me) _
        Else Ob.ShowDialog(Me)
    End Sub
#End Region
End Class
