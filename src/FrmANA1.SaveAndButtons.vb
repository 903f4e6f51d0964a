' Saves one ACC_A account record from the card and handles the form's toolbar buttons, shortcut
' keys and load sequence. S_Save does the work: it fills in a code if one is missing and counts
' sub-accounts under the previously saved code (LCode). It then runs the validation chain and
' writes the row. On an existing record it pushes the new code and name into every table that
' refers to the account. New and Exit can save first through S_Save and read the shared Ok flag to
' decide whether to continue. MdlConnection carries state between forms (T_NumRec, tCodeR, tCode).
Option Strict Off
Option Explicit On
Imports RESTAURANT.MdlConnection

Partial Public Class FrmANA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles each apostrophe so the value can sit inside a quoted SQL literal, e.g. O'Hara
    ''' becomes O''Hara; every text value concatenated into the statements below passes through
    ''' here.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    Private Sub S_Save()
        ' Any runtime error jumps to SaveFailed, which sets Ok to False so callers such as CmdNew
        ' and CmdExit do not go on after a failed save.
        On Error GoTo SaveFailed
        MdlConnection.Open_Net()
        Dim Val1 As Boolean
        ' With no code typed, a new one is generated under the parent in CodeR, or under the
        ' shared tCodeR when no parent is entered; CmdNew sets tCodeR.
        If SCode.Text.Trim = "" And CodeR.Text = "" Then SCode.Text = Read_SCode(MdlConnection.tCodeR, "", "", "", True, "ACC_A")
        If SCode.Text.Trim = "" And CodeR.Text <> "" Then SCode.Text = Read_SCode(CodeR.Text, "", "", "", True, "ACC_A")
        ' Val1 becomes True only when no ACC_A row names LCode as its parent, i.e. the record has
        ' no sub-accounts. Each provider runs the same query; the MySQL form drops the square
        ' brackets, which MySQL does not accept around identifiers.
        If MdlConnection.DatabaseType = DatabaseTypes.SQLServer Then
            MdlConnection.GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [CodeR] = '" & SqlText(LCode) & "'"
            MdlConnection.GDR = MdlConnection.GSQLCmd.ExecuteReader
            MdlConnection.GDR.Read()
            Val1 = Not MdlConnection.GDR.HasRows
            MdlConnection.GDR.Close()
        ElseIf MdlConnection.DatabaseType = DatabaseTypes.Access Then
            MdlConnection.AccessCmd.CommandText = "SELECT * FROM ACC_A Where [CodeR] = '" & SqlText(LCode) & "'"
            MdlConnection.AccessDR = MdlConnection.AccessCmd.ExecuteReader
            MdlConnection.AccessDR.Read()
            Val1 = Not MdlConnection.AccessDR.HasRows
            MdlConnection.AccessDR.Close()
        ElseIf MdlConnection.DatabaseType = DatabaseTypes.MySql Then
            MdlConnection.MySQLCmd.CommandText = "SELECT * FROM ACC_A Where CodeR = '" & SqlText(LCode) & "'"
            MdlConnection.MyDR = MdlConnection.MySQLCmd.ExecuteReader
            MdlConnection.MyDR.Read()
            Val1 = Not MdlConnection.MyDR.HasRows
            MdlConnection.MyDR.Close()
        End If
        ' Checks run in order and only the first failure is reported; each one focuses the field
        ' to correct and sets Ok to False so callers stop.
        If SName.Text.Trim = "" Then
            MsgBox("أدخل إسم الحساب أولاً", MsgBoxStyle.Exclamation, MdlConnection.STitle) : SName.Focus() : Ok = False
        ElseIf SMoney.Text = "" Then
            MsgBox("أدخل العملة المعتمدة أولاً", MsgBoxStyle.Exclamation, MdlConnection.STitle) : SMoney.Focus() : Ok = False
        ElseIf Option2.Checked And CodeR.Text = "" Then
            MsgBox("لا تستطيع إدخال حساب فرعي دون حساب رئيسي", MsgBoxStyle.Exclamation, MdlConnection.STitle) : NameR.Focus() : Ok = False
        ElseIf CodeR.Text <> "" And NameR.Text = "" Then
            MsgBox("إما الحساب الرئيسي المدخل غير موجود ، أو غير مناسب للحساب الحالي", MsgBoxStyle.Exclamation, MdlConnection.STitle) : CodeR.Focus() : Ok = False
        ElseIf Option2.Checked And Not Val1 And LNoName Then
            MsgBox("لا تستطيع تعديل نوع الحساب لوجود حسابات فرعية تابعة له", MsgBoxStyle.Exclamation, MdlConnection.STitle) : SName.Focus() : Ok = False
        ElseIf Option1.Checked And Not LNoName And (Val(Maden.Text) <> 0 Or Val(Daen.Text) <> 0) Then
            MsgBox("لا تستطيع تعديل نوع الحساب لوجود حركة حسابية له", MsgBoxStyle.Exclamation, MdlConnection.STitle) : SName.Focus() : Ok = False
        Else
            ' Is_Older decides Ok here; a False result leads to the Else branch, which replaces
            ' the code.
            Is_Older()
            If Ok Then
                ' NumRec 0 marks a card not yet stored; Add_Rec_Empty supplies the Number that the
                ' WHERE clause of the full update below targets.
                If NumRec = 0 Then NumRec = Add_Rec_Empty(10, "ACC_A")
                ' When sub-accounts exist under the old code, they are repointed to the new code
                ' and name. This must run before LCode is overwritten further down.
                If Option1.Checked And Not Val1 And LCode <> "" Then Data_UpDate("ACC_A", "[NameR] = '" & SqlText(SName.Text) & "', [CodeR] = '" & SqlText(SCode.Text) & "'", " Where [CodeR] = '" & SqlText(LCode) & "'")
                If Option1.Checked Then Kind.Text = "بلا"
                If Option1.Checked Then SNoName = "رئيسي"
                If Option2.Checked Then SNoName = "فرعي"
                ' Writes every card field into the row identified by NumRec. Booleans go through
                ' Change_To_String, and numeric boxes go through Val, so blank input is stored as
                ' 0. The row is stamped with the current user and today's date.
                Data_UpDate("ACC_A", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text) & "', [CodeR] = '" & SqlText(CodeR.Text) & "', [NameR] = '" & SqlText(NameR.Text) & "', [Mos] = " & Mos & ", [NoName] = " & Change_To_String(Option1.Checked) & ", [SNoName] = '" & SqlText(SNoName) & "', [SNoNameE] = '" & SqlText(To_English(SNoName)) & "', [NameKh] = '" & SqlText(NameKh.Text) & "', [NameKhE] = '" & SqlText(To_English(NameKh.Text)) & "', [Sol] = " & Val(Sol.Text) & ", [Bak] = " & Val(Bak.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [Kind] = '" & SqlText(Kind.Text) & "', [KindE] = '" & SqlText(To_English(Kind.Text)) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [Note] = '" & SqlText(Note.Text) & "', [Nationality] = '" & SqlText(Nationality.Text) & "', [Phone1] = '" & SqlText(Phone1.Text) & "', [Phone2] = '" & SqlText(Phone2.Text) & "', [Phone3] = '" & SqlText(Phone3.Text) & "', [Fax] = '" & SqlText(Fax.Text) & "', [Identity] = '" & SqlText(Identity.Text) & "', [EMail] = '" & SqlText(EMail.Text) & "', [Web] = '" & SqlText(Web.Text) & "', [Addr1] = '" & SqlText(Addr1.Text) & "', [Addr2] = '" & SqlText(Addr2.Text) & "', [Addr3] = '" & SqlText(Addr3.Text) & "', [Addr4] = '" & SqlText(Addr4.Text) & "', [Addr5] = '" & SqlText(Addr5.Text) & "', [Addr6] = '" & SqlText(Addr6.Text) & "', [TSale] = '" & SqlText(TSale.Text) & "', [TSaleE] = '" & SqlText(To_English(TSale.Text)) & "', [Discount] = " & Val(Discount.Text) & ", [TPay] = '" & SqlText(TPay.Text) & "', [TPayE] = '" & SqlText(To_English(TPay.Text)) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Tools] = " & Change_To_String(False) & ", [UserName] = '" & SqlText(MdlConnection.Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                MdlConnection.Is_Save(0) = True
                ' An empty LCode means the record had no saved code before, so there are no
                ' references to update. Otherwise, the new code and name are copied into each
                ' referencing table. Most tables match on the numeric NumCode column and skip
                ' empty Code slots. Stock_D and Others match on the old code text.
                If LCode <> "" Then
                    Data_UpDate("ACC_D", "[CodeD] = '" & SqlText(SCode.Text) & "', [NameD] = '" & SqlText(SName.Text) & "'", " Where [CodeD] <> '' And [NumCodeD] = " & NumRec)
                    Data_UpDate("ACC_E", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text) & "'", " Where [Code] <> '' And [NumCode] = " & NumRec)
                    Data_UpDate("ACC_K", "[Code1] = '" & SqlText(SCode.Text) & "', [Name1] = '" & SqlText(SName.Text) & "'", " Where [Code1] <> '' And [NumCode1] = " & NumRec)
                    Data_UpDate("ACC_K", "[Code2] = '" & SqlText(SCode.Text) & "', [Name2] = '" & SqlText(SName.Text) & "'", " Where [Code2] <> '' And [NumCode2] = " & NumRec)
                    Data_UpDate("ACC_K", "[Code3] = '" & SqlText(SCode.Text) & "', [Name3] = '" & SqlText(SName.Text) & "'", " Where [Code3] <> '' And [NumCode3] = " & NumRec)
                    Data_UpDate("Stock_D", "[CodeA] = '" & SqlText(SCode.Text) & "'", " Where [CodeA] = '" & SqlText(LCode) & "'")
                    Data_UpDate("Stock_F", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text) & "'", " Where [Code] <> '' And [NumCode] = " & NumRec)
                    Data_UpDate("Stock_L", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text) & "'", " Where [Code] <> '' And [NumCode] = " & NumRec)
                    Data_UpDate("Emp_B", "[Code1] = '" & SqlText(SCode.Text) & "', [Name1] = '" & SqlText(SName.Text) & "'", " Where [Code1] <> '' And [NumCode1] = " & NumRec)
                    Data_UpDate("Emp_B", "[Code2] = '" & SqlText(SCode.Text) & "', [Name2] = '" & SqlText(SName.Text) & "'", " Where [Code2] <> '' And [NumCode2] = " & NumRec)
                    Data_UpDate("Emp_B", "[Code3] = '" & SqlText(SCode.Text) & "', [Name3] = '" & SqlText(SName.Text) & "'", " Where [Code3] <> '' And [NumCode3] = " & NumRec)
                    Data_UpDate("Constants", "[Code1] = '" & SqlText(SCode.Text) & "', [Name1] = '" & SqlText(SName.Text) & "'", " Where [Code1] <> '' And [NumCode1] = " & NumRec)
                    Data_UpDate("Constants", "[Code2] = '" & SqlText(SCode.Text) & "', [Name2] = '" & SqlText(SName.Text) & "'", " Where [Code2] <> '' And [NumCode2] = " & NumRec)
                    Data_UpDate("Constants", "[Code3] = '" & SqlText(SCode.Text) & "', [Name3] = '" & SqlText(SName.Text) & "'", " Where [Code3] <> '' And [NumCode3] = " & NumRec)
                    Data_UpDate("Constants", "[Code4] = '" & SqlText(SCode.Text) & "', [Name4] = '" & SqlText(SName.Text) & "'", " Where [Code4] <> '' And [NumCode4] = " & NumRec)
                    Data_UpDate("Constants", "[Code5] = '" & SqlText(SCode.Text) & "', [Name5] = '" & SqlText(SName.Text) & "'", " Where [Code5] <> '' And [NumCode5] = " & NumRec)
                    Data_UpDate("Constants", "[Code6] = '" & SqlText(SCode.Text) & "', [Name6] = '" & SqlText(SName.Text) & "'", " Where [Code6] <> '' And [NumCode6] = " & NumRec)
                    Data_UpDate("Constants", "[Code7] = '" & SqlText(SCode.Text) & "', [Name7] = '" & SqlText(SName.Text) & "'", " Where [Code7] <> '' And [NumCode7] = " & NumRec)
                    Data_UpDate("Constants", "[Code8] = '" & SqlText(SCode.Text) & "', [Name8] = '" & SqlText(SName.Text) & "'", " Where [Code8] <> '' And [NumCode8] = " & NumRec)
                    Data_UpDate("Constants", "[Code9] = '" & SqlText(SCode.Text) & "', [Name9] = '" & SqlText(SName.Text) & "'", " Where [Code9] <> '' And [NumCode9] = " & NumRec)
                    Data_UpDate("Constants", "[Code10] = '" & SqlText(SCode.Text) & "', [Name10] = '" & SqlText(SName.Text) & "'", " Where [Code10] <> '' And [NumCode10] = " & NumRec)
                    Data_UpDate("Constants", "[Code11] = '" & SqlText(SCode.Text) & "', [Name11] = '" & SqlText(SName.Text) & "'", " Where [Code11] <> '' And [NumCode11] = " & NumRec)
                    Data_UpDate("Constants", "[Code12] = '" & SqlText(SCode.Text) & "', [Name12] = '" & SqlText(SName.Text) & "'", " Where [Code12] <> '' And [NumCode12] = " & NumRec)
                    Data_UpDate("Constants", "[Code13] = '" & SqlText(SCode.Text) & "', [Name13] = '" & SqlText(SName.Text) & "'", " Where [Code13] <> '' And [NumCode13] = " & NumRec)
                    Data_UpDate("Constants", "[Code14] = '" & SqlText(SCode.Text) & "', [Name14] = '" & SqlText(SName.Text) & "'", " Where [Code14] <> '' And [NumCode14] = " & NumRec)
                    Data_UpDate("Others", "[Text05] = '" & SqlText(SCode.Text) & "', [Text06] = '" & SqlText(SName.Text) & "'", " Where [Text05] = '" & SqlText(LCode) & "'")
                    Data_UpDate("Others", "[Text17] = '" & SqlText(SCode.Text) & "', [Text18] = '" & SqlText(SName.Text) & "'", " Where [Text17] = '" & SqlText(LCode) & "'")
                    Data_UpDate("Others", "[Text19] = '" & SqlText(SCode.Text) & "', [Text20] = '" & SqlText(SName.Text) & "'", " Where [Text19] = '" & SqlText(LCode) & "'")
                End If
                SCode.Focus()
                ' LCode takes the new code only after the updates above, which still needed the
                ' old value; later saves compare against this one.
                LCode = SCode.Text
                Majed()
            Else
                ' When Is_Older leaves Ok False, a fresh code is generated under the same parent
                ' and the user must press Save again.
                MsgBox("رمز الحساب المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, MdlConnection.STitle)
                SCode.Text = Read_SCode(If(CodeR.Text = "", MdlConnection.tCodeR, CodeR.Text), "", "", "", True, "ACC_A")
                SCode.Focus()
                Ok = False
            End If
        End If
        MdlConnection.Close_Net()
        Exit Sub
' Error path: shows the message, then GoTo -1 clears the active error so Resume Next can take
' effect and a failing Close_Net cannot raise again.
SaveFailed:
        Ok = False
        MsgBox(Err.Description, MsgBoxStyle.Critical, MdlConnection.STitle)
        On Error GoTo -1
        On Error Resume Next
        MdlConnection.Close_Net()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True so that answering No, or having no save prompt at all, still clears the
        ' card; only a failed S_Save keeps the current data.
        Ok = True
        If CmdSave.Enabled And MdlConnection.Users_Check(0) Then
            ' T_NumRec is reused to hold the dialog answer. The same field is read as a record
            ' number in FrmANA1_Load.
            MdlConnection.T_NumRec = MsgBox(MdlConnection.LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, MdlConnection.STitle)
            If MdlConnection.T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            ' Cancel exits before the cursor is changed, so no reset is needed on that path.
            Me.Cursor = Cursors.WaitCursor : If MdlConnection.T_NumRec = MsgBoxResult.Yes Then S_Save()
        End If
        If Ok = True Then
            ' Remembering CodeR in tCodeR lets S_Save generate the next code under the same
            ' parent. NumRec 0 makes the next save insert a new row.
            MdlConnection.New_Edit(0) = True : MdlConnection.tCodeR = CodeR.Text : NumRec = 0 : Fill_Card(False) : SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdMove.Click
        Dim MyForm As New FrmAAA2()
        ' The current code is passed to FrmAAA2 through the shared tCode field. It is set before
        ' the form is created or shown.
        MdlConnection.tCode = SCode.Text
        ' Users_Check(10) selects a modeless window; otherwise FrmAAA2 opens as a modal dialog
        ' over this form.
        If MdlConnection.Users_Check(10) = True Then
            MyForm.Show(Me)
        Else
            MyForm.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdPrice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrice.Click
        ' Resume Next swallows any error from the delete, so Close_Net still runs and no message
        ' is shown.
        On Error Resume Next
        If SCode.Text = "" Then Exit Sub
        If MsgBox(MdlConnection.LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, MdlConnection.STitle) = MsgBoxResult.Yes Then
            MdlConnection.Open_Net()
            ' Removes every Stock_D row whose CodeA equals the current code, after the user
            ' confirms.
            Data_Delete("Stock_D", " Where [CodeA] = '" & SqlText(SCode.Text) & "'")
            MdlConnection.Close_Net()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Only prompts when Save is enabled and Users_Check(3) holds; otherwise the form closes
        ' directly.
        If CmdSave.Enabled And MdlConnection.Users_Check(3) Then
            MdlConnection.T_NumRec = MsgBox(MdlConnection.LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, MdlConnection.STitle)
            If MdlConnection.T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            ' Ok is reset first so that answering No closes the form; a failed S_Save leaves the
            ' form open.
            Ok = True : Me.Cursor = Cursors.WaitCursor : If MdlConnection.T_NumRec = MsgBoxResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default : If Ok = True Then Close()
        Else
            Close()
        End If
    End Sub

    Private Sub FrmANA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' The focused button receives a simulated Enter, which runs its Click handler. Escape
            ' is not gated on Enabled, unlike F9 and F10.
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmANA1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The lookup boxes and currency controls are filled first. Fill_Card then loads the record
        ' whose number the caller left in T_NumRec, and the data view and position display come
        ' last.
        Read_Text(Nationality, "ACC_A", "Nationality")
        Read_Text(Addr1, "ACC_A", "Addr1") : Read_Text(Addr2, "ACC_A", "Addr2")
        Read_Text(Addr3, "ACC_A", "Addr3") : Read_Text(Addr4, "ACC_A", "Addr4")
        Read_Money(SMoney, RMoney, SolM)
        NumRec = MdlConnection.T_NumRec : Fill_Card(True)
        FillDataSetAndView() : ShowPosition()
    End Sub
End Class
