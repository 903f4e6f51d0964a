''' <summary>
''' Shows and edits the Num, Note and NumDoc values of ACC_T rows 17 and 18. On load, Reading copies
''' the shared Users_ACC_T_* variables into the text boxes. Saving writes the boxes to the table,
''' then reloads those variables with Read_ACC_T. Escape and F10 act by pressing the exit and save
''' buttons.
''' </summary>
Public Class FrmZNA1

    Private Sub Reading()
        ' The boxes show what the shared variables last held; the table is not queried here.
        ACC_T_Num17.Text = Users_ACC_T_Num17
        ACC_T_Num18.Text = Users_ACC_T_Num18

        ACC_T_Note17.Text = Users_ACC_T_Note17
        ACC_T_Note18.Text = Users_ACC_T_Note18

        ACC_T_NumDoc17.Text = Users_ACC_T_NumDoc17
        ACC_T_NumDoc18.Text = Users_ACC_T_NumDoc18

    End Sub
    Private Sub S_Save()

        ' Single quotes are doubled so text stays inside SQL literals, e.g. O'Neil becomes
        ' 'O''Neil'; Num is inserted unquoted.
        Data_UpDate("ACC_T", "[Num] = " & ACC_T_Num17.Text & ", [Note] = '" & Replace(ACC_T_Note17.Text, "'", "''") & "', [NumDoc] = '" & Replace(ACC_T_NumDoc17.Text, "'", "''") & "'", " Where [Number] = 17")
        Data_UpDate("ACC_T", "[Num] = " & ACC_T_Num18.Text & ", [Note] = '" & Replace(ACC_T_Note18.Text, "'", "''") & "', [NumDoc] = '" & Replace(ACC_T_NumDoc18.Text, "'", "''") & "'", " Where [Number] = 18")


        ' Re-reading keeps the shared variables matching the rows just written.
        Call Read_ACC_T(17, Users_ACC_T_Num17, Users_ACC_T_Note17, Users_ACC_T_NumDoc17, 0)
        Call Read_ACC_T(18, Users_ACC_T_Num18, Users_ACC_T_Note18, Users_ACC_T_NumDoc18, 0)

    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim result As Integer
        ' When Users_Check(3) is False the form closes with no prompt or save.
        If Users_Check(3) = True Then
            result = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            ' Cancel keeps the form open; any other answer besides Yes closes without saving.
            If result = vbCancel Then
                Exit Sub
            ElseIf result = vbYes Then
                Call S_Save()
            End If

            Me.Close()
        Else
            Me.Close()
        End If

    End Sub

    Private Sub FrmZNA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Focus comes first so the sent Enter presses this button.
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmZNA1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Reading()

    End Sub
    Private Sub NH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ACC_T_Note17.KeyPress, ACC_T_NumDoc17.KeyPress, ACC_T_Note18.KeyPress, ACC_T_NumDoc18.KeyPress
        ' Allows backspace (8), minus (45), period (46) and digits (48 to 57); And binds tighter
        ' than Or, so the digit range is tested as one pair.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
End Class
