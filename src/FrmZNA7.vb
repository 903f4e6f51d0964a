''' <summary>
''' A WinForms card for viewing, creating and editing one row of the Employee table, restricted to
''' rows with Mos = 2. Load copies the record number from T_NumRec into NumRec and Fill_Card reads
''' that row into the controls. S_Save validates the fields, calls Is_Older to reject a Code already
''' used by another row, inserts an empty row when NumRec is 0, and then updates it. The Ok flag
''' carries the outcome from Is_Older and S_Save back to the New and Exit handlers, which decide
''' whether to proceed.
''' </summary>
Public Class FrmZNA7

    ''' <summary>
    ''' Reused for every load; Fill_Card clears it afterwards so each read starts from an empty
    ''' table.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Number of the record shown; 0 means a new card whose row is created on first save.
    ''' </summary>
    Private NumRec As Long = 0
    ''' <summary>
    ''' Shared success flag, written by Is_Older and S_Save and read by the button handlers.
    ''' </summary>
    Private Ok As Boolean = False

    Private Sub Fill_Card()
        ' A failing line is skipped, so a null JoiningDate (ToString gives "", and CDate of that
        ' throws) leaves today's date in place.
        On Error Resume Next

        ' Defaults are set first so they remain when no row matches NumRec.
        SCode.Text = ""
        NameA.Text = ""
        Notes.Text = ""
        Salary.Text = 0
        Nationality.Text = ""
        JoiningDate.Value = Now.Date

        Read_To_DataSet("SELECT * FROM Employee Where [Number] = " & NumRec, "Employee", DS)
        If DS.Tables("Employee").Rows.Count > 0 Then
            SCode.Text = DS.Tables("Employee").Rows(0)("Code").ToString
            NameA.Text = DS.Tables("Employee").Rows(0)("NameA").ToString
            Notes.Text = DS.Tables("Employee").Rows(0)("Notes").ToString
            Salary.Text = DS.Tables("Employee").Rows(0)("Salary").ToString
            Nationality.Text = DS.Tables("Employee").Rows(0)("Nationality").ToString
            JoiningDate.Value = CDate(DS.Tables("Employee").Rows(0)("JoiningDate").ToString)

            ' The title shows the row's LastDate, which S_Save stamps with today's date, formatted
            ' with R_Date.
            Me.Text = "بطاقة الموجودات / " & Format(CDate(DS.Tables("Employee").Rows(0)("LastDate").ToString), R_Date)

        End If
        DS.Clear()
        ' Re-evaluates the Save button after every load.
        Majed()
    End Sub
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(30)
    End Sub

    ''' <summary>
    ''' Sets Ok True when no Mos = 2 row has this Code, or when the first such row read is the
    ''' current record; otherwise Ok is False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        Err.Clear()
        If DatabaseType = DatabaseTypes.SQLServer Then

            ' Single quotes are doubled so the typed code stays inside the SQL literal.
            GSQLCmd.CommandText = "Select [Number] From [Employee] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [Mos] = 2"
            GDR = GSQLCmd.ExecuteReader
            ' Only the first matching row is examined.
            GDR.Read()
            If Not GDR.HasRows Then
                Ok = True
            Else
                If GDR.Item("Number") = NumRec Then
                    Ok = True
                Else
                    If GDR.Item("Number") <> NumRec Then
                        Ok = False
                    End If
                End If
            End If
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [Employee] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [Mos] = 2"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Not AccessDR.HasRows Then
                Ok = True
            Else
                If AccessDR.Item("Number") = NumRec Then
                    Ok = True
                Else
                    If AccessDR.Item("Number") <> NumRec Then
                        Ok = False
                    End If
                End If
            End If
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number From Employee Where Code = '" & Replace(SCode.Text, "'", "''") & "' And Mos = 2"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If Not MyDR.HasRows Then
                Ok = True
            Else
                If MyDR.Item("Number") = NumRec Then
                    Ok = True
                Else
                    If MyDR.Item("Number") <> NumRec Then
                        Ok = False
                    End If
                End If
            End If
            MyDR.Close()
        End If
        ' Any database error counts as a conflict, so the save is blocked.
        If Err.Number <> 0 Then Ok = False
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        ' Code is checked before Name, so only the first missing field is reported and focused.
        If SCode.Text.Trim = "" Then
            MsgBox("أدخل رمز الموجودات أولاً", MsgBoxStyle.Exclamation, STitle)
            SCode.Focus()
            Ok = False
        Else
            If NameA.Text.Trim = "" Then
                MsgBox("أدخل إسم الموجودات أولاً", MsgBoxStyle.Exclamation, STitle)
                NameA.Focus()
                Ok = False
            Else
                Is_Older()
                If Ok Then
                    Open_Net()
                    Err.Clear()
                    ' A new card gets its Number from the inserted empty row, which the update's
                    ' Where clause then targets.
                    If NumRec = 0 Then NumRec = Add_Rec_Empty(21, "Employee")
                    ' Salary goes through Val, so "12-3" is stored as 12 because parsing stops at
                    ' the minus sign; the date fields are formatted with S_Date.
                    Data_UpDate("Employee", "[Mos] = 2, [Code] = '" & Replace(SCode.Text, "'", "''") & "', [NameA] = '" & Replace(NameA.Text, "'", "''") & "'," & _
                    " [Salary] = " & Val(Salary.Text) & ", [Nationality] = '" & Replace(Nationality.Text, "'", "''") & "', [JoiningDate] = '" & Format(JoiningDate.Value, S_Date) & "', [Notes] = '" & Replace(Notes.Text, "'", "''") & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

                    If Err.Number <> 0 Then Ok = False
                    ' Is_Save(30) is set only when the insert and update raised no error.
                    If Ok Then Is_Save(30) = True
                    Close_Net()
                    ' Err still holds the failure here, because Close_Net runs under On Error
                    ' Resume Next.
                    If Not Ok Then MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)

                    SCode.Focus()
                    Majed()
                Else
                    MsgBox("رمز الموجودات المدخل موجود مسبقاً", MsgBoxStyle.Exclamation, STitle)
                    SCode.Focus()
                    Ok = False
                End If
            End If
        End If
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Preset to True so that answering No, or not being prompted, still lets the card reset; a
        ' failed save turns it False and keeps the current data.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' T_NumRec is reused to hold the message-box answer.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then S_Save()
        End If
        If Ok Then
            New_Edit(30) = True
            NumRec = 0
            Fill_Card()
            SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) Then
            T_NumRec = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub

            ' If the user answers No, Ok stays True and the form closes without saving.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default

            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Each shortcut focuses its button and sends Enter to press it; F9 and F10 act only while the
    ''' button is enabled.
    ''' </summary>
    Private Sub FrmZNA7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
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

    Private Sub FrmZNA7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Text_Where(Nationality, "Employee", "Nationality", " Where Mos = 2")
        ' The caller passes the record number through T_NumRec before the form loads.
        NumRec = T_NumRec
        Fill_Card()
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, Nationality.KeyDown, Salary.KeyDown, JoiningDate.KeyDown, NameA.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub Salary_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Salary.KeyPress
        ' Allows only Backspace (8), minus (45) and the digits 0 to 9 (48 to 57); every other key
        ' is discarded.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress, Nationality.KeyPress, Notes.KeyPress, NameA.KeyPress
        ' Apostrophes are blocked in these text fields as well as escaped in S_Save.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

End Class
