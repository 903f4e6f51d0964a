Option Strict Off
Option Explicit On

Partial Public Class FrmCNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists users and saves one user's name, password and permission flags to a SQL Server, Access
    ''' or MySQL database. Read_Users fills Users_List with names and the hidden List_Id with the
    ''' matching Number values in the same order, so one index selects both. S_Save writes CheckList
    ''' (1..169) and ChkEmpList (1..100) into the Users and Emp_Users rows keyed by NumRec, creating
    ''' the rows first when NumRec is zero. When the saved row is the logged-in user's, it also
    ''' refreshes the shared Users_CheckL, Users_EmpChk and SSP values. S_Save brackets its writes
    ''' with Open_Net and Close_Net.
    ''' </summary>
    Friend WithEvents Check0 As System.Windows.Forms.CheckBox
    Friend WithEvents UserName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdSave As System.Windows.Forms.Button
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents lblColumnsToPrint As System.Windows.Forms.Label
    Friend WithEvents Users_List As System.Windows.Forms.ListBox
    Friend WithEvents Check2 As System.Windows.Forms.CheckBox
    Friend WithEvents Check1 As System.Windows.Forms.CheckBox
    Friend WithEvents Check10 As System.Windows.Forms.CheckBox
    Friend WithEvents Check9 As System.Windows.Forms.CheckBox
    Friend WithEvents Check8 As System.Windows.Forms.CheckBox
    Friend WithEvents Check7 As System.Windows.Forms.CheckBox
    Friend WithEvents Check6 As System.Windows.Forms.CheckBox
    Friend WithEvents Check5 As System.Windows.Forms.CheckBox
    Friend WithEvents Check4 As System.Windows.Forms.CheckBox
    Friend WithEvents Check3 As System.Windows.Forms.CheckBox
    Friend WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents NewPass As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OldPass As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmdDel As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button

    ''' <summary>
    ''' Number of the record being edited; zero means a new user, and S_Save overwrites it with the
    ''' number returned by Add_Rec_Empty.
    ''' </summary>
    Dim NumRec As Long
    Dim PassW As String
    ''' <summary>
    ''' Never placed on the form; it only holds Number values parallel to Users_List.
    ''' </summary>
    Dim List_Id As New ListBox
    ''' <summary>
    ''' S_Save reads CheckList from index 1 to 169, matching columns U1..U169, and ChkEmpList from 1
    ''' to 100, matching Emp_Users U1..U100; index 0 is never read.
    ''' </summary>
    Dim CheckList(169), ChkEmpList(100) As Boolean


    Private Sub Read_Users()

        Users_List.Items.Clear()
        List_Id.Items.Clear()

        ' The three branches differ only in command and reader objects; any other DatabaseType
        ' leaves both lists empty.
        If DatabaseType = DatabaseTypes.SQLServer Then

            GSQLCmd.CommandText = "SELECT * FROM Users"
            GDR = GSQLCmd.ExecuteReader

            Do While GDR.Read

                List_Id.Items.Add(GDR("Number"))
                Users_List.Items.Add(GDR("UserName"))
            Loop

            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then

            AccessCmd.CommandText = "SELECT * FROM Users"
            AccessDR = AccessCmd.ExecuteReader

            Do While AccessDR.Read

                List_Id.Items.Add(AccessDR("Number"))
                Users_List.Items.Add(AccessDR("UserName"))
            Loop

            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then

            MySQLCmd.CommandText = "SELECT * FROM Users"
            MyDR = MySQLCmd.ExecuteReader

            Do While MyDR.Read

                List_Id.Items.Add(MyDR("Number"))
                Users_List.Items.Add(MyDR("UserName"))
            Loop

            MyDR.Close()

        End If

    End Sub

    Private Sub S_Save()

        Dim I, J, XI1, XI2, II3, XI4 As Integer
        Dim TXT As String = ""
        Dim IsItNew As Boolean = False
        Dim XA As Byte


        Call Open_Net()

        If NumRec = 0 Then
            IsItNew = True
            ' NumRec keeps only the last returned value, from Emp_Users, and every later update in
            ' Users, Constants and Emp_Users targets that single number.
            NumRec = Add_Rec_Empty(2, "Users")
            NumRec = Add_Rec_Empty(4, "Constants")
            NumRec = Add_Rec_Empty(6, "Others")
            NumRec = Add_Rec_Empty(15, "Emp_Users")

        End If


        If IsItNew Then

            I = 0

            ' Copies Users_Check(0..39) into columns Check0..Check39, 40 in all. SQL Server gets
            ' each Boolean quoted ('True'); the others get it bare (True).
            Do While I <= 39

                If DatabaseType = DatabaseTypes.SQLServer Then

                    TXT = TXT & "[Check" & Trim(Str(I)) & "] = '" & Users_Check(I) & "', "

                Else

                    TXT = TXT & "[Check" & Trim(Str(I)) & "] = " & Users_Check(I) & ", "

                End If

                I = I + 1
            Loop

            Call Data_UpDate("Constants", TXT & "[UserName] = '" & Replace(STitle, "'", "''") & "'", _
                " Where [Number] = " & CStr(NumRec))

        End If

        ' The password changes only when the old-password box matches the stored one; otherwise
        ' the existing PassW is written back unchanged.
        If OldPass.Text = PassW Then PassW = NewPass.Text


        If DatabaseType = DatabaseTypes.SQLServer Then

            TXT = ""
            XI1 = 1

            ' On SQL Server, one statement sets U1..U168, and U169 is appended separately so the
            ' list ends without a trailing comma.
            Do While XI1 <= 168

                TXT = TXT & "[U" & Trim(Str(XI1)) & "] = '" & CheckList(XI1) & "', "
                XI1 = XI1 + 1

            Loop

            Call Data_UpDate("Users", "[UserName] = '" & Replace(UserName.Text, "'", "''") & "', " & _
                "[PassWord] = '" & Replace(PassW, "'", "''") & "', [Code] = '" & Check0.Checked & _
                "', " & TXT & "[U169] = '" & CheckList(169) & "'", _
                " Where [Number] = " & CStr(NumRec))

            TXT = ""
            XI4 = 1

            Do While XI4 <= 99

                TXT = TXT & "[U" & Trim(Str(XI4)) & "] = '" & ChkEmpList(XI4) & "', "
                XI4 = XI4 + 1

            Loop

            Call Data_UpDate("Emp_Users", TXT & "[U100] = '" & ChkEmpList(100) & "'", _
                " Where [Number] = " & CStr(NumRec))

        Else

            ' The other databases split the work into two Users updates of 84 columns each,
            ' U1..U84 then U85..U168. Each repeats the name, password, Code and U169 assignments.
            TXT = ""
            XI1 = 1

            Do While XI1 <= 84

                TXT = TXT & "[U" & Trim(Str(XI1)) & "] = " & CheckList(XI1) & ", "
                XI1 = XI1 + 1

            Loop

            Call Data_UpDate("Users", "[UserName] = '" & Replace(UserName.Text, "'", "''") & "', [PassWord] = '" & _
                Replace(PassW, "'", "''") & "', [Code] = " & Check0.Checked & ", " & TXT & "[U169] = " & _
                CheckList(169), " Where [Number] = " & CStr(NumRec))

            TXT = ""
            XI2 = 85

            Do While XI2 <= 168

                TXT = TXT & "[U" & Trim(Str(XI2)) & "] = " & CheckList(XI2) & ", "
                XI2 = XI2 + 1

            Loop

            Call Data_UpDate("Users", "[UserName] = '" & Replace(UserName.Text, "'", "''") & "', [PassWord] = '" & _
                Replace(PassW, "'", "''") & "', [Code] = " & Check0.Checked & ", " & TXT & "[U169] = " & _
                CheckList(169), " Where [Number] = " & CStr(NumRec))


            TXT = ""
            II3 = 1

            ' Emp_Users is split the same way: U1..U84, then U85..U99. Both statements end with
            ' U100, which closes the comma-terminated list.
            Do While II3 <= 84

                TXT = TXT & "[U" & Trim(Str(II3)) & "] = " & ChkEmpList(II3) & ", "
                II3 = II3 + 1

            Loop

            Call Data_UpDate("Emp_Users", TXT & "[U100] = " & ChkEmpList(100), _
                " Where [Number] = " & CStr(NumRec))


            TXT = ""
            XI4 = 85

            Do While XI4 <= 99

                TXT = TXT & "[U" & Trim(Str(XI4)) & "] = " & ChkEmpList(XI4) & ", "
                XI4 = XI4 + 1

            Loop

            Call Data_UpDate("Emp_Users", TXT & "[U100] = " & ChkEmpList(100), _
               " Where [Number] = " & CStr(NumRec))

        End If

        Call Close_Net()

        ' Session state is refreshed only when the edited record is the logged-in user's own.
        If NumRec = Users_Number Then

            XA = 0
            Users_UserName = UserName.Text
            Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = Check0.Checked

            For I = 1 To 169

                Users_CheckL(I) = CheckList(I)

                ' Each of these thirteen indices whose flag is unchecked adds a filter fragment at
                ' the next SSP slot. For example, if only 7 and 26 are unchecked, SSP(0) and
                ' SSP(1) are filled and XA ends at 2.
                If (I = 7 Or I = 19 Or I = 26 Or I = 36 Or _
                    I = 46 Or I = 56 Or I = 66 Or I = 76 Or _
                    I = 86 Or I = 96 Or I = 106 Or I = 116 Or I = 126) And _
                    (Not Users_CheckL(I)) Then

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SSP(XA) = " And [SP] = 'False'"

                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        SSP(XA) = " And [SP] = False"

                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        SSP(XA) = " And SP = False"
                    End If

                    XA = XA + 1

                End If

            Next I

            ' Copies all 100 employee flags into the shared session array.
            For J = 1 To 100
                Users_EmpChk(J) = ChkEmpList(J)
            Next J

        End If


    End Sub

End Class
