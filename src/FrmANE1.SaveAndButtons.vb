' Saves a chart-of-accounts record into the ACC_A table and handles the form's New, Save, Move,
' Price and Exit buttons and its shortcut keys. S_Save runs in a fixed order: it opens the
' connection, fills in a code if none was typed and checks whether the old code (LCode) still has
' child accounts. It then validates the input, writes the row numbered NumRec and, for an edited
' account, copies the new code and name into every table that refers to it. It closes the
' connection at the end. The outcome reaches the button handlers only through the shared Ok flag,
' which the callers set to True before calling.
Imports MySql.Data.MySqlClient
Partial Public Class FrmANE1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal, for example O'Neil
    ''' becomes O''Neil. Under MySQL it also doubles backslashes, because MySQL reads a backslash
    ''' inside a string literal as an escape, so C:\x becomes C:\\x.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Value = Replace(Value, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then Value = Replace(Value, "\", "\\")
        Return Value
    End Function
    ''' <summary>
    ''' Signals failure only by setting Ok to False and never sets it to True. Validation failures
    ''' jump to LLine. Runtime errors go to SaveErr, which shows the message and resumes at LLine,
    ''' so Close_Net runs on every exit path.
    ''' </summary>
    Private Sub S_Save()
        On Error GoTo SaveErr
        Open_Net()
        Dim Tad As Boolean
        ' An empty code box gets a generated code from Read_SCode, keyed on the main-account code,
        ' or on tCodeR when no main account is entered.
        If SCode.Text.Trim = "" And CodeR.Text = "" Then SCode.Text = Read_SCode(tCodeR, "", "", "", True, "ACC_A") Else If SCode.Text.Trim = "" And CodeR.Text <> "" Then SCode.Text = Read_SCode(CodeR.Text, "", "", "", True, "ACC_A")
        ' Tad becomes True when no ACC_A row names LCode as its parent, that is, when the code
        ' being edited has no sub-accounts. If the database type matches none of the three
        ' branches, Tad keeps the Boolean default of False.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [CodeR] = '" & Replace(LCode, "'", "''") & "'" : GDR = GSQLCmd.ExecuteReader : GDR.Read() : Tad = Not GDR.HasRows : GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM ACC_A Where [CodeR] = '" & Replace(LCode, "'", "''") & "'" : AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : Tad = Not AccessDR.HasRows : AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            ' The MySQL branch uses SqlText so that backslashes are escaped as well, and it leaves
            ' the column name unbracketed.
            MySQLCmd.CommandText = "SELECT * FROM ACC_A Where CodeR = '" & SqlText(LCode) & "'" : MyDR = MySQLCmd.ExecuteReader : MyDR.Read() : Tad = Not MyDR.HasRows : MyDR.Close()
        End If
        ' The checks run in order and only the first failure is reported. That branch shows its
        ' message, focuses the offending control, clears Ok and skips every write.
        If SName.Text.Trim = "" Then
            MsgBox("Type account name !", MsgBoxStyle.Exclamation, STitle) : SName.Focus() : Ok = False
            GoTo LLine
        ElseIf SMoney.Text = "" Then
            MsgBox("Type the currency name !", MsgBoxStyle.Exclamation, STitle) : SMoney.Focus() : Ok = False
            GoTo LLine
        ElseIf Option2.Checked = True And CodeR.Text = "" Then
            MsgBox("You may not enter the sub-account without the main-account !", MsgBoxStyle.Exclamation, STitle) : NameR.Focus() : Ok = False
            GoTo LLine
        ElseIf Not CodeR.Text = "" And NameR.Text = "" Then
            MsgBox("Either the main account does not exist, or is not appropriate for the current account !", MsgBoxStyle.Exclamation, STitle)
            CodeR.Focus() : Ok = False
            GoTo LLine
        ElseIf Option2.Checked And Tad = False And LNoName Then
            MsgBox("You can not edit the type of account for the existence of the accounts of a subsidiary !", MsgBoxStyle.Exclamation, STitle)
            SName.Focus() : Ok = False
            GoTo LLine
        ElseIf Option1.Checked And LNoName = False And (Val(Maden.Text) <> 0 Or Val(Daen.Text) <> 0) Then
            MsgBox("You can not edit the type of account for the existence of the movement of a calculation !", MsgBoxStyle.Exclamation, STitle)
            SName.Focus() : Ok = False
            GoTo LLine
        Else
            Is_Older()
            If Ok = True Then
                ' NumRec of 0 marks a new account. Add_Rec_Empty supplies the row number, and the
                ' full UPDATE below then fills that row.
                If NumRec = 0 Then NumRec = Add_Rec_Empty(10, "ACC_A")
                ' When an account with children stays a main account, its children's parent code
                ' and name are moved to the new values. This must run before LCode is overwritten,
                ' because LCode is the match key.
                If Option1.Checked = True And Tad = False And LCode <> "" Then Data_UpDate("ACC_A", "[NameR] = '" + SqlText(SName.Text) + "', [CodeR] = '" + SqlText(SCode.Text) + "'", " Where [CodeR] = '" + SqlText(LCode) + "'")
                ' A main account's kind is forced to "None" before the main UPDATE stores it.
                If Option1.Checked = True Then KindE.Text = "None"
                If Option1.Checked = True Then SNoName = "رئيسي"
                If Option2.Checked = True Then SNoName = "فرعي"
                ' A single UPDATE writes every field to the row whose Number is NumRec. The Arabic
                ' columns (NameKh, Kind, TSale, TPay) are derived from their English counterparts
                ' through To_Arabic, and both dates are formatted with S_Date.
                Data_UpDate("ACC_A", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text) & "', [CodeR] = '" & SqlText(CodeR.Text) & "', [NameR] = '" & SqlText(NameR.Text) & "', [Mos] = " & Mos & ", [NoName] = " & Change_To_String(Option1.Checked) & ", [SNoName] = '" & SNoName & "', [SNoNameE] = '" & To_English(SNoName) & "', [NameKhE] = '" & SqlText(NameKhE.Text) & "', [NameKh] = '" & SqlText(To_Arabic(NameKhE.Text)) & "', [Sol] = " & Val(Sol.Text) & ", [Bak] = " & Val(Bak.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [KindE] = '" & SqlText(KindE.Text) & "', [Kind] = '" & SqlText(To_Arabic(KindE.Text)) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [Note] = '" & SqlText(Note.Text) & "', [Nationality] = '" & SqlText(Nationality.Text) & "', [Phone1] = '" & SqlText(Phone1.Text) & "', [Phone2] = '" & SqlText(Phone2.Text) & "', [Phone3] = '" & SqlText(Phone3.Text) & "', [Fax] = '" & SqlText(Fax.Text) & "', [Identity] = '" & SqlText(Identity.Text) & "', [EMail] = '" & SqlText(EMail.Text) & "', [Web] = '" & SqlText(Web.Text) & "', [Addr1] = '" & SqlText(Addr1.Text) & "', [Addr2] = '" & SqlText(Addr2.Text) & "', [Addr3] = '" & SqlText(Addr3.Text) & "', [Addr4] = '" & SqlText(Addr4.Text) & "', [Addr5] = '" & SqlText(Addr5.Text) & "', [Addr6] = '" & SqlText(Addr6.Text) & "', [TSaleE] = '" & SqlText(TSaleE.Text) & "', [TSale] = '" & SqlText(To_Arabic(TSaleE.Text)) & "', [Discount] = " & Val(Discount.Text) & ", [TPayE] = '" & SqlText(TPayE.Text) & "', [TPay] = '" & SqlText(To_Arabic(TPayE.Text)) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Tools] = " & Change_To_String(False) & ", [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                Is_Save(0) = True
                ' A non-empty LCode means an existing account is being edited, so the new code and
                ' name are pushed into every referencing table. Most updates match on the stored
                ' record number (NumCode… = NumRec) and skip blank code slots. Stock_D and Others
                ' match on the old code text, so they depend on LCode still holding the previous
                ' code.
                If LCode <> "" Then
                    Data_UpDate("ACC_D", "[CodeD] = '" + SqlText(SCode.Text) + "', [NameD] = '" + SqlText(SName.Text) + "'", " Where [CodeD] <> '' And [NumCodeD] = " & NumRec)
                    Data_UpDate("ACC_E", "[Code] = '" + SqlText(SCode.Text) + "', [Name] = '" + SqlText(SName.Text) + "'", " Where [Code] <> '' And [NumCode] = " & NumRec)
                    Data_UpDate("ACC_K", "[Code1] = '" + SqlText(SCode.Text) + "', [Name1] = '" + SqlText(SName.Text) + "'", " Where [Code1] <> '' And [NumCode1] = " & NumRec)
                    Data_UpDate("ACC_K", "[Code2] = '" + SqlText(SCode.Text) + "', [Name2] = '" + SqlText(SName.Text) + "'", " Where [Code2] <> '' And [NumCode2] = " & NumRec)
                    Data_UpDate("ACC_K", "[Code3] = '" + SqlText(SCode.Text) + "', [Name3] = '" + SqlText(SName.Text) + "'", " Where [Code3] <> '' And [NumCode3] = " & NumRec)
                    Data_UpDate("Stock_D", "[CodeA] = '" + SqlText(SCode.Text) + "'", " Where [CodeA] = '" + SqlText(LCode) + "'")
                    Data_UpDate("Stock_F", "[Code] = '" + SqlText(SCode.Text) + "', [Name] = '" + SqlText(SName.Text) + "'", " Where [Code] <> '' And [NumCode] = " & NumRec)
                    Data_UpDate("Stock_L", "[Code] = '" + SqlText(SCode.Text) + "', [Name] = '" + SqlText(SName.Text) + "'", " Where [Code] <> '' And [NumCode] = " & NumRec)
                    Data_UpDate("Emp_B", "[Code1] = '" + SqlText(SCode.Text) + "', [Name1] = '" + SqlText(SName.Text) + "'", " Where [Code1] <> '' And [NumCode1] = " & NumRec)
                    Data_UpDate("Emp_B", "[Code2] = '" + SqlText(SCode.Text) + "', [Name2] = '" + SqlText(SName.Text) + "'", " Where [Code2] <> '' And [NumCode2] = " & NumRec)
                    Data_UpDate("Emp_B", "[Code3] = '" + SqlText(SCode.Text) + "', [Name3] = '" + SqlText(SName.Text) + "'", " Where [Code3] <> '' And [NumCode3] = " & NumRec)
                    Data_UpDate("Constants", "[Code1] = '" + SqlText(SCode.Text) + "', [Name1] = '" + SqlText(SName.Text) + "'", " Where [Code1] <> '' And [NumCode1] = " & NumRec)
                    Data_UpDate("Constants", "[Code2] = '" + SqlText(SCode.Text) + "', [Name2] = '" + SqlText(SName.Text) + "'", " Where [Code2] <> '' And [NumCode2] = " & NumRec)
                    Data_UpDate("Constants", "[Code3] = '" + SqlText(SCode.Text) + "', [Name3] = '" + SqlText(SName.Text) + "'", " Where [Code3] <> '' And [NumCode3] = " & NumRec)
                    Data_UpDate("Constants", "[Code4] = '" + SqlText(SCode.Text) + "', [Name4] = '" + SqlText(SName.Text) + "'", " Where [Code4] <> '' And [NumCode4] = " & NumRec)
                    Data_UpDate("Constants", "[Code5] = '" + SqlText(SCode.Text) + "', [Name5] = '" + SqlText(SName.Text) + "'", " Where [Code5] <> '' And [NumCode5] = " & NumRec)
                    Data_UpDate("Constants", "[Code6] = '" + SqlText(SCode.Text) + "', [Name6] = '" + SqlText(SName.Text) + "'", " Where [Code6] <> '' And [NumCode6] = " & NumRec)
                    Data_UpDate("Constants", "[Code7] = '" + SqlText(SCode.Text) + "', [Name7] = '" + SqlText(SName.Text) + "'", " Where [Code7] <> '' And [NumCode7] = " & NumRec)
                    Data_UpDate("Constants", "[Code8] = '" + SqlText(SCode.Text) + "', [Name8] = '" + SqlText(SName.Text) + "'", " Where [Code8] <> '' And [NumCode8] = " & NumRec)
                    Data_UpDate("Constants", "[Code9] = '" + SqlText(SCode.Text) + "', [Name9] = '" + SqlText(SName.Text) + "'", " Where [Code9] <> '' And [NumCode9] = " & NumRec)
                    Data_UpDate("Constants", "[Code10] = '" + SqlText(SCode.Text) + "', [Name10] = '" + SqlText(SName.Text) + "'", " Where [Code10] <> '' And [NumCode10] = " & NumRec)
                    Data_UpDate("Constants", "[Code11] = '" + SqlText(SCode.Text) + "', [Name11] = '" + SqlText(SName.Text) + "'", " Where [Code11] <> '' And [NumCode11] = " & NumRec)
                    Data_UpDate("Constants", "[Code12] = '" + SqlText(SCode.Text) + "', [Name12] = '" + SqlText(SName.Text) + "'", " Where [Code12] <> '' And [NumCode12] = " & NumRec)
                    Data_UpDate("Constants", "[Code13] = '" + SqlText(SCode.Text) + "', [Name13] = '" + SqlText(SName.Text) + "'", " Where [Code13] <> '' And [NumCode13] = " & NumRec)
                    Data_UpDate("Constants", "[Code14] = '" + SqlText(SCode.Text) + "', [Name14] = '" + SqlText(SName.Text) + "'", " Where [Code14] <> '' And [NumCode14] = " & NumRec)
                    Data_UpDate("Others", "[Text05] = '" + SqlText(SCode.Text) + "', [Text06] = '" + SqlText(SName.Text) + "'", " Where [Text05] = '" + SqlText(LCode) + "'")
                    Data_UpDate("Others", "[Text17] = '" + SqlText(SCode.Text) + "', [Text18] = '" + SqlText(SName.Text) + "'", " Where [Text17] = '" + SqlText(LCode) + "'")
                    Data_UpDate("Others", "[Text19] = '" + SqlText(SCode.Text) + "', [Text20] = '" + SqlText(SName.Text) + "'", " Where [Text19] = '" + SqlText(LCode) + "'")
                End If
                SCode.Focus()
                ' Only now does LCode take the saved code, so that the next save compares and
                ' propagates against it.
                LCode = SCode.Text
                Majed()
            Else
                MsgBox("Account code entry already exists, will be changed automatically, save again !", MsgBoxStyle.Exclamation, STitle)
                ' The replacement code is keyed on CodeR, or on tCodeR when no main account is
                ' entered. The user must save again, and Ok stays False so the caller does not go on.
                SCode.Text = Read_SCode(If(CodeR.Text = "", tCodeR, CodeR.Text), "", "", "", True, "ACC_A")
                SCode.Focus()
                Ok = False
            End If
        End If
' Success, validation failures and the error handler all arrive here. Resume Next keeps a failing
' Close_Net from re-entering SaveErr.
LLine:  On Error Resume Next
        Close_Net()
        Exit Sub
SaveErr:
        ' Clearing Ok stops the calling handler from resetting or closing the form after a failed
        ' save.
        Ok = False
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Resume LLine
    End Sub
    ''' <summary>
    ''' Ok is preset to True, so the form is cleared for a new entry when there was nothing to save,
    ''' when the user declines, or when the save succeeds. A failed save leaves the typed data in
    ''' place.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.DefaultButton1 + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
            ' Cancel leaves the form untouched, and it returns before the cursor is changed.
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then S_Save()
        End If
        If Ok Then
            ' tCodeR keeps the current main-account code so the next generated code stays under
            ' the same parent. NumRec of 0 makes the next save insert a new row.
            New_Edit(0) = True : tCodeR = CodeR.Text : NumRec = 0
            Fill_Card(False)
            SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdMove.Click
        ' The current code reaches the other form through the shared tCode variable.
        ' Users_Check(10) decides whether that form opens modeless or modal.
        Dim Forms As New FrmAAE2
        tCode = SCode.Text
        If Users_Check(10) Then Forms.Show(Me) Else Forms.ShowDialog(Me)
    End Sub
    Private Sub CmdPrice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrice.Click
        On Error Resume Next
        If SCode.Text = "" Then Exit Sub
        ' After confirmation, deletes every Stock_D row linked to this account code. On Error
        ' Resume Next means a failed delete produces no message.
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then Open_Net() : Data_Delete("Stock_D", " Where [CodeA] = '" + SqlText(SCode.Text) + "'") : Close_Net()
    End Sub
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Prompts only when saving is possible and Users_Check(3) allows it. The form then closes
        ' only if Ok is still True after the optional save, so a failed save keeps the form open.
        If CmdSave.Enabled And Users_Check(3) Then
            T_NumRec = MsgBox(LMessage(17), MsgBoxStyle.DefaultButton1 + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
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
    ''' Each shortcut focuses its button and sends Enter, so the button's own prompts and checks
    ''' run. F9 and F10 act only while their buttons are enabled.
    ''' </summary>
    Private Sub FrmANE1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub
    ''' <summary>
    ''' Read_Text fills the nationality and address boxes from existing ACC_A column values, and
    ''' Read_Money fills the currency controls. The record to show arrives in T_NumRec, the same
    ''' shared variable the button handlers reuse for message-box results.
    ''' </summary>
    Private Sub FrmANE1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Text(Nationality, "ACC_A", "Nationality")
        Read_Text(Addr1, "ACC_A", "Addr1")
        Read_Text(Addr2, "ACC_A", "Addr2")
        Read_Text(Addr3, "ACC_A", "Addr3")
        Read_Text(Addr4, "ACC_A", "Addr4")
        Read_Money(SMoney, RMoney, SolM)
        NumRec = T_NumRec : Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
    End Sub
End Class
