' Runs a form for entering and editing one employee advance: it loads a record from Emp_B and
' Emp_C plus its linked ACC_D voucher, and it saves all three tables plus two ACC_E rows as one
' balanced entry. Fill_Card loads or resets the screen, S_Save checks the input and settles the
' Send state, SS_Save writes the data, and Majed sets which buttons are enabled. The class fields
' carry the record numbers between these steps. Lookups on the code text boxes resolve account and
' employee numbers. Many handlers pass values to other forms through shared globals such as
' T_NumRec, tCode and gStr.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Public Class FrmENE6

    ''' <summary>
    ''' Shared scratch DataSet used by every query on the form; each lookup clears its table
    ''' afterwards so the next read finds no stale rows.
    ''' </summary>
    Private DS As DataSet = New DataSet()
    ''' <summary>
    ''' Ok tells callers of S_Save whether the save went ahead; Send holds the posted state that
    ''' goes into ACC_D and decides whether Make_HR runs.
    ''' </summary>
    Dim Ok, Send As Boolean
    ''' <summary>
    ''' SMos is an extra WHERE fragment that limits employees to weekly or monthly ones;
    ''' ACC_D_NumRec is the voucher's NumRec text, kept as read or as filled by Read_NumB_ACC_D.
    ''' </summary>
    Dim SMos, ACC_D_NumRec As String
    Dim NCustomer, NumQ, SMonth, SWeek, i As Integer
    ''' <summary>
    ''' Hidden lists that run parallel to the SMoney items, so one index gives the matching RMoney
    ''' and SolM values.
    ''' </summary>
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
    ''' <summary>
    ''' NumRec is the Emp_B/Emp_C record number (0 means new); NumCode2 and NumCode3 are the
    ''' resolved account numbers, and 0 means no valid account.
    ''' </summary>
    Dim NumRec, NumCode2, NumCode3, ACC_D_NumB As Integer

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal, e.g. a'b becomes
    ''' a''b.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' MR = True resets the fields to the user's defaults before the record read; when NumRec
    ''' matches no Emp_B row, the card stays as a new, empty advance.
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
        ' Integer addition; usually one of the two is 0. The text is set again below once the mode
        ' is known.
        Month_Week.Text = SWeek + SMonth
        SPaid.Text = 0
        NumQ = 0


        Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & NumRec, "Emp_B", DS)
        Read_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & NumRec, "Emp_C", DS)
        ' Emp_C values are read from the same Number, so an existing Emp_B row is expected to have
        ' a matching Emp_C row.
        If DS.Tables("Emp_B").Rows.Count > 0 Then
            NumQ = DS.Tables("Emp_B").Rows(0)("NumRec2").ToString
            SWeek = DS.Tables("Emp_B").Rows(0)("SWeek").ToString
            SMonth = DS.Tables("Emp_B").Rows(0)("SMonth").ToString
            SYear.Text = DS.Tables("Emp_B").Rows(0)("SYear").ToString
            SDate.Value = DS.Tables("Emp_B").Rows(0)("Date").ToString

            SMoney.Text = DS.Tables("Emp_C").Rows(0)("Money").ToString
            RMoney.Text = DS.Tables("Emp_C").Rows(0)("RMoney").ToString
            SolM.Text = DS.Tables("Emp_C").Rows(0)("SolM").ToString
            LRMoney.Text = DS.Tables("Emp_C").Rows(0)("RMoney").ToString
            LSolM.Text = DS.Tables("Emp_C").Rows(0)("SolM").ToString
            
            SPaid.Text = DS.Tables("Emp_C").Rows(0)("SPaid").ToString

            Code3.Text = DS.Tables("Emp_B").Rows(0)("Code3").ToString
            Name3.Text = DS.Tables("Emp_B").Rows(0)("Name3").ToString
            NumCode3 = DS.Tables("Emp_B").Rows(0)("NumCode3").ToString
            Code2.Text = DS.Tables("Emp_B").Rows(0)("Code2").ToString
            Name2.Text = DS.Tables("Emp_B").Rows(0)("Name2").ToString
            NumCode2 = DS.Tables("Emp_B").Rows(0)("NumCode2").ToString

            CCode.Text = DS.Tables("Emp_C").Rows(0)("CCode").ToString
            Customer.Text = DS.Tables("Emp_C").Rows(0)("Customer").ToString
            NCustomer = DS.Tables("Emp_C").Rows(0)("NCustomer").ToString
            Note.Text = DS.Tables("Emp_C").Rows(0)("Note").ToString


            ' The voucher query runs even when NumQ is 0, but its fields are used only when NumQ
            ' points at a real voucher.
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D", DS)
            If NumQ > 0 Then
                Send = DS.Tables("ACC_D").Rows(0)("Send").ToString
                ACC_D_NumB = DS.Tables("ACC_D").Rows(0)("NumB").ToString
                ACC_D_NumRec = DS.Tables("ACC_D").Rows(0)("NumRec").ToString
            Else
                Send = False
                ACC_D_NumB = 0
                ACC_D_NumRec = ""
            End If

            Me.Text = "Employee Advance Card / " & DS.Tables("Emp_B").Rows(0)("UserName").ToString
        Else
            Me.Text = "Employee Advance Card / " & Users_UserName & " - New"
        End If

        ' SWeek = 0 means a monthly advance. The mode picks the label and the Mos filter: monthly
        ' allows Mos 0 or 2, weekly allows Mos 0 or 1.
        If SWeek = 0 Then
            Month_Week.Text = SMonth
            SMos = " And (Mos = 0 Or Mos = 2)"
            Label2.Text = "Month Number : "
        Else
            Month_Week.Text = SWeek
            SMos = " And (Mos = 0 Or Mos = 1)"
            Label2.Text = "Week Number : "
        End If
        ' Clears the rows of every table in DS so later lookups start empty; then the buttons are
        ' refreshed for the loaded record.
        DS.Clear()
        Call Majed()
    End Sub
    ''' <summary>
    ''' Writes in a fixed order: the old voucher balance is removed, Emp_C rows are replaced, and
    ''' new Emp_B and ACC_D numbers are taken only when they are still 0. The header rows are then
    ''' updated and the two ACC_E lines are inserted.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Dim SS As String = ""
        Me.Cursor = Cursors.WaitCursor
        Call RemoveMasterVouchersBalance(NumQ)
        ' Emp_C is deleted and inserted again as a single row (NumP 1), not updated, so an edit
        ' never leaves an extra line behind.
        Data_Delete("Emp_C", " Where [Number] = " & NumRec)

        ' A new card gets its Emp_B number here, so the delete above ran with Number = 0 for a new
        ' record.
        If NumRec = 0 Then NumRec = Add_Rec_Empty(20, "Emp_B")
        If NumQ = 0 Then
            ' A new voucher also needs its NumB and NumRec filled by reference before the ACC_D
            ' row is created.
            Call Read_NumB_ACC_D("سلفة", ACC_D_NumB, ACC_D_NumRec)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If
        gStr1 = "Employee Advance / " & Customer.Text
        ' SS is the fixed status text stored in SSend; To_English gives the SSendE column its
        ' value.
        If Send = True Then
            SS = "مرحل"
        Else
            SS = "غير مرحل"
        End If
        Data_UpDate("Emp_B", "[SWeek] = " & SWeek & ", [SMonth] = " & SMonth & ", [NumRec2] = " & NumQ & ", [SQty] = 1, [NoInv] = 'سلفة', [SYear] = " & Val(SYear.Text) & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [SPaid] = " & Val(SPaid.Text) & ", [NumCode3] = " & NumCode3 & ", [Code3] = '" & SqlText(Code3.Text) & "', [Name3] = '" & SqlText(Name3.Text) & "', [NumCode2] = " & NumCode2 & ", [Code2] = '" & SqlText(Code2.Text) & "', [Name2] = '" & SqlText(Name2.Text) & "', [Note] = '" & SqlText(Note.Text) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

        Data_Insert("Emp_C", "[Number], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], [SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]", NumRec & ", 1, '" & SqlText(SMoney.Text) & "', '" & SqlText(RMoney.Text) & "', " & Val(SolM.Text) & ", " & NCustomer & ", '" & SqlText(CCode.Text) & "', '" & SqlText(Customer.Text) & "', 0, 0, " & Val(SPaid.Text) & ", 0, 0, 0, 0, '" & SqlText(Note.Text) & "'")

        ' Maden and Daen both equal the paid amount, e.g. SPaid 500 gives 500 on each side, which
        ' matches the two ACC_E lines below.
        Data_UpDate("ACC_D", "[NumInv] = " & NumRec & ", [NoInv] = 'سلفة', [NoInvE] = 'Advances', [NumB] = " & ACC_D_NumB & ", [Code] = 13, [Date] = '" & Format(SDate.Value, S_Date) & "', [NumRec] = '" & SqlText(ACC_D_NumRec) & "', [Maden] = " & Val(SPaid.Text) & ", [Daen] = " & Val(SPaid.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [Note] = '" & SqlText(Note.Text) & "', [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SS & "', [SSendE] = '" & To_English(SS) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)

        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", 1, '" & SqlText(SMoney.Text) & "', '" & SqlText(RMoney.Text) & "', " & Val(SolM.Text) & ", " & NumCode2 & ", '" & SqlText(Code2.Text) & "', '" & SqlText(Name2.Text) & "', " & Val(SPaid.Text) & ", 0, '" & SqlText(gStr1) & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, " & NCustomer & ", '" & SqlText(CCode.Text) & "', '" & SqlText(Customer.Text) & "', '" & Format(SDate.Value, S_Date) & "'")

        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", 2, '" & SqlText(SMoney.Text) & "', '" & SqlText(RMoney.Text) & "', " & Val(SolM.Text) & ", " & NumCode3 & ", '" & SqlText(Code3.Text) & "', '" & SqlText(Name3.Text) & "', 0, " & Val(SPaid.Text) & ", '" & SqlText(gStr1) & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & Format(SDate.Value, S_Date) & "'")

        ' Only a posted advance adds to the balances: the Code2 side with True, the cash side with
        ' False, and the employee through Make_HR_A.
        If Send = True Then
            Call Make_HR(Val(SPaid.Text), Val(SolM.Text), SMoney.Text, True, Code2.Text, NumQ, SDate.Value)
            Call Make_HR(Val(SPaid.Text), Val(SolM.Text), SMoney.Text, False, Code3.Text, NumQ, SDate.Value)
            Call Make_HR_A(Val(SPaid.Text), Val(SolM.Text), SMoney.Text, True, CCode.Text, NumQ, SDate.Value)
        End If
        Me.Cursor = Cursors.Default
        Me.Text = "Employee Advance Card / " & Users_UserName
    End Sub
    ''' <summary>
    ''' Checks are made in order: employee, then cash account (Code3), then account (Code2); the
    ''' first one missing stops the save with Ok = False.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Call Open_Net()
        If NCustomer = 0 Then
            MsgBox("You may not save, without the employee Name", MsgBoxStyle.Exclamation, STitle)
            CCode.Focus()
            Ok = False
        ElseIf NumCode3 = 0 Then
            MsgBox("You cannot save, without the cash account", MsgBoxStyle.Exclamation, STitle)
            Code3.Focus()
            Ok = False
        ElseIf NumCode2 = 0 Then
            MsgBox("You may not save, without the account Name", MsgBoxStyle.Exclamation, STitle)
            Code2.Focus()
            Ok = False
        Else
            Ok = True
            ' Without right 12 and not yet posted, right 37 lets the user choose to confirm (Yes),
            ' keep it unposted (No) or cancel. Without 37 it stays unposted. Once Send is True it
            ' stays True.
            If Users_Check(12) = False And Send = False Then
                If Users_Check(37) = True Then
                    i = MsgBox("Do you want to confirm advance ?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
                Else
                    i = MsgBoxResult.No
                End If
                If i = MsgBoxResult.Cancel Then
                    Ok = False
                    ' Close_Net is called here because Exit Sub skips the Close_Net at the end of
                    ' the method.
                    Call Close_Net()
                    Exit Sub
                ElseIf i = MsgBoxResult.Yes Then
                    Send = True
                Else
                    Send = False
                End If
            Else
                Send = True
            End If

            If Ok = True Then
                ' After saving, Majed runs again so CmdMaster is enabled now that NumQ has a
                ' voucher, and Is_Save(28) records that a save took place.
                Call SS_Save()
                Call Majed()
                Is_Save(28) = True
                SPaid.Focus()
            End If
        End If
        Call Close_Net()
    End Sub

    ''' <summary>
    ''' Sets the buttons from user rights. A user without the CheckL right loses editing once the
    ''' date is past the window of Users_ACC_T_Num3 days counted from SDate.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(28) = True And Val(Users_ACC_T_Num3) > 0 Then
            Dim Da As DateTime = SDate.Value
            ' Window end is SDate + (N-1) days; e.g. SDate on the 1st with N = 3 gives the 3rd, so
            ' from the 4th on New_Edit(28) becomes False and stays False for this flag.
            Da = DateAdd("D", Val(Users_ACC_T_Num3) - 1, Da)
            If Now.Date > Da Then New_Edit(28) = False
        End If
        CmdSave.Enabled = New_Edit(28)
        CmdNew.Enabled = Users_EmpChk(53)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_EmpChk(2)
        MoveCustomer.Enabled = Users_EmpChk(11)
        ' No voucher exists yet, so there is nothing for FrmQNE1 to open.
        If NumQ = 0 Then CmdMaster.Enabled = False
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True so that answering No still clears the card; it becomes False only when
        ' S_Save rejects the data.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            Dim i As Integer = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If i = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If i = MsgBoxResult.Yes Then Call S_Save()
        End If
        If Ok = True Then
            New_Edit(28) = True
            NumRec = 0
            ' When Users_Check(24) is set, the previous card's accounts and currency stay and are
            ' not reset to the defaults.
            Call Fill_Card(Not Users_Check(24))
            SPaid.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub

    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        ' The voucher number is handed to FrmQNE1 through T_NumRec. Users_Check(10) picks a
        ' modeless window over a modal one, and the other forms here follow the same rule.
        Dim NewF As New FrmQNE1
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) = True Then
            NewF.Show(Me)
        Else
            NewF.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Asks about saving only while saving is allowed; a save that fails validation leaves Ok
        ' False, so the form stays open.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim i As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If i = MsgBoxResult.Cancel Then Exit Sub
            Ok = True

            Me.Cursor = Cursors.WaitCursor
            If i = MsgBoxResult.Yes Then Call S_Save()
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmENE6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Each shortcut focuses a button and sends Enter, so it goes through the same click
        ' handler and Enabled checks as a mouse click.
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

    Private Sub FrmENE6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' Year, week and month come in through the globals tCode, tCodeR and tNoInv; a year of 0
        ' falls back to the current year.
        SYear.Text = Val(tCode)
        SWeek = Val(tCodeR)
        SMonth = Val(tNoInv)
        If SYear.Text = "0" Then SYear.Text = Now.Date.Year
        If SMonth = 0 And SWeek = 0 Then
            ' Days since 1 January decide the week: day 15 gives 14 Mod 7 = 0, so week 14\7 = 2;
            ' day 16 gives 15, remainder 1, so week 15\7+1 = 3; day 1 gives 0 and becomes week 1.
            SWeek = (CDate(Now.Date).DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) Mod 7
            If SWeek > 0 Then
                SWeek = ((CDate(Now.Date).DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7) + 1
            Else
                SWeek = ((CDate(Now.Date).DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7)
            End If
            If SWeek = 0 Then SWeek = 1
        End If
        Read_Text(Note, "Emp_B", "Note")
        NumRec = T_NumRec
        ' Filling SMoney and the two hidden lists must come before Fill_Card, which sets their
        ' text from the record.
        Read_Money(SMoney, LRMoney, LSolM)
        Call Fill_Card(True)

    End Sub

    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' Keeps the three parallel lists on one index, e.g. choosing the third currency copies the
        ' third RMoney and SolM entries.
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' A zero or non-numeric rate turns into 1; the change raises this event again, but then
        ' Val is 1, so it stops.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    ''' <summary>
    ''' Turns the typed cash account code into NumCode3 and Name3; empty or unknown codes reset both
    ''' to 0 and blank, which S_Save then rejects.
    ''' </summary>
    Private Sub Code3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code3.TextChanged
        On Error Resume Next
        If Code3.Text <> "" Then
            ' SQL Server compares NoName with the text 'False', while the other database type uses
            ' a boolean literal.
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code3.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code3.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode3 = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name3.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name3.Text = ""
                NumCode3 = 0
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name3.Text = ""
            NumCode3 = 0
        End If
    End Sub

    Private Sub Code2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode2 = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name2.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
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

    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            ' Only allowed employees that fit the weekly or monthly Mos filter set in Fill_Card
            ' are matched.
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [Allow] = 1" & SMos, "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = Val(DS.Tables("ACC_B").Rows(0)("Number").ToString)
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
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

    Private Sub SNumRec_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SMoney.KeyDown, SPaid.KeyDown, SolM.KeyDown, SYear.KeyDown, Month_Week.KeyDown, RMoney.KeyDown, SDate.KeyDown
        ' Enter moves to the next field like Tab.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub Code3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code3.KeyDown
        On Error Resume Next
        ' Enter moves on only once a valid account is resolved. F4, or Enter on an unknown code,
        ' opens the FrmALE1 picker when CheckL right 1 is held.
        If e.KeyCode = Keys.Enter And NumCode3 <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode3 = 0)) And Users_CheckL(1) = True Then
            Dim NewF As New FrmALE1
            tCode = Code3.Text
            tName = Name3.Text
            i = NewF.ShowDialog(Me)
            ' Column 1 of the chosen row is the code; setting Code3.Text runs the TextChanged
            ' lookup, which fills NumCode3 and Name3.
            If i = MsgBoxResult.Ok Or i = MsgBoxResult.Yes Then Code3.Text = NewF.DG.Item(1, NewF.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode2 <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode2 = 0)) And Users_CheckL(1) = True Then
            Dim NewF As New FrmALE1
            tCode = Code2.Text
            tName = Name2.Text
            i = NewF.ShowDialog(Me)
            If i = MsgBoxResult.Ok Or i = MsgBoxResult.Yes Then Code2.Text = NewF.DG.Item(1, NewF.DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Unlike the account boxes, Enter always moves on here; the picker opens only on F4 and gets
    ''' the same Mos filter through gStr.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(1) = True Then
            Dim NewF As New FrmELE1
            tCode = CCode.Text
            tName = Customer.Text
            gStr = SMos
            i = NewF.ShowDialog(Me)
            If i = MsgBoxResult.Ok Or i = MsgBoxResult.Yes Then CCode.Text = NewF.DG.Item(1, NewF.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub SNumRec_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CCode.KeyPress, Month_Week.KeyPress, RMoney.KeyPress, Note.KeyPress
        ' Blocks the single quote in these boxes.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code3.KeyPress, Code2.KeyPress
        ' Allows only backspace (8), minus (45) and digits (48 to 57) in account codes.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, SPaid.KeyPress
        ' Same as the account code filter, plus the decimal point (46) for amounts and rates.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Right-click shows the account items of the shared popup menu. Any click also stores the
    ''' account number and code in T_NumRec and tCode, which EditAC and MoveAC rely on.
    ''' </summary>
    Private Sub Label3_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseDown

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
        T_NumRec = NumCode3
        tCode = Code3.Text
    End Sub

    Private Sub Label10_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseDown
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
        T_NumRec = NumCode2
        tCode = Code2.Text
    End Sub

    ''' <summary>
    ''' Same as the account labels, but it shows the employee items and stores the employee number
    ''' and code.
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
    ''' Opens FrmANE1 for the account stored by the label click; the cleared search text and flags
    ''' make it start fresh, with editing set from CheckL right 2.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim NewF As New FrmANE1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) = True Then
            NewF.Show(Me)
        Else
            NewF.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAAE2 with no globals set here, so it depends on the T_NumRec and tCode left by the
    ''' label click.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim NewF As New FrmAAE2
        If Users_Check(10) = True Then
            NewF.Show(Me)
        Else
            NewF.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Employee counterpart of EditAC, using slot 23 of the save and edit flags and search slot 4.
    ''' </summary>
    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        Dim NewF As New FrmENE1
        tCodeR = ""
        Is_Save(23) = False
        New_Edit(23) = Users_EmpChk(2)
        If Users_Check(10) = True Then
            GSearch(4) = ""
            NewF.Show(Me)
        Else
            GSearch(4) = ""
            NewF.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmEAE2, which relies on the employee number and code stored by the Label11 click.
    ''' </summary>
    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim NewF As New FrmEAE2
        If Users_Check(10) = True Then
            NewF.Show(Me)
        Else
            NewF.ShowDialog(Me)
        End If
    End Sub

End Class
