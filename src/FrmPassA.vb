''' <summary>
''' Login dialog that lists the names in the Users table when it loads, then checks the typed name
''' and password against that table on whichever back end DatabaseType selects (SQL Server, Access
''' or MySQL). On a match it loads the user's permission flags into Users_CheckL and builds filter
''' fragments in SSP. It then loads employee flags from Emp_Users, calls Read_Constants, and sets
''' PassGo to True before closing. The caller reads PassGo to learn whether login succeeded. When
''' LPass is set, only the flag column named by LPass_Users_F is checked, and the form closes
''' without loading any profile data. Each handler reuses the shared command and reader fields, so
''' each reader is closed before its command runs another query.
''' </summary>
Public Class FrmPassA

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnect.Click
        ' Any error while querying or reading jumps to LoginFailed, which shows the error text,
        ' closes any open reader and leaves PassGo False.
        On Error GoTo LoginFailed
        ' d counts the fragments written to SSP and rises once for each of the 13 listed
        ' permission indexes, so a full login fills SSP(0) through SSP(12).
        Dim I As Long, d As Byte = 0
        Dim Found As Boolean = False, Allowed As Boolean = False
        Cursor = Cursors.WaitCursor
        If DatabaseType = DatabaseTypes.SQLServer Then
            GDR = Nothing
            GSQLCmd.CommandType = CommandType.Text
            GSQLCmd.CommandText = "SELECT * FROM Users WHERE UserName = @UserName And Password = @Password"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@UserName", CmbUserName.Text)
            GSQLCmd.Parameters.AddWithValue("@Password", TxtPassword.Text)
            GDR = GSQLCmd.ExecuteReader
            ' The parameters are cleared after execution so that later text queries on the same
            ' shared command do not carry the login values.
            GSQLCmd.Parameters.Clear()
            GDR.Read()
            ' HasRows is True when the query matched any row, so a wrong name or password shows
            ' LMessage(07) and exits with the cursor restored.
            Found = GDR.HasRows
            If Not Found Then
                MsgBox(LMessage(07), MsgBoxStyle.Information, STitle)
                CmbUserName.Focus()
                GDR.Close()
                Cursor = Cursors.Default
                Exit Sub
            End If
            ' In LPass mode only the boolean column named by LPass_Users_F matters. True sets
            ' PassGo and closes the form without loading permissions or calling Read_Constants.
            ' False shows LMessage(35) and keeps the dialog open.
            If LPass Then
                Allowed = GDR(LPass_Users_F)
                If Not Allowed Then
                    MsgBox(LMessage(35), MsgBoxStyle.Information, STitle)
                    CmbUserName.Focus()
                    GDR.Close()
                    Cursor = Cursors.Default
                    Exit Sub
                Else
                    GDR.Close()
                    PassGo = True
                    Cursor = Cursors.Default
                    Me.Close()
                    Exit Sub
                End If
            End If
            ' S_Date and R_Date hold date format strings chosen per back end, and both are month
            ' first for SQL Server.
            S_Date = "MM/dd/yyyy"
            R_Date = "MM/dd/yyyy"
            Users_Number = GDR("Number")
            Users_UserName = GDR("UserName")
            ' The Code column goes into the Users_CheckL slot named by
            ' Can_Sell_Price_Less_BuyPrice, and columns U1 to U169 then fill indexes 1 to 169.
            Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = GDR("Code")
            For I = 1 To 169
                Users_CheckL(I) = GDR("U" & Convert.ToString(I))
                ' Each of the 13 indexes 7, 19, 26, 36 and so on up to 126 adds one SSP entry in
                ' ascending order: an empty string when the flag is True, otherwise a clause
                ' limiting [SP] to False. For example, U7 False and U19 True give SSP(0) = " And
                ' [SP] = 'False'" and SSP(1) = "".
                If (I = 007 Or I = 019 Or I = 026 Or I = 036 Or I = 046 Or I = 056 Or _
                    I = 066 Or I = 076 Or I = 086 Or I = 096 Or I = 106 Or I = 116 Or I = 126) _
                    And Users_CheckL(I) Then
                    SSP(d) = ""
                    d = d + 1
                ElseIf (I = 007 Or I = 019 Or I = 026 Or I = 036 Or I = 046 Or I = 056 Or _
                    I = 066 Or I = 076 Or I = 086 Or I = 096 Or I = 106 Or I = 116 Or I = 126) _
                    And Users_CheckL(I) = False Then
                    SSP(d) = " And [SP] = 'False'"
                    d = d + 1
                End If
            Next I
            GDR.Close()
            ' The employee flags come from the Emp_Users row whose Number matches the logged-in
            ' user. Read is not checked here, so if no row matches, the column reads raise an
            ' error that LoginFailed handles.
            GSQLCmd.CommandText = "SELECT * FROM Emp_Users Where [Number] = " & Users_Number
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            For I = 1 To 100
                Users_EmpChk(I) = GDR("U" & Convert.ToString(I))
            Next I
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessDR = Nothing
            AccessCmd.CommandType = CommandType.Text
            AccessCmd.CommandText = "SELECT * FROM Users WHERE UserName = ? And Password = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@UserName", CmbUserName.Text)
            AccessCmd.Parameters.AddWithValue("@Password", TxtPassword.Text)
            AccessDR = AccessCmd.ExecuteReader
            AccessCmd.Parameters.Clear()
            AccessDR.Read()
            Found = AccessDR.HasRows
            If Not Found Then
                MsgBox(LMessage(07), MsgBoxStyle.Information, STitle)
                CmbUserName.Focus()
                AccessDR.Close()
                Cursor = Cursors.Default
                Exit Sub
            End If
            If LPass Then
                Allowed = AccessDR(LPass_Users_F)
                If Not Allowed Then
                    MsgBox(LMessage(35), MsgBoxStyle.Information, STitle)
                    CmbUserName.Focus()
                    AccessDR.Close()
                    Cursor = Cursors.Default
                    Exit Sub
                Else
                    AccessDR.Close()
                    PassGo = True
                    Cursor = Cursors.Default
                    Me.Close()
                    Exit Sub
                End If
            End If
            ' For Access, S_Date is day first while R_Date stays month first.
            S_Date = "dd/MM/yyyy"
            R_Date = "MM/dd/yyyy"
            Users_Number = AccessDR("Number")
            Users_UserName = AccessDR("UserName")
            Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = AccessDR("Code")
            For I = 1 To 169
                Users_CheckL(I) = AccessDR("U" & Convert.ToString(I))
                If (I = 007 Or I = 019 Or I = 026 Or I = 036 Or I = 046 Or I = 056 Or _
                    I = 066 Or I = 076 Or I = 086 Or I = 096 Or I = 106 Or I = 116 Or I = 126) _
                    And Users_CheckL(I) Then
                    SSP(d) = ""
                    d = d + 1
                ElseIf (I = 007 Or I = 019 Or I = 026 Or I = 036 Or I = 046 Or I = 056 Or _
                    I = 066 Or I = 076 Or I = 086 Or I = 096 Or I = 106 Or I = 116 Or I = 126) _
                    And Users_CheckL(I) = False Then
                    ' Here [SP] is compared with the bare boolean literal False instead of the
                    ' quoted text used in the SQL Server branch.
                    SSP(d) = " And [SP] = False"
                    d = d + 1
                End If
            Next I
            AccessDR.Close()
            AccessCmd.CommandText = "SELECT * FROM Emp_Users Where [Number] = " & Users_Number
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            For I = 1 To 100
                Users_EmpChk(I) = AccessDR("U" & Convert.ToString(I))
            Next I
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MyDR = Nothing
            MySQLCmd.CommandType = CommandType.Text
            MySQLCmd.CommandText = "SELECT * FROM Users WHERE UserName = @UserName And Password = @Password"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@UserName", CmbUserName.Text)
            MySQLCmd.Parameters.AddWithValue("@Password", TxtPassword.Text)
            MyDR = MySQLCmd.ExecuteReader
            MySQLCmd.Parameters.Clear()
            MyDR.Read()
            Found = MyDR.HasRows
            If Not Found Then
                MsgBox(LMessage(07), MsgBoxStyle.Information, STitle)
                CmbUserName.Focus()
                MyDR.Close()
                Cursor = Cursors.Default
                Exit Sub
            End If
            If LPass Then
                Allowed = MyDR(LPass_Users_F)
                If Not Allowed Then
                    MsgBox(LMessage(35), MsgBoxStyle.Information, STitle)
                    CmbUserName.Focus()
                    MyDR.Close()
                    Cursor = Cursors.Default
                    Exit Sub
                Else
                    MyDR.Close()
                    PassGo = True
                    Cursor = Cursors.Default
                    Me.Close()
                    Exit Sub
                End If
            End If
            S_Date = "yyyy-MM-dd"
            R_Date = "yyyy-MM-dd"
            Users_Number = MyDR("Number")
            Users_UserName = MyDR("UserName")
            Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = MyDR("Code")
            For I = 1 To 169
                Users_CheckL(I) = MyDR("U" & Convert.ToString(I))
                If (I = 007 Or I = 019 Or I = 026 Or I = 036 Or I = 046 Or I = 056 Or _
                    I = 066 Or I = 076 Or I = 086 Or I = 096 Or I = 106 Or I = 116 Or I = 126) _
                    And Users_CheckL(I) Then
                    SSP(d) = ""
                    d = d + 1
                ElseIf (I = 007 Or I = 019 Or I = 026 Or I = 036 Or I = 046 Or I = 056 Or _
                    I = 066 Or I = 076 Or I = 086 Or I = 096 Or I = 106 Or I = 116 Or I = 126) _
                    And Users_CheckL(I) = False Then
                    SSP(d) = " And SP = False"
                    d = d + 1
                End If
            Next I
            MyDR.Close()
            MySQLCmd.CommandText = "SELECT * FROM Emp_Users Where Number = " & Users_Number
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            For I = 1 To 100
                Users_EmpChk(I) = MyDR("U" & Convert.ToString(I))
            Next I
            MyDR.Close()
        End If
        ' Read_Constants runs only after a full login with profile data loaded, never in LPass
        ' mode.
        Call Read_Constants()
        PassGo = True
        Cursor = Cursors.Default
        Me.Close()
        Exit Sub
