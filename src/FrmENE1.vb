''' <summary>
''' Shows one employee as an account card and lets the user create, edit and step through such
''' cards. Fill_Card resets every control, then loads the ACC_B account row selected by NumRec and
''' the Employee row that shares its code. S_Save writes the screen back to both tables; when an
''' existing card's code or name changes, it also copies them into six linked tables. NumRec, NumQ,
''' LCode and Ok are the shared state: NumRec of 0 means a new card, and Ok carries the save result
''' back to the New and Exit handlers. Navigation walks a hidden list of ACC_B numbers filled once
''' at load.
''' </summary>
Public Class FrmENE1
    ''' <summary>
    ''' Scratch DataSet reused by every query in the form; it is cleared after each load so the next
    ''' read starts empty.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Account type written to ACC_B.Mos: 0, 1 or 2 for Option1, Option2 or Option3. It starts at
    ''' 2, the same as the Option3 default in Fill_Card.
    ''' </summary>
    Dim Mos As Byte = 2
    ''' <summary>
    ''' NumRec is the ACC_B row number on screen (0 while the card is new) and NumQ is the matching
    ''' Employee row number. Ok is set by Is_Older and S_Save and read afterwards by the New and
    ''' Exit handlers.
    ''' </summary>
    Dim NumRec, NumQ As Long, Ok As Boolean = False
    ''' <summary>
    ''' Hidden list that runs parallel to SMoney; SMoney_SelectedIndexChanged keeps its selected
    ''' index equal to SMoney's, and its text is saved as ACC_B.RMoney.
    ''' </summary>
    Dim RMoney As New ListBox
    ''' <summary>
    ''' Second hidden list kept index-aligned with SMoney in the same way.
    ''' </summary>
    Dim SolM As New ListBox
    ''' <summary>
    ''' Code the card had when it was loaded or last saved. A non-empty value marks an existing
    ''' card, so S_Save pushes the new code and name into the linked tables.
    ''' </summary>
    Dim LCode As String = ""
    ''' <summary>
    ''' Hidden list of ACC_B numbers in browse order; its selected index is the navigation position.
    ''' </summary>
    Dim Id_Number As New ListBox

    ''' <summary>
    ''' Prepares text for embedding inside a quoted SQL literal by doubling each single quote, e.g.
    ''' O'Neil becomes O''Neil; on MySql each backslash is also doubled. Every string built into a
    ''' query in this form passes through it.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Value = Replace(Value, "'", "''")
        If DatabaseType = DatabaseTypes.MySql Then Value = Replace(Value, "\", "\\")
        Return Value
    End Function

    ''' <summary>
    ''' Under On Error Resume Next a failing statement is skipped. If no Employee row matches,
    ''' Rows(0) fails and NumQ keeps the 0 set above, so the next save creates an Employee row.
    ''' Likewise, an empty date column fails to convert and leaves that picker at today's date.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next

        ' Every control is reset first so that nothing from the previous card survives when the
        ' new one is missing a field or the record does not exist.
        SCode.Text = ""
        SName.Text = ""
        LCode = ""
        NumQ = 0

        Phone1.Text = ""
        Option1.Checked = False
        Option2.Checked = False
        Option3.Checked = True
        SP.Checked = False
        FRased.Text = 0
        SMoney.Text = Users_Money
        Note.Text = ""
        Phone2.Text = 8
        Maden.Text = 0
        Daen.Text = 0
        Rased.Text = 0
        SRasedE.Text = ""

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

        ' The account is found by row number, and the employee details are then found through the
        ' account's code, so the two rows are linked only by Code.
        Read_To_DataSet("SELECT * FROM ACC_B Where [Number] = " & NumRec, "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            LCode = DS.Tables("ACC_B").Rows(0)("Code").ToString

            Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & SqlText(LCode) & "'", "Employee", DS)
            NumQ = DS.Tables("Employee").Rows(0)("Number").ToString

            SCode.Text = DS.Tables("ACC_B").Rows(0)("Code").ToString
            SName.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString

            Phone1.Text = DS.Tables("ACC_B").Rows(0)("Phone1").ToString
            Phone2.Text = DS.Tables("ACC_B").Rows(0)("Phone2").ToString
            Phone3.Text = DS.Tables("ACC_B").Rows(0)("Phone3").ToString

            ' Mos 0, 1 and 2 select Option1, Option2 and Option3. Any other value leaves the
            ' Option3 default from the reset.
            If Val(DS.Tables("ACC_B").Rows(0)("Mos").ToString) = 0 Then
                Option1.Checked = True
                Option2.Checked = False
                Option3.Checked = False
            ElseIf Val(DS.Tables("ACC_B").Rows(0)("Mos").ToString) = 1 Then
                Option1.Checked = False
                Option2.Checked = True
                Option3.Checked = False
            ElseIf Val(DS.Tables("ACC_B").Rows(0)("Mos").ToString) = 2 Then
                Option1.Checked = False
                Option2.Checked = False
                Option3.Checked = True
            End If
            SMoney.Text = DS.Tables("ACC_B").Rows(0)("Money").ToString

            Maden.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
            Daen.Text = DS.Tables("ACC_B").Rows(0)("Daen").ToString
            Rased.Text = DS.Tables("ACC_B").Rows(0)("Rased").ToString
            FRased.Text = DS.Tables("ACC_B").Rows(0)("FRased").ToString
            SRasedE.Text = DS.Tables("ACC_B").Rows(0)("SRasedE").ToString

            Note.Text = DS.Tables("ACC_B").Rows(0)("Note").ToString

            ' The stored value is converted from its text form to Boolean.
            SP.Checked = DS.Tables("ACC_B").Rows(0)("SP").ToString

            E_Text01.Text = DS.Tables("Employee").Rows(0)("Text01").ToString
            E_Text02.Text = DS.Tables("Employee").Rows(0)("Text02").ToString
            E_Text03.Text = DS.Tables("Employee").Rows(0)("Text03").ToString
            E_Text04.Text = DS.Tables("Employee").Rows(0)("Text04").ToString
            E_Text05.Text = DS.Tables("Employee").Rows(0)("Text05").ToString
            E_Text06.Text = DS.Tables("Employee").Rows(0)("Text06").ToString
            E_Text07.Text = DS.Tables("Employee").Rows(0)("Text07").ToString

            E_Text08.Text = DS.Tables("Employee").Rows(0)("Text08").ToString
            ' Text09 is treated as a flag: any non-empty value ticks the box, matching S_Save,
            ' which writes "X" or "".
            If DS.Tables("Employee").Rows(0)("Text09").ToString = "" Then
                E_Text09.Checked = False
            Else
                E_Text09.Checked = True
            End If

            E_NameE.Text = DS.Tables("Employee").Rows(0)("NameE").ToString
            E_Salary.Text = DS.Tables("Employee").Rows(0)("Salary").ToString
            E_JobType.Text = DS.Tables("Employee").Rows(0)("JobType").ToString
            E_Nationality.Text = DS.Tables("Employee").Rows(0)("Nationality").ToString

            E_PassportNo.Text = DS.Tables("Employee").Rows(0)("PassportNo").ToString
            E_IDNumber.Text = DS.Tables("Employee").Rows(0)("IDNumber").ToString
            E_ResidentFileNo.Text = DS.Tables("Employee").Rows(0)("ResidentFileNo").ToString

            E_JoiningDate.Value = DS.Tables("Employee").Rows(0)("JoiningDate").ToString
            E_LeavingDate.Value = DS.Tables("Employee").Rows(0)("LeavingDate").ToString

            E_PassportIssueDate.Value = DS.Tables("Employee").Rows(0)("PassportIssueDate").ToString
            E_PassportExpiryDate.Value = DS.Tables("Employee").Rows(0)("PassportExpiryDate").ToString

            E_ResidentIssueDate.Value = DS.Tables("Employee").Rows(0)("ResidentIssueDate").ToString
            E_ResidentExpiryDate.Value = DS.Tables("Employee").Rows(0)("ResidentExpiryDate").ToString

            E_IDIssueDate.Value = DS.Tables("Employee").Rows(0)("IDIssueDate").ToString
            E_IDExpiryDate.Value = DS.Tables("Employee").Rows(0)("IDExpiryDate").ToString

            ' The caption shows who last saved the card and when, with the date formatted by
            ' R_Date.
            Text = "Employee Card / " & DS.Tables("ACC_B").Rows(0)("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_B").Rows(0)("LastDate").ToString), R_Date)
        Else
            ' No ACC_B row matches NumRec, so the card is new; a fresh code is generated from a
            ' fixed Arabic label and the default currency placed in SMoney above.
            Text = "Employee Card / " & Users_UserName & " - New"
            SCode.Text = Read_SCode("", "موظف", SMoney.Text, "", True, "ACC_B")
        End If
        ' Only the rows are cleared; the form reuses DS for every later query.
        DS.Clear()

        Majed()
    End Sub

    ''' <summary>
    ''' Applies permissions to the buttons and balance fields. It runs after every load and save
    ''' because the Move button depends on whether NumRec refers to a saved record.
    ''' </summary>
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(23)
        CmdNew.Enabled = Users_EmpChk(3)

        ' Moving only makes sense for a saved card, so a new card (NumRec 0) always disables it.
        If NumRec > 0 Then
            CmdMove.Enabled = Users_EmpChk(11)
        Else
            CmdMove.Enabled = False
        End If

        Maden.Visible = Users_EmpChk(6)
        Daen.Visible = Users_EmpChk(6)
        Rased.Visible = Users_EmpChk(6)
        SRasedE.Visible = Users_EmpChk(6)
    End Sub

    ''' <summary>
    ''' Sets Ok to True when the code in SCode is unused or belongs to the card on screen, and to
    ''' False when another ACC_B row owns it. For example, while editing row 7, code E001 held by
    ''' row 7 passes, but one held by row 9 fails. Only the first returned row is compared. The same
    ''' check is repeated for each of the three database engines.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [ACC_B] Where [Code] = '" & SqlText(SCode.Text) & "'"
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            If GDR.HasRows = False Then
                Ok = True
            Else
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [ACC_B] Where [Code] = '" & SqlText(SCode.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows = False Then
                Ok = True
            Else
                If AccessDR("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number From ACC_B Where Code = '" & SqlText(SCode.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If MyDR.HasRows = False Then
                Ok = True
            Else
                If MyDR("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()
        End If
    End Sub

    ''' <summary>
    ''' Validates the card, checks that the code is unique, creates empty ACC_B and Employee rows
    ''' when needed, then updates both, and finally renames references in the linked tables. Ok
    ''' tells the caller whether the save went through; each validation failure sets it to False.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next

        Dim StrM As String = ""

        Call Open_Net()

        ' A blank code is replaced by a generated one before validation, so an empty code never
        ' reaches the uniqueness check.
        If SCode.Text.Trim = "" Then SCode.Text = Read_SCode("", "موظف", "", "", True, "ACC_B")

        If SName.Text.Trim = "" Then
            Call MsgBox("Type employee name !", MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = False
        ElseIf SMoney.Text = "" Then
            Call MsgBox("Type the currency name !", MsgBoxStyle.Exclamation, STitle)
            SMoney.Focus()
            Ok = False
        Else
            Call Is_Older()
            If Ok = True Then

                ' A new card gets its rows by first inserting empty records and then updating them
                ' through the same UPDATE statements used for edits; the returned numbers become
                ' NumRec and NumQ.
                If NumRec = 0 Then
                    NumRec = Add_Rec_Empty(19, "ACC_B")
                End If
                ' NumQ can be 0 for an existing account whose Employee row was missing, so this
                ' runs on edits as well as on new cards.
                If NumQ = 0 Then
                    NumQ = Add_Rec_Empty(21, "Employee")
                End If

                If Option1.Checked = True Then
                    Mos = 0
                End If
                If Option2.Checked = True Then
                    Mos = 1
                End If
                If Option3.Checked = True Then
                    Mos = 2
                End If

                If E_Text09.Checked = True Then
                    StrM = "X"
                Else
                    StrM = ""
                End If

                'Update ACC_B
                Call Data_UpDate("ACC_B", "[Mos] = " & Mos & ", [Allow] = 1," _
                                 & "[Code] = '" & SqlText(SCode.Text) _
                                 & "', [Name] = '" & SqlText(SName.Text) _
                                 & "', [NoName] = " & Change_To_String(False) _
                                 & ", [SNoName] = 'فرعي'" _
                                 & ", [SNoNameE] = 'Part'" _
                                 & ", [Rased] = " & Val(Rased.Text) _
                                 & ", [SRasedE] = '" & SqlText(SRasedE.Text) _
                                 & "', [SRased] = '" & SqlText(If(SRasedE.Text = "Credit", "دائن", To_Arabic(SRasedE.Text))) _
                                 & "', [FRased] = " & Val(FRased.Text) _
                                 & ", [Money] = '" & SqlText(SMoney.Text) _
                                 & "', [RMoney] = '" & SqlText(RMoney.Text) _
                                 & "', [Note] = '" & SqlText(Note.Text) _
                                 & "', [Phone1] = '" & SqlText(Phone1.Text) _
                                 & "', [Phone2] = '" & SqlText(Phone2.Text) _
                                 & "', [Phone3] = '" & SqlText(Phone3.Text) _
                                 & "', [SP] = " & Change_To_String(SP.Checked) _
                                 & ", [UserName] = '" & SqlText(Users_UserName) _
                                 & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

                'Update Employee
                Call Data_UpDate("Employee", "[Mos] = 0, [Code] = '" & SqlText(SCode.Text) _
                                 & "', [NameA] = '" & SqlText(SName.Text) _
                                 & "', [NameE] = '" & SqlText(E_NameE.Text) _
                                 & "', [Salary] = " & Val(E_Salary.Text) _
                                 & ", [JobType] = '" & SqlText(E_JobType.Text) _
                                 & "', [Nationality] = '" & SqlText(E_Nationality.Text) _
                                 & "', [PassportNo] = '" & SqlText(E_PassportNo.Text) _
                                 & "', [IDNumber] = '" & SqlText(E_IDNumber.Text) _
                                 & "', [ResidentFileNo] = '" & SqlText(E_ResidentFileNo.Text) _
                                 & "', [JoiningDate] = '" & Format(E_JoiningDate.Value, S_Date) _
                                 & "', [LeavingDate] = '" & Format(E_LeavingDate.Value, S_Date) _
                                 & "', [PassportIssueDate] = '" & Format(E_PassportIssueDate.Value, S_Date) _
                                 & "', [PassportExpiryDate] = '" & Format(E_PassportExpiryDate.Value, S_Date) _
                                 & "', [ResidentIssueDate] = '" & Format(E_ResidentIssueDate.Value, S_Date) _
                                 & "', [ResidentExpiryDate] = '" & Format(E_ResidentExpiryDate.Value, S_Date) _
                                 & "', [IDIssueDate] = '" & Format(E_IDIssueDate.Value, S_Date) _
                                 & "', [IDExpiryDate] = '" & Format(E_IDExpiryDate.Value, S_Date) _
                                 & "', [Notes] = '" & SqlText(Note.Text) _
                                 & "', [Text01] = '" & SqlText(E_Text01.Text) _
                                 & "', [Text02] = '" & SqlText(E_Text02.Text) _
                                 & "', [Text03] = '" & SqlText(E_Text03.Text) _
                                 & "', [Text04] = '" & SqlText(E_Text04.Text) _
                                 & "', [Text05] = '" & SqlText(E_Text05.Text) _
                                 & "', [Text06] = '" & SqlText(E_Text06.Text) _
                                 & "', [Text07] = '" & SqlText(E_Text07.Text) _
                                 & "', [Text08] = '" & SqlText(E_Text08.Text) _
                                 & "', [Text09] = '" & StrM _
                                 & "', [UserName] = '" & SqlText(Users_UserName) _
                                 & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)

                'Update Else
                Is_Save(23) = True
                ' Runs only when the card existed before this save. It rewrites CCode and Customer
                ' in every linked row of ACC_E, ACC_K, Stock_F, Stock_L, Emp_A and Emp_C whose
                ' NCustomer is this account number and whose CCode is not blank.
                If LCode <> "" Then
                    Call Data_UpDate("ACC_E", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where " _
                                     & "[CCode] <> '' And " _
                                     & "[NCustomer] = " & NumRec & "")

                    Call Data_UpDate("ACC_K", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where " _
                                     & "[CCode] <> '' And " _
                                     & "[NCustomer] = " & NumRec & "")

                    Call Data_UpDate("Stock_F", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where " _
                                     & "[CCode] <> '' And " _
                                     & "[NCustomer] = " & NumRec & "")

                    Call Data_UpDate("Stock_L", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where " _
                                     & "[CCode] <> '' And " _
                                     & "[NCustomer] = " & NumRec & "")

                    Call Data_UpDate("Emp_A", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where " _
                                     & "[CCode] <> '' And " _
                                     & "[NCustomer] = " & NumRec & "")

                    Call Data_UpDate("Emp_C", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where " _
                                     & "[CCode] <> '' And " _
                                     & "[NCustomer] = " & NumRec & "")


                End If
                ' Recording the saved code in LCode makes the next save treat this card as
                ' existing and propagate any further rename.
                SCode.Focus() : LCode = SCode.Text
                Call Majed()
            Else
                ' Another account already owns the code, so a new one is generated and the user
                ' must press Save again; Ok stays False, so New or Exit does not continue.
                Call MsgBox("Employee code entry already exists, will be changed automatically, save again !", MsgBoxStyle.Exclamation, STitle)
                SCode.Text = Read_SCode("", "موظف", "", "", True, "ACC_B")
                SCode.Focus() : Ok = False
            End If
        End If
        Call Close_Net()
    End Sub

    ''' <summary>
    ''' Ok is primed to True so that the card is cleared when no save prompt appears. In the
    ''' YesNoCancel result, 2 is Cancel (abort), 6 is Yes (save first) and No clears without saving.
    ''' A failed save leaves Ok False and keeps the current card on screen.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = 2 Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then
                Call S_Save()
            End If
        End If

        If Ok = True Then
            New_Edit(23) = True
            ' The current job type is handed to a shared variable before the card is cleared.
            tCodeR = E_JobType.Text
            ' Setting NumRec to 0 before Fill_Card makes the lookup find no row, so the form
            ' switches to a new card with a generated code.
            NumRec = 0 : Call Fill_Card() : SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save() : Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Passes the current code through the shared tCode variable and opens FrmEAE2, modeless or
    ''' modal depending on the user setting.
    ''' </summary>
    Private Sub CmdMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMove.Click
        Dim FrmChickAdd1 As New FrmEAE2()
        tCode = SCode.Text
        If Users_Check(10) Then
            FrmChickAdd1.Show(Me)
        Else
            FrmChickAdd1.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Same prompt pattern as CmdNew: Cancel keeps the form open, Yes saves and closes only if the
    ''' save succeeded, and No closes without saving.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            T_NumRec = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = 2 Then Exit Sub
            Ok = True

            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then
                Call S_Save()
            End If
            Me.Cursor = Cursors.Default
            If Ok = True Then
                Me.Close()
            End If
        Else : Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts press the buttons by focusing them and sending Enter: Esc exits, F9
    ''' starts a new card and F10 saves, each only while that button is enabled.
    ''' </summary>
    Private Sub FrmENE1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub

    ''' <summary>
    ''' Fills the lookup combos before the first card is shown. Job types and nationalities come
    ''' only from Employee rows with Mos 0, which is the Mos value S_Save always writes.
    ''' </summary>
    Private Sub FrmENE1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Read_Text_Where(E_JobType, "Employee", "JobType", " Where Mos = 0")
        Call Read_Text_Where(E_Nationality, "Employee", "Nationality", " Where Mos = 0")

        Call Read_Money(SMoney, RMoney, SolM)

        Call Read_Text(E_Text01, "Emp_S", "Shift")
        Call Read_Text(E_Text02, "Emp_S", "Shift")
        Call Read_Text(E_Text03, "Emp_S", "Shift")
        Call Read_Text(E_Text04, "Emp_S", "Shift")
        Call Read_Text(E_Text05, "Emp_S", "Shift")
        Call Read_Text(E_Text06, "Emp_S", "Shift")
        Call Read_Text(E_Text07, "Emp_S", "Shift")

        ' Each shift combo gets an empty entry so that a shift can be cleared.
        E_Text01.Items.Add("")
        E_Text02.Items.Add("")
        E_Text03.Items.Add("")
        E_Text04.Items.Add("")
        E_Text05.Items.Add("")
        E_Text06.Items.Add("")
        E_Text07.Items.Add("")

        ' T_NumRec carries the record number chosen by the opening form. The navigation list is
        ' built after the card loads because it needs NumRec to find the starting position.
        NumRec = T_NumRec : Call Fill_Card()
        FillDataSetAndView() : ShowPosition()
    End Sub

    ''' <summary>
    ''' The leaving date can be edited only while SP is ticked.
    ''' </summary>
    Private Sub SP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SP.CheckedChanged
        E_LeavingDate.Enabled = SP.Checked
    End Sub

    ''' <summary>
    ''' The Text09 flag box is shown only for the first account type.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged
        E_Text09.Visible = Option1.Checked
    End Sub

    ''' <summary>
    ''' Keeps RMoney and SolM pointing at the same entry as SMoney, since the three lists are filled
    ''' together and are index-aligned.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        RMoney.SelectedIndex = SMoney.SelectedIndex
        SolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    ''' <summary>
    ''' Enter acts like Tab in every data-entry control, moving focus to the next field.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, SMoney.KeyDown, E_NameE.KeyDown, Phone1.KeyDown, Phone2.KeyDown, Phone3.KeyDown, E_JobType.KeyDown, E_Nationality.KeyDown, E_PassportNo.KeyDown, E_IDNumber.KeyDown, E_ResidentFileNo.KeyDown, E_PassportExpiryDate.KeyDown, E_PassportIssueDate.KeyDown, E_ResidentExpiryDate.KeyDown, E_ResidentIssueDate.KeyDown, E_IDExpiryDate.KeyDown, E_IDIssueDate.KeyDown, E_JoiningDate.KeyDown, E_LeavingDate.KeyDown, E_Salary.KeyDown, SP.KeyDown, Option1.KeyDown, Option2.KeyDown, Option3.KeyDown, E_Text01.KeyDown, E_Text02.KeyDown, E_Text03.KeyDown, E_Text04.KeyDown, E_Text05.KeyDown, E_Text06.KeyDown, E_Text07.KeyDown, E_Text08.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' Numeric fields accept only backspace (8), minus (45), the decimal point (46) and digits 48
    ''' to 57; every other key is swallowed.
    ''' </summary>
    Private Sub FRased_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FRased.KeyPress, E_Salary.KeyPress, Phone2.KeyPress, Phone3.KeyPress, E_Text08.KeyPress
        If Asc(e.KeyChar) = 8 _
            Or Asc(e.KeyChar) = 45 _
            Or Asc(e.KeyChar) = 46 _
            Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Apostrophes are blocked while typing in the text fields.
    ''' </summary>
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress, SName.KeyPress, Note.KeyPress, E_JobType.KeyPress, E_Nationality.KeyPress, E_NameE.KeyPress, Phone1.KeyPress, E_ResidentFileNo.KeyPress, E_PassportNo.KeyPress, E_IDNumber.KeyPress
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The balance is FRased plus Maden minus Daen, rounded to Users_Digits. Rased shows its
    ''' absolute value and SRasedE its side. For example, 100 + 50 - 200 gives -50, so Rased is 50
    ''' and SRasedE is Credit; a result of exactly 0 gives 0 with a blank side. It recalculates only
    ''' when FRased changes.
    ''' </summary>
    Private Sub FRased_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FRased.TextChanged
        Rased.Text = Math.Round(Math.Abs(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text)), Users_Digits) : If Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) > 0 Then
            SRasedE.Text = "Debit"
        ElseIf Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) < 0 Then
            SRasedE.Text = "Credit"
        Else : Rased.Text = 0
            SRasedE.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' A new card (NumRec 0) hides the navigation panel and skips loading. Otherwise, every ACC_B
    ''' number from the GSearch(4) query, or from all allowed accounts ordered by code, is added to
    ''' Id_Number, and the current record's position is selected. If NumRec is not in the result,
    ''' the first entry is selected.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next

        Dim I, Rec As Integer : Rec = 0
        If NumRec = 0 Then FlowLayoutPanel1.Visible = False : Exit Sub
        Id_Number.Sorted = False

        If GSearch(4) = "" Then GSearch(4) = "SELECT Number FROM ACC_B Where Allow = 1 Order By Code"
        Read_To_DataSet(GSearch(4), "ACC_B", DS)

        For I = 0 To DS.Tables("ACC_B").Rows.Count - 1
            Id_Number.Items.Add(DS.Tables("ACC_B").Rows(I)("Number").ToString)
            If NumRec = DS.Tables("ACC_B").Rows(I)("Number").ToString Then Rec = I
        Next
        DS.Clear() : Id_Number.SelectedIndex = Rec
    End Sub

    ''' <summary>
    ''' Shows the 1-based position and total, e.g. index 2 of 10 items reads "3  Of  10".
    ''' </summary>
    Private Sub ShowPosition()
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' Each move button selects a position in Id_Number, refreshes the counter, then reloads the
    ''' card from the selected number. Previous and Next do nothing at either end of the list.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Id_Number.SelectedIndex = 0 : Call ShowPosition()
        NumRec = Id_Number.Text : Call Fill_Card()
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        If Id_Number.SelectedIndex > 0 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1 : Call ShowPosition()
            NumRec = Id_Number.Text : Call Fill_Card()
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1 : Call ShowPosition()
            NumRec = Id_Number.Text : Call Fill_Card()
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Id_Number.SelectedIndex = Id_Number.Items.Count - 1 : Call ShowPosition()
        NumRec = Id_Number.Text : Call Fill_Card()
    End Sub

End Class
