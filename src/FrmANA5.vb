''' <summary>
''' Shows one ACC_B row as an editable customer card, saves it back, and steps through a list of row
''' numbers. Load fills the lookup lists, takes NumRec from T_NumRec, calls Fill_Card and then
''' builds the navigation list; each move button sets NumRec from Id_Number and calls Fill_Card
''' again. S_Save validates the fields, checks the code with Is_Older, adds an empty row when NumRec
''' is 0, then writes every field and copies the code and name into other tables. The field Ok is
''' shared: S_Save and Is_Older set it, and CmdNew and CmdExit read it to decide whether to go on.
''' Fill_Card also leaves Mos, LCode and LNoName set from the loaded row, and S_Save relies on them.
''' </summary>
Public Class FrmANA5
    ''' <summary>
    ''' Shared by Fill_Card and FillDataSetAndView; each of them clears it after copying out what it
    ''' needs.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' NumRec 0 marks a card with no row yet. LNoName keeps the NoName value as loaded, so S_Save
    ''' can compare it with the option chosen now.
    ''' </summary>
    Dim Mos As Byte = 1, NumRec As Long = 0, Ok As Boolean, LNoName As Boolean
    ''' <summary>
    ''' Hidden lists filled by Read_Money together with SMoney and kept at the same index as SMoney;
    ''' RMoney.Text is saved into the [RMoney] column.
    ''' </summary>
    Dim RMoney As New ListBox, SolM As New ListBox
    ''' <summary>
    ''' Id_Number holds the row numbers used for navigation. LCode is the code as last loaded or
    ''' saved, and stays empty for a card that has never been saved.
    ''' </summary>
    Dim Id_Number As New ListBox, LCode As String, SNoName As String

    ''' <summary>
    ''' Doubles each apostrophe so the value stays inside a quoted SQL literal, e.g. O'Hara becomes
    ''' O''Hara.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Clears the card, then loads row NumRec. When no row matches, it prepares a new child card
    ''' under tCodeR and proposes a code for it. Under On Error Resume Next a failing step is
    ''' skipped and the next one runs. Setting SCode, SName or CodeR fires SCode_TextChanged, which
    ''' recomputes NameR, Mos and the title.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        ' With MR False the parent fields and currency stay as they are, so CmdNew starts a
        ' sibling under the same parent.
        If MR = True Then
            CodeR.Text = ""
            NameR.Text = ""
            Option1.Checked = False
            Option2.Checked = True
            SMoney.Text = Users_Money
            KindR.Text = "0"
        End If
        SCode.Text = ""
        SName.Text = ""
        Mos = 1
        Identity.Text = ""
        Fax.Text = ""
        FRased.Text = 0
        Note.Text = ""
        Nationality.Text = ""
        LCode = ""
        LNoName = False
        SRased.Text = ""
        Maden.Text = 0
        Daen.Text = 0
        Rased.Text = 0
        Addr1.Text = ""
        Addr2.Text = ""
        Addr3.Text = ""
        Addr4.Text = ""
        Addr5.Text = ""
        Addr6.Text = ""
        Phone1.Text = ""
        Phone2.Text = ""
        Phone3.Text = ""
        ' A new card has NumRec 0, which normally matches no row and leads to the Else branch.
        Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Number] = " & NumRec, "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Mos = DS.Tables("ACC_B").Rows(0).Item("Mos").ToString
            LCode = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            SName.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            ' The NoName text ("True"/"False") is converted implicitly to Boolean here and in the
            ' test below.
            LNoName = DS.Tables("ACC_B").Rows(0).Item("NoName").ToString
            If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString Then
                Option1.Checked = True
                Option2.Checked = False
            Else
                Option2.Checked = True
                Option1.Checked = False
            End If
            ' Keeps the global tCodeR at this row's parent code, so a later new card or an
            ' empty-code save uses the same parent.
            tCodeR = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString
            NameR.Text = DS.Tables("ACC_B").Rows(0).Item("NameR").ToString
            CodeR.Text = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString
            SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
            Maden.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString
            Daen.Text = DS.Tables("ACC_B").Rows(0).Item("Daen").ToString
            Rased.Text = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString
            FRased.Text = DS.Tables("ACC_B").Rows(0).Item("FRased").ToString
            SRased.Text = DS.Tables("ACC_B").Rows(0).Item("SRased").ToString
            Note.Text = DS.Tables("ACC_B").Rows(0).Item("Note").ToString
            Nationality.Text = DS.Tables("ACC_B").Rows(0).Item("Nationality").ToString
            Identity.Text = DS.Tables("ACC_B").Rows(0).Item("Identity").ToString
            Phone1.Text = DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString
            Phone2.Text = DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString
            Phone3.Text = DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString
            Fax.Text = DS.Tables("ACC_B").Rows(0).Item("Fax").ToString
            KindR.Text = DS.Tables("ACC_B").Rows(0).Item("KindR").ToString
            Addr1.Text = DS.Tables("ACC_B").Rows(0).Item("Addr1").ToString
            Addr2.Text = DS.Tables("ACC_B").Rows(0).Item("Addr2").ToString
            Addr3.Text = DS.Tables("ACC_B").Rows(0).Item("Addr3").ToString
            Addr4.Text = DS.Tables("ACC_B").Rows(0).Item("Addr4").ToString
            Addr5.Text = DS.Tables("ACC_B").Rows(0).Item("Addr5").ToString
            Addr6.Text = DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString
            ' If LastDate does not parse, CDate raises and the title is left unchanged, because
            ' errors are skipped.
            Me.Text = "بطاقة الزبون - المستوى " & Mos & " / " & DS.Tables("ACC_B").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_B").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            ' Mos was reset to 1 above, so a new card starts at level 2. Setting SCode below fires
            ' SCode_TextChanged, which may set Mos again from the parent row.
            CodeR.Text = tCodeR
            Mos += 1
            SCode.Text = Read_SCode(tCodeR, "", SMoney.Text, "", Option1.Checked, "ACC_B")
        End If
        DS.Clear()
        Call Majed()
    End Sub

    ''' <summary>
    ''' Sets the buttons from the user's permission checks. Moving is offered only once the card has
    ''' a row number, and the four balance fields are shown only when Users_CheckL(6) allows it.
    ''' </summary>
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(1)
        CmdNew.Enabled = Users_CheckL(3)
        If NumRec > 0 Then
            CmdMove.Enabled = Users_CheckL(153)
        Else
            CmdMove.Enabled = False
        End If
        Maden.Visible = Users_CheckL(6)
        Daen.Visible = Users_CheckL(6)
        Rased.Visible = Users_CheckL(6)
        SRased.Visible = Users_CheckL(6)
    End Sub

    ''' <summary>
    ''' Ok is True when the code is unused or belongs to this record. For a new card NumRec is 0, so
    ''' any existing row makes Ok False. Only the first matching row is read. A failed lookup makes
    ''' Ok False. A DatabaseType other than 0 to 2 leaves Ok unchanged.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] From [ACC_B] Where [Code] = '" & SqlText(SCode.Text) & "'"
            GDR = GSQLCmd.ExecuteReader
            ' Read moves to the first row if there is one; HasRows reports whether the query
            ' returned anything at all.
            GDR.Read()
            If Not GDR.HasRows Then
                Ok = True
            Else
                If GDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf GDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] From [ACC_B] Where [Code] = '" & SqlText(SCode.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Not AccessDR.HasRows Then
                Ok = True
            Else
                If AccessDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number From ACC_B Where Code = '" & SqlText(SCode.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If Not MyDR.HasRows Then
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
        If Err.Number <> 0 Then Ok = False
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        Call Open_Net()
        Dim LBoo As Boolean
        ' An empty code is generated from the parent code, or from tCodeR when no parent is
        ' entered.
        If SCode.Text.Trim = "" And CodeR.Text = "" Then
            SCode.Text = Read_SCode(tCodeR, "", "", "", True, "ACC_B")
        ElseIf SCode.Text.Trim = "" And CodeR.Text <> "" Then
            SCode.Text = Read_SCode(CodeR.Text, "", "", "", True, "ACC_B")
        End If
        ' LBoo becomes True when no row has CodeR equal to LCode, that is, when no child rows
        ' point at the loaded code. It is only used together with LNoName or a non-empty LCode.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM ACC_B Where [CodeR] = '" & SqlText(LCode) & "'"
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            LBoo = Not GDR.HasRows
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM ACC_B Where [CodeR] = '" & SqlText(LCode) & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            LBoo = Not AccessDR.HasRows
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_B Where CodeR = '" & SqlText(LCode) & "'"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            LBoo = Not MyDR.HasRows
            MyDR.Close()
        End If
        ' The checks run in this order. The first one that fails shows a warning, focuses the
        ' field, sets Ok False and writes nothing.
        If SName.Text.Trim = "" Then
            MsgBox("أدخل إسم الزبون أولاً", 48, STitle)
            SName.Focus()
            Ok = False
        ElseIf SMoney.Text = "" Then
            MsgBox("أدخل العملة المعتمدة أولاً", 48, STitle)
            SMoney.Focus()
            Ok = False
        ElseIf Option2.Checked = True And CodeR.Text = "" Then
            MsgBox("لا تستطيع إدخال زبون فرعي دون زبون رئيسي", 48, STitle)
            NameR.Focus()
            Ok = False
        ElseIf CodeR.Text <> "" And NameR.Text = "" Then
            MsgBox("إما الزبون الرئيسي المدخل غير موجود ، أو غير مناسب للزبون الحالي", 48, STitle)
            CodeR.Focus()
            Ok = False
        ElseIf Option2.Checked = True And LBoo = False And LNoName Then
            MsgBox("لا تستطيع تعديل نوع الزبون لوجود زبائن فرعية تابعة له", 48, STitle)
            SName.Focus()
            Ok = False
        ElseIf Option1.Checked = True And LNoName = False And (Val(Maden.Text) <> 0 Or Val(Daen.Text) <> 0) Then
            MsgBox("لا تستطيع تعديل نوع الزبون لوجود حركة حسابية له", 48, STitle)
            SName.Focus()
            Ok = False
        Else
            ' Ok is set by Is_Older from here on, and cleared again if the update below fails.
            Err.Clear()
            ' From here Ok is whatever Is_Older found: True only when the code is unused or
            ' belongs to this row.
            Call Is_Older()
            If Ok Then
                If NumRec = 0 Then
                    ' Add_Rec_Empty returns the new row's number, which the update below then
                    ' fills. NumRec keeps that number even if the update fails, so the next save
                    ' updates this row instead of adding another.
                    NumRec = Add_Rec_Empty(19, "ACC_B")
                End If
                ' A parent whose code changed passes the new code and name to its child rows,
                ' which are found by the old code in LCode.
                If Option1.Checked = True And LBoo = False And LCode <> "" Then
                    Data_UpDate("ACC_B", "[NameR] = '" & SqlText(SName.Text) & "', [CodeR] = '" & SqlText(SCode.Text) & "'", " Where [CodeR] = '" & SqlText(LCode) & "'")
                End If
                If Option1.Checked Then
                    SNoName = "رئيسي"
                End If
                If Option2.Checked Then
                    SNoName = "فرعي"
                End If
                ' Writes every field to row NumRec. NoName comes from Option1, SP is always
                ' written as False, and LastDate is today's date in S_Date format.
                Data_UpDate("ACC_B", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text) & "', [CodeR] = '" & SqlText(CodeR.Text) & "', [NameR] = '" & SqlText(NameR.Text) & "', [Mos] = " & Mos & ", [NoName] = " & Change_To_String(Option1.Checked) & ", [SNoName] = '" & SNoName & "', [SNoNameE] = '" & SqlText(To_English(SNoName)) & "', [Rased] = " & Val(Rased.Text) & ", [SRased] = '" & SqlText(SRased.Text) & "', [SRasedE] = '" & SqlText(To_English(SRased.Text)) & "', [FRased] = " & Val(FRased.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [Note] = '" & SqlText(Note.Text) & "', [Nationality] = '" & SqlText(Nationality.Text) & "', [Phone1] = '" & SqlText(Phone1.Text) & "', [Phone2] = '" & SqlText(Phone2.Text) & "', [Phone3] = '" & SqlText(Phone3.Text) & "', [Fax] = '" & SqlText(Fax.Text) & "', [KindR] = '" & Val(KindR.Text) & "', [Identity] = '" & SqlText(Identity.Text) & "', [Addr1] = '" & SqlText(Addr1.Text) & "', [Addr2] = '" & SqlText(Addr2.Text) & "', [Addr3] = '" & SqlText(Addr3.Text) & "', [Addr4] = '" & SqlText(Addr4.Text) & "', [Addr5] = '" & SqlText(Addr5.Text) & "', [Addr6] = '" & SqlText(Addr6.Text) & "', [SP] = " & Change_To_String(False) & ", [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                ' Err was cleared just before Is_Older, so any error since then, including one in
                ' Add_Rec_Empty or in the child update, counts as a failed save.
                If Err.Number = 0 Then
                    Is_Save(1) = True
                Else
                    Ok = False
                End If
                ' Only for a card that was loaded or saved before: rows in six tables that have
                ' NCustomer = NumRec and a non-empty CCode get the current code and name.
                If LCode <> "" Then
                    Data_UpDate("ACC_E", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    Data_UpDate("ACC_K", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    Data_UpDate("Stock_F", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    Data_UpDate("Stock_L", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    Data_UpDate("Emp_A", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    Data_UpDate("Emp_C", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                End If
                SCode.Focus()
                ' LCode now holds the saved code, so the next save looks up children and
                ' propagates changes using this value.
                LCode = SCode.Text
                Call Majed()
            Else
                MsgBox("رمز الزبون المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", 48, STitle)
                ' The code already belongs to another row, so a fresh one is proposed from the
                ' parent code (or tCodeR) and the user has to save again.
                SCode.Text = Read_SCode(If(CodeR.Text = "", tCodeR, CodeR.Text), "", "", "", True, "ACC_B")
                SCode.Focus()
                Ok = False
            End If
        End If
        Call Close_Net()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok is preset True so that, when no prompt is shown or the user answers No, the new card
        ' opens without saving.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) Then
            ' Style 3 + 32 gives Yes/No/Cancel with a question icon. The answer is stored in
            ' T_NumRec: 2 is Cancel, 6 is Yes, and No simply goes on.
            T_NumRec = MsgBox(LMessage(18), 3 + 32, STitle)
            If T_NumRec = 2 Then
                Exit Sub
            End If
            Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then
                Call S_Save()
            End If
        End If
        ' After a failed save, Ok is False and the current card stays open.
        If Ok Then
            New_Edit(1) = True
            ' The new card inherits the current parent code through tCodeR; NumRec 0 makes
            ' Fill_Card prepare a blank child card.
            tCodeR = CodeR.Text
            NumRec = 0
            Call Fill_Card(False)
            SCode.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Cursor = Cursors.WaitCursor
        Call S_Save()
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMove.Click
        Dim MovN As New FrmAAA7
        ' The current code is handed to FrmAAA7 through the global tCode. Users_Check(10) decides
        ' whether that form opens modeless or modal.
        tCode = SCode.Text
        If Users_Check(10) Then
            MovN.Show(Me)
        Else
            MovN.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' The same save prompt as CmdNew: Cancel stays, No closes without saving, Yes closes only
        ' if S_Save left Ok True.
        If CmdSave.Enabled = True And Users_Check(3) Then
            T_NumRec = MsgBox(LMessage(17), 3 + 32, STitle)
            If T_NumRec = 2 Then
                Exit Sub
            Else
                Ok = True
            End If
            Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then
                Call S_Save()
            End If
            Cursor = Cursors.Default
            If Ok Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmANA5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Each shortcut focuses its button and sends Enter, so the button's Click handler and its
        ' checks run as for a mouse click.
        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmANA5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The lookup lists are filled before Fill_Card so that SMoney and the address lists
        ' already have items when the card is loaded.
        Call Read_Money(SMoney, RMoney, SolM)
        Call Read_Text_Where(Addr1, "ACC_B", "Addr1", " Where Allow = 0")
        Call Read_Text_Where(Addr2, "ACC_B", "Addr2", " Where Allow = 0")
        Call Read_Text_Where(Addr3, "ACC_B", "Addr3", " Where Allow = 0")
        Call Read_Text_Where(Addr4, "ACC_B", "Addr4", " Where Allow = 0")
        Call Read_Text(Nationality, "ACC_B", "Nationality")
        ' The caller passes the row number through T_NumRec; 0 opens a new card.
        NumRec = T_NumRec
        Call Fill_Card(True)
        ' Runs after Fill_Card because both use DS. ShowPosition comes last so it reads the filled
        ' list.
        Call FillDataSetAndView()
        Call ShowPosition()
    End Sub

    ''' <summary>
    ''' Runs when SName, SCode or CodeR changes. CodeR is accepted as parent only if its row exists,
    ''' has NoName True, and SCode is longer than CodeR and starts with it. Example: CodeR "12" with
    ''' SCode "1205" passes, and a parent at Mos 1 gives Mos 2. SCode "12" fails the length test,
    ''' which clears NameR and resets Mos to 1. An empty NameR later makes S_Save reject the save.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SName.TextChanged, SCode.TextChanged, CodeR.TextChanged
        On Error Resume Next
        Dim D As New DataSet, LCodeR As String
        If SCode.Text <> "" And CodeR.Text <> "" Then
            Call Read_To_DataSet("Select * From [ACC_B] Where [Code] = '" & SqlText(CodeR.Text) & "'", "ACC_B", D)
            LCodeR = Mid(SCode.Text, 1, Len(CodeR.Text))
            If D.Tables("ACC_B").Rows.Count > 0 Then
                If D.Tables("ACC_B").Rows(0).Item("Code").ToString = CodeR.Text And D.Tables("ACC_B").Rows(0).Item("NoName").ToString And Len(SCode.Text) > Len(CodeR.Text) And LCodeR = CodeR.Text Then
                    NameR.Text = D.Tables("ACC_B").Rows(0).Item("Name").ToString
                    Mos = Val(D.Tables("ACC_B").Rows(0).Item("Mos").ToString) + 1
                    Me.Text = "بطاقة الزبون - المستوى " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                Else
                    NameR.Text = ""
                    Mos = 1
                    Me.Text = "بطاقة الزبون - المستوى " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                End If
            Else
                NameR.Text = ""
                Mos = 1
                Me.Text = "بطاقة الزبون - المستوى " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
            End If
            D.Clear()
        Else
            NameR.Text = ""
            Mos = 1
            Me.Text = "بطاقة الزبون - المستوى " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
        End If
    End Sub

    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' Keeps the hidden currency lists on the same entry as the visible one.
        RMoney.SelectedIndex = SMoney.SelectedIndex
        SolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, Phone1.KeyDown, Phone2.KeyDown, Phone3.KeyDown, Fax.KeyDown, Addr1.KeyDown, Addr2.KeyDown, Addr3.KeyDown, Addr4.KeyDown, Addr5.KeyDown, Addr6.KeyDown, Identity.KeyDown, Nationality.KeyDown, CodeR.KeyDown, Option1.KeyDown, Option2.KeyDown, SMoney.KeyDown, KindR.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next control, like Tab.
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub FRased_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FRased.KeyPress
        ' Allows only backspace (8), minus (45), point (46) and the digits 48 to 57.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Identity.KeyPress, SName.KeyPress, Note.KeyPress, Phone1.KeyPress, Phone2.KeyPress, Phone3.KeyPress, Fax.KeyPress, SCode.KeyPress, Addr1.KeyPress, Addr2.KeyPress, Addr3.KeyPress, Addr4.KeyPress, Addr5.KeyPress, Addr6.KeyPress, CodeR.KeyPress, Nationality.KeyPress
        ' Apostrophes are refused at input in the text fields.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Rased is the absolute value of FRased + Maden - Daen, rounded to Users_Digits, and SRased
    ''' gets a label from its sign. Example: 100 + 50 - 200 = -50 gives Rased 50 and the second
    ''' label; a total of zero gives Rased 0 and an empty SRased. The values are recomputed only
    ''' when FRased changes.
    ''' </summary>
    Private Sub FRased_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FRased.TextChanged
        Rased.Text = Math.Round(Math.Abs(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
        If Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) > 0 Then
            SRased.Text = "مدين"
        ElseIf Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) < 0 Then
            SRased.Text = "دائن"
        Else
            Rased.Text = 0
            SRased.Text = ""
        End If
    End Sub

#Region "Find & Move"

    ''' <summary>
    ''' Only an existing card gets the navigation list. GSearch(2) is used if already set, otherwise
    ''' all rows with Allow = 0 in code order. If NumRec is not in the list, B stays 0 and the first
    ''' entry is selected. A new card hides the navigation panel.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim I As Integer = 0, B As Integer = 0
        If NumRec <> 0 Then
            'Fill Number From DB
            Id_Number.Sorted = False
            If GSearch(2) = "" Then
                GSearch(2) = "SELECT Number FROM ACC_B Where Allow = 0 Order By Code"
            End If
            Call Read_To_DataSet(GSearch(2), "ACC_B", DS)
            For I = 0 To DS.Tables("ACC_B").Rows.Count - 1
                Id_Number.Items.Add(DS.Tables("ACC_B").Rows(I).Item("Number").ToString)
                If NumRec = DS.Tables("ACC_B").Rows(I).Item("Number").ToString Then
                    B = I
                End If
            Next I
            DS.Clear()
            Id_Number.SelectedIndex = B
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' Shows a one-based position, e.g. index 4 of 10 items gives "5  Of  10".
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Id_Number.SelectedIndex = 0
        Call ShowPosition()
        ' Id_Number.Text is the selected row number, converted to Long for NumRec before the card
        ' is reloaded.
        NumRec = Id_Number.Text
        Call Fill_Card(True)
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' The bounds test leaves the card unchanged at the first entry; MoveNext does the same at
        ' the last.
        If Id_Number.SelectedIndex > 0 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
            Call ShowPosition()
            NumRec = Id_Number.Text
            Call Fill_Card(True)
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
            Call ShowPosition()
            NumRec = Id_Number.Text
            Call Fill_Card(True)
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        ' Selects the last entry, reloads the card from it and updates the position text.
        Id_Number.SelectedIndex = Id_Number.Items.Count - 1
        Call ShowPosition()
        NumRec = Id_Number.Text
        Call Fill_Card(True)
    End Sub

#End Region

End Class
