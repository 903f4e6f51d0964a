''' <summary>
''' Edits one shift record in table Emp_S: start and end times, the minutes between them, a derived
''' hours figure, two rates and a note. Loading reads the row whose Number equals NumRec through
''' whichever of three database back ends DatabaseType selects. Saving writes the card back with one
''' update, and first creates an empty row when NumRec is 0. The New and Exit handlers set Ok to
''' True before asking to save, and continue only if S_Save leaves it True. LShift keeps the saved
''' name so that a rename can be carried into matching Emp_A rows.
''' </summary>
Public Class FrmENA7

    ''' <summary>
    ''' Number of the record on the card; 0 means a new card that has no row yet.
    ''' </summary>
    Dim NumRec As Long = 0
    ''' <summary>
    ''' Callers set this to True before S_Save, which clears it when a check or write fails, so they
    ''' know whether to go on.
    ''' </summary>
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Shift name as last loaded or saved; on save it is compared with the text box to detect a
    ''' rename.
    ''' </summary>
    Dim LShift As String = ""

    Private Sub Fill_Card()
        ' Errors such as a missing row or an unreadable field are skipped, so the defaults set
        ' below stay in place.
        On Error Resume Next

        Rate1.Text = 1
        Rate2.Text = 1

        LShift = "" : Shift.Text = ""
        SDate.Value = Now.Date
        Note.Text = ""
        ' Only the hour and minute of the pickers matter; the date part is today, so 8:00 is the
        ' default start and end.
        Hour1.Value = SDate.Value & " 8:0"
        Times.Text = 0
        Hour2.Value = SDate.Value & " 8:0"
        Hours.Text = ""
        Me.Text = "بطاقة الوردية / جديد"
        '*****************: Net :*****************
        If DatabaseType = DatabaseTypes.SQLServer Then '0-> Net , 1-> Access ,  2-> MySQL
            GSQLCmd.CommandText = "SELECT * FROM Emp_S Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows Then
                LShift = GDR("Shift")
                Shift.Text = GDR("Shift")
                ' Stored times are strings such as "8:5"; appending them to today's date lets the
                ' picker parse them.
                Hour1.Value = SDate.Value & " " & GDR("Hour1")
                Hour2.Value = SDate.Value & " " & GDR("Hour2")
                Times.Text = GDR("Times")
                Hours.Text = GDR("Hours")
                Rate1.Text = GDR("Rate1")
                Rate2.Text = GDR("Rate2")
                Note.Text = GDR("Note")
                Me.Text = "بطاقة الوردية / " & GDR("UserName") & " - " & GDR("LastDate")
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            '***************: Access :*****************
            AccessCmd.CommandText = "SELECT * FROM Emp_S Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then
                LShift = AccessDR("Shift")
                Shift.Text = AccessDR("Shift")
                Hour1.Value = SDate.Value & " " & AccessDR("Hour1")
                Hour2.Value = SDate.Value & " " & AccessDR("Hour2")
                Times.Text = AccessDR("Times")
                Hours.Text = AccessDR("Hours")
                Rate1.Text = AccessDR("Rate1")
                Rate2.Text = AccessDR("Rate2")
                Note.Text = AccessDR("Note")
                Me.Text = "بطاقة الوردية / " & AccessDR("UserName") & " - " & AccessDR("LastDate")
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            '*****************: MySQL :*****************
            MySQLCmd.CommandText = "SELECT * FROM Emp_S Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then
                LShift = MyDR("Shift")
                Shift.Text = MyDR("Shift")
                Hour1.Value = SDate.Value & " " & MyDR("Hour1")
                Hour2.Value = SDate.Value & " " & MyDR("Hour2")
                Times.Text = MyDR("Times")
                Hours.Text = MyDR("Hours")
                Rate1.Text = MyDR("Rate1")
                Rate2.Text = MyDR("Rate2")
                Note.Text = MyDR("Note")
                Me.Text = "بطاقة الوردية / " & MyDR("UserName") & " - " & MyDR("LastDate")
            End If
            MyDR.Close()
        End If
        '***************************************
        Majed()
    End Sub

    Private Sub Majed()
        Me.CmdSave.Enabled = New_Edit(25)
        Me.CmdNew.Enabled = Users_EmpChk(63)
    End Sub

    Private Sub S_Save()
        On Error Resume Next

        Call Open_Net()

        ' A blank name stops the save and clears Ok, so a waiting New or Exit does not continue.
        If Shift.Text.Trim = "" Then : Dim xMsg As MsgBoxResult
            xMsg = MsgBox("! أدخل إسم الوردية أولاً", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, STitle)
            Shift.Focus() : Shift.SelectAll() : Ok = False
        Else

            ' With On Error Resume Next active, clearing here makes the check after the update
            ' reflect only the insert and the update.
            Err.Clear()
            If NumRec = 0 Then
                ' A new card first gets an empty row; the update below then targets the number
                ' returned for it.
                NumRec = Add_Rec_Empty(11, "Emp_S")
            End If

            ' An empty or zero rate is stored as 1, the same default a new card shows.
            If Val(Rate1.Text) = 0 Then Rate1.Text = 1
            If Val(Rate2.Text) = 0 Then Rate2.Text = 1

            ' Times are saved as hour and minute without zero padding, so 8:05 becomes '8:5', the
            ' form Fill_Card reads back; quotes in text are doubled for the SQL literals.
            Call Data_UpDate("Emp_S", "[Hour1] = '" & Hour1.Value.Hour & ":" & Hour1.Value.Minute _
                                      & "', [Hour2] = '" & Hour2.Value.Hour & ":" & Hour2.Value.Minute _
                                      & "', [Shift] = '" & Replace(Shift.Text, "'", "''") _
                                      & "', [Times] = " & Val(Times.Text) _
                                      & ", [Hours] = '" & Replace(Hours.Text, "'", "''") _
                                      & "', [Rate1] = " & Val(Rate1.Text) _
                                      & ", [Rate2] = " & Val(Rate2.Text) _
                                      & ", [Note] = '" & Replace(Note.Text, "'", "''") _
                                      & "', [UserName] = '" & Replace(Users_UserName, "'", "''") _
                                      & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'" _
                                    , " Where [Number] = " & NumRec)
            If Err.Number <> 0 Then
                MsgBox(Err.Description, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, STitle)
                Ok = False : Call Close_Net() : Exit Sub
            End If
            ' Reached only when the insert and update raised no error.
            Is_Save(25) = True

            ' When an existing shift was renamed, Emp_A rows holding the old name are moved to the
            ' new one; a new card has LShift empty and skips this.
            If LShift <> "" And LShift <> Shift.Text Then
                Call Data_UpDate("Emp_A", "[Shift] = '" & Replace(Shift.Text, "'", "''") & "'", " Where [Shift] = '" & Replace(LShift, "'", "''") & "'")
            End If

            ' Updating LShift makes a later rename compare against the name just saved.
            Shift.Focus() : LShift = Shift.Text
        End If
        Call Close_Net()

    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click

        Ok = True
        ' The prompt appears only when the card is editable and Users_Check(0) is True; otherwise
        ' the card resets directly.
        If Me.CmdSave.Enabled And Users_Check(0) = True Then : Dim xMsg As Short
            ' OkCancel Or AbortRetryIgnore is 1 Or 2 = 3, the Yes/No/Cancel button set: Cancel
            ' aborts, Yes saves first, and No drops the edits.
            xMsg = MsgBox(LMessage(18), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, STitle)
            If xMsg = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If xMsg = MsgBoxResult.Yes Then
                Call S_Save()
            End If
        End If
        ' Ok is False here only when a Yes save failed, which leaves the card and its edits in
        ' place.
        If Ok Then
            ' New_Edit(25) is set before Fill_Card because Majed reads it to enable Save.
            New_Edit(25) = True : NumRec = 0
            Call Fill_Card() : Shift.Focus()
        End If
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click

        ' Uses the same prompt as New; the form closes on No, or on Yes when the save succeeded.
        If Me.CmdSave.Enabled And Users_Check(3) = True Then : Dim xMsg As Short
            xMsg = MsgBox(LMessage(17), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, STitle)
            If xMsg = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If xMsg = MsgBoxResult.Yes Then
                    Call S_Save()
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

    Private Sub FrmENA7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                                                            Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            ' Focusing a button and sending Enter clicks it, so the shortcuts go through the same
            ' prompts as a mouse click; F9 and F10 act only while their button is enabled.
            Me.CmdExit.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Windows.Forms.Keys.F9 And Me.CmdNew.Enabled Then
            Me.CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Windows.Forms.Keys.F10 And Me.CmdSave.Enabled Then
            Me.CmdSave.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmENA7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' T_NumRec is set outside this form and picks the record to show.
        NumRec = T_NumRec : Call Fill_Card()
    End Sub

    Private Sub Hour1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hour1.ValueChanged, Hour2.ValueChanged

        ' Times is the shift length in minutes, counted past midnight when the end is earlier:
        ' 22:00 to 6:00 gives 1440 − 1320 + 360 = 480, and equal times give 0.
        If Hour2.Value.Hour * 60 + Hour2.Value.Minute >= Hour1.Value.Hour * 60 + Hour1.Value.Minute _
        Then
            Times.Text = Hour2.Value.Hour * 60 + Hour2.Value.Minute - (Hour1.Value.Hour * 60 + Hour1.Value.Minute)
        Else
            Times.Text = 1440 - (Hour1.Value.Hour * 60 + Hour1.Value.Minute) + _
                         (Hour2.Value.Hour * 60 + Hour2.Value.Minute)

        End If
    End Sub

    Private Sub Times_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Times.TextChanged
        ' Hours shows whole hours before the point and leftover minutes after it, not a decimal
        ' fraction: 90 minutes gives 1 + 0.5 × 0.6 = 1.30, meaning 1 h 30 min.
        Hours.Text = Format(Math.Round(Val(Times.Text) \ 60 + (Val(Times.Text) / 60 - Fix(Val(Times.Text) / 60)) * 0.6, 2), "0.00")
    End Sub

    Private Sub Money_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                        Handles Shift.KeyDown, Rate1.KeyDown, Rate2.KeyDown, Times.KeyDown, _
                                        Hours.KeyDown, Hour1.KeyDown, Hour2.KeyDown
        ' Enter moves focus to the next control, as Tab does.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub Money_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
                                                Shift.KeyPress, Note.KeyPress
        ' Apostrophes are refused in the name and the note, which both end up inside SQL string
        ' literals.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub


    Private Sub Times_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                                            Handles Times.KeyPress

        ' Allows Backspace, '-' (code 45) and digits, since Keys.D0 to Keys.D9 equal the character
        ' codes of 0 to 9; And binds tighter than Or, so the range test counts as one term.
        If Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 _
            Or Asc(e.KeyChar) >= Keys.D0 And Asc(e.KeyChar) <= Keys.D9 Then : e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub Hours_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                                            Handles Hours.KeyPress, Rate1.KeyPress, Rate2.KeyPress

        ' Same filter as for Times, plus '.' (code 46) for decimal values.
        If Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 _
            Or Asc(e.KeyChar) >= Keys.D0 And Asc(e.KeyChar) <= Keys.D9 Then : e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

End Class
