' Edits the settings of one user record: it loads a chosen record, lets the user pick a database,
' a folder and account codes, and saves or discards the changes on exit. Loading starts in
' FrmCNA1_Load, which fills the lookups and the user lists and then selects the first user, so
' that the selection handler sets NumRec and calls Read_Card. Each account code box looks up its
' code in table ACC_A through the shared dataset tDS, shows the account name beside it and, for
' boxes 1 to 14, keeps the account number in ListNum. KeyPress filters limit what can be typed
' into the code, amount and free-text boxes.
Partial Public Class FrmCNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' List_Id runs parallel to Users_List, so the same index in List_Id holds the record number of
    ''' the user shown at that position. The number is kept in NumRec before Read_Card is called.
    ''' </summary>
    Private Sub Users_List_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Users_List.SelectedIndexChanged

        List_Id.SelectedIndex = Users_List.SelectedIndex
        NumRec = List_Id.Items(List_Id.SelectedIndex)
        Call Read_Card()

    End Sub

    ''' <summary>
    ''' Picks the database the record points to and writes its name, in upper case, into SDataBase.
    ''' For a server database the name comes from the list in FrmLServer; for Access it is the full
    ''' path of a .DAT file. On Error Resume Next makes any failure in either dialog leave SDataBase
    ''' as it was.
    ''' </summary>
    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click

        On Error Resume Next

        If DatabaseType <> DatabaseTypes.Access Then
            If FrmLServer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SDataBase.Text = UCase(FrmLServer.List1.Text)
            End If
        Else
            With FrmMain.OpenFileDialog1
                .Filter = "Database Access Files (*.DAT) | *.DAT"
                ' The name is cleared before the dialog opens so that SafeFileName stays empty
                ' when the user cancels. The test below then leaves SDataBase unchanged, rather
                ' than reusing a file picked on an earlier call.
                .FileName = ""
                .Title = LMessage(5)
                .InitialDirectory = Application.StartupPath & "\Data"
                .ValidateNames = False
                ' The dialog result is not checked here; the SafeFileName test after it decides
                ' whether a file was chosen.
                .ShowDialog()
                If .SafeFileName <> "" Then SDataBase.Text = UCase(.FileName)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Fills Text04 with a folder path that always ends in a backslash, so text appended to it
    ''' later forms a valid file path.
    ''' </summary>
    Private Sub CmdEdit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit1.Click

        On Error Resume Next

        With FrmMain.FolderBrowserDialog1
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            If .SelectedPath <> "" Then
                ' For example, "C:\Out" becomes "C:\Out\", while a drive root such as "C:\"
                ' already ends in a backslash and is kept as it is.
                If Mid(.SelectedPath, Len(.SelectedPath), 1) = "\" Then
                    Text04.Text = .SelectedPath
                Else
                    Text04.Text = .SelectedPath & "\"
                End If
            End If
        End With

    End Sub


    ''' <summary>
    ''' Fills the form's fields from another user's record chosen in FrmUserA, without changing
    ''' which record is being edited.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Using FrmV As New FrmUserA

            If FrmV.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' NumRec is saved first because Read_Card reads whatever record NumRec names. It
                ' is restored after the read, so the fields now show the chosen user's values
                ' while NumRec still holds the record that was selected before the dialog.
                T_NumRec = NumRec
                ' FrmUserA keeps record numbers in List_Id parallel to the names in List1, in the
                ' same way as this form's own two lists.
                FrmV.List_Id.SelectedIndex = FrmV.List1.SelectedIndex
                NumRec = FrmV.List_Id.Items(FrmV.List_Id.SelectedIndex)
                Call Read_Card()
                NumRec = T_NumRec
            End If
        End Using

    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click

        Call S_Save()

    End Sub

    ''' <summary>
    ''' When Users_Check(3) is True, the user is asked before closing; otherwise the form closes at
    ''' once.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click

        If Users_Check(3) = True Then

            ' Style 35 is Yes/No/Cancel with a question icon. MsgBox returns 6 for Yes, 7 for No
            ' and 2 for Cancel.
            Dim Flg As Integer = MsgBox(LMessage(17), 35, STitle)

            ' Cancel keeps the form open, Yes saves and then closes, and No closes without saving.
            If Flg = 2 Then Exit Sub

            If Flg = 6 Then Call S_Save()
            Me.Close()
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Gives keyboard shortcuts to the two buttons. Each one moves focus to its button and sends
    ''' Enter, which presses that button and runs the same code as a mouse click. Escape goes
    ''' through CmdExit, so it gets the same save prompt.
    ''' </summary>
    Private Sub FrmCNA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If

    End Sub

    ''' <summary>
    ''' The lookups are filled before Read_Users and before the selection below. They are therefore
    ''' already populated when Read_Card runs.
    ''' </summary>
    Private Sub FrmCNA1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call Read_Group(SGroup)
        Call Read_Stock(Stock)
        Call Read_SMoney(Money)
        Call Read_SMoney(Money1)
        Call Read_Printer(Text01)

        Call Read_Users()
        ' Setting the index raises Users_List_SelectedIndexChanged, which loads the first user's
        ' record. This is the step that shows data when the form first opens.
        Users_List.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Turns the code in Code1 into an account. The name goes into Name1 and the account number
    ''' into ListNum(1), and an empty or unknown code sets ListNum(1) to 0. Code2 to Code14 follow
    ''' the same pattern, each with its own name box and ListNum slot.
    ''' </summary>
    Private Sub Code1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code1.TextChanged

        On Error Resume Next
        If Code1.Text <> "" Then
            ' Single quotes are doubled so the code stays inside the SQL string literal; for
            ' example, 12'3 is sent as '12''3'.
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ' Val reads the leading digits of Number, so a value of "7" stores 7, and text
                ' that is not numeric stores 0. Only the first matching row is used if several
                ' rows share the code.
                ListNum(1) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name1.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name1.Text = ""
                ListNum(1) = 0
            End If
            ' tDS is shared by every lookup handler. Clearing it here means the next lookup, which
            ' reads Rows(0), does not pick up this row.
            tDS.Clear()
        Else
            ' With no code entered, the name is blanked and 0 is stored as the account number.
            Name1.Text = ""
            ListNum(1) = 0
        End If

    End Sub

    Private Sub Code2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code2.TextChanged

        On Error Resume Next
        If Code2.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(2) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name2.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name2.Text = ""
                ListNum(2) = 0
            End If
            tDS.Clear()
        Else
            Name2.Text = ""
            ListNum(2) = 0
        End If

    End Sub

    Private Sub Code3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code3.TextChanged

        On Error Resume Next
        If Code3.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code3.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(3) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name3.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name3.Text = ""
                ListNum(3) = 0
            End If
            tDS.Clear()
        Else
            Name3.Text = ""
            ListNum(3) = 0
        End If

    End Sub

    Private Sub Code4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code4.TextChanged

        On Error Resume Next
        If Code4.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code4.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(4) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name4.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name4.Text = ""
                ListNum(4) = 0
            End If
            tDS.Clear()
        Else
            Name4.Text = ""
            ListNum(4) = 0
        End If

    End Sub

    Private Sub Code5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code5.TextChanged

        On Error Resume Next
        If Code5.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code5.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(5) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name5.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name5.Text = ""
                ListNum(5) = 0
            End If
            tDS.Clear()
        Else
            Name5.Text = ""
            ListNum(5) = 0
        End If

    End Sub

    Private Sub Code6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code6.TextChanged

        On Error Resume Next
        If Code6.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code6.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(6) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name6.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name6.Text = ""
                ListNum(6) = 0
            End If
            tDS.Clear()
        Else
            Name6.Text = ""
            ListNum(6) = 0
        End If

    End Sub

    Private Sub Code7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code7.TextChanged

        On Error Resume Next
        If Code7.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code7.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(7) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name7.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name7.Text = ""
                ListNum(7) = 0
            End If
            tDS.Clear()
        Else
            Name7.Text = ""
            ListNum(7) = 0
        End If

    End Sub

    Private Sub Code8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code8.TextChanged

        On Error Resume Next
        If Code8.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code8.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(8) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name8.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name8.Text = ""
                ListNum(8) = 0
            End If
            tDS.Clear()
        Else
            Name8.Text = ""
            ListNum(8) = 0
        End If

    End Sub

    Private Sub Code9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code9.TextChanged

        On Error Resume Next
        If Code9.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code9.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(9) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name9.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name9.Text = ""
                ListNum(9) = 0
            End If
            tDS.Clear()
        Else
            Name9.Text = ""
            ListNum(9) = 0
        End If

    End Sub

    Private Sub Code10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code10.TextChanged

        On Error Resume Next
        If Code10.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code10.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(10) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name10.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name10.Text = ""
                ListNum(10) = 0
            End If
            tDS.Clear()
        Else
            Name10.Text = ""
            ListNum(10) = 0
        End If

    End Sub

    Private Sub Code11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code11.TextChanged

        On Error Resume Next
        If Code11.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code11.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(11) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name11.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name11.Text = ""
                ListNum(11) = 0
            End If
            tDS.Clear()
        Else
            Name11.Text = ""
            ListNum(11) = 0
        End If

    End Sub

    Private Sub Code12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code12.TextChanged

        On Error Resume Next
        If Code12.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code12.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(12) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name12.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name12.Text = ""
                ListNum(12) = 0
            End If
            tDS.Clear()
        Else
            Name12.Text = ""
            ListNum(12) = 0
        End If

    End Sub

    Private Sub Code13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code13.TextChanged

        On Error Resume Next
        If Code13.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code13.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(13) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name13.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name13.Text = ""
                ListNum(13) = 0
            End If
            tDS.Clear()
        Else
            Name13.Text = ""
            ListNum(13) = 0
        End If

    End Sub

    Private Sub Code14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code14.TextChanged

        On Error Resume Next
        If Code14.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code14.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(14) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name14.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name14.Text = ""
                ListNum(14) = 0
            End If
            tDS.Clear()
        Else
            Name14.Text = ""
            ListNum(14) = 0
        End If

    End Sub

    ''' <summary>
    ''' Unlike Code1 to Code14, Code15 only shows the account name and keeps no number in ListNum.
    ''' </summary>
    Private Sub Code15_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code15.TextChanged

        On Error Resume Next
        If Code15.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code15.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                Name15.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name15.Text = ""
            End If
            tDS.Clear()
        Else
            Name15.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Shows in Text06 the name of the ACC_A account whose code is in Text05. It uses the same
    ''' query and the same clearing of tDS as the Code handlers.
    ''' </summary>
    Private Sub Text05_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text05.TextChanged

        On Error Resume Next
        If Text05.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Text05.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                Text06.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Text06.Text = ""
            End If
            tDS.Clear()
        Else
            Text06.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Shows in Text18 the name of the account coded in Text17, and clears it when the code is
    ''' empty or not found.
    ''' </summary>
    Private Sub Text17_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text17.TextChanged

        On Error Resume Next
        If Text17.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Text17.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                Text18.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Text18.Text = ""
            End If
            tDS.Clear()
        Else
            Text18.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Shows in Text20 the name of the account coded in Text19, and clears it when the code is
    ''' empty or not found.
    ''' </summary>
    Private Sub Text19_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text19.TextChanged

        On Error Resume Next
        If Text19.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Text19.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                Text20.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Text20.Text = ""
            End If
            tDS.Clear()
        Else
            Text20.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Setting Handled for a single quote stops the apostrophe from being typed into any of these
    ''' text, header, footer and mail boxes. Other characters pass through unchanged.
    ''' </summary>
    Private Sub Title1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles Title3.KeyPress, Title2.KeyPress, Title1.KeyPress, Text04.KeyPress _
        , ACC_T_Note2.KeyPress, ACC_T_NumDoc2.KeyPress, ACC_T_Note3.KeyPress, ACC_T_NumDoc3.KeyPress _
        , ACC_T_Note4.KeyPress, ACC_T_NumDoc4.KeyPress, ACC_T_Users_Header2.KeyPress, ACC_T_Users_Header1.KeyPress _
        , ACC_T_Users_Header0.KeyPress, ACC_T_Users_Footer4.KeyPress, ACC_T_Users_Footer3.KeyPress _
        , ACC_T_Users_Footer2.KeyPress, ACC_T_Users_Footer1.KeyPress, ACC_T_Users_Footer0.KeyPress _
        , ACC_T_Users_Header4.KeyPress, ACC_T_Users_Header3.KeyPress, txtUsers_ACC_T_ToEmail.KeyPress _
        , txtUsers_ACC_T_FromPassword.KeyPress, txtUsers_ACC_T_FromEmail.KeyPress

        If e.KeyChar = "'" Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Accepts only backspace (8), minus (45) and the digits 0 to 9 (48 to 57) in the code, numeric
    ''' and year boxes; every other key is dropped. Because a quote cannot be typed, the quote
    ''' doubling in the lookup handlers only matters for text that arrives another way.
    ''' </summary>
    Private Sub Code1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles Code1.KeyPress, Code2.KeyPress, Code3.KeyPress, Code4.KeyPress, Code5.KeyPress, Code6.KeyPress _
        , Code7.KeyPress, Code8.KeyPress, Code9.KeyPress, Code10.KeyPress, Code11.KeyPress, Code12.KeyPress _
        , Code13.KeyPress, Code14.KeyPress, Code15.KeyPress, Text08.KeyPress, Text09.KeyPress, Text10.KeyPress _
        , Text11.KeyPress, Text12.KeyPress, Text13.KeyPress, Text14.KeyPress, Text15.KeyPress, Text05.KeyPress _
        , txtUsers_ACC_T_Year.KeyPress, txtUsers_ACC_T_InvDigit.KeyPress, txtUsers_ACC_T_Num3.KeyPress, Text17.KeyPress _
        , Text19.KeyPress

        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub NH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles ACC_T_NumDoc6.KeyPress, ACC_T_Amount5.KeyPress, ACC_T_Amount6.KeyPress, ACC_T_Amount1.KeyPress

        ' Same filter as Code1_KeyPress, plus the full stop (46), so that decimal amounts can be
        ' typed. For example, "-12.50" is accepted and "12,50" loses its comma.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 _
            Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

End Class
