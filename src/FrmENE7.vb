''' <summary>
''' Shows a shift card that loads one Emp_S row, lets the user edit its start and end times, pay
''' rates and note, and saves it back. Load copies the global record number into NumRec and calls
''' Fill_Card, which reads the row from whichever of three database types is active and then sets
''' the buttons through Majed. S_Save writes the row, creating it first when NumRec is 0, and
''' renames the shift in Emp_A when its name changed. The Ok field reports save failures to the New
''' and Exit handlers. The time pickers fill Times in minutes, and Times fills Hours.
''' </summary>
Public Class FrmENE7
    Dim NumRec As Long = 0
    Dim Ok As Boolean = False
    Dim LShift As String = ""
    ''' <summary>
    ''' Resets every field to new-card defaults, then overwrites them from the Emp_S row whose
    ''' Number equals NumRec. With NumRec 0 or no matching row, the defaults and the "New" title
    ''' stay. LShift keeps the loaded shift name so S_Save can detect a rename. Stored Hour1/Hour2
    ''' strings are joined to today's date to rebuild the picker values.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        Rate1.Text = 1
        Rate2.Text = 1
        LShift = ""
        Shift.Text = ""
        SDate.Value = Now.Date()
        Note.Text = ""
        Hour1.Value = SDate.Value & " 8:0"
        Times.Text = 0
        Hour2.Value = SDate.Value & " 8:0"
        Hours.Text = ""
        Me.Text = "Shift Card / New"
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM Emp_S Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader()
            GDR.Read()
            If GDR.HasRows = True Then
                LShift = CType(GDR("Shift"), String)
                Shift.Text = CType(GDR("Shift"), String)
                Hour1.Value = SDate.Value & " " & GDR("Hour1")
                Hour2.Value = SDate.Value & " " & GDR("Hour2")
                Times.Text = CType(GDR("Times"), String)
                Hours.Text = CType(GDR("Hours"), String)
                Rate1.Text = CType(GDR("Rate1"), String)
                Rate2.Text = CType(GDR("Rate2"), String)
                Note.Text = CType(GDR("Note"), String)
                Me.Text = "Shift Card / " & GDR("UserName") & " - " & GDR("LastDate")
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM Emp_S Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader()
            AccessDR.Read()
            If AccessDR.HasRows = True Then
                LShift = CType(AccessDR("Shift"), String)
                Shift.Text = CType(AccessDR("Shift"), String)
                Hour1.Value = SDate.Value & " " & AccessDR("Hour1")
                Hour2.Value = SDate.Value & " " & AccessDR("Hour2")
                Times.Text = CType(AccessDR("Times"), String)
                Hours.Text = CType(AccessDR("Hours"), String)
                Rate1.Text = CType(AccessDR("Rate1"), String)
                Rate2.Text = CType(AccessDR("Rate2"), String)
                Note.Text = CType(AccessDR("Note"), String)
                Me.Text = "Shift Card / " & AccessDR("UserName") & " - " & AccessDR("LastDate")
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Emp_S Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = True Then
                LShift = CType(MyDR("Shift"), String)
                Shift.Text = CType(MyDR("Shift"), String)
                Hour1.Value = SDate.Value & " " & MyDR("Hour1")
                Hour2.Value = SDate.Value & " " & MyDR("Hour2")
                Times.Text = CType(MyDR("Times"), String)
                Hours.Text = CType(MyDR("Hours"), String)
                Rate1.Text = CType(MyDR("Rate1"), String)
                Rate2.Text = CType(MyDR("Rate2"), String)
                Note.Text = CType(MyDR("Note"), String)
                Me.Text = "Shift Card / " & MyDR("UserName") & " - " & MyDR("LastDate")
            End If
            MyDR.Close()
        End If
        Majed()
    End Sub


    ''' <summary>
    ''' Save follows the New_Edit(25) flag and New follows Users_EmpChk(63). It runs after every
    ''' Fill_Card, so a fresh or reloaded card updates both buttons.
    ''' </summary>
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(25)
        CmdNew.Enabled = Users_EmpChk(63)
    End Sub

    ''' <summary>
    ''' Callers set Ok to True before calling; it stays True unless the name is blank or the update
    ''' raises an error. It is never set back to True here.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Call Open_Net()
        If Shift.Text.Trim() = "" Then
            MsgBox("Type the shift name !", MsgBoxStyle.Exclamation, STitle)
            Shift.Focus()
            Shift.SelectAll()
            Ok = False
            Call Close_Net()
            Exit Sub
        End If
        ' For a new card, an empty Emp_S row is created first. Its returned number becomes NumRec,
        ' so the update below targets that row, and later saves reuse it.
        If NumRec = 0 Then
            NumRec = Add_Rec_Empty(11, "Emp_S")
        End If
        ' A zero or non-numeric rate is stored as 1, matching the default Fill_Card gives a new
        ' card.
        If Val(Rate1.Text) = 0 Then
            Rate1.Text = 1
        End If
        If Val(Rate2.Text) = 0 Then
            Rate2.Text = 1
        End If
        ' Times are stored as unpadded "H:M" text, for example 8:05 becomes "8:5". Fill_Card
        ' parses this back after today's date.
        Dim HH1 As String = CType(Hour1.Value.Hour, String) & ":" & Hour1.Value.Minute
        Dim HH2 As String = CType(Hour2.Value.Hour, String) & ":" & Hour2.Value.Minute
        Call Data_UpDate("Emp_S", _
                     "[Hour1] = '" & HH1 & "', " & _
                     "[Hour2] = '" & HH2 & "', " & _
                     "[Shift] = '" & Replace(Shift.Text, "'", "''") & "', " & _
                     "[Times] = " & Val(Times.Text) & ", " & _
                     "[Hours] = '" & Replace(Hours.Text, "'", "''") & "', " & _
                     "[Rate1] = " & Val(Rate1.Text) & ", " & _
                     "[Rate2] = " & Val(Rate2.Text) & ", " & _
                     "[Note] = '" & Replace(Note.Text, "'", "''") & "', " & _
                     "[UserName] = '" & Replace(Users_UserName, "'", "''") & "', " & _
               "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                     " Where [Number] = " & (NumRec))
        ' On Error Resume Next lets execution continue past a failed update, so the error is
        ' checked here. The Emp_A rename and the LShift change are skipped on failure.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            Ok = False
            Call Close_Net()
            Exit Sub
        End If
        Is_Save(25) = True
        ' When an existing shift is renamed, every Emp_A row carrying the old name is switched to
        ' the new one. LShift is then updated so a second save does not repeat the rename.
        If LShift <> "" And LShift <> Shift.Text Then
            Call Data_UpDate("Emp_A", "[Shift] = '" & Replace(Shift.Text, "'", "''") & "'", " Where [Shift] = '" & Replace(LShift, "'", "''") & "'")
        End If
        Shift.Focus()
        LShift = Shift.Text
        Call Close_Net()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim Anw As Integer
        Ok = True
        ' The button flags OR to YesNoCancel. Cancel (2) aborts, Yes (6) saves first, and No skips
        ' saving. If the save fails, Ok becomes False and the current card stays open.
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            Anw = MsgBox(LMessage(18), _
                MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, STitle)
            If Anw = 2 Then
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            If Anw = 6 Then
                Call S_Save()
            End If
        End If
        If Ok = True Then
            ' Clearing NumRec makes Fill_Card show blank defaults and makes the next save insert a
            ' new row.
            New_Edit(25) = True
            NumRec = 0
            Call Fill_Card()
            Call Shift.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Anw As Integer
        ' Same three-way prompt as New: Cancel keeps the form open, Yes closes only if the save
        ' succeeded, and No closes without saving. Without rights or with Save disabled, the form
        ' closes at once.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Anw = MsgBox(LMessage(17), _
                MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, STitle)
            If Anw = 2 Then
                Exit Sub
            End If
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Anw = 6 Then
                Call S_Save()
            End If
            Me.Cursor = Cursors.Default
            If Ok = True Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmENE7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Shortcuts work by focusing the button and sending Enter, so New (F9) and Save (F10) run
        ' only when those buttons are enabled.
        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmENE7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' T_NumRec picks the record to open; 0 opens a blank card.
        NumRec = T_NumRec
        Call Fill_Card()
    End Sub

    Private Sub Hour1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hour1.ValueChanged, Hour2.ValueChanged
        ' When the end time is earlier than the start, the shift is treated as crossing midnight.
        ' For example, 22:00 to 6:00 gives 1440 - 1320 + 360 = 480 minutes; 8:00 to 16:30 gives
        ' 990 - 480 = 510.
        If (((Hour2.Value.Hour * 60) + Hour2.Value.Minute) < ((Hour1.Value.Hour * 60) + Hour1.Value.Minute)) Then
            Times.Text = CType((((1440 - ((Hour1.Value.Hour * 60) + Hour1.Value.Minute)) + (Hour2.Value.Hour * 60) + Hour2.Value.Minute)), String)
        Else
            Times.Text = CType(((Hour2.Value.Hour * 60) + Hour2.Value.Minute) - ((Hour1.Value.Hour * 60) + Hour1.Value.Minute), String)
        End If
    End Sub

    Private Sub Times_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Times.TextChanged
        ' Minutes become hours with the leftover minutes written as the decimal digits. For
        ' example, 150 minutes gives 2 whole hours, a fraction of 0.5 times 0.6 = 0.3, and the
        ' text "2.30"; 510 gives "8.30".
        Hours.Text = Format(Math.Round(CLng(Val(Times.Text) \ 60) + ((((Val(Times.Text) / 60) - Fix(Val(Times.Text) / 60)) * 0.6)), 2), "0.00")
    End Sub

    Private Sub Money_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
         Shift.KeyDown, Hours.KeyDown, Rate2.KeyDown, Rate1.KeyDown, Times.KeyDown, Hour2.KeyDown, Hour1.KeyDown
        ' Enter moves focus to the next control, like Tab.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub Money_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Shift.KeyPress, Note.KeyPress
        ' The apostrophe is blocked in the two free-text boxes. S_Save also doubles any
        ' apostrophes before building its SQL.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    Private Sub Times_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Times.KeyPress
        ' Allows only backspace (8), minus (45) and digits, so Times stays a whole number of
        ' minutes for Val.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub Hours_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Hours.KeyPress, Rate2.KeyPress, Rate1.KeyPress
        ' Same as Times but also allows the period (46), so hours and rates can have decimals.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
End Class
