''' <summary>
''' Login dialog that lists the user names from the Users table on load, then checks the typed name
''' and password against the same table through whichever of the SQL Server, Access or MySQL command
''' objects DatabaseType selects. A full login fills the shared permission arrays Users_CheckL and
''' Users_EmpChk, the date format strings S_Date and R_Date, and the SSP filter fragments, then
''' calls Read_Constants and closes with PassGo True. When LPass is set, a match only checks one
''' flag column and closes without loading any of that. Cancel, a failed match or an error leave
''' PassGo False.
''' </summary>
Public Class FrmPassE
    '**********************************************************************************
    '* Log in
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnect.Click
        ' Errors do not stop the handler: each failing statement is skipped, and failures are only
        ' reported by the Err check after the database branches, while the early Exit Sub paths
        ' return without looking at Err.
        On Error Resume Next

        ' X counts the SSP fragments written, from 0 up to 12 for the thirteen flagged indices
        ' below.
        Dim X As Byte = 0
        Dim i, C, K, L, Lb, Y As Integer
        Dim Found As Boolean = False
        Dim Allowed As Boolean = False
        Cursor = Cursors.WaitCursor

        If DatabaseType = DatabaseTypes.SQLServer Then

            GDR = Nothing
            GSQLCmd.CommandType = CommandType.Text
            GSQLCmd.CommandText = "SELECT * FROM Users WHERE UserName = @UserName And Password = @Password"
            ' The command object is shared, so leftover parameters are cleared before use and
            ' cleared again after executing, leaving nothing attached when the same command later
            ' runs the Emp_Users query.
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@UserName", CmbUserName.Text)
            GSQLCmd.Parameters.AddWithValue("@Password", TxtPassword.Text)

            GDR = GSQLCmd.ExecuteReader
            GSQLCmd.Parameters.Clear()
            ' Read returns False when no row has this exact user name and password, which is the
            ' only signal for a wrong login.
            Found = GDR.Read()

            If Not Found Then
                MsgBox(LMessage(7), MsgBoxStyle.Information, STitle)
                CmbUserName.Focus()
                GDR.Close()
                Cursor = Cursors.Default
                Exit Sub
            End If

            ' With LPass set, login only needs the boolean column named by LPass_Users_F to be
            ' True; date formats, permissions and Read_Constants are all skipped on this path.
            If LPass Then
                Allowed = CBool(GDR(LPass_Users_F))
                If Not Allowed Then
                    MsgBox(LMessage(35), MsgBoxStyle.Information, STitle)
                    CmbUserName.Focus()
                    GDR.Close()
                    Cursor = Cursors.Default
                    Exit Sub
                End If
                GDR.Close()
                PassGo = True
                Cursor = Cursors.Default
                Me.Close()
                Exit Sub
            End If

            ' Date formats depend on the database: SQL Server uses month-first for both strings,
            ' Access uses day-first for S_Date and month-first for R_Date, and MySQL uses
            ' year-month-day for both.
            S_Date = "MM/dd/yyyy"
            R_Date = "MM/dd/yyyy"

            Users_Number = GDR("Number")
            Users_UserName = GDR("UserName")
            ' The Code column is stored at the Can_Sell_Price_Less_BuyPrice slot before the U
            ' columns are read.
            Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = CBool(GDR("Code"))


            ' Columns U1 to U169 map one-to-one onto Users_CheckL(1) to Users_CheckL(169). At the
            ' thirteen indices 7, 19, 26 and then every 10 up to 126, a fragment is also written
            ' to SSP in order, so SSP(0) follows U7, SSP(1) follows U19, SSP(2) follows U26 and
            ' SSP(12) follows U126; for example U19 False gives SSP(1) = " And [SP] = 'False'",
            ' while U19 True leaves SSP(1) empty.
            For i = 1 To 169
                Users_CheckL(i) = CBool(GDR("U" & Convert.ToString(i)))
                If (i = 07 Or i = 19 Or i = 26 Or i = 36 Or i = 46 Or i = 56 Or i = 66 Or i = 76 Or i = 86 Or i = 96 Or i = 106 Or i = 116 Or i = 126) And Users_CheckL(i) = True Then
                    ' An allowed flag adds no condition; a denied one adds a filter on SP, and
                    ' since it begins with And it can only follow an existing condition.
                    SSP(X) = "" : X = X + 1
                ElseIf (i = 07 Or i = 19 Or i = 26 Or i = 36 Or i = 46 Or i = 56 Or i = 66 Or i = 76 Or i = 86 Or i = 96 Or i = 106 Or i = 116 Or i = 126) And Users_CheckL(i) = False Then
                    SSP(X) = " And [SP] = 'False'" : X = X + 1
                End If
            Next

            ' The Users reader is closed before the shared command executes again for the second
            ' query.
            GDR.Close()
            ' This picks the Emp_Users row whose Number matches the logged-in user; its columns U1
            ' to U100 fill Users_EmpChk(1) to Users_EmpChk(100).
            GSQLCmd.CommandText = "SELECT * FROM Emp_Users Where [Number] = " & Users_Number
            GDR = GSQLCmd.ExecuteReader
            ' If no Emp_Users row matches, the column reads below raise errors that end at the Err
            ' check, so the login is not completed.
            GDR.Read()
            For C = 1 To 100
                Users_EmpChk(C) = CBool(GDR("U" & Convert.ToString(C)))
            Next
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            '_____________________________________________________________________________________

            AccessDR = Nothing
            AccessCmd.CommandType = CommandType.Text
            ' The ? placeholders are bound by position, so UserName must stay added before
            ' Password; the @ names are not used for matching.
            AccessCmd.CommandText = "SELECT * FROM Users WHERE UserName = ? And Password = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@UserName", CmbUserName.Text)
            AccessCmd.Parameters.AddWithValue("@Password", TxtPassword.Text)

            AccessDR = AccessCmd.ExecuteReader
            AccessCmd.Parameters.Clear()
            Found = AccessDR.Read()

            If Not Found Then
                MsgBox(LMessage(7), MsgBoxStyle.Information, STitle)
                CmbUserName.Focus()
                AccessDR.Close()
                Cursor = Cursors.Default
                Exit Sub
            End If

            If LPass Then
                Allowed = CBool(AccessDR(LPass_Users_F))
                If Not Allowed Then
                    MsgBox(LMessage(35), MsgBoxStyle.Information, STitle)
                    CmbUserName.Focus()
                    AccessDR.Close()
                    Cursor = Cursors.Default
                    Exit Sub
                End If
                AccessDR.Close()
                PassGo = True
                Cursor = Cursors.Default
                Me.Close()
                Exit Sub
            End If

            ' Unlike the other two branches, S_Date and R_Date differ here.
            S_Date = "dd/MM/yyyy"
            R_Date = "MM/dd/yyyy"

            Users_Number = AccessDR("Number")
            Users_UserName = AccessDR("UserName")
            Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = CBool(AccessDR("Code"))

            For i = 1 To 169
                Users_CheckL(i) = CBool(AccessDR("U" & Convert.ToString(i)))
                If (i = 07 Or i = 19 Or i = 26 Or i = 36 Or i = 46 Or i = 56 Or i = 66 Or i = 76 Or i = 86 Or i = 96 Or i = 106 Or i = 116 Or i = 126) And Users_CheckL(i) = True Then
                    SSP(X) = "" : X = X + 1
                ElseIf (i = 07 Or i = 19 Or i = 26 Or i = 36 Or i = 46 Or i = 56 Or i = 66 Or i = 76 Or i = 86 Or i = 96 Or i = 106 Or i = 116 Or i = 126) And Users_CheckL(i) = False Then
                    ' Access takes the bare boolean literal False, where the SQL Server branch
                    ' compares with the quoted string 'False'.
                    SSP(X) = " And [SP] = False" : X = X + 1
                End If
            Next

            AccessDR.Close()
            AccessCmd.CommandText = "SELECT * FROM Emp_Users Where [Number] = " & Users_Number
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            For C = 1 To 100
                Users_EmpChk(C) = CBool(AccessDR("U" & Convert.ToString(C)))
            Next
            AccessDR.Close()
            '_____________________________________________________________________________________
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MyDR = Nothing

            MySQLCmd.CommandType = CommandType.Text
            MySQLCmd.CommandText = "SELECT * FROM Users WHERE UserName = @UserName And Password = @Password"
            MySQLCmd.Parameters.Clear()
            MySQLCmd.Parameters.AddWithValue("@UserName", CmbUserName.Text)
            MySQLCmd.Parameters.AddWithValue("@Password", TxtPassword.Text)

            MyDR = MySQLCmd.ExecuteReader
            MySQLCmd.Parameters.Clear()
            Found = MyDR.Read()

            If Not Found Then
                MsgBox(LMessage(7), MsgBoxStyle.Information, STitle)
                CmbUserName.Focus()
                MyDR.Close()
                Cursor = Cursors.Default
                Exit Sub
            End If

            If LPass Then
                Allowed = CBool(MyDR(LPass_Users_F))
                If Not Allowed Then
                    MsgBox(LMessage(35), MsgBoxStyle.Information, STitle)
                    CmbUserName.Focus()
                    MyDR.Close()
                    Cursor = Cursors.Default
                    Exit Sub
                End If
                MyDR.Close()
                PassGo = True
                Cursor = Cursors.Default
                Me.Close()
                Exit Sub
            End If

            S_Date = "yyyy-MM-dd"
            R_Date = "yyyy-MM-dd"

            Users_Number = MyDR("Number")
            Users_UserName = MyDR("UserName")
            Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = CBool(MyDR("Code"))

            For i = 1 To 169
                Users_CheckL(i) = CBool(MyDR("U" & Convert.ToString(i)))
                If (i = 07 Or i = 19 Or i = 26 Or i = 36 Or i = 46 Or i = 56 Or i = 66 Or i = 76 Or i = 86 Or i = 96 Or i = 106 Or i = 116 Or i = 126) And Users_CheckL(i) = True Then
                    SSP(X) = "" : X = X + 1
                ElseIf (i = 07 Or i = 19 Or i = 26 Or i = 36 Or i = 46 Or i = 56 Or i = 66 Or i = 76 Or i = 86 Or i = 96 Or i = 106 Or i = 116 Or i = 126) And Users_CheckL(i) = False Then
                    ' MySQL gets the column name without square brackets.
                    SSP(X) = " And SP = False" : X = X + 1
                End If
            Next

            MyDR.Close()
            MySQLCmd.CommandText = "SELECT * FROM Emp_Users Where Number = " & Users_Number
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            For Y = 1 To 100
                Users_EmpChk(Y) = CBool(MyDR("U" & Convert.ToString(Y)))
            Next
            MyDR.Close()
        End If

        ' Reached after whichever branch ran; a non-zero Err from any skipped statement shows its
        ' description, sets PassGo False and leaves the form open for another try.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Information, STitle)
            Err.Clear()
            PassGo = False
            Cursor = Cursors.Default
            Exit Sub
        End If

        ' Read_Constants runs only on this full-login path, after all user data is loaded.
        Read_Constants()
        PassGo = True
        Cursor = Cursors.Default
        Me.Close()
    End Sub

    '**********************************************************************************
    '* Cancel
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click

        ' Cancel ends the dialog with PassGo False whatever happened before.
        PassGo = False
        Me.Close()

    End Sub

    '**********************************************************************************
    '* Open Form
    Private Sub FrmPassE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Items are cleared first so reopening the form does not duplicate names; each Users row
        ' then adds its UserName in the order the reader returns them.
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
            '_____________________________________________________________________________________
            AccessDR = Nothing
            AccessCmd.CommandType = CommandType.Text
            AccessCmd.CommandText = "SELECT * FROM Users"
            AccessDR = AccessCmd.ExecuteReader
            While AccessDR.Read
                CmbUserName.Items.Add(AccessDR("UserName"))
            End While
            AccessDR.Close()
            '_____________________________________________________________________________________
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

        ' PassGo starts False, so it only becomes True through a successful match in
        ' OK_Button_Click.
        PassGo = False

    End Sub

    '**********************************************************************************
    '* back single code
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtPassword.KeyPress

        ' Typed apostrophes are discarded before they reach TxtPassword, so a password containing
        ' one cannot be entered by typing.
        If e.KeyChar = "'" Then e.Handled = True

    End Sub

End Class
