Partial Public Class FrmCNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the Users and Emp_Users rows for NumRec into CheckList(1 to 169) and ChkEmpList(1 to
    ''' 100). With Change True it also resets and reloads the user name, stored password, Check0 and
    ''' both password boxes. With Change False only the two lists are overwritten, which
    ''' Button1_Click uses to copy another record's lists.
    ''' </summary>
    Private Sub Read_Card(ByVal Change As Boolean)
        Dim I As Integer
        ' Errors are skipped. The lists are cleared beforehand only when Change is True, so with
        ' Change False a failed read leaves their earlier values in place.
        On Error Resume Next
        If Change Then
            PassW = ""
            UserName.Clear()
            Check0.Checked = False
            For I = 1 To 169
                CheckList(I) = False
            Next I
            For I = 1 To 100
                ChkEmpList(I) = False
            Next I
        End If
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM [Users] Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If Change Then
                PassW = GDR("PassWord")
                UserName.Text = GDR("UserName")
                Check0.Checked = GDR("Code")
                OldPass.Clear()
                NewPass.Clear()
            End If
            For I = 1 To 169
                ' "U" + Trim(Str(I)) gives U1 to U169. For example, I = 12 gives " 12", then "12",
                ' then "U12".
                CheckList(I) = GDR("U" + Trim(Str(I)))
            Next I
            GDR.Close()
            GSQLCmd.CommandText = "SELECT * FROM [Emp_Users] Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            For I = 1 To 100
                ChkEmpList(I) = GDR("U" + Trim(Str(I)))
            Next I
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM [Users] Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Change Then
                PassW = AccessDR("PassWord")
                UserName.Text = AccessDR("UserName")
                Check0.Checked = AccessDR("Code")
                OldPass.Clear()
                NewPass.Clear()
            End If
            For I = 1 To 169
                CheckList(I) = AccessDR("U" + Trim(Str(I)))
            Next I
            AccessDR.Close()
            AccessCmd.CommandText = "SELECT * FROM [Emp_Users] Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            For I = 1 To 100
                ChkEmpList(I) = AccessDR("U" + Trim(Str(I)))
            Next I
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM Users Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If Change Then
                PassW = MyDR("PassWord")
                UserName.Text = MyDR("UserName")
                Check0.Checked = MyDR("Code")
                OldPass.Clear()
                NewPass.Clear()
            End If
            For I = 1 To 169
                CheckList(I) = MyDR("U" + Trim(Str(I)))
            Next I
            MyDR.Close()
            MySQLCmd.CommandText = "SELECT * FROM Emp_Users Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            For I = 1 To 100
                ChkEmpList(I) = MyDR("U" + Trim(Str(I)))
            Next I
            MyDR.Close()
        End If
        ' OldPass is cleared only when Change is True. After a fresh load it is empty, so NewPass
        ' is enabled only when the stored password read into PassW is also empty.
        If OldPass.Text = PassW Then
            Label2.Enabled = True
            NewPass.Enabled = True
        Else
            Label2.Enabled = False
            NewPass.Enabled = False
        End If
        If Check0.Checked Then
            ' The caption follows Check0's state, one text when ticked and the other when not.
            Check0.Text = "مالك"
        Else
            Check0.Text = "مستثمر"
        End If
        List1.SelectedIndex = 0
        Call Checks()
    End Sub

    Private Sub Users_List_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Users_List.SelectedIndexChanged
        ' Users_List and List_Id are parallel lists. The entry at an index in List_Id holds the
        ' record number of the name at the same index in Users_List.
        List_Id.SelectedIndex = Users_List.SelectedIndex
        NumRec = List_Id.Items(List_Id.SelectedIndex)
        Call Read_Card(True)
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim I As Integer
        ' NumRec 0 marks a new, unsaved record, which CmdDel_Click will not delete. A new record
        ' starts with every entry in both lists set to True and Check0 ticked.
        NumRec = 0
        PassW = ""
        UserName.Clear()
        Check0.Checked = True
        OldPass.Clear()
        NewPass.Clear()
        For I = 1 To 169
            CheckList(I) = True
        Next I
        For I = 1 To 100
            ChkEmpList(I) = True
        Next I
        Label2.Enabled = True
        NewPass.Enabled = True
        List1.SelectedIndex = 0
        Call Checks()
        UserName.Focus()
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
        Read_Users()
        ' Selecting index 0 reloads that entry through Users_List_SelectedIndexChanged whenever
        ' the selection actually changes.
        Users_List.SelectedIndex = 0
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        Dim I As Integer
        ' The record whose number equals Users_Number cannot be deleted. The message is shown and
        ' nothing is removed.
        If NumRec = Users_Number Then
            MsgBox("! لا تستطيع حذف هذا المستثمر", MsgBoxStyle.Exclamation, STitle)
            Exit Sub
        End If
        If NumRec <> 0 Then
            If Users_Check(1) = True Then
                I = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
            Else
                ' 6 is the value of vbYes. So when Users_Check(1) is False, the delete goes ahead
                ' without a prompt.
                I = 6
            End If
            If I = vbYes Then
                ' Rows with this Number go from all four tables, the same key that both Read_Card
                ' methods use.
                Call Data_Delete("Users", " Where [Number] = " & NumRec)
                Call Data_Delete("Constants", " Where [Number] = " & NumRec)
                Call Data_Delete("Others", " Where [Number] = " & NumRec)
                Call Data_Delete("Emp_Users", " Where [Number] = " & NumRec)
                Call Read_Users()
                Users_List.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Using FrmFind As New FrmUserA
            If FrmFind.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' NumRec is saved and restored around the read. The form therefore keeps editing
                ' its own record while its lists now hold the picked record's values.
                T_NumRec = NumRec
                FrmFind.List_Id.SelectedIndex = FrmFind.List1.SelectedIndex
                NumRec = FrmFind.List_Id.Items(FrmFind.List_Id.SelectedIndex)
                Call Read_Card(False)
                NumRec = T_NumRec
            End If
        End Using
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim I As Integer
        ' When Users_Check(3) is True, Cancel keeps the form open, Yes saves and then closes, and
        ' No closes without saving. Otherwise the form closes at once.
        If Users_Check(3) = True Then
            I = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If I = vbCancel Then Exit Sub
            If I = vbYes Then Call S_Save()
            Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmCNA2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            ' Escape focuses the exit button and sends Enter, so the button's Click handler runs
            ' as if pressed. F10 does the same for Save, but only while Save is enabled.
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmCNA2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Read_Users()
        Users_List.SelectedIndex = 0
    End Sub

    Private Sub OldPass_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OldPass.TextChanged
        ' This applies the same rule as the end of Read_Card, checked again on every keystroke.
        If OldPass.Text = PassW Then
            Label2.Enabled = True
            NewPass.Enabled = True
        Else
            Label2.Enabled = False
            NewPass.Enabled = False
        End If
    End Sub

    Private Sub UserName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UserName.KeyPress, NewPass.KeyPress, OldPass.KeyPress
        ' A typed apostrophe is discarded in the user name and both password boxes.
        If e.KeyChar() = "'"c Then e.Handled = True
    End Sub

End Class
