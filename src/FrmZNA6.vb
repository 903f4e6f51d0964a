''' <summary>
''' Loads one Employee row, chosen by record number, into text and date controls, and saves it back.
''' On load the number comes from the shared T_NumRec, and Fill_Card fills the controls and enables
''' Save according to New_Edit(29). S_Save calls Is_Older to refuse a code already used by another
''' active (Mos = 1) row. If the number is 0 it creates an empty record, then writes every field in
''' one Data_UpDate call. The form-level Ok flag carries the result of the check and the save back
''' to the New and Exit handlers. Those handlers clear or close the form only while Ok is True.
''' </summary>
Public Class FrmZNA6
    '################################################################
    Dim DS As New DataSet
    ''' <summary>
    ''' 0 means a card not yet saved. S_Save replaces it with the number from Add_Rec_Empty, so
    ''' later saves update that same row.
    ''' </summary>
    Dim NumRec As Long = 0
    ''' <summary>
    ''' Set by Is_Older and S_Save and read by CmdNew_Click and CmdExit_Click. Those handlers set it
    ''' True first, so answering No to their prompt still lets them proceed.
    ''' </summary>
    Dim Ok As Boolean = False
    '################################################################
    Private Sub Fill_Card()
        ' With Resume Next, a failing assignment is skipped and the rest of the card still fills.
        On Error Resume Next

        ' Controls are reset first, so when no row matches (NumRec = 0 for a new card) the form
        ' shows blank text and today's date.
        SCode.Text = ""
        NameA.Text = ""
        NameE.Text = ""
        Notes.Text = ""
        Nationality.Text = ""
        JobType.Text = ""
        JoiningDate.Value = Now.Date
        PassportIssueDate.Value = Now.Date
        PassportExpiryDate.Value = Now.Date
        ResidentIssueDate.Value = Now.Date
        ResidentExpiryDate.Value = Now.Date

        Read_To_DataSet("SELECT * FROM Employee Where [Number] = " & NumRec, "Employee", DS)
        If DS.Tables("Employee").Rows.Count > 0 Then
            SCode.Text = DS.Tables("Employee").Rows(0)("Code").ToString
            NameA.Text = DS.Tables("Employee").Rows(0)("NameA").ToString
            NameE.Text = DS.Tables("Employee").Rows(0)("NameE").ToString
            Notes.Text = DS.Tables("Employee").Rows(0)("Notes").ToString
            JobType.Text = DS.Tables("Employee").Rows(0)("JobType").ToString
            Nationality.Text = DS.Tables("Employee").Rows(0)("Nationality").ToString
            ' The date is assigned as a string and converted implicitly. A null column gives an
            ' empty string that fails conversion; the error is skipped and the control keeps
            ' today's date set above.
            JoiningDate.Value = DS.Tables("Employee").Rows(0)("JoiningDate").ToString
            PassportIssueDate.Value = DS.Tables("Employee").Rows(0)("PassportIssueDate").ToString
            PassportExpiryDate.Value = DS.Tables("Employee").Rows(0)("PassportExpiryDate").ToString
            ResidentIssueDate.Value = DS.Tables("Employee").Rows(0)("ResidentIssueDate").ToString
            ResidentExpiryDate.Value = DS.Tables("Employee").Rows(0)("ResidentExpiryDate").ToString
            Me.Text = "بطاقة الآلية / " & Format(CDate(DS.Tables("Employee").Rows(0)("LastDate").ToString), R_Date)
        End If
        ' Clearing DS keeps the rows read here out of the next Fill_Card call.
        DS.Clear()

        Majed()

    End Sub
    Private Sub Majed()
        ' Save is usable only while New_Edit(29) is True; CmdNew_Click sets it before refilling
        ' the card.
        CmdSave.Enabled = New_Edit(29)
    End Sub
    '################################################################
    Private Sub Is_Older()
        ' Sets Ok True when no active row has the entered code, or when the row found is this
        ' record. For example, editing record 7, a match on record 7 gives True and a match on
        ' record 12 gives False. All three branches run the same query through that provider's
        ' shared command and reader.
        On Error Resume Next
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [Employee] Where [Code] = @Code And [Mos] = 1"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
            GDR = GSQLCmd.ExecuteReader
            ' Only the first matching row is examined; HasRows tells whether any row matched at
            ' all.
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
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [Employee] Where [Code] = @Code And [Mos] = 1"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@Code", SCode.Text)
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
            AccessCmd.Parameters.Clear()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number From Employee Where Code = @Code And Mos = 1"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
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
            MySQLCmd.Parameters.Clear()
        End If
        ' Any error during the lookup leaves Ok False, so S_Save reports the code as already
        ' existing.
        If Err.Number <> 0 Then Ok = False
    End Sub
    '################################################################
    Private Sub S_Save()
        On Error Resume Next

        ' A blank code stops before any database work and sets Ok False, so New and Exit keep the
        ' form open.
        If SCode.Text.Trim = "" Then
            MsgBox("أدخل رمز الآلية أولاً", MsgBoxStyle.Exclamation, STitle)
            SCode.Focus()
            Ok = False
            Exit Sub
        End If

        Is_Older()

        If Ok Then
            Open_Net()
            ' Errors are cleared here so the check below reflects only Add_Rec_Empty and
            ' Data_UpDate.
            Err.Clear()
            ' A new card first gets an empty row, and its number is kept, so the single UPDATE
            ' below fills it.
            If NumRec = 0 Then
                NumRec = Add_Rec_Empty(21, "Employee")
            End If

            ' Single quotes are doubled to fit SQL string literals, and dates use S_Date. The row
            ' is stamped with the current user and today's date. Mos = 1 keeps it visible to the
            ' Mos = 1 filters in Is_Older and the load lists.
            Data_UpDate("Employee", "[Mos] = 1, [Code] = '" & Replace(SCode.Text, "'", "''") & "', [NameA] = '" & Replace(NameA.Text, "'", "''") & "', [NameE] = '" & Replace(NameE.Text, "'", "''") & "', [JobType] = '" & Replace(JobType.Text, "'", "''") & "', [Nationality] = '" & Replace(Nationality.Text, "'", "''") & _
            "', [JoiningDate] = '" & Format(JoiningDate.Value, S_Date) & "', [PassportIssueDate] = '" & Format(PassportIssueDate.Value, S_Date) & "', [PassportExpiryDate] = '" & Format(PassportExpiryDate.Value, S_Date) & "', [ResidentIssueDate] = '" & Format(ResidentIssueDate.Value, S_Date) & "', [ResidentExpiryDate] = '" & Format(ResidentExpiryDate.Value, S_Date) & "', [Notes] = '" & Replace(Notes.Text, "'", "''") & _
            "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

            ' On failure Ok becomes False so New and Exit stop. NumRec keeps any number
            ' Add_Rec_Empty already returned.
            If Err.Number <> 0 Then
                Close_Net()
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                SCode.Focus() : Ok = False
                Exit Sub
            End If

            Is_Save(29) = True
            Close_Net()
            SCode.Focus() : Majed()
        Else
            ' Reached when Is_Older found another record with this code or the lookup failed.
            MsgBox("رمز الآلية المدخل موجود مسبقاً", MsgBoxStyle.Exclamation, STitle) : SCode.Focus() : Ok = False
        End If
    End Sub
    '################################################################
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        ' The prompt appears only while Save is enabled and Users_Check(0) holds. Cancel leaves
        ' the card untouched; Yes proceeds only if the save succeeds.
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then S_Save()
        End If
        If Ok Then
            ' Re-enables Save for the blank card, through Majed inside Fill_Card.
            New_Edit(29) = True
            NumRec = 0
            Fill_Card()
            SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    '################################################################
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    '################################################################
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles CmdExit.Click
        ' Yes saves and closes only on success; No closes without saving; Cancel stays.
        If CmdSave.Enabled And Users_Check(3) Then
            T_NumRec = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    '################################################################
    Private Sub FrmZNA6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Focusing the button and sending Enter presses it. F9 and F10 act only while their
            ' button is enabled.
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub
    '################################################################
    Private Sub FrmZNA6_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' JobType and Nationality are filled from active rows before the card is loaded.
        Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 1")
        Read_Text_Where(Nationality, "Employee", "Nationality", " Where Mos = 1")
        ' T_NumRec is read only here; the New and Exit handlers later reuse it to hold MsgBox
        ' answers.
        NumRec = T_NumRec
        Fill_Card()
    End Sub
    '################################################################
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles NameA.KeyDown, NameE.KeyDown, SCode.KeyDown, JobType.KeyDown, JoiningDate.KeyDown, PassportIssueDate.KeyDown, PassportExpiryDate.KeyDown, Nationality.KeyDown, ResidentIssueDate.KeyDown, ResidentExpiryDate.KeyDown
        ' Enter acts as Tab in the listed controls; Notes is not listed, so Enter is not converted
        ' there.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    '################################################################
    Private Sub SCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NameA.KeyPress, NameE.KeyPress, SCode.KeyPress, JobType.KeyPress, Nationality.KeyPress, Notes.KeyPress
        ' Typed single quotes (Chr(39)) are discarded; S_Save still doubles quotes, which covers
        ' pasted text.
        If e.KeyChar = Chr(39) Then e.Handled = True
    End Sub
    '################################################################
End Class
