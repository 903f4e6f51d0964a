' Edits a single row of the Employee table where Mos = 2, shown as an "Assets" card. On load, the
' record number comes from the shared T_NumRec and Fill_Card copies that row into the controls.
' Saving checks the required fields, then uses Is_Older to test that the code is unique. If the
' record is new it creates an empty row first, then writes every field in one update. NumRec and
' Ok are the form's shared state: NumRec is the current row number, and Ok passes the result of
' Is_Older and S_Save back to the New and Exit handlers.
Imports MySql.Data.MySqlClient
Public Class FrmZNE7
    '===============================================================================================
    Dim DS As New DataSet
    ''' <summary>
    ''' NumRec = 0 means a new row that has not been created yet. Ok is read by callers after S_Save
    ''' returns to decide whether to go on.
    ''' </summary>
    Dim NumRec As Long = 0, Ok As Boolean = False
    '=================================================================== Private Fill_Card
    Private Sub Fill_Card()
        On Error Resume Next
        ' Clearing first means that when no row matches, for example NumRec = 0, the card stays
        ' blank with today's date.
        SCode.Text = "" : NameA.Text = "" : Notes.Text = "" : Salary.Text = 0 : Nationality.Text = ""
        JoiningDate.Value = Now.Date
        '-----------------------------------------------------------
        Read_To_DataSet("SELECT * FROM Employee Where [Number] = " & NumRec, "Employee", DS)
        If DS.Tables("Employee").Rows.Count > 0 Then
            SCode.Text = DS.Tables("Employee").Rows(0)("Code").ToString
            NameA.Text = DS.Tables("Employee").Rows(0)("NameA").ToString
            Notes.Text = DS.Tables("Employee").Rows(0)("Notes").ToString
            Salary.Text = DS.Tables("Employee").Rows(0)("Salary").ToString
            Nationality.Text = DS.Tables("Employee").Rows(0)("Nationality").ToString
            ' On Error Resume Next skips any line whose value cannot be converted and moves on to
            ' the next field.
            JoiningDate.Value = CDate(DS.Tables("Employee").Rows(0)("JoiningDate").ToString)
            Me.Text = "Assets Card / " & Format(CDate(DS.Tables("Employee").Rows(0)("LastDate").ToString), R_Date)
        End If
        ' Emptying the DataSet lets the next Fill_Card call start from no rows.
        DS.Clear()
        Majed()
    End Sub
    Private Sub Majed()
        ' The Save button follows the New_Edit(30) flag, so it is enabled only while that flag is
        ' set.
        CmdSave.Enabled = New_Edit(30)
    End Sub
    Private Sub Is_Older()
        ' Ok becomes True when no Mos = 2 row has this code, or when the first match is the
        ' current record. Only the first row read is compared. Example: editing record 5 with code
        ' "A1"; a match at Number 5 gives True, a match at Number 7 gives False.
        On Error Resume Next
        Err.Clear()
        ' Each database type runs the same query through its own shared command and reader.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [Employee] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [Mos] = 2"
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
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
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [Employee] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [Mos] = 2"
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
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
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number From Employee Where Code = '" & SCode.Text.Replace("'", "''") & "' And Mos = 2"
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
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
        End If
        ' Any runtime error during the lookup also leaves Ok False, so S_Save shows the
        ' duplicate-code message.
        If Err.Number <> 0 Then Ok = False
    End Sub
    '======================================================================= S_Save
    Private Sub S_Save()
        On Error Resume Next
        ' Both the code and the name are required. Each failure sets Ok False, which stops the New
        ' and Exit handlers from continuing.
        If SCode.Text.Trim = "" Then
            MsgBox("Type The Assets Code !", MsgBoxStyle.Exclamation, STitle)
            SCode.Focus() : Ok = False : Exit Sub
        End If
        If NameA.Text.Trim = "" Then
            MsgBox("Type The Assets Name !", MsgBoxStyle.Exclamation, STitle)
            NameA.Focus() : Ok = False : Exit Sub
        End If
        Is_Older()
        If Ok = True Then
            Open_Net()

            Err.Clear()
            ' A new row is created only on the first save. Storing its number in NumRec makes
            ' later saves update that same row.
            If NumRec = 0 Then NumRec = Add_Rec_Empty(21, "Employee")

            ' Single quotes are doubled inside the text values. Salary goes through Val, so text
            ' like "12x" is stored as 12. Dates are formatted with S_Date.
            Data_UpDate("Employee", "[Mos] = 2, [Code] = '" & _
            SCode.Text.Replace("'", "''") & "', [NameA] = '" & NameA.Text.Replace("'", "''") & "', [Salary] = " & Val(Salary.Text) & ", [Nationality] = '" & _
            Nationality.Text.Replace("'", "''") & "', [JoiningDate] = '" & Format(JoiningDate.Value, S_Date) & "', [Notes] = '" & _
            Notes.Text.Replace("'", "''") & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

            ' Err was cleared just before the insert and update, so a nonzero value here comes
            ' from those calls.
            If Err.Number <> 0 Then
                Close_Net() : MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
                Ok = False : Exit Sub
            End If
            Is_Save(30) = True
            Close_Net() : SCode.Focus() : Majed()
        Else
            MsgBox("Assets Code entry already exists", MsgBoxStyle.Exclamation, STitle)
            SCode.Focus() : Ok = False : Exit Sub
        End If
    End Sub
    '==================================================================================================================================
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True so a new card opens even when no save prompt is shown.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            ' A failed S_Save sets Ok False, so the current card is kept instead of being cleared.
            If T_NumRec = MsgBoxResult.Yes Then S_Save()
        End If
        If Ok = True Then
            ' New_Edit(30) is set before Fill_Card, so Majed enables Save for the blank card.
            New_Edit(30) = True : NumRec = 0 : Fill_Card() : SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor : S_Save() : Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' The save prompt on exit appears only while Save is enabled and Users_Check(3) is True.
        ' Otherwise the form closes straight away.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            T_NumRec = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Ok = True : Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default : If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    Private Sub FrmZNE7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Shortcut keys work by focusing a button and sending Enter, so each one runs the same
            ' handler as a click.
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmZNE7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The Nationality control is filled from existing Mos = 2 rows before the record itself is
        ' loaded.
        Read_Text_Where(Nationality, "Employee", "Nationality", " Where Mos = 2")
        NumRec = T_NumRec : Fill_Card()
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, NameA.KeyDown, Nationality.KeyDown, JoiningDate.KeyDown, Salary.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub
    Private Sub Salary_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Salary.KeyPress
        ' Allows only backspace (8), minus (45) and the digits 0-9 (48 to 57).
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress, NameA.KeyPress, Notes.KeyPress, Nationality.KeyPress
        ' The apostrophe is blocked as it is typed into these text fields.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
