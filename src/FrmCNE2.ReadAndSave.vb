Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Color
Imports MySql.Data.MySqlClient

Partial Public Class FrmCNE2
    Inherits System.Windows.Forms.Form

#Region "Read Users"
    ''' <summary>
    ''' Fills Users_List with user names and List_Id with their Number values in step, so position i
    ''' in one list belongs to position i in the other. It runs its query on the shared command for
    ''' the active DatabaseType and opens no connection itself, so the caller must have that
    ''' connection open. With a DatabaseType other than the three tested, both lists stay empty.
    ''' </summary>
    Private Sub Read_Users()
        Users_List.Items.Clear()
        List_Id.Items.Clear()

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM Users"
            GDR = GSQLCmd.ExecuteReader
            Do While GDR.Read
                List_Id.Items.Add(GDR("Number"))
                Users_List.Items.Add(GDR("UserName"))
            Loop
            ' The reader is closed before returning so the shared command and its connection can
            ' run the next statement.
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
#End Region

#Region "Save"
    Private Sub S_Save()
        Dim StrgC As String
        Dim IsAddNew As Boolean
        Dim I, L As Integer
        Dim Pin As Byte
        StrgC = ""
        IsAddNew = False
        Open_Net()

        ' A zero NumRec marks a new user. One empty row is added to each of the four tables, and
        ' NumRec ends up holding what the last call, for Emp_Users, returned. Every update below
        ' uses that one value as the Number in all four tables.
        If NumRec = 0 Then
            IsAddNew = True
            NumRec = Add_Rec_Empty(2, "Users")
            NumRec = Add_Rec_Empty(4, "Constants")
            NumRec = Add_Rec_Empty(6, "Others")
            NumRec = Add_Rec_Empty(15, "Emp_Users")
        End If

        ' Only a new user gets its Constants row filled. The 40 Check flags come from Users_Check,
        ' quoted as text for SQL Server and written bare for the other types, and UserName is set
        ' to STitle with single quotes doubled.
        If IsAddNew = True Then
            For I = 0 To 39
                If DatabaseType = DatabaseTypes.SQLServer Then
                    StrgC = StrgC & "[Check" & Trim(Str(I)) & "] = '" & Users_Check(I) & "', "
                Else
                    StrgC = StrgC & "[Check" & Trim(Str(I)) & "] = " & Users_Check(I) & ", "
                End If
            Next I
            Data_UpDate("Constants", StrgC & "[UserName] = '" & Replace(STitle, "'", "''") & "'", " Where [Number] = " & NumRec)
        End If

        ' The password changes only when OldPass matches the current PassW. Otherwise the existing
        ' PassW is written back unchanged.
        If OldPass.Text = PassW Then
            PassW = NewPass.Text
        End If

        ' SQL Server takes all of U1 to U169 in a single update, each value quoted, and Emp_Users
        ' U1 to U100 in another.
        If DatabaseType = DatabaseTypes.SQLServer Then
            StrgC = ""
            For I = 1 To 168
                StrgC = StrgC & "[U" & Trim(Str(I)) & "] = '" & (CheckList(I)) & "', "
            Next I
            Data_UpDate("Users", "[UserName] = '" & Replace(UserName.Text, "'", "''") & "', [PassWord] = '" & Replace(PassW, "'", "''") & "', [Code] = '" & Check0.Checked & "', " & StrgC & "[U169] = '" & CheckList(169) & "'", " Where [Number] = " & NumRec)

            StrgC = ""
            For I = 1 To 99
                StrgC = StrgC & "[U" & Trim(Str(I)) & "] = '" & (ChkEmpList(I)) & "', "
            Next I
            Data_UpDate("Emp_Users", StrgC & "[U100] = '" & (ChkEmpList(100)) & "'", " Where [Number] = " & NumRec)
        Else
            ' For the other types the Users row is written in two updates, U1–U84 and then
            ' U85–U168, and each repeats UserName, PassWord, Code and U169. Emp_Users is split the
            ' same way at 84/85, with U100 in both. Add_To_Data's Users case uses the same 84/85
            ' split.
            StrgC = ""
            For I = 1 To 84
                StrgC = StrgC & "[U" & Trim(Str(I)) & "] = " & (CheckList(I)) & ", "
            Next I
            Data_UpDate("Users", "[UserName] = '" & Replace(UserName.Text, "'", "''") & "', [PassWord] = '" & Replace(PassW, "'", "''") & "', [Code] = " & Check0.Checked & ", " & StrgC & "[U169] = " & CheckList(169), " Where [Number] = " & NumRec)
            StrgC = ""
            For I = 85 To 168
                StrgC = StrgC & "[U" & Trim(Str(I)) & "] = " & (CheckList(I)) & ", "
            Next I
            Data_UpDate("Users", "[UserName] = '" & Replace(UserName.Text, "'", "''") & "', [PassWord] = '" & Replace(PassW, "'", "''") & "', [Code] = " & Check0.Checked & ", " & StrgC & "[U169] = " & CheckList(169), " Where [Number] = " & NumRec)

            StrgC = ""
            For I = 1 To 84
                StrgC = StrgC & "[U" & Trim(Str(I)) & "] = " & (ChkEmpList(I)) & ", "
            Next I
            Data_UpDate("Emp_Users", StrgC & "[U100] = " & (ChkEmpList(100)), " Where [Number] = " & NumRec)

            StrgC = ""
            For I = 85 To 99
                StrgC = StrgC & "[U" & Trim(Str(I)) & "] = " & (ChkEmpList(I)) & ", "
            Next I
            Data_UpDate("Emp_Users", StrgC & "[U100] = " & (ChkEmpList(100)), " Where [Number] = " & NumRec)
        End If

        Close_Net()

        ' When the saved record is the signed-in user's own, the in-memory name, rights and
        ' employee flags are refreshed so they apply without reloading.
        If NumRec = Users_Number Then
            Pin = 0
            Users_UserName = UserName.Text
            Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = Check0.Checked

            ' Each listed position that is unchecked adds one SP filter to SSP, in the active
            ' database's syntax. For example, if positions 7 and 19 are unchecked and the rest
            ' checked, SSP(0) and SSP(1) are set and Pin ends at 2. Entries past Pin are not
            ' cleared here.
            For L = 1 To 169
                Users_CheckL(L) = CheckList(L)
                If (L = 7 Or L = 19 Or L = 26 Or L = 36 Or L = 46 Or L = 56 Or L = 66 Or L = 76 Or L = 86 Or L = 96 Or L = 106 Or L = 116 Or L = 126) And Users_CheckL(L) = False Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SSP(Pin) = " And [SP] = 'False'"
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        SSP(Pin) = " And [SP] = False"
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        SSP(Pin) = " And SP = False"
                    End If
                    Pin = Pin + 1
                End If
            Next L

            For I = 1 To 100
                Users_EmpChk(I) = ChkEmpList(I)
            Next I
        End If

    End Sub
#End Region

End Class
