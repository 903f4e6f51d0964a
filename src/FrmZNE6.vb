''' <summary>
''' Edits one Employee row, identified by its Number, through text boxes and date controls. On load,
''' the job type and nationality fields are filled from existing rows with Mos = 1, and the record
''' whose number arrives in the shared T_NumRec is shown by Fill_Card. S_Save first calls Is_Older
''' to check that no other Mos = 1 row already uses the code, then creates an empty row if needed
''' and writes every field back. The Ok field carries the outcome from Is_Older and S_Save to the
''' New and Exit handlers, which clear or close the form after a save prompt only when Ok ends True.
''' </summary>
Public Class FrmZNE6
    ''' <summary>
    ''' Shared by Fill_Card reads and cleared after each one, so the next query starts from an empty
    ''' Employee table.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Zero means an unsaved new record; S_Save replaces it with the number returned by
    ''' Add_Rec_Empty.
    ''' </summary>
    Dim NumRec As Long = 0
    Dim Ok As Boolean = False

    Private Sub Fill_Card()
        ' Controls are reset first, so when no row matches (for example NumRec = 0) the card shows
        ' blanks and today's date everywhere.
        On Error Resume Next : SCode.Text = "" : NameA.Text = "" : NameE.Text = "" : Notes.Text = "" : Nationality.Text = "" : JobType.Text = ""
        JoiningDate.Value = DateAndTime.Now.Date : PassportIssueDate.Value = DateAndTime.Now.Date : PassportExpiryDate.Value = DateAndTime.Now.Date '' Passport
        ResidentIssueDate.Value = DateAndTime.Now.Date : ResidentExpiryDate.Value = DateAndTime.Now.Date '' ResidentPermit

        Read_To_DataSet("SELECT * FROM Employee Where [Number] = " & NumRec, "Employee", DS)
        If DS.Tables("Employee").Rows.Count > 0 Then
            SCode.Text = DS.Tables("Employee").Rows(0).Item("Code").ToString
            NameA.Text = DS.Tables("Employee").Rows(0).Item("NameA").ToString
            NameE.Text = DS.Tables("Employee").Rows(0).Item("NameE").ToString
            Notes.Text = DS.Tables("Employee").Rows(0).Item("Notes").ToString
            JobType.Text = DS.Tables("Employee").Rows(0).Item("JobType").ToString
            Nationality.Text = DS.Tables("Employee").Rows(0).Item("Nationality").ToString
            ' Column text is converted implicitly to a date; an empty or null column fails that
            ' conversion, and Resume Next leaves today's date in place.
            JoiningDate.Value = DS.Tables("Employee").Rows(0).Item("JoiningDate").ToString
            PassportIssueDate.Value = DS.Tables("Employee").Rows(0).Item("PassportIssueDate").ToString
            PassportExpiryDate.Value = DS.Tables("Employee").Rows(0).Item("PassportExpiryDate").ToString
            ResidentIssueDate.Value = DS.Tables("Employee").Rows(0).Item("ResidentIssueDate").ToString
            ResidentExpiryDate.Value = DS.Tables("Employee").Rows(0).Item("ResidentExpiryDate").ToString
            Me.Text = "Machine Card" & " / " & Format(CDate(DS.Tables("Employee").Rows(0).Item("LastDate").ToString), R_Date)
        End If

        ' Clearing keeps rows from this read out of later Read_To_DataSet calls on the same
        ' DataSet.
        DS.Clear()
        Majed()
    End Sub

    Private Sub Majed()
        CmdSave.Enabled = New_Edit(29)
    End Sub

    Private Sub Is_Older()
        ' Err is cleared so the final check reacts only to errors raised inside this method.
        On Error Resume Next
        Err.Clear()
        ' All three provider branches apply the same rule; for any other DatabaseType, Ok keeps
        ' its previous value.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [Employee] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [Mos] = 1"
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            ' Only the first matching row is read. Editing record 5 with code A1: no row means the
            ' code is free, a row numbered 5 is this record itself, and a row numbered 8 means the
            ' code is taken.
            If Not GDR.HasRows Then
                Ok = True
            ElseIf GDR("Number") = NumRec Then
                Ok = True
            ElseIf GDR("Number") <> NumRec Then
                Ok = False
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [Employee] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [Mos] = 1"
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If Not AccessDR.HasRows Then
                Ok = True
            ElseIf AccessDR("Number") = NumRec Then
                Ok = True
            ElseIf AccessDR("Number") <> NumRec Then
                Ok = False
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number From Employee Where Code = '" & SCode.Text.Replace("'", "''") & "' And Mos = 1"
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If Not MyDR.HasRows Then
                Ok = True
            ElseIf MyDR("Number") = NumRec Then
                Ok = True
            ElseIf MyDR("Number") <> NumRec Then
                Ok = False
            End If
            MyDR.Close()
        End If
        ' A failed query, such as one on a closed connection, counts as a duplicate, so S_Save
        ' will not write.
        If Err.Number <> 0 Then Ok = False
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        ' An empty or blank code stops the save before any database work.
        If SCode.Text.Trim = "" Then
            MsgBox("Type The Vel No !", MsgBoxStyle.Exclamation, STitle)
            SCode.Focus() : Ok = False : Exit Sub
        End If
        Is_Older()
        If Ok = True Then
            Open_Net()
            ' Cleared after Open_Net so only failures from creating or updating the row reach the
            ' check below.
            Err.Clear()
            ' A new record is first inserted empty, and the update below fills it by its number.
            If NumRec = 0 Then NumRec = Add_Rec_Empty(21, "Employee")
            ' Mos is set to 1 so the saved row takes part in the Is_Older check and the load
            ' lists. Text values have quotes doubled, and dates are formatted with S_Date.
            Data_UpDate("Employee", "[Mos] = 1, [Code] = '" & SCode.Text.Replace("'", "''") & "', [NameA] = '" & NameA.Text.Replace("'", "''") & "', [NameE] = '" & NameE.Text.Replace("'", "''") & "', " _
              & "[JobType] = '" & JobType.Text.Replace("'", "''") & "', [Nationality] = '" & Nationality.Text.Replace("'", "''") & "', " _
              & "[JoiningDate] = '" & Format(JoiningDate.Value, S_Date) & "', " _
              & "[PassportIssueDate] = '" & Format(PassportIssueDate.Value, S_Date) & "', " _
              & "[PassportExpiryDate] = '" & Format(PassportExpiryDate.Value, S_Date) & "', " _
              & "[ResidentIssueDate] = '" & Format(ResidentIssueDate.Value, S_Date) & "', " _
              & "[ResidentExpiryDate] = '" & Format(ResidentExpiryDate.Value, S_Date) & "', " _
              & "[Notes] = '" & Notes.Text.Replace("'", "''") & "', [UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format(DateAndTime.Now.Date, S_Date) & "'", _
              " Where [Number] = " & NumRec)
            If Err.Number <> 0 Then
                ' The connection is closed before the error is shown, and Ok = False stops callers
                ' from clearing or closing.
                Close_Net() : MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
                Ok = False : Exit Sub
            End If
            Is_Save(29) = True
            Close_Net() : SCode.Focus() : Majed()
        Else
            MsgBox("Vel No entry already exists", MsgBoxStyle.Exclamation, STitle)
            SCode.Focus() : Ok = False : Exit Sub
        End If
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Defaults to True so the form clears when no save prompt is shown.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) = True Then
            ' T_NumRec holds the answer: 2 (Cancel) aborts, 6 (Yes) saves first, and No clears
            ' without saving.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = 2 Then Exit Sub Else Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
        End If
        If Ok Then
            ' Setting NumRec to 0 before Fill_Card makes the query find nothing, leaving a blank
            ' card.
            New_Edit(29) = True : NumRec = 0 : Fill_Card() : SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor : S_Save() : Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) = True Then
            T_NumRec = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            ' Ok is set True so that No closes directly; after Yes, the form closes only if S_Save
            ' left Ok True.
            If T_NumRec = 2 Then Exit Sub Else Ok = True : Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
            Me.Cursor = Cursors.Default : If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmZNE6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Esc, F9 and F10 act as clicks on Exit, New and Save by focusing the button and sending
        ' Enter.
        If e.KeyCode = 27 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = 120 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = 121 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmZNE6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 1")
        Read_Text_Where(Nationality, "Employee", "Nationality", " Where Mos = 1")
        ' The caller must set T_NumRec before the form loads; 0 opens an empty card.
        NumRec = T_NumRec : Fill_Card()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles SCode.KeyDown, NameA.KeyDown, NameE.KeyDown, PassportIssueDate.KeyDown, PassportExpiryDate.KeyDown, _
                JoiningDate.KeyDown, Nationality.KeyDown, JobType.KeyDown, ResidentIssueDate.KeyDown, ResidentExpiryDate.KeyDown
        ' Enter acts as Tab in these controls; Notes is not handled here, so Enter there is not
        ' turned into Tab.
        If e.KeyCode = 13 Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles SCode.KeyPress, NameA.KeyPress, NameE.KeyPress, Notes.KeyPress, Nationality.KeyPress, JobType.KeyPress
        ' Apostrophes are blocked while typing; S_Save still doubles any that arrive by paste.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

End Class
