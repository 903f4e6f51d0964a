Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient 'ADD MYSQL REFRENCE (PROJECT>ADD REFRENCE>.NET>MYSQL.DATA)
Partial Public Class FrmCNE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads user record NumRec into the form from the Users and Emp_Users tables of the active
    ''' database. With Change True it first clears the name, owner flag, password state and all
    ''' flags, then also loads the name, password and owner flag; with Change False only CheckList
    ''' and ChkEmpList are refilled, so Button1 can load another user's permissions into the form.
    ''' On Error Resume Next lets a missing row or DBNull column skip that one assignment, keeping
    ''' the value already in place.
    ''' </summary>
    Private Sub Read_Card(ByVal Change As Boolean)
        On Error Resume Next
        Dim X As Integer
        If Change = True Then
            PassW = ""
            UserName.Clear()
            Check0.Checked = False
            ' Only indices 1 to 169 are reset; element 0 is not touched here.
            For X = 1 To 169
                CheckList(X) = False
            Next
            For X = 1 To 100
                ChkEmpList(X) = False
            Next
        End If
        If DatabaseType = DatabaseTypes.SQLServer Then

            GSQLCmd.CommandText = "SELECT * FROM [Users] Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If Change = True Then
                ' PassW keeps the stored password so that OldPass can be compared against it
                ' later; it is not shown in any box.
                PassW = GDR("PassWord")
                UserName.Text = GDR("UserName")
                Check0.Checked = GDR("Code")
                OldPass.Clear()
                NewPass.Clear()
            End If
            ' This runs whatever Change is, so with Change False a failed read keeps the flags
            ' already held rather than cleared ones.
            For X = 1 To 169
                CheckList(X) = GDR("U" & Trim(Str(X)))
            Next
            GDR.Close()

            GSQLCmd.CommandText = "SELECT * FROM [Emp_Users] Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            For X = 1 To 100
                ' Trim(Str(X)) yields "U1" to "U100", the same column names FrmCNE1 reads with
                ' Convert.ToString.
                ChkEmpList(X) = GDR("U" & Trim(Str(X)))
            Next
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then '==== For Access =====

            AccessCmd.CommandText = "SELECT * FROM [Users] Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Change = True Then
                PassW = AccessDR("PassWord")
                UserName.Text = AccessDR("UserName")
                Check0.Checked = AccessDR("Code")
                OldPass.Clear()
                NewPass.Clear()
            End If
            For X = 1 To 169
                CheckList(X) = AccessDR("U" & Trim(Str(X)))
            Next
            AccessDR.Close()

            AccessCmd.CommandText = "SELECT * FROM [Emp_Users] Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            For X = 1 To 100
                ChkEmpList(X) = AccessDR("U" & Trim(Str(X)))
            Next
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then '==== For My SQL ====

            MySQLCmd.CommandText = "SELECT * FROM Users Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If Change = True Then
                PassW = MyDR("PassWord")
                UserName.Text = MyDR("UserName")
                Check0.Checked = MyDR("Code")
                OldPass.Clear()
                NewPass.Clear()
            End If
            For X = 1 To 169
                CheckList(X) = MyDR("U" & Trim(Str(X)))
            Next
            MyDR.Close()
            '===========================================================
            MySQLCmd.CommandText = "SELECT * FROM Emp_Users Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            For X = 1 To 100
                ChkEmpList(X) = MyDR("U" & Trim(Str(X)))
            Next
            MyDR.Close()

        End If
        ' When Change is True, OldPass was just cleared, so NewPass starts enabled only if the
        ' stored password is empty. For example, PassW "" equals the empty OldPass, but PassW
        ' "abc" does not; typing "abc" later enables it through OldPass_TextChanged.
        If OldPass.Text = PassW Then
            Label2.Enabled = True
            NewPass.Enabled = True
        Else
            Label2.Enabled = False
            NewPass.Enabled = False
        End If

        If Check0.Checked = True Then
            Check0.Text = "Owner"
        Else
            Check0.Text = "User"
        End If

        List1.SelectedIndex = 0
        Checks()

        OldPass.PasswordChar = "*"
        NewPass.PasswordChar = "*"
        OldPass.PasswordChar = ""
        NewPass.PasswordChar = ""

    End Sub

    Private Sub Users_List_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Users_List.SelectedIndexChanged
        ' List_Id holds record numbers at the same positions as the names in Users_List. Selecting
        ' the third name picks List_Id item 2, and that item becomes NumRec.
        List_Id.SelectedIndex = Users_List.SelectedIndex
        NumRec = List_Id.Items(List_Id.SelectedIndex)
        Read_Card(True)
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim X As Integer
        ' NumRec 0 marks a record not yet in the database; CmdDel exits on it.
        NumRec = 0
        PassW = ""
        UserName.Clear()
        Check0.Checked = True
        OldPass.Clear()
        NewPass.Clear()
        ' A new user starts with every flag granted and Check0 set, so rights are removed rather
        ' than added.
        For X = 1 To 169
            CheckList(X) = True
        Next
        For X = 1 To 100
            ChkEmpList(X) = True
        Next
        Label2.Enabled = True
        NewPass.Enabled = True
        List1.SelectedIndex = 0
        Checks()
        UserName.Focus()
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
        Read_Users()
        Users_List.SelectedIndex = 0
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        Dim I As Integer
        ' The record whose number equals Users_Number cannot be deleted from this form.
        If NumRec = Users_Number Then
            MsgBox("You can't delete this user !", MsgBoxStyle.Exclamation, STitle)
            Exit Sub
        End If
        If NumRec = 0 Then Exit Sub
        ' Users_Check(1) decides whether a Yes/No confirmation is asked; when it is False the
        ' delete goes ahead at once.
        If Users_Check(1) = True Then
            I = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            I = vbYes
        End If
        If I = vbNo Then Exit Sub
        ' The four rows sharing this Number are removed in turn, so no row for the user is left in
        ' Users, Constants, Others or Emp_Users.
        Data_Delete("Users", " Where [Number] = " & NumRec)
        Data_Delete("Constants", " Where [Number] = " & NumRec)
        Data_Delete("Others", " Where [Number] = " & NumRec)
        Data_Delete("Emp_Users", " Where [Number] = " & NumRec)

        Read_Users()
        ' Setting the index raises Users_List_SelectedIndexChanged when it changes, which reloads
        ' the first user through Read_Card(True).
        Users_List.SelectedIndex = 0
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Using FrmUsrE As New FrmUserE
            If FrmUsrE.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The permissions of the user picked in FrmUserE are read into the form, then
                ' NumRec is restored so the form still refers to the user being edited.
                T_NumRec = NumRec
                FrmUsrE.List_Id.SelectedIndex = FrmUsrE.List1.SelectedIndex
                NumRec = FrmUsrE.List_Id.Items(FrmUsrE.List_Id.SelectedIndex)
                Read_Card(False)
                NumRec = T_NumRec
            End If
        End Using
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim I As Integer
        ' With Users_Check(3) set, Cancel keeps the form open, Yes saves then closes, and No
        ' closes without saving.
        If Users_Check(3) = True Then
            I = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If I = vbCancel Then Exit Sub
            If I = vbYes Then S_Save()
            Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmCNE2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            ' The Enter keystroke is sent to the button that just took focus, which clicks it; F10
            ' does this only while CmdSave is enabled.
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmCNE2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Users()
        Users_List.SelectedIndex = 0
    End Sub

    Private Sub OldPass_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OldPass.TextChanged
        If OldPass.Text = PassW Then
            Label2.Enabled = True
            NewPass.Enabled = True
        Else
            Label2.Enabled = False
            NewPass.Enabled = False
        End If
    End Sub

    Private Sub UserName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UserName.KeyPress, NewPass.KeyPress, OldPass.KeyPress
        ' Handled = True drops the keystroke, so a single quote cannot be typed into the user name
        ' or either password box; pasted text is not checked by this handler.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
