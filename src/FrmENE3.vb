''' <summary>
''' Edits one daily working-card row in Emp_A: an employee found by code or name, a date, a shift,
''' start and end times, and minute totals worked out from them. Load takes the record number and
''' default shift, then Fill_Card fills the controls and change events do the recomputing. The chain
''' runs CCode, then the weekday shift, then that shift's quota and times, then Times, then the over
''' or under minutes and their hour texts. The shared fields tTimes, tRate1, tRate2, tExtra and
''' Text01–Text07 carry looked-up values between handlers. S_Save refuses a card without an
''' employee, and Majed sets which buttons are enabled.
''' </summary>
Public Class FrmENE3

    ''' <summary>
    ''' Default shift text, taken from tNoInv at load and put back into Shift each time Fill_Card
    ''' resets the card.
    ''' </summary>
    Dim tShift As String
    Dim DS As New DataSet
    ''' <summary>
    ''' Set True by CmdNew and CmdExit before they may save. Only S_Save clears it, when it refuses
    ''' to save, so the caller then stays on the card.
    ''' </summary>
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Employee number from ACC_B. 0 means no employee is chosen, and S_Save refuses to save in
    ''' that case.
    ''' </summary>
    Dim NCustomer As Integer
    ''' <summary>
    ''' Emp_A record number of the card. 0 means a new card, and SS_Save creates a row for it.
    ''' </summary>
    Dim NumRec, i As Integer
    ''' <summary>
    ''' Expected minutes of the current shift. It is 0 when no shift matches.
    ''' </summary>
    Dim tTimes As Integer
    ''' <summary>
    ''' Multipliers for minutes over (tRate1) or under (tRate2) the shift quota. They fall back to 1
    ''' when no shift applies.
    ''' </summary>
    Dim tRate1, tRate2 As Double
    ''' <summary>
    ''' Employee multiplier read from ACC_B Phone3. It is used only when Shift is blank, and it is 1
    ''' when no employee is chosen.
    ''' </summary>
    Dim tExtra As Double
    ''' <summary>
    ''' Shift names for Saturday through Friday, in that order, from the employee's Employee row.
    ''' </summary>
    Dim Text01, Text02, Text03, Text04, Text05, Text06, Text07 As String

    Private Sub Fill_Card()
        ' Any failing step is skipped and the next one runs, so a card with a missing or bad
        ' column still loads its other fields.
        On Error Resume Next

        tTimes = 0 : tRate1 = 1 : tRate2 = 1
        Text01 = "" : Text02 = "" : Text03 = "" : Text04 = "" : Text05 = "" : Text06 = "" : Text07 = ""
        NCustomer = 0
        CCode.Text = ""
        Customer.Text = ""
        tExtra = 1
        SDate.Value = Now.Date
        Times1.Text = 0 : Hours1.Text = ""
        Times2.Text = 0 : Hours2.Text = ""
        Note.Text = ""
        ' Both times start at 8:00 on the card date, so Hour1_ValueChanged computes Times as 0 on
        ' a blank card.
        Hour1.Value = SDate.Value & " " & "8:0"
        Times.Text = 0
        Hour2.Value = SDate.Value & " " & "8:0"
        Hours.Text = ""
        Phone2.Text = "Daily Hours : "
        Shift.Text = tShift
        Mos.Text = "Wages By : "
        Audit.Checked = False
        Read_To_DataSet("SELECT * FROM [Emp_A] Where [Number] = " & NumRec, "Emp_A", DS)
        If DS.Tables("Emp_A").Rows.Count > 0 Then
            ' Each assignment here raises change events that recompute fields. The stored Hour1 and
            ' Hour2 are assigned after CCode, SDate and Shift (whose handler sets the shift's times),
            ' and Times, Times1, Times2 and the hour texts after them, so the saved values override
            ' anything recomputed.
            CCode.Text = DS.Tables("Emp_A").Rows(0).Item("CCode").ToString
            Customer.Text = DS.Tables("Emp_A").Rows(0).Item("Customer").ToString
            NCustomer = DS.Tables("Emp_A").Rows(0).Item("NCustomer").ToString
            Audit.Checked = DS.Tables("Emp_A").Rows(0).Item("Audit").ToString
            SDate.Value = DS.Tables("Emp_A").Rows(0).Item("Date").ToString
            Shift.Text = DS.Tables("Emp_A").Rows(0).Item("Shift").ToString
            Hour1.Value = SDate.Value & " " & DS.Tables("Emp_A").Rows(0).Item("Hour1").ToString
            Hour2.Value = SDate.Value & " " & DS.Tables("Emp_A").Rows(0).Item("Hour2").ToString
            Times.Text = DS.Tables("Emp_A").Rows(0).Item("Times").ToString
            Hours.Text = DS.Tables("Emp_A").Rows(0).Item("Hours").ToString
            Times1.Text = DS.Tables("Emp_A").Rows(0).Item("Times1").ToString
            Hours1.Text = DS.Tables("Emp_A").Rows(0).Item("Hours1").ToString
            Times2.Text = DS.Tables("Emp_A").Rows(0).Item("Times2").ToString
            Hours2.Text = DS.Tables("Emp_A").Rows(0).Item("Hours2").ToString
            Note.Text = DS.Tables("Emp_A").Rows(0).Item("Note").ToString

            ' The title shows who last saved the card and on which date, formatted with R_Date.
            Me.Text = "Daily Working Card / " & DS.Tables("Emp_A").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("Emp_A").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Me.Text = "Daily Working Card / " & Users_UserName & " - New"
        End If
        ' DS is a form-level dataset, so it is emptied here before the next load fills it again.
        DS.Clear()
        ' Runs after SDate is loaded so the edit lock is judged against the card's own date.
        Majed()
    End Sub

    Private Sub SS_Save()

        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Dim HH1, HH2 As String

        ' Hours and minutes are joined without zero padding: 8:05 is stored as "8:5". Fill_Card
        ' appends this text to the date when it reloads the card.
        HH1 = Hour1.Value.Hour & ":" & Hour1.Value.Minute
        HH2 = Hour2.Value.Hour & ":" & Hour2.Value.Minute
        ' The new row's number is kept in NumRec, so later saves of the same card update that row
        ' and do not add another.
        If NumRec = 0 Then NumRec = Add_Rec_Empty(7, "Emp_A")
        ' One UPDATE writes every field. Single quotes in text are doubled, and the minute boxes
        ' go through Val, so text that does not parse becomes 0. LastDate is stamped with today's
        ' date in S_Save format.
        Data_UpDate("Emp_A", "[Hour1] = '" & HH1 & "', [Hour2] = '" & HH2 & "', [Times] = " & Val(Times.Text) & ", [Hours] = '" & Replace(Hours.Text, "'", "''") & "', [Times1] = " & Val(Times1.Text) & ", [Hours1] = '" & Replace(Hours1.Text, "'", "''") & "', [Times2] = " & Val(Times2.Text) & ", [Hours2] = '" & Replace(Hours2.Text, "'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [Shift] = '" & Replace(Shift.Text, "'", "''") & "', [NCustomer] = " & NCustomer & ", [CCode] = '" & Replace(CCode.Text, "'", "''") & "', [Customer] = '" & Replace(Customer.Text, "'", "''") & "', [Note] = '" & Replace(Note.Text, "'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
        Me.Cursor = Cursors.Default
        ' The " - New" suffix is dropped once the card has been saved.
        Me.Text = "Daily Working Card / " & Users_UserName
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        ' The network connection is opened for the duration of the save and closed at the end on
        ' both paths.
        Open_Net()
        If NCustomer = 0 Then
            MsgBox("You may not save, without the employee name", 48, STitle)
            CCode.Focus()
            ' Clearing Ok tells CmdNew or CmdExit not to go on after the refused save.
            Ok = False
        Else
            SS_Save()
            Majed()
            Is_Save(24) = True
            CCode.Focus()
        End If
        Close_Net()
    End Sub

    Private Sub Majed()
        On Error Resume Next
        ' The edit lock applies only when Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) is False and Users_ACC_T_Num3 is above
        ' 0. Save is disabled once today is later than SDate + (N - 1) days. For example, with N =
        ' 3 and a card dated the 1st, saving stops on the 4th. Once New_Edit(24) is False, it
        ' stays False until CmdNew sets it again.
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(24) = True And Val(Users_ACC_T_Num3) > 0 Then
            Dim DD As Date = SDate.Value
            DD = DateAdd("D", Val(Users_ACC_T_Num3) - 1, DD)
            If Now.Date > DD Then New_Edit(24) = False
        End If
        ' The remaining buttons follow fixed Users_EmpChk permission slots and do not depend on
        ' the date lock.
        CmdSave.Enabled = New_Edit(24)
        CmdNew.Enabled = Users_EmpChk(23)
        EditCustomer.Enabled = Users_EmpChk(2)
        MoveCustomer.Enabled = Users_EmpChk(11)
    End Sub
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Set before the prompt so that choosing No or skipping the prompt still goes ahead. Only
        ' a refused save in S_Save turns it off.
        Ok = True
        Dim m As Integer
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' 32 + 3 asks a question with Yes, No and Cancel. Yes saves first, No discards the
            ' edits, and Cancel keeps the card as it is.
            m = MsgBox(LMessage(18), 32 + 3, STitle)
            If m = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If m = vbYes Then S_Save()
        End If

        If Ok = True Then
            ' Unlocks saving again and zeroes NumRec, so the next save creates a new row.
            New_Edit(24) = True : NumRec = 0
            Fill_Card() : CCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim m As Integer
        ' Users_Check(3) decides whether to offer a save on exit. When it is False, or saving is
        ' disabled, the form closes at once.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            m = MsgBox(LMessage(17), 32 + 3, STitle)
            If m = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If m = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    Private Sub FrmENE3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Each shortcut focuses its button and sends Enter, so the same enabled checks and Click
        ' code run as for a mouse click.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.Escape Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmENE3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Text(Note, "Emp_A", "Note")
        ' NumRec and tShift must be set before Fill_Card, which reads both.
        NumRec = T_NumRec
        tShift = tNoInv
        Read_Text(Shift, "Emp_S", "Shift")
        ' A blank entry lets the user pick no shift, which switches the overtime sum to the tExtra
        ' rule.
        Shift.Items.Add("")
        Fill_Card()
    End Sub

    ''' <summary>
    ''' Changing the date picks that weekday's shift from Text01–Text07 and then repeats the
    ''' Times_TextChanged sums. Before any employee is chosen these texts are blank, so Shift is set
    ''' blank.
    ''' </summary>
    Private Sub SDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SDate.ValueChanged
        If SDate.Value.DayOfWeek = DayOfWeek.Saturday Then
            Shift.Text = Text01
        ElseIf SDate.Value.DayOfWeek = DayOfWeek.Sunday Then
            Shift.Text = Text02
        ElseIf SDate.Value.DayOfWeek = DayOfWeek.Monday Then
            Shift.Text = Text03
        ElseIf SDate.Value.DayOfWeek = DayOfWeek.Tuesday Then
            Shift.Text = Text04
        ElseIf SDate.Value.DayOfWeek = DayOfWeek.Wednesday Then
            Shift.Text = Text05
        ElseIf SDate.Value.DayOfWeek = DayOfWeek.Thursday Then
            Shift.Text = Text06
        ElseIf SDate.Value.DayOfWeek = DayOfWeek.Friday Then
            Shift.Text = Text07
        End If
        If Shift.Text = "" Then
            ' With no shift, the extra minutes are Times × tExtra − Times. For example, 600
            ' minutes with tExtra 1.25 gives 150.
            Times1.Text = Math.Round(Val(Times.Text) * tExtra - Val(Times.Text), 0) : Times2.Text = 0
        Else
            If Val(Times.Text) > tTimes Then
                ' Over quota: with Times 540, tTimes 480 and tRate1 1.5, the sum is (60 × 1.5) −
                ' 60 = 30 in Times1, and Times2 is 0.
                Times1.Text = Math.Round((Val(Times.Text) - tTimes) * tRate1 - (Val(Times.Text) - tTimes), 0) : Times2.Text = 0
            Else
                ' Under quota: with Times 420, tTimes 480 and tRate2 2, the sum is (60 × 2) − 60 =
                ' 60 in Times2, and Times1 is 0.
                Times2.Text = Math.Round((tTimes - Val(Times.Text)) * tRate2 - (tTimes - Val(Times.Text)), 0) : Times1.Text = 0
            End If
        End If
        ' Minutes become hours.minutes notation, not decimal hours. 100 minutes gives 1 + (1.6667
        ' − 1) × 0.6 = 1.40, meaning 1 h 40 m.
        Hours.Text = Format(Math.Round(Val(Times.Text) \ 60 + (Val(Times.Text) / 60 - Math.Truncate(Val(Times.Text) / 60)) * 0.6, 2), "0.00")
    End Sub

    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim DS As New DataSet
            ' Only ACC_B rows with Allow = 1 count as valid employees. The local DS hides the
            ' form-level one.
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [Allow] = 1", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' The Employee row with the same code is read into the same dataset. Its
                ' Text01–Text07 columns hold the weekday shifts.
                Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "Employee", DS)
                NCustomer = Val(DS.Tables("ACC_B").Rows(0).Item("Number").ToString)
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                tExtra = Val(DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString)
                Phone2.Text = "Daily Hours : " & Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString)
                ' Mos values 0, 1 and 2 give the three wage labels. Any other value leaves the
                ' label as it was.
                If DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 0 Then
                    Mos.Text = "Wages By : Hours"
                ElseIf DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 1 Then
                    Mos.Text = "Wages By : Weekly"
                ElseIf DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 2 Then
                    Mos.Text = "Wages By : Monthly"
                End If
                Text01 = DS.Tables("Employee").Rows(0).Item("Text01").ToString
                Text02 = DS.Tables("Employee").Rows(0).Item("Text02").ToString
                Text03 = DS.Tables("Employee").Rows(0).Item("Text03").ToString
                Text04 = DS.Tables("Employee").Rows(0).Item("Text04").ToString
                Text05 = DS.Tables("Employee").Rows(0).Item("Text05").ToString
                Text06 = DS.Tables("Employee").Rows(0).Item("Text06").ToString
                Text07 = DS.Tables("Employee").Rows(0).Item("Text07").ToString
                ' Setting Shift fires Shift_SelectedIndexChanged, which loads that shift's quota
                ' and times for the current date.
                If SDate.Value.DayOfWeek = DayOfWeek.Saturday Then
                    Shift.Text = Text01
                ElseIf SDate.Value.DayOfWeek = DayOfWeek.Sunday Then
                    Shift.Text = Text02
                ElseIf SDate.Value.DayOfWeek = DayOfWeek.Monday Then
                    Shift.Text = Text03
                ElseIf SDate.Value.DayOfWeek = DayOfWeek.Tuesday Then
                    Shift.Text = Text04
                ElseIf SDate.Value.DayOfWeek = DayOfWeek.Wednesday Then
                    Shift.Text = Text05
                ElseIf SDate.Value.DayOfWeek = DayOfWeek.Thursday Then
                    Shift.Text = Text06
                ElseIf SDate.Value.DayOfWeek = DayOfWeek.Friday Then
                    Shift.Text = Text07
                End If
            Else
                Customer.Text = "" : NCustomer = 0
                tExtra = 1
                Phone2.Text = "Daily Hours : "
                Mos.Text = "Wages By : "
            End If
            DS.Clear()
        Else
            Customer.Text = "" : NCustomer = 0
            tExtra = 1
            Phone2.Text = "Daily Hours : "
            Mos.Text = "Wages By : "
        End If
    End Sub

    Private Sub Customer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' A name is looked up only while CCode is empty. Setting CCode then runs
        ' CCode_TextChanged, which rewrites Customer from ACC_B. That nested change returns at
        ' once because CCode is no longer empty, so the two handlers do not loop.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [Allow] = 1", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                CCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            Else
                NCustomer = 0
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub Shift_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Shift.SelectedIndexChanged
        On Error Resume Next
        If Shift.Text <> "" Then
            Dim DS As New DataSet
            Read_To_DataSet("SELECT * FROM [Emp_S] Where [Shift] = '" & Replace(Shift.Text, "'", "''") & "'", "Emp_S", DS)
            ' The quota and rates are set before Hour1 and Hour2 change. Those changes recompute
            ' Times, and Times_TextChanged must use the new shift's values.
            If DS.Tables("Emp_S").Rows.Count > 0 Then
                tTimes = DS.Tables("Emp_S").Rows(0).Item("Times").ToString
                tRate1 = DS.Tables("Emp_S").Rows(0).Item("Rate1").ToString
                tRate2 = DS.Tables("Emp_S").Rows(0).Item("Rate2").ToString
                Hour1.Value = SDate.Value & " " & DS.Tables("Emp_S").Rows(0).Item("Hour1").ToString
                Hour2.Value = SDate.Value & " " & DS.Tables("Emp_S").Rows(0).Item("Hour2").ToString
            Else
                ' An unknown shift name resets the quota and rates but leaves Hour1 and Hour2 as
                ' they were.
                tTimes = 0 : tRate1 = 1 : tRate2 = 1
            End If
            DS.Clear()
        Else
            tTimes = 0 : tRate1 = 1 : tRate2 = 1
        End If
    End Sub

    ''' <summary>
    ''' Serves both pickers. Only hour and minute count, so the dates inside the values are ignored.
    ''' </summary>
    Private Sub Hour1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hour1.ValueChanged, Hour2.ValueChanged
        If Hour2.Value.Hour * 60 + Hour2.Value.Minute >= Hour1.Value.Hour * 60 + Hour1.Value.Minute Then
            Times.Text = Hour2.Value.Hour * 60 + Hour2.Value.Minute - (Hour1.Value.Hour * 60 + Hour1.Value.Minute)
        Else
            ' An end time earlier than the start is taken to cross midnight. For example, 22:00 to
            ' 6:00 gives (1440 − 1320) + 360 = 480.
            Times.Text = ((24 * 60) - (Hour1.Value.Hour * 60 + Hour1.Value.Minute)) + (Hour2.Value.Hour * 60 + Hour2.Value.Minute)
        End If

    End Sub

    Private Sub Times_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Times.TextChanged
        ' Same sums as in SDate_ValueChanged. Typing a value into Times directly also recomputes
        ' the over or under minutes.
        If Shift.Text = "" Then
            Times1.Text = Math.Round(Val(Times.Text) * tExtra - Val(Times.Text), 0) : Times2.Text = 0
        Else
            If Val(Times.Text) > tTimes Then
                Times1.Text = Math.Round((Val(Times.Text) - tTimes) * tRate1 - (Val(Times.Text) - tTimes), 0) : Times2.Text = 0
            Else
                Times2.Text = Math.Round((tTimes - Val(Times.Text)) * tRate2 - (tTimes - Val(Times.Text)), 0) : Times1.Text = 0
            End If
        End If
        Hours.Text = Format(Math.Round(Val(Times.Text) \ 60 + (Val(Times.Text) / 60 - Math.Truncate(Val(Times.Text) / 60)) * 0.6, 2), "0.00")
    End Sub

    Private Sub Times1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Times1.TextChanged
        ' Same hours.minutes conversion as for Hours. For example, 30 minutes gives 0.30.
        Hours1.Text = Format(Math.Round(Val(Times1.Text) \ 60 + (Val(Times1.Text) / 60 - Math.Truncate(Val(Times1.Text) / 60)) * 0.6, 2), "0.00")
    End Sub

    Private Sub Times2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Times2.TextChanged
        Hours2.Text = Format(Math.Round(Val(Times2.Text) \ 60 + (Val(Times2.Text) / 60 - Math.Truncate(Val(Times2.Text) / 60)) * 0.6, 2), "0.00")
    End Sub

    Private Sub Shift_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Shift.KeyDown, SDate.KeyDown, Hour1.KeyDown, Hour2.KeyDown, Times.KeyDown, Times1.KeyDown, Times2.KeyDown, Hours.KeyDown, Hours1.KeyDown, Hours2.KeyDown, Audit.KeyDown
        ' Enter moves focus to the next control, so the card can be filled from the keyboard.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(1) = True Then
            Dim FA As New FrmELE1
            tCode = CCode.Text : tName = Customer.Text
            gStr = ""
            i = FA.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                ' Column 1 of the chosen grid row becomes the code, which fires CCode_TextChanged
                ' to load the employee.
                CCode.Text = FA.DG.Item(1, FA.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub Customer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(1) = True Then
            Dim FA As New FrmELE1
            tCode = CCode.Text : tName = Customer.Text
            gStr = ""
            i = FA.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                CCode.Text = FA.DG.Item(1, FA.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub CCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CCode.KeyPress, Customer.KeyPress, Note.KeyPress
        ' Apostrophes are blocked as they are typed in these boxes. SS_Save also doubles any
        ' single quotes it writes.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub Times_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Times.KeyPress, Times1.KeyPress, Times2.KeyPress
        ' Allows Backspace (8), minus (45) and the digits 0–9. Every other key is dropped.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub Hours_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Hours.KeyPress, Hours1.KeyPress, Hours2.KeyPress
        ' The same as the minute boxes, plus the period (46) for the hours.minutes notation.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown, Label1.MouseDown
        ' Without an employee, the menu does not open and T_NumRec and tCode are left unchanged.
        If NCustomer = 0 Then Exit Sub
        If e.Button = MouseButtons.Right Then PopMnu.Show(MousePosition.X, MousePosition.Y)
        ' T_NumRec is the same global that Load reads its record number from. Here it holds the
        ' employee number for the forms opened from the menu.
        T_NumRec = NCustomer : tCode = CCode.Text
    End Sub

    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        Dim FA As New FrmENE1
        tCodeR = ""
        Is_Save(23) = False
        ' Edit rights on FrmENE1 come from the same Users_EmpChk(2) slot that enables EditCustomer
        ' in Majed.
        New_Edit(23) = Users_EmpChk(2)
        ' Users_Check(10) picks a modeless window. Otherwise the edit form blocks this card until
        ' it is closed.
        If Users_Check(10) = True Then
            GSearch(4) = ""
            FA.Show(Me)
        Else
            GSearch(4) = ""
            FA.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim FA As New FrmEAE2
        ' The same Users_Check(10) switch decides between a modeless and a modal window for
        ' FrmEAE2.
        If Users_Check(10) = True Then
            FA.Show(Me)
        Else
            FA.ShowDialog(Me)
        End If
    End Sub
End Class
