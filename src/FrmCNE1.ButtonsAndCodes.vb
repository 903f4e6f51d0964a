' Event handlers for a form that shows one record at a time, chosen from a user list. Choosing a
' user sets the shared NumRec from the parallel List_Id list and calls Read_Card. Save and Exit
' both go through S_Save. Two buttons fill path fields from a server list, a file dialog or a
' folder dialog. Fourteen Code boxes look up their text as a Code in table ACC_A through
' Read_To_DataSet and the shared tDS dataset, then write the account name beside the box and the
' account Number into the matching ListNum slot; Code15, Text05, Text17 and Text19 fill only a
' name. KeyPress handlers limit what can be typed, and Load fills the lists before selecting the
' first user, which triggers the first Read_Card.
Partial Public Class FrmCNE1
    Inherits System.Windows.Forms.Form

    Private Sub Users_List_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Users_List.SelectedIndexChanged
        ' Users_List shows names and List_Id holds the record number at the same index, so both
        ' lists must be filled in the same order. Mirroring the index here is what turns a visible
        ' choice into the NumRec that Read_Card uses.
        List_Id.SelectedIndex = Users_List.SelectedIndex
        NumRec = List_Id.Items(List_Id.SelectedIndex)
        Call Read_Card()


    End Sub

    ''' <summary>
    ''' Errors are resumed at the next statement, so a failing dialog leaves SDataBase.Text
    ''' unchanged instead of raising.
    ''' </summary>
    Private Sub CmdEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        On Error Resume Next

        ' Non-Access databases are picked by name from FrmLServer.List1; Access databases are
        ' picked as a .DAT file from disk. Either result is stored upper-cased.
        If DatabaseType <> DatabaseTypes.Access Then
            If FrmLServer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                SDataBase.Text = UCase(FrmLServer.List1.Text)

            End If
        Else

            FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
            ' FileName is cleared first, so SafeFileName stays empty when the dialog is cancelled,
            ' and the check below then keeps the old value.
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.Title = LMessage(5)
            ' The dialog starts in the Data folder under the executable's directory, for example
            ' C:\App\Data when the program runs from C:\App.
            FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
            FrmMain.OpenFileDialog1.ValidateNames = False
            FrmMain.OpenFileDialog1.ShowDialog()
            If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
                SDataBase.Text = UCase(FrmMain.OpenFileDialog1.FileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Errors are resumed at the next statement here as well, so a dialog failure leaves Text04 as
    ''' it was.
    ''' </summary>
    Private Sub CmdEdit1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdEdit1.Click
        On Error Resume Next

        If FrmMain.FolderBrowserDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then

            ' Mid(s, Len(s), 1) reads the last character. The stored path always ends in a
            ' backslash: C:\Reports becomes C:\Reports\, while a drive root such as C:\ already
            ' ends in one and is kept as is.
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                Text04.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                Text04.Text = FrmMain.FolderBrowserDialog1.SelectedPath + "\"
            End If

        End If
    End Sub

    ''' <summary>
    ''' Fills the form's fields from another user's record while keeping the current record number.
    ''' NumRec is saved in T_NumRec, pointed at the chosen user for Read_Card, then restored, so
    ''' only the field values change. Using disposes the dialog when the block ends.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Using LForm As New FrmUserE
            If LForm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                T_NumRec = NumRec
                ' FrmUserE uses the same parallel-list pattern, with names in List1 and record
                ' numbers in List_Id at the same index.
                LForm.List_Id.SelectedIndex = LForm.List1.SelectedIndex
                NumRec = LForm.List_Id.Items(LForm.List_Id.SelectedIndex)
                Call Read_Card()
                NumRec = T_NumRec
            End If
        End Using
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim I As Integer
        ' When Users_Check(3) is True, the user gets Yes/No/Cancel. MsgBox returns 2 for Cancel,
        ' which keeps the form open, 6 for Yes, which saves and closes, and 7 for No, which closes
        ' without saving.
        If Users_Check(3) = True Then
            I = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If I = 2 Then
                Exit Sub
            ElseIf I = 6 Then
                Call S_Save()
                Me.Close()
            Else
                Me.Close()
            End If
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Escape and F10 act by focusing a button and sending Enter, which clicks it, so they run the
    ''' same handlers as a mouse click. F10 does nothing while CmdSave is disabled. The form sees
    ''' these keys while a child control has focus only if KeyPreview is enabled.
    ''' </summary>
    Private Sub FrmCNE1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmCNE1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The group, stock, currency and printer lists are filled before any user is selected,
        ' because Read_Card runs as soon as the first user is selected.
        Read_Group(SGroup)
        Read_Stock(Stock)
        Read_SMoney(Money)
        Read_SMoney(Money1)
        Read_Printer(Text01)
        Call Read_Users()
        ' Setting index 0 raises Users_List_SelectedIndexChanged, which loads the first user's
        ' card. Read_Users must therefore leave at least one entry in the list.
        Users_List.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Code1 through Code14 share this pattern. A non-empty code is matched exactly against
    ''' ACC_A.Code, with single quotes doubled so that O'Neil is sent as O''Neil. A match puts the
    ''' Name next to the box and Val of Number into the ListNum slot for the box. No match, or an
    ''' empty box, clears both, leaving the slot at 0.
    ''' </summary>
    Private Sub Code1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code1.TextChanged
        On Error Resume Next
        If Code1.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ' Val reads the leading numeric part of the string, so "125" gives 125 and an
                ' empty Number gives 0. Only the first row is used if several rows share the code.
                ListNum(1) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name1.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

            Else
                Name1.Text = ""
                ListNum(1) = 0
            End If
            ' tDS is shared by every lookup on this form. It is cleared after each one so the next
            ' query starts with an empty ACC_A table.
            tDS.Clear()
        Else
            Name1.Text = ""
            ListNum(1) = 0
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as Code1, writing Name2 and ListNum(2).
    ''' </summary>
    Private Sub Code2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code2.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(2) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name2.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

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

    ''' <summary>
    ''' Same lookup as Code1, writing Name3 and ListNum(3).
    ''' </summary>
    Private Sub Code3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code3.TextChanged
        On Error Resume Next
        If Code3.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code3.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(3) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name3.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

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

    ''' <summary>
    ''' Same lookup as Code1, writing Name4 and ListNum(4).
    ''' </summary>
    Private Sub Code4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code4.TextChanged
        On Error Resume Next
        If Code4.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code4.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(4) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name4.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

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

    ''' <summary>
    ''' Same lookup as Code1, writing Name5 and ListNum(5).
    ''' </summary>
    Private Sub Code5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code5.TextChanged
        On Error Resume Next
        If Code5.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code5.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(5) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name5.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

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

    ''' <summary>
    ''' Same lookup as Code1, writing Name6 and ListNum(6).
    ''' </summary>
    Private Sub Code6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code6.TextChanged
        On Error Resume Next
        If Code6.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code6.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(6) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name6.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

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

    ''' <summary>
    ''' Same lookup as Code1, writing Name7 and ListNum(7).
    ''' </summary>
    Private Sub Code7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code7.TextChanged
        On Error Resume Next
        If Code7.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code7.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(7) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name7.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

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

    ''' <summary>
    ''' Same lookup as Code1, writing Name8 and ListNum(8).
    ''' </summary>
    Private Sub Code8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code8.TextChanged
        On Error Resume Next
        If Code8.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code8.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(8) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name8.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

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

    ''' <summary>
    ''' Same lookup as Code1, writing Name9 and ListNum(9).
    ''' </summary>
    Private Sub Code9_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code9.TextChanged
        On Error Resume Next
        If Code9.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code9.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(9) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name9.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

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

    ''' <summary>
    ''' Same lookup as Code1, writing Name10 and ListNum(10).
    ''' </summary>
    Private Sub Code10_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code10.TextChanged
        On Error Resume Next
        If Code10.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code10.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(10) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name10.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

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

    ''' <summary>
    ''' Same lookup as Code1, writing Name11 and ListNum(11).
    ''' </summary>
    Private Sub Code11_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code11.TextChanged
        On Error Resume Next
        If Code11.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code11.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(11) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name11.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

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

    ''' <summary>
    ''' Same lookup as Code1, writing Name12 and ListNum(12).
    ''' </summary>
    Private Sub Code12_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code12.TextChanged
        On Error Resume Next
        If Code12.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code12.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(12) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name12.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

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

    ''' <summary>
    ''' Same lookup as Code1, writing Name13 and ListNum(13).
    ''' </summary>
    Private Sub Code13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code13.TextChanged
        On Error Resume Next
        If Code13.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code13.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(13) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name13.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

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

    ''' <summary>
    ''' Same lookup as Code1, writing Name14 and ListNum(14), the last slot this file fills.
    ''' </summary>
    Private Sub Code14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code14.TextChanged
        On Error Resume Next
        If Code14.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code14.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(14) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name14.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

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
    ''' Code15 looks up the same way as Code1 but writes only Name15; no ListNum slot is set for it.
    ''' </summary>
    Private Sub Code15_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code15.TextChanged
        On Error Resume Next
        If Code15.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code15.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                Name15.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

            Else
                Name15.Text = ""
            End If
            tDS.Clear()
        Else
            Name15.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Text05 shows the matching account's name in Text06 and keeps no number.
    ''' </summary>
    Private Sub Text05_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text05.TextChanged
        On Error Resume Next
        If Text05.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Text05.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                Text06.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

            Else
                Text06.Text = ""
            End If
            tDS.Clear()
        Else
            Text06.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' Text17 shows the matching account's name in Text18 and keeps no number.
    ''' </summary>
    Private Sub Text17_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text17.TextChanged
        On Error Resume Next
        If Text17.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Text17.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                Text18.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

            Else
                Text18.Text = ""
            End If
            tDS.Clear()
        Else
            Text18.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Text19 shows the matching account's name in Text20 and keeps no number.
    ''' </summary>
    Private Sub Text19_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text19.TextChanged
        On Error Resume Next
        If Text19.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Text19.Text, "'", "''") & "'", "ACC_A", tDS)
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                Text20.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString

            Else
                Text20.Text = ""
            End If
            tDS.Clear()
        Else
            Text20.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' One handler covers all the free-text boxes listed and discards a typed apostrophe by marking
    ''' the key handled. Other characters pass through unchanged.
    ''' </summary>
    Private Sub Title1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Title1.KeyPress, Title2.KeyPress, Title3.KeyPress, ACC_T_Note2.KeyPress, _
                  ACC_T_Note3.KeyPress, ACC_T_Note4.KeyPress, ACC_T_NumDoc2.KeyPress, ACC_T_NumDoc3.KeyPress, ACC_T_NumDoc4.KeyPress, ACC_T_Users_Footer0.KeyPress, ACC_T_Users_Footer1.KeyPress, ACC_T_Users_Footer2.KeyPress, ACC_T_Users_Footer3.KeyPress, ACC_T_Users_Footer4.KeyPress, ACC_T_Users_Header0.KeyPress, ACC_T_Users_Header1.KeyPress, ACC_T_Users_Header2.KeyPress, ACC_T_Users_Header3.KeyPress, ACC_T_Users_Header4.KeyPress, _
                  Text04.KeyPress, txtUsers_ACC_T_FromEmail.KeyPress, txtUsers_ACC_T_FromPassword.KeyPress, txtUsers_ACC_T_ToEmail.KeyPress
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    Private Sub Code1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code1.KeyPress, Code2.KeyPress, Code3.KeyPress, _
                Code14.KeyPress, Code5.KeyPress, Code11.KeyPress, Code13.KeyPress, Code12.KeyPress, Code10.KeyPress, Code9.KeyPress, Code8.KeyPress, Code7.KeyPress, Code6.KeyPress, Code4.KeyPress, Code15.KeyPress, _
                txtUsers_ACC_T_Num3.KeyPress, txtUsers_ACC_T_Year.KeyPress, txtUsers_ACC_T_InvDigit.KeyPress, _
                Text05.KeyPress, Text08.KeyPress, Text09.KeyPress, Text10.KeyPress, Text11.KeyPress, Text12.KeyPress, Text13.KeyPress, Text14.KeyPress, Text15.KeyPress, Text19.KeyPress, Text17.KeyPress
        ' And binds tighter than Or, so this accepts Backspace (8), the minus sign (45) or a digit
        ' 48 to 57. A minus is accepted anywhere, so -12 and 1-2 can both be typed. Any other key
        ' is swallowed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Like the code filter but also accepts the period (46), so amounts such as 12.50 can be
    ''' typed. Both the minus and the period may appear more than once.
    ''' </summary>
    Private Sub NH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ACC_T_Amount1.KeyPress, ACC_T_Amount5.KeyPress, ACC_T_Amount6.KeyPress, ACC_T_NumDoc6.KeyPress
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

End Class