LoginFailed:
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        ' Resume Next lets every remaining reader close and PassGo reset even if one Close call
        ' fails.
        On Error Resume Next
        If GDR IsNot Nothing Then GDR.Close()
        If AccessDR IsNot Nothing Then AccessDR.Close()
        If MyDR IsNot Nothing Then MyDR.Close()
        PassGo = False
        Cursor = Cursors.Default
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        ' PassGo is set False so the caller sees cancelling as no login.
        PassGo = False
        Me.Close()
    End Sub

    Private Sub FrmPassA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The combo is refilled with every UserName in reader order, and the password box is
        ' cleared, so reopening the form starts fresh.
        CmbUserName.Items.Clear()
        TxtPassword.Text = ""
        If DatabaseType = DatabaseTypes.SQLServer Then
            GDR = Nothing
            GSQLCmd.CommandType = CommandType.Text
            GSQLCmd.CommandText = "SELECT * FROM Users"
            GDR = GSQLCmd.ExecuteReader
            While GDR.Read
                CmbUserName.Items.Add(GDR("UserName"))
            End While
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessDR = Nothing
            AccessCmd.CommandType = CommandType.Text
            AccessCmd.CommandText = "SELECT * FROM Users"
            AccessDR = AccessCmd.ExecuteReader
            While AccessDR.Read
                CmbUserName.Items.Add(AccessDR("UserName"))
            End While
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MyDR = Nothing
            MySQLCmd.CommandType = CommandType.Text
            MySQLCmd.CommandText = "SELECT * FROM Users"
            MyDR = MySQLCmd.ExecuteReader
            While MyDR.Read
                CmbUserName.Items.Add(MyDR("UserName"))
            End While
            MyDR.Close()
        End If
        ' PassGo starts False, so closing the dialog without a successful login reports failure to
        ' the caller.
        PassGo = False
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtPassword.KeyPress
        ' A typed single quote is discarded by marking the key event handled, so the character
        ' never reaches the password box.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

End Class
