''' <summary>
''' Records one attendance entry for one employee and one day: check-in and check-out times, the
''' shift, worked minutes and the extra or missing minutes derived from them, all kept in one row of
''' the Emp_A table. Load takes the record number from T_NumRec and calls Fill_Card, which resets
''' every field and then fills it from the stored row. After that, control-change handlers form a
''' chain: the employee code fills the employee data and the day's shift, the shift sets the times,
''' and the times set the minute totals and their hour.minute texts. S_Save checks that an employee
''' is chosen, then writes every field back to the row, creating the row first when NumRec is 0. The
''' form-level fields (NCustomer, tTimes, tRate1, tRate2, tExtra and Text01 to Text07) are the state
''' these handlers share, and the calculations read it.
''' </summary>
Public Class FrmENA3
    Dim tShift As String
    Dim DS As New DataSet
    Dim Ok As Boolean = False
    Dim NCustomer As Integer
    Dim NumRec As Integer
    Dim i As Integer
    Dim tTimes As Integer
    Dim tRate1 As Double
    Dim tRate2 As Double
    Dim tExtra As Double

    Dim Text01 As String
    Dim Text02 As String
    Dim Text03 As String
    Dim Text04 As String
    Dim Text05 As String
    Dim Text06 As String
    Dim Text07 As String

    Private Sub Fill_Card()
        On Error Resume Next
        ' Resets the shared state to neutral values before the row is read. A rate of 1 makes the
        ' extra or missing minutes work out to zero, and tTimes 0 means no expected shift length,
        ' so a new card shows no adjustments until an employee and a shift are chosen.
        tTimes = 0
        tRate1 = 1
        tRate2 = 1
        Text01 = ""
        Text02 = ""
        Text03 = ""
        Text04 = ""
        Text05 = ""
        Text06 = ""
        Text07 = ""
        NCustomer = 0
        CCode.Text = ""
        Customer.Text = ""
        tExtra = 1

        SDate.Value = Now.Date
        Times1.Text = 0
        Hours1.Text = ""
        Times2.Text = 0
        Hours2.Text = ""
        Note.Text = ""

        ' Both pickers get the same 8:0 time on the card's date, so Hour1_ValueChanged computes 0
        ' minutes for a new card.
        Me.Hour1.Value = CStr(SDate.Value) + " " + "8:0"
        Me.Times.Text = 0
        Me.Hour2.Value = CStr(SDate.Value) + " " + "8:0"
        Me.Hours.Text = ""
        Me.Phone2.Text = "عدد ساعات الدوام : "
        Me.Shift.Text = tShift
        Me.Mos.Text = "طريقة حساب الراتب : "
        Audit.Checked = False

        Read_To_DataSet("SELECT * FROM [Emp_A] Where [Number] = " + CStr(NumRec), "Emp_A", DS)
        If DS.Tables("Emp_A").Rows.Count > 0 Then
            CCode.Text = DS.Tables("Emp_A").Rows(0)("CCode").ToString
            Customer.Text = DS.Tables("Emp_A").Rows(0)("Customer").ToString
            ' NCustomer is read directly from the row rather than left to CCode_TextChanged,
            ' because S_Save refuses to save while it is 0.
            NCustomer = CInt(DS.Tables("Emp_A").Rows(0)("NCustomer").ToString)
            Audit.Checked = DS.Tables("Emp_A").Rows(0)("Audit").ToString
            SDate.Value = DS.Tables("Emp_A").Rows(0)("Date").ToString
            Me.Shift.Text = DS.Tables("Emp_A").Rows(0)("Shift").ToString
            ' Each assignment here fires handlers that recompute the fields below it. The check-in
            ' and check-out times follow the shift, whose handler sets its own, and Times, Hours and
            ' the split values are assigned last, so the stored figures win.
            Me.Hour1.Value = CStr(SDate.Value) + " " + DS.Tables("Emp_A").Rows(0)("Hour1").ToString
            Me.Hour2.Value = CStr(SDate.Value) + " " + DS.Tables("Emp_A").Rows(0)("Hour2").ToString
            Me.Times.Text = DS.Tables("Emp_A").Rows(0)("Times").ToString
            Me.Hours.Text = DS.Tables("Emp_A").Rows(0)("Hours").ToString
            Times1.Text = DS.Tables("Emp_A").Rows(0)("Times1").ToString
            Hours1.Text = DS.Tables("Emp_A").Rows(0)("Hours1").ToString
            Times2.Text = DS.Tables("Emp_A").Rows(0)("Times2").ToString
            Hours2.Text = DS.Tables("Emp_A").Rows(0)("Hours2").ToString
            Note.Text = DS.Tables("Emp_A").Rows(0)("Note").ToString

            ' For a stored row, the title shows the user who last saved it and the save date,
            ' formatted with R_Date.
            Me.Text = "بطاقة الدوام اليومي / " + DS.Tables("Emp_A").Rows(0)("UserName").ToString + " - " + Format(CDate(DS.Tables("Emp_A").Rows(0)("LastDate").ToString), R_Date)
        Else
            Me.Text = "بطاقة الدوام اليومي / " & Users_UserName & " - جديد"
        End If
        ' DS is a form-level dataset reused by every later Fill_Card call, so its tables are
        ' emptied here to stop old rows being read for the next record.
        DS.Clear()

        ' Runs after SDate is set, because the editing window that Majed checks is counted from
        ' the card's date.
        Majed()
    End Sub
    Private Sub SS_Save()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        ' The times are stored as unpadded "hour:minute" text, so 8:05 becomes "8:5"; Fill_Card
        ' later joins this text to the date to rebuild the picker values.
        Dim H1 As String = Me.Hour1.Value.Hour & ":" & Me.Hour1.Value.Minute
        Dim H2 As String = Me.Hour2.Value.Hour & ":" & Me.Hour2.Value.Minute
        ' A record number of 0 marks a new card; Add_Rec_Empty supplies the number of a new row,
        ' and the UPDATE below then fills that row.
        If NumRec = 0 Then
            NumRec = Add_Rec_Empty(7, "Emp_A")
        End If

        ' Text values have single quotes doubled so they can go inside the SQL literals, and
        ' numeric boxes go through Val, so an empty or non-numeric box is stored as 0.
        Data_UpDate("Emp_A", "[Hour1] = '" & H1 & "', " & _
        "[Hour2] = '" & H2 & "', " & _
        "[Times] = " & Val(Times.Text) & ", " & _
        "[Hours] = '" & Hours.Text.Replace("'", "''") & "', " & _
        "[Times1] = " & Val(Times1.Text) & ", " & _
        "[Hours1] = '" & Hours1.Text.Replace("'", "''") & "', " & _
        "[Times2] = " & Val(Times2.Text) & ", " & _
        "[Hours2] = '" & Hours2.Text.Replace("'", "''") & "', " & _
        "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
        "[Shift] = '" & Shift.Text.Replace("'", "''") & "', " & _
        "[NCustomer] = " & NCustomer & ", " & _
        "[CCode] = '" & CCode.Text.Replace("'", "''") & "', " & _
        "[Customer] = '" & Customer.Text.Replace("'", "''") & "', " & _
        "[Note] = '" & Note.Text.Replace("'", "''") & "', " & _
        "[Audit] = " & Change_To_String(Audit.Checked) & ", " & _
        "[UserName] = '" & Users_UserName & "', " & _
        "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
        " Where [Number] = " & NumRec)

        Cursor = Cursors.Default
        ' Drops the "new" suffix and the last-save date from the title, now that the card is
        ' stored.
        Me.Text = "بطاقة الدوام اليومي / " & Users_UserName
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        ' Open_Net and Close_Net wrap the whole save.
        Open_Net()
        ' Without an employee number the row is not written. Ok is set to False so that
        ' CmdNew_Click and CmdExit_Click do not clear or close the card after this failed save.
        If NCustomer = 0 Then
            MsgBox("لا تستطيع الحفظ دون إدخال الموظف", MsgBoxStyle.Exclamation, STitle)
            CCode.Focus()
            Ok = False
        Else
            SS_Save()
            ' Checks the save permissions again after saving, because the card's date may have
            ' moved the card outside the editing window.
            Majed()

            Is_Save(24) = True

            CCode.Focus()
        End If

        Close_Net()
    End Sub
    Private Sub Majed()
        On Error Resume Next
        ' When the user lacks that permission, the card is in edit mode and Users_ACC_T_Num3 is
        ' positive, saving is allowed only for that many days counted from the card's date. For
        ' example, with 3 and a card dated day 1, the last allowed day is day 1 + 2 = day 3, and
        ' from day 4 saving is disabled.
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(24) = True And Val(Users_ACC_T_Num3) > 0 Then
            Dim DDate As Date = SDate.Value
            DDate = DateAdd("D", Val(Users_ACC_T_Num3) - 1, DDate)
            If Now.Date > DDate Then
                New_Edit(24) = False
            End If
        End If

        CmdSave.Enabled = New_Edit(24)
        CmdNew.Enabled = Users_EmpChk(23)

        EditCustomer.Enabled = Users_EmpChk(2)
        MoveCustomer.Enabled = Users_EmpChk(11)
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        ' Asks only when there is something that could be saved. The style flags combine to a
        ' Yes/No/Cancel box: Cancel keeps the card, Yes saves first, and No discards the changes.
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            Dim MB As Integer = MsgBox(LMessage(18), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, STitle)
            If MB = MsgBoxResult.Cancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If MB = MsgBoxResult.Yes Then
                S_Save()
            End If
        End If

        ' Ok stays True unless S_Save rejected the save, so a failed save keeps the current card
        ' on screen instead of clearing it.
        If Ok = True Then
            New_Edit(24) = True
            ' NumRec 0 makes Fill_Card find no row and show an empty card, and makes the next save
            ' create a new row.
            NumRec = 0
            Fill_Card()
            CCode.Focus()
        End If

        Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Uses the same Yes/No/Cancel flow as CmdNew_Click. The form closes only if the user did
        ' not cancel and any requested save passed the employee check.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim MB As Integer = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, STitle)
            If MB = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If MB = MsgBoxResult.Yes Then S_Save()
            Cursor = Cursors.Default
            If Ok = True Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If

    End Sub
    Private Sub FrmENA3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Each shortcut focuses its button and sends Enter, so the button's own Click handler
        ' runs, with the same prompts as a mouse click.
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
    Private Sub FrmENA3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Text(Note, "Emp_A", "Note")
        ' T_NumRec is filled by the calling form; 0 opens an empty card for a new entry.
        NumRec = T_NumRec
        tShift = tNoInv
        Read_Text(Shift, "Emp_S", "Shift")
        ' The blank entry lets the user clear the shift, which makes the calculations use the
        ' employee's tExtra factor instead of shift rules.
        Shift.Items.Add("")

        Fill_Card()
    End Sub

    Private Sub SDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SDate.ValueChanged
        ' Picks the employee's shift for the weekday, with Text01 for Saturday through Text07 for
        ' Friday. These stay empty until CCode_TextChanged loads an employee, and an empty text
        ' selects no shift.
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

        ' Computes the same figures as Times_TextChanged, so changing the date updates them even
        ' when Times itself does not change.
        If Shift.Text = "" Then
            Times1.Text = Math.Round(Val(Times.Text) * tExtra - Val(Times.Text), 0)
            Times2.Text = 0
        Else
            If Val(Times.Text) > tTimes Then
                Times1.Text = Math.Round((Val(Times.Text) - tTimes) * tRate1 - (Val(Times.Text) - tTimes), 0)
                Times2.Text = 0
            Else
                Times2.Text = Math.Round((tTimes - Val(Times.Text)) * tRate2 - (tTimes - Val(Times.Text)), 0)
                Times1.Text = 0
            End If
        End If
        ' Turns minutes into hours with the minutes after the dot, not a decimal fraction. For
        ' example, 135 minutes gives 135 \ 60 = 2, plus (2.25 - 2) * 0.6 = 0.15, which is shown as
        ' "2.15".
        Hours.Text = Format(Math.Round((CLng(Val(Times.Text)) \ 60) + (((Val(Times.Text) / 60) - Math.Truncate(Val(Times.Text) / 60)) * 0.6), 2), "0.00")
    End Sub
    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If Not CCode.Text = "" Then
            Dim DS As New DataSet
            ' Only rows with Allow = 1 count as a match; any other code clears the employee fields
            ' in the Else branch.
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [Allow] = 1", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' Reads into the same dataset as a second table; the Employee row holds the weekly
                ' shift names Text01 to Text07.
                Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & CCode.Text.Replace("'", "''") & "'", "Employee", DS)
                NCustomer = Val(DS.Tables("ACC_B").Rows(0)("Number").ToString)
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString

                ' The Phone3 column holds the factor used when no shift is set; see
                ' Times_TextChanged.
                tExtra = Val(DS.Tables("ACC_B").Rows(0)("Phone3").ToString)
                Phone2.Text = "عدد ساعات الدوام : " & Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString)

                ' Mos values 0, 1 and 2 choose the labels for hours, weekly and monthly. Any other
                ' value leaves the label unchanged.
                If DS.Tables("ACC_B").Rows(0)("Mos").ToString = 0 Then
                    Mos.Text = "طريقة حساب الراتب : ساعات"
                Else
                    If DS.Tables("ACC_B").Rows(0)("Mos").ToString = 1 Then
                        Mos.Text = "طريقة حساب الراتب : أسبوعي"
                    Else
                        If DS.Tables("ACC_B").Rows(0)("Mos").ToString = 2 Then
                            Mos.Text = "طريقة حساب الراتب : شهري"
                        End If
                    End If
                End If

                Text01 = DS.Tables("Employee").Rows(0)("Text01").ToString
                Text02 = DS.Tables("Employee").Rows(0)("Text02").ToString
                Text03 = DS.Tables("Employee").Rows(0)("Text03").ToString
                Text04 = DS.Tables("Employee").Rows(0)("Text04").ToString
                Text05 = DS.Tables("Employee").Rows(0)("Text05").ToString
                Text06 = DS.Tables("Employee").Rows(0)("Text06").ToString
                Text07 = DS.Tables("Employee").Rows(0)("Text07").ToString

                ' Applies the employee's shift for the card's weekday at once, which in turn loads
                ' that shift's times and rates.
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
                Customer.Text = ""
                NCustomer = 0
                tExtra = 1
                Phone2.Text = "عدد ساعات الدوام : "
                Mos.Text = "طريقة حساب الراتب : "
            End If
            DS.Clear()
        Else
            Customer.Text = ""
            NCustomer = 0
            tExtra = 1
            Phone2.Text = "عدد ساعات الدوام : "
            Mos.Text = "طريقة حساب الراتب : "
        End If
    End Sub
    Private Sub Customer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' A reverse lookup by name, done only while the code box is empty. Setting CCode.Text
        ' starts CCode_TextChanged, which fills in the rest of the employee data, and this handler
        ' then skips itself because CCode is no longer empty.
        If Not Customer.Text = "" And CCode.Text = "" Then
            Dim DS As New DataSet
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Customer.Text.Replace("'", "''") & "' And [Allow] = 1", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0)("Number").ToString
                CCode.Text = DS.Tables("ACC_B").Rows(0)("Code").ToString
            Else
                NCustomer = 0
            End If
            DS.Clear()
        End If
    End Sub
    Private Sub Shift_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Shift.SelectedIndexChanged
        On Error Resume Next
        If Not Shift.Text = "" Then
            Dim DS As New DataSet
            ' Loads the shift's expected minutes and its two rates. Setting Hour1 and Hour2 starts
            ' Hour1_ValueChanged, which recomputes Times and, through it, the extra and missing
            ' minutes.
            Read_To_DataSet("SELECT * FROM [Emp_S] Where [Shift] = '" + Shift.Text.Replace("'", "''") + "'", "Emp_S", DS)
            If DS.Tables("Emp_S").Rows.Count > 0 Then
                tTimes = CInt(DS.Tables("Emp_S").Rows(0)("Times").ToString)
                tRate1 = CDbl(DS.Tables("Emp_S").Rows(0)("Rate1").ToString)
                tRate2 = CDbl(DS.Tables("Emp_S").Rows(0)("Rate2").ToString)
                Me.Hour1.Value = CStr(SDate.Value) & " " & DS.Tables("Emp_S").Rows(0)("Hour1").ToString
                Me.Hour2.Value = CStr(SDate.Value) & " " & DS.Tables("Emp_S").Rows(0)("Hour2").ToString
            Else
                ' An unknown or blank shift falls back to no expected length and rates of 1.
                tTimes = 0
                tRate1 = 1
                tRate2 = 1
            End If
            DS.Clear()
        Else
            tTimes = 0
            tRate1 = 1
            tRate2 = 1
        End If
    End Sub
    Private Sub Hour1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Hour1.ValueChanged, Hour2.ValueChanged
        ' Both values are turned into minutes since midnight. When the check-out time is earlier,
        ' the shift crosses midnight; for example, 22:00 to 6:00 gives (1440 - 1320) + 360 = 480
        ' minutes.
        If ((Hour2.Value.Hour * 60) + Hour2.Value.Minute) >= ((Hour1.Value.Hour * 60) + Hour1.Value.Minute) Then
            Me.Times.Text = ((Hour2.Value.Hour * 60) + Hour2.Value.Minute) - ((Hour1.Value.Hour * 60) + Hour1.Value.Minute)
        Else
            Me.Times.Text = ((1440 - ((Hour1.Value.Hour * 60) + Hour1.Value.Minute)) + ((Hour2.Value.Hour * 60) + Hour2.Value.Minute))
        End If
    End Sub
    Private Sub Times_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Times.TextChanged
        ' With no shift, Times1 holds the extra minutes from the employee factor: 480 minutes with
        ' tExtra 1.5 gives 720 - 480 = 240.
        If Shift.Text = "" Then
            Times1.Text = Math.Round(Val(Times.Text) * tExtra - Val(Times.Text), 0)
            Times2.Text = 0
        Else
            ' With a shift, minutes above tTimes go to Times1 and minutes below it go to Times2,
            ' each weighted by its rate and reduced by the raw difference. For example, with
            ' tTimes 480 and tRate1 1.5, 540 minutes gives 60 * 1.5 - 60 = 30; with tRate2 2, 420
            ' minutes gives 60 * 2 - 60 = 60 in Times2.
            If Val(Times.Text) > tTimes Then
                Times1.Text = Math.Round((Val(Times.Text) - tTimes) * tRate1 - (Val(Times.Text) - tTimes), 0)
                Times2.Text = 0
            Else
                Times2.Text = Math.Round((tTimes - Val(Times.Text)) * tRate2 - (tTimes - Val(Times.Text)), 0)
                Times1.Text = 0
            End If
        End If
        Hours.Text = Format(Math.Round((CLng(Val(Times.Text)) \ 60) + (((Val(Times.Text) / 60) - Math.Truncate(Val(Times.Text) / 60)) * 0.6), 2), "0.00")
    End Sub
    Private Sub Times1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Times1.TextChanged
        ' Shows the same hour.minute form as Hours, so 30 minutes shows as "0.30".
        Hours1.Text = Format(Math.Round((CLng(Val(Times1.Text)) \ 60) + (((Val(Times1.Text) / 60) - Math.Truncate(Val(Times1.Text) / 60)) * 0.6), 2), "0.00")
    End Sub
    Private Sub Times2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Times2.TextChanged
        Hours2.Text = Format(Math.Round((CLng(Val(Times2.Text)) \ 60) + (((Val(Times2.Text) / 60) - Math.Truncate(Val(Times2.Text) / 60)) * 0.6), 2), "0.00")
    End Sub

    Private Sub Shift_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown, Audit.KeyDown, Hours.KeyDown, Hour1.KeyDown, Times2.KeyDown, Hours2.KeyDown, Times1.KeyDown, Hours1.KeyDown, Times.KeyDown, Hour2.KeyDown, Shift.KeyDown
        ' Enter moves the focus to the next control in tab order, so data entry can continue from
        ' the keyboard.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        Else
            ' F4 opens the FrmELA1 picker, which receives the current code and name through the
            ' shared tCode and tName. On Ok or Yes, column 1 of the chosen grid row goes into
            ' CCode, and that starts the employee lookup.
            If e.KeyCode = Keys.F4 And Users_EmpChk(1) = True Then
                Dim FRD As New FrmELA1
                tCode = CCode.Text
                tName = Customer.Text
                gStr = ""
                i = FRD.ShowDialog(Me)

                If i = MsgBoxResult.Ok Or i = MsgBoxResult.Yes Then
                    CCode.Text = FRD.DG.Item(1, FRD.DG.CurrentRow.Index).Value
                End If
            End If
        End If
    End Sub
    Private Sub Customer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        Else
            ' Uses the same picker flow as CCode_KeyDown, so F4 gives the same result from either
            ' box.
            If e.KeyCode = Keys.F4 And Users_EmpChk(1) = True Then
                Dim FRD As New FrmELA1
                tCode = CCode.Text
                tName = Customer.Text
                gStr = ""
                i = FRD.ShowDialog(Me)

                If i = MsgBoxResult.Ok Or i = MsgBoxResult.Yes Then
                    CCode.Text = FRD.DG.Item(1, FRD.DG.CurrentRow.Index).Value
                End If
            End If
        End If
    End Sub
    Private Sub CCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Note.KeyPress, Customer.KeyPress, CCode.KeyPress
        ' Apostrophes are blocked while typing in these boxes. Pasted text can still contain them,
        ' so the SQL builders double any that remain.
        If CStr(e.KeyChar) = "'" Then e.Handled = True
    End Sub
    Private Sub Times_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Times2.KeyPress, Times1.KeyPress, Times.KeyPress
        ' Allows only digits, backspace (8) and the minus sign (45). The minus sign lets a value
        ' be typed as negative.
        If Not Asc(e.KeyChar) = 8 And Not Asc(e.KeyChar) = 45 And (Asc(e.KeyChar) < Asc("0"c) Or Asc(e.KeyChar) > Asc("9"c)) Then
            e.Handled = True
        Else : e.Handled = False
        End If
    End Sub
    Private Sub Hours_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Hours.KeyPress, Hours2.KeyPress, Hours1.KeyPress
        ' Also allows the dot (46), because these boxes hold values in the hour.minute form.
        If Not Asc(e.KeyChar) = 8 And Not Asc(e.KeyChar) = 45 And Not Asc(e.KeyChar) = 46 And (Asc(e.KeyChar) < Asc("0"c) Or Asc(e.KeyChar) > Asc("9"c)) Then
            e.Handled = True
        Else : e.Handled = False
        End If
    End Sub

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown, Label11.MouseDown
        ' Without a loaded employee neither the menu nor the shared values make sense, so nothing
        ' happens.
        If NCustomer = 0 Then Exit Sub

        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
        ' Passes the employee's number and code through T_NumRec and tCode to the forms opened
        ' from PopMnu; this runs for any mouse button.
        T_NumRec = NCustomer
        tCode = CCode.Text
    End Sub
    Private Sub EditCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCustomer.Click
        Dim Frd As New FrmENA1
        tCodeR = ""
        ' Prepares FrmENA1's save and edit flags, with editing allowed only when Users_EmpChk(2)
        ' permits it.
        Is_Save(23) = False
        New_Edit(23) = Users_EmpChk(2)

        ' Users_Check(10) decides whether the form opens modeless beside this card or as a modal
        ' dialog.
        If Users_Check(10) = True Then
            GSearch(4) = ""
            Frd.Show(Me)
        Else
            GSearch(4) = ""
            Frd.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCustomer.Click
        Dim Frd As New FrmEAA2
        ' Uses the same modeless-or-modal choice as EditCustomer_Click.
        If Users_Check(10) = True Then
            Frd.Show(Me)
        Else
            Frd.ShowDialog(Me)
        End If
    End Sub

End Class
