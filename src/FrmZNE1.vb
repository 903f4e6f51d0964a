''' <summary>
''' Shows rows 17 and 18 of the ACC_T table, each with a number, a note and a document number, in
''' six text boxes that are filled from shared Users_ variables when the form loads. Saving writes
''' both rows back and then refreshes those shared variables. Exit offers to save first when
''' Users_Check(3) is true. Escape and F10 press the Exit and Save buttons, and the note and
''' document boxes accept only digits, minus, period and backspace.
''' </summary>
Public Class FrmZNE1

    Private Sub Reading()
        ACC_T_Num17.Text = Users_ACC_T_Num17
        ACC_T_Num18.Text = Users_ACC_T_Num18
        ACC_T_Note17.Text = Users_ACC_T_Note17
        ACC_T_Note18.Text = Users_ACC_T_Note18
        ACC_T_NumDoc17.Text = Users_ACC_T_NumDoc17
        ACC_T_NumDoc18.Text = Users_ACC_T_NumDoc18
    End Sub

    Private Sub S_Save()

        ' Num is placed into the SQL unquoted, so its text must be numeric; Note and NumDoc are
        ' quoted with apostrophes doubled, so a'b becomes 'a''b'.
        Data_UpDate("ACC_T", "[Num] = " & ACC_T_Num17.Text & ", [Note] = " & "'" & Replace(ACC_T_Note17.Text, "'", "''") & "'" & _
                    ", [NumDoc] = " & "'" & Replace(ACC_T_NumDoc17.Text, "'", "''") & "'", " Where [Number] = 17")
        Data_UpDate("ACC_T", "[Num] = " & ACC_T_Num18.Text & ", [Note] = " & "'" & Replace(ACC_T_Note18.Text, "'", "''") & "'" & _
                    ", [NumDoc] = " & "'" & Replace(ACC_T_NumDoc18.Text, "'", "''") & "'", " Where [Number] = 18")
        ' Re-reading after the update keeps the shared Users_ values equal to the stored rows,
        ' which Reading shows on the next load.
        Read_ACC_T(17, Users_ACC_T_Num17, Users_ACC_T_Note17, Users_ACC_T_NumDoc17, 0)
        Read_ACC_T(18, Users_ACC_T_Num18, Users_ACC_T_Note18, Users_ACC_T_NumDoc18, 0)
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim answer As Integer
        If Users_Check(3) = True Then
            answer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            ' Cancel keeps the form open, Yes saves before closing, and No closes without saving.
            If answer = MsgBoxResult.Cancel Then Exit Sub
            If answer = MsgBoxResult.Yes Then
                S_Save()
            End If
            Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmZNE1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then 'esc
            CmdExit.Focus()
            ' Focusing the button and then sending Enter runs that button's Click handler.
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then   'F10 
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmZNE1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Reading()
    End Sub

    Private Sub NH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ACC_T_Note17.KeyPress, ACC_T_NumDoc17.KeyPress, ACC_T_Note18.KeyPress, ACC_T_NumDoc18.KeyPress
        ' And binds tighter than Or, so 48–57 is one range test: backspace (8), '-' (45), '.' (46)
        ' and the digits pass, and any other key is discarded.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then e.Handled = False Else e.Handled = True
    End Sub
End Class
