' Loads, edits and saves one employee card that is stored as two rows: an ACC_B row identified by
' NumRec and an Employee row with the same Code identified by NumQ. Fill_Card clears every
' control, then reads both rows into the shared DataSet DS and copies their columns into the
' controls. S_Save validates the input, uses Is_Older to confirm the code is not taken by another
' ACC_B row, creates empty rows when needed, writes both rows and copies the code and name into
' linked rows of other tables. The Ok flag carries that result back to the New and Exit handlers,
' which reset or close only while it stays True. The navigation buttons step through Id_Number, a
' list of ACC_B numbers, and reload the card at each step.
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data.SqlClient

Public Class FrmENA1

    '---------- Variable Form ... ----------
    Private DS As New DataSet
    ''' <summary>
    ''' Stored value of the three option buttons (0, 1 or 2). It defaults to 2 to match Option3,
    ''' which Fill_Card checks when it clears the card. S_Save keeps the last value when no option
    ''' is checked.
    ''' </summary>
    Private Mos As Byte = 2
    ''' <summary>
    ''' Number of the ACC_B row shown on the card; 0 means the card has not been saved yet, which
    ''' disables CmdMove and hides the navigation panel.
    ''' </summary>
    Private NumRec As Long
    ''' <summary>
    ''' Number of the matching Employee row; it stays 0 until a row is found or S_Save adds one.
    ''' </summary>
    Private NumQ As Long
    ''' <summary>
    ''' Result flag written by Is_Older and S_Save and read by CmdNew_Click and CmdExit_Click after
    ''' a save attempt.
    ''' </summary>
    Private Ok As Boolean = False
    ''' <summary>
    ''' Created in code and kept on the same index as SMoney by SMoney_SelectedIndexChanged, so the
    ''' RMoney.Text that S_Save writes follows the chosen currency.
    ''' </summary>
    Private RMoney As New ListBox
    Private SolM As New ListBox
    ''' <summary>
    ''' Code the card had when it was loaded or last saved; empty for a new card, which tells S_Save
    ''' there are no linked rows to update.
    ''' </summary>
    Private LCode As String = ""
    ''' <summary>
    ''' Record numbers in query order, used only as the cursor for the Move buttons and
    ''' ShowPosition.
    ''' </summary>
    Private Id_Number As New ListBox
    '---------------------------------------

    Private Function SqlText(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Value = Replace(Value, "\", "\\")
        Return Replace(Value, "'", "''")
    End Function

    Private Sub Fill_Card()
        ' Under On Error Resume Next a failing statement is skipped and the next one runs. If no
        ' Employee row matches the code, the reads from it fail, those controls keep their cleared
        ' values and NumQ stays 0.
        On Error Resume Next
        SCode.Text = ""
        SName.Text = ""
        LCode = ""
        NumQ = 0
        Phone1.Text = ""
        Option1.Checked = False
        Option2.Checked = False
        Option3.Checked = True
        SP.Checked = False
        ' Clearing starts from defaults: Option3 checked to match Mos = 2, the user's default
        ' currency, and zero balances.
        FRased.Text = 0
        SMoney.Text = Users_Money
        Note.Text = ""
        Phone2.Text = 8
        Maden.Text = 0
        Daen.Text = 0
        Rased.Text = 0
        SRased.Text = ""

        E_Text01.Text = ""
        E_Salary.Text = 0
        Phone3.Text = 1
        E_Text02.Text = ""
        E_Text03.Text = ""
        E_Text04.Text = ""
        E_Text05.Text = ""
        E_Text06.Text = ""
        E_Text07.Text = ""
        E_Text08.Text = ""
        E_Text09.Checked = False
        E_Nationality.Text = ""
        E_NameE.Text = ""
        E_JobType.Text = ""
        E_JoiningDate.Value = Now.Date
        E_LeavingDate.Value = Now.Date
        E_IDIssueDate.Value = Now.Date
        E_IDExpiryDate.Value = Now.Date
        E_IDNumber.Text = ""
        E_PassportNo.Text = ""
        E_ResidentFileNo.Text = ""
        E_PassportIssueDate.Value = Now.Date
        E_PassportExpiryDate.Value = Now.Date
        E_ResidentIssueDate.Value = Now.Date
        E_ResidentExpiryDate.Value = Now.Date
        ' DS is shared with FillDataSetAndView, so it is cleared at the end of this method before
        ' the next query uses it.
        Read_To_DataSet("SELECT * FROM ACC_B Where [Number] = " & NumRec, "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            LCode = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            ' The Employee row is linked by Code, not by number, so the code just read from ACC_B
            ' selects it.
            Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & SqlText(LCode) & "'", "Employee", DS)
            NumQ = DS.Tables("Employee").Rows(0).Item("Number").ToString
            SCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            SName.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            Phone1.Text = DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString
            Phone2.Text = DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString
            Phone3.Text = DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString
            ' Maps the stored Mos back to the option buttons: 0 checks Option1, 1 checks Option2
            ' and 2 checks Option3. Any other value leaves the cleared default with Option3
            ' checked.
            If Val(DS.Tables("ACC_B").Rows(0).Item("Mos").ToString) = 0 Then
                Option1.Checked = True
                Option2.Checked = False
                Option3.Checked = False
            Else
                If Val(DS.Tables("ACC_B").Rows(0).Item("Mos").ToString) = 1 Then
                    Option1.Checked = False
                    Option2.Checked = True
                    Option3.Checked = False
                Else
                    If Val(DS.Tables("ACC_B").Rows(0).Item("Mos").ToString) = 2 Then
                        Option1.Checked = False
                        Option2.Checked = False
                        Option3.Checked = True
                    End If
                End If
            End If
            SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
            Maden.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString
            Daen.Text = DS.Tables("ACC_B").Rows(0).Item("Daen").ToString
            Rased.Text = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString
            ' Setting FRased can fire FRased_TextChanged, which recomputes Rased and SRased from
            ' the Maden and Daen already loaded above. The next line then overwrites SRased with
            ' the stored text.
            FRased.Text = DS.Tables("ACC_B").Rows(0).Item("FRased").ToString
            SRased.Text = DS.Tables("ACC_B").Rows(0).Item("SRased").ToString
            Note.Text = DS.Tables("ACC_B").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("ACC_B").Rows(0).Item("SP").ToString

            E_Text01.Text = DS.Tables("Employee").Rows(0).Item("Text01").ToString
            E_Text02.Text = DS.Tables("Employee").Rows(0).Item("Text02").ToString
            E_Text03.Text = DS.Tables("Employee").Rows(0).Item("Text03").ToString
            E_Text04.Text = DS.Tables("Employee").Rows(0).Item("Text04").ToString
            E_Text05.Text = DS.Tables("Employee").Rows(0).Item("Text05").ToString
            E_Text06.Text = DS.Tables("Employee").Rows(0).Item("Text06").ToString
            E_Text07.Text = DS.Tables("Employee").Rows(0).Item("Text07").ToString
            E_Text08.Text = DS.Tables("Employee").Rows(0).Item("Text08").ToString
            ' S_Save writes "X" for a checked box and an empty string otherwise, so any non-empty
            ' value reads back as checked.
            If DS.Tables("Employee").Rows(0).Item("Text09").ToString = "" Then
                E_Text09.Checked = False
            Else
                E_Text09.Checked = True
            End If
            E_NameE.Text = DS.Tables("Employee").Rows(0).Item("NameE").ToString
            E_Salary.Text = DS.Tables("Employee").Rows(0).Item("Salary").ToString
            E_JobType.Text = DS.Tables("Employee").Rows(0).Item("JobType").ToString
            E_Nationality.Text = DS.Tables("Employee").Rows(0).Item("Nationality").ToString
            E_PassportNo.Text = DS.Tables("Employee").Rows(0).Item("PassportNo").ToString
            E_IDNumber.Text = DS.Tables("Employee").Rows(0).Item("IDNumber").ToString
            E_ResidentFileNo.Text = DS.Tables("Employee").Rows(0).Item("ResidentFileNo").ToString
            E_JoiningDate.Value = DS.Tables("Employee").Rows(0).Item("JoiningDate").ToString
            E_LeavingDate.Value = DS.Tables("Employee").Rows(0).Item("LeavingDate").ToString
            E_PassportIssueDate.Value = DS.Tables("Employee").Rows(0).Item("PassportIssueDate").ToString
            E_PassportExpiryDate.Value = DS.Tables("Employee").Rows(0).Item("PassportExpiryDate").ToString
            E_ResidentIssueDate.Value = DS.Tables("Employee").Rows(0).Item("ResidentIssueDate").ToString
            E_ResidentExpiryDate.Value = DS.Tables("Employee").Rows(0).Item("ResidentExpiryDate").ToString
            E_IDIssueDate.Value = DS.Tables("Employee").Rows(0).Item("IDIssueDate").ToString
            E_IDExpiryDate.Value = DS.Tables("Employee").Rows(0).Item("IDExpiryDate").ToString

            ' The window title shows who last saved the card and when, with the stored date shown
            ' in the R_Date display format.
            Me.Text = "بطاقة موظف / " & DS.Tables("ACC_B").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_B").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Me.Text = "بطاقة موظف / " & Users_UserName & " - " & "جديد"
            ' A new card gets its code from Read_SCode straight away, using the currency already
            ' placed in SMoney.
            SCode.Text = Read_SCode("", "موظف", SMoney.Text, "", True, "ACC_B")
        End If
        DS.Clear()

        Majed()
    End Sub

    Private Sub Majed()
        ' Called after every load and save so that the buttons follow the user's rights and the
        ' current NumRec. CmdMove needs a saved row, so it becomes enabled once a new card has
        ' been saved.
        CmdSave.Enabled = New_Edit(23)
        CmdNew.Enabled = Users_EmpChk(3)
        If NumRec > 0 Then
            CmdMove.Enabled = Users_EmpChk(11)
        Else
            CmdMove.Enabled = False
        End If

        ' The four balance fields are shown or hidden together under a single permission check.
        Maden.Visible = Users_EmpChk(6)
        Daen.Visible = Users_EmpChk(6)
        Rased.Visible = Users_EmpChk(6)
        SRased.Visible = Users_EmpChk(6)
    End Sub


    ''' <summary>
    ''' Sets Ok to True when no ACC_B row uses the code in SCode or when the only match is the
    ''' current record. For example, with NumRec = 0 and the code already on row 7, Ok becomes
    ''' False. The same test runs on the reader for the active database type; with any other type Ok
    ''' keeps its previous value.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [ACC_B] Where [Code] = '" & SqlText(SCode.Text) & "'"
            GDR = GSQLCmd.ExecuteReader
            ' Read is called before HasRows, so when a row exists the reader is positioned on it
            ' and Number can be compared.
            GDR.Read()
            If GDR.HasRows = False Then
                Ok = True
            Else
                If GDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf GDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
        Else
            If DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select [Number] From [ACC_B] Where [Code] = '" & SqlText(SCode.Text) & "'"
                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()
                If AccessDR.HasRows = False Then
                    Ok = True
                Else
                    If AccessDR.Item("Number") = NumRec Then
                        Ok = True
                    ElseIf AccessDR.Item("Number") <> NumRec Then
                        Ok = False
                    End If
                End If
                AccessDR.Close()
            Else
                If DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Number From ACC_B Where Code = '" & SqlText(SCode.Text) & "'"
                    MyDR = MySQLCmd.ExecuteReader()
                    MyDR.Read()
                    If MyDR.HasRows = False Then
                        Ok = True
                    Else
                        If MyDR.Item("Number") = NumRec Then
                            Ok = True
                        ElseIf MyDR.Item("Number") <> NumRec Then
                            Ok = False
                        End If
                    End If
                    MyDR.Close()
                End If
            End If
        End If
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        Dim TSP As String = ""
        ' Open_Net and Close_Net bracket the whole save, including the Is_Older check and every
        ' Data_UpDate call.
        Open_Net()
        ' A blank code is replaced by a generated one before validation, so the duplicate check
        ' always runs against a real code.
        If SCode.Text.Trim = "" Then SCode.Text = Read_SCode("", "موظف", "", "", True, "ACC_B")
        If SName.Text.Trim = "" Then
            MsgBox("أدخل إسم الموظف أولاً", MsgBoxStyle.Exclamation, STitle)
            SName.Focus() : Ok = False
        Else
            If SMoney.Text = "" Then
                MsgBox("أدخل العملة المعتمدة أولاً", MsgBoxStyle.Exclamation, STitle)
                SMoney.Focus() : Ok = False
            Else
                ' The duplicate check runs before any empty rows are added, so a rejected code
                ' leaves no new rows behind.
                Is_Older()
                If Ok Then
                    ' A new card gets an empty ACC_B row, and a card with no Employee row gets an
                    ' empty one; the two updates below fill them by NumRec and NumQ.
                    If NumRec = 0 Then NumRec = Add_Rec_Empty(19, "ACC_B")
                    If NumQ = 0 Then NumQ = Add_Rec_Empty(21, "Employee")
                    ' Turns the option buttons back into Mos, the inverse of the mapping in
                    ' Fill_Card.
                    If Option1.Checked Then Mos = 0
                    If Option2.Checked Then Mos = 1
                    If Option3.Checked Then Mos = 2
                    If E_Text09.Checked Then TSP = "X" Else TSP = ""
                    ' The ACC_B row is saved with Allow = 1, which puts it in the default
                    ' navigation query in FillDataSetAndView. Dates are written in the S_Date
                    ' storage format.
                    Data_UpDate("ACC_B", "[Mos] = " & Mos & ", [Allow] = 1," & _
                                "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text) & "', [NoName] = " & Change_To_String(False) & ", [SNoName] = 'فرعي', [SNoNameE] = 'Part', [Rased] = " & Val(Rased.Text) & _
                                ", [SRased] = '" & SqlText(SRased.Text) & "', [SRasedE] = '" & SqlText(To_English(SRased.Text)) & "', [FRased] = " & Val(FRased.Text) & _
                                ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [Note] = '" & SqlText(Note.Text) & "', [Phone1] = '" & SqlText(Phone1.Text) & "', [Phone2] = '" & SqlText(Phone2.Text) & "', [Phone3] = '" & SqlText(Phone3.Text) & _
                                "', [SP] = " & Change_To_String(SP.Checked) & ", [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                    ' The Employee row is always saved with Mos = 0, the filter that Load uses
                    ' when it reads job type and nationality suggestions. SName and Note are
                    ' copied into NameA and Notes, so both tables hold the same values.
                    Data_UpDate("Employee", "[Mos] = 0, [Code] = '" & SqlText(SCode.Text) & "', [NameA] = '" & SqlText(SName.Text) & "', [NameE] = '" & SqlText(E_NameE.Text) & "', [Salary] = " & Val(E_Salary.Text) & _
                                ", [JobType] = '" & SqlText(E_JobType.Text) & "', [Nationality] = '" & SqlText(E_Nationality.Text) & "', [PassportNo] = '" & SqlText(E_PassportNo.Text) & _
                                "', [IDNumber] = '" & SqlText(E_IDNumber.Text) & "', [ResidentFileNo] = '" & SqlText(E_ResidentFileNo.Text) & "', [JoiningDate] = '" & Format(E_JoiningDate.Value, S_Date) & _
                                "', [LeavingDate] = '" & Format(E_LeavingDate.Value, S_Date) & "', [PassportIssueDate] = '" & Format(E_PassportIssueDate.Value, S_Date) & _
                                "', [PassportExpiryDate] = '" & Format(E_PassportExpiryDate.Value, S_Date) & "', [ResidentIssueDate] = '" & Format(E_ResidentIssueDate.Value, S_Date) & _
                                "', [ResidentExpiryDate] = '" & Format(E_ResidentExpiryDate.Value, S_Date) & "', [IDIssueDate] = '" & Format(E_IDIssueDate.Value, S_Date) & _
                                "', [IDExpiryDate] = '" & Format(E_IDExpiryDate.Value, S_Date) & "', [Notes] = '" & SqlText(Note.Text) & "', [Text01] = '" & SqlText(E_Text01.Text) & "', [Text02] = '" & SqlText(E_Text02.Text) & _
                                "', [Text03] = '" & SqlText(E_Text03.Text) & "', [Text04] = '" & SqlText(E_Text04.Text) & "', [Text05] = '" & SqlText(E_Text05.Text) & "', [Text06] = '" & SqlText(E_Text06.Text) & _
                                "', [Text07] = '" & SqlText(E_Text07.Text) & "', [Text08] = '" & SqlText(E_Text08.Text) & "', [Text09] = '" & TSP & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                                " Where [Number] = " & NumQ)
                    Is_Save(23) = True

                    ' Only a card that already existed can have linked rows. Each of these updates
                    ' copies the possibly changed code and name into rows whose NCustomer equals
                    ' NumRec and whose CCode is not empty.
                    If Not LCode = "" Then
                        Data_UpDate("ACC_E", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                        Data_UpDate("ACC_K", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)

                        Data_UpDate("Stock_F", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                        Data_UpDate("Stock_L", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)

                        Data_UpDate("Emp_A", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                        Data_UpDate("Emp_C", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    End If

                    ' Recording the saved code in LCode means later saves of this card also update
                    ' the linked rows.
                    SCode.Focus() : LCode = SCode.Text : Majed()
                Else
                    ' On a duplicate, a fresh code is generated and Ok stays False, so the user
                    ' must press Save again; the caller does not continue.
                    MsgBox("رمز الموظف المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
                    SCode.Text = Read_SCode("", "موظف", "", "", True, "ACC_B")
                    SCode.Focus() : Ok = False
                End If
            End If
        End If
        Close_Net()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True so that answering No, or having no save prompt at all, still resets the
        ' card. Only a save attempt that fails leaves the card as it is.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' T_NumRec receives the MsgBox result: 2 is Cancel, which aborts, and 6 is Yes, which
            ' saves first.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
        End If
        If Ok Then
            New_Edit(23) = True
            ' The current job type is passed on in tCodeR before the card is cleared.
            tCodeR = E_JobType.Text
            ' NumRec = 0 makes Fill_Card build a blank new card with a generated code.
            NumRec = 0
            Fill_Card()
            SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMove.Click
        Dim NewFrm As New FrmEAA2
        ' The target form receives the card's code through the shared tCode. Users_Check(10)
        ' decides whether it opens modeless or modal.
        tCode = SCode.Text
        If Users_Check(10) Then NewFrm.Show(Me) Else NewFrm.ShowDialog(Me)
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) Then
            ' Cancel keeps the form open. Yes saves first, and the form closes only if that save
            ' left Ok True. No closes without saving.
            T_NumRec = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = 2 Then Exit Sub
            Ok = True : Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmENA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Esc, F9 and F10 each focus the matching button and send Enter to press it, so the
        ' button's enabled state and prompts apply exactly as for a click.
        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        Else
            If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
                CmdNew.Focus() : SendKeys.Send("{Enter}")
            Else
                If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
                    CmdSave.Focus() : SendKeys.Send("{Enter}")
                End If
            End If
        End If
    End Sub


    Private Sub FrmENA1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Read_Text_where(E_JobType, "Employee", "JobType", " Where Mos = 0")
        Read_Text_where(E_Nationality, "Employee", "Nationality", " Where Mos = 0")
        Read_Money(SMoney, RMoney, SolM)
        Read_Text(E_Text01, "Emp_S", "Shift")
        Read_Text(E_Text02, "Emp_S", "Shift")
        Read_Text(E_Text03, "Emp_S", "Shift")
        Read_Text(E_Text04, "Emp_S", "Shift")
        Read_Text(E_Text05, "Emp_S", "Shift")
        Read_Text(E_Text06, "Emp_S", "Shift")
        Read_Text(E_Text07, "Emp_S", "Shift")

        E_Text01.Items.Add("")
        E_Text02.Items.Add("")
        E_Text03.Items.Add("")
        E_Text04.Items.Add("")
        E_Text05.Items.Add("")
        E_Text06.Items.Add("")
        E_Text07.Items.Add("")


        NumRec = T_NumRec : Fill_Card()
        FillDataSetAndView()
        ShowPosition()
    End Sub

    Private Sub SP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SP.CheckedChanged
        E_LeavingDate.Enabled = SP.Checked
    End Sub

    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged
        E_Text09.Visible = Option1.Checked
    End Sub

    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        RMoney.SelectedIndex = SMoney.SelectedIndex : SolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Option2.KeyDown, Option1.KeyDown, SCode.KeyDown, SMoney.KeyDown, SP.KeyDown, E_PassportNo.KeyDown, E_Salary.KeyDown, E_NameE.KeyDown, E_JobType.KeyDown, Phone3.KeyDown _
    , E_LeavingDate.KeyDown, E_JoiningDate.KeyDown, E_Nationality.KeyDown, E_ResidentFileNo.KeyDown, E_IDNumber.KeyDown, E_IDIssueDate.KeyDown, E_IDExpiryDate.KeyDown, E_ResidentIssueDate.KeyDown, E_ResidentExpiryDate.KeyDown, E_PassportIssueDate.KeyDown, E_PassportExpiryDate.KeyDown, _
    E_Text01.KeyDown, E_Text02.KeyDown, E_Text03.KeyDown, E_Text04.KeyDown, E_Text05.KeyDown, E_Text06.KeyDown, E_Text07.KeyDown, E_Text08.KeyDown, Option3.KeyDown, Phone2.KeyDown, Phone1.KeyDown, SName.KeyDown
        ' Enter moves to the next control in tab order for every field listed in Handles.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub


    Private Sub FRased_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Phone3.KeyPress, Phone2.KeyPress, E_Text08.KeyPress, E_Salary.KeyPress, FRased.KeyPress
        ' Accepts backspace (8), minus (45), period (46) and the digits 48 to 57. Because And
        ' binds tighter than Or, the digit range is tested as one group.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then e.Handled = False Else e.Handled = True
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Note.KeyPress, E_ResidentFileNo.KeyPress, E_IDNumber.KeyPress, E_PassportNo.KeyPress, E_NameE.KeyPress, _
                                                                                                                 E_JobType.KeyPress, E_Nationality.KeyPress, Phone1.KeyPress, SName.KeyPress, SCode.KeyPress
        ' Blocks the single quote in these text fields; SqlText still escapes any quote that
        ' reaches S_Save.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub FRased_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FRased.TextChanged
        ' Balance = FRased + Maden - Daen, rounded to Users_Digits. Rased shows its absolute value
        ' and SRased names the side. For example, 100 + 50 - 200 = -50 gives Rased 50 with the
        ' negative label. A result that rounds to 0, such as 0.004 with 2 digits, clears both
        ' fields.
        Rased.Text = Math.Round(Math.Abs(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
        If Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) > 0 Then
            SRased.Text = "مدين"
        Else
            If Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) < 0 Then
                SRased.Text = "دائن"
            Else
                Rased.Text = 0 : SRased.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the navigation list from GSearch(4), or from every ACC_B row with Allow = 1 ordered
    ''' by Code when no search is set. It then selects the current record, falling back to the first
    ''' entry when NumRec is not in the list.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim i As Integer
        Dim N As Integer = 0

        If Not NumRec = 0 Then
            ' Sorted is off so the list keeps the order the query returned instead of sorting the
            ' numbers as text.
            Id_Number.Sorted = False

            If GSearch(4) = "" Then GSearch(4) = "SELECT Number FROM ACC_B Where Allow = 1 Order By Code"
            Read_To_DataSet(GSearch(4), "ACC_B", DS)

            For i = 0 To DS.Tables("ACC_B").Rows.Count - 1
                Id_Number.Items.Add(DS.Tables("ACC_B").Rows(i).Item("Number").ToString)
                If NumRec = DS.Tables("ACC_B").Rows(i).Item("Number").ToString Then
                    N = i
                End If
            Next
            DS.Clear() : Id_Number.SelectedIndex = N
        Else
            ' A new, unsaved card has no place in the list, so the navigation panel is hidden.
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    Private Sub ShowPosition()
        ' The position is 1-based for display, for example index 2 of 10 shows "3  Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Id_Number.SelectedIndex = 0 : ShowPosition()
        ' Each Move button selects an entry, updates the position text and reloads the card, using
        ' the selected number as NumRec.
        NumRec = Id_Number.Text : Fill_Card()
    End Sub
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' Previous and Next check the bounds first, so they do nothing at the first or last entry.
        If Id_Number.SelectedIndex > 0 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1 : ShowPosition()
            NumRec = Id_Number.Text : Fill_Card()
        End If
    End Sub
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1 : ShowPosition()
            NumRec = Id_Number.Text : Fill_Card()
        End If
    End Sub
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Id_Number.SelectedIndex = Id_Number.Items.Count - 1 : ShowPosition()
        NumRec = Id_Number.Text : Fill_Card()
    End Sub
End Class
