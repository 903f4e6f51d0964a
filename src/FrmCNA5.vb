''' <summary>
''' Shows and edits one ACC_X row, picked by NumRec, with a UserName field, a Note field and a
''' caption that shows the row's LastDate. On load, NumRec is copied from T_NumRec. Fill_Card then
''' reads the row through the provider that DatabaseType selects, and Majed sets which buttons are
''' enabled. S_Save first adds an empty row when needed, then writes the fields and today's date.
''' CmdNew and CmdExit can offer a save first, and they read the shared Ok flag afterwards to decide
''' whether to clear the card or close the form.
''' </summary>
Public Class FrmCNA5
    ''' <summary>
    ''' Number of the ACC_X row on the card. It is taken from T_NumRec on load, reset by CmdNew and
    ''' set by the first save.
    ''' </summary>
    Private NumRec As Long = 0
    ''' <summary>
    ''' Result of the last save attempt. CmdNew and CmdExit set it True before prompting, so
    ''' answering No still lets them clear the card or close the form.
    ''' </summary>
    Private Ok As Boolean = False
    '=========================================================================
    Private Sub Fill_Card()
        ' Errors do not stop the method. Each branch checks Err after Read and jumps to
        ' LoadFailed, which leaves Save disabled.
        On Error Resume Next
        ' The fields and the new-card caption are set first, so they stay that way when no row
        ' matches.
        UserName.Text = ""
        Note.Text = ""
        Me.Text = "بطاقة الطاولة / جديد"
        '------------------------------
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM ACC_X Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If Err.Number <> 0 Then GoTo LoadFailed
            If GDR.HasRows Then
                Note.Text = GDR("Note")
                UserName.Text = GDR("UserName")
                Me.Text = "بطاقة الطاولة / " & GDR("LastDate")
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            '-------------
            AccessCmd.CommandText = "SELECT * FROM ACC_X Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Err.Number <> 0 Then GoTo LoadFailed
            If AccessDR.HasRows Then
                Note.Text = AccessDR("Note")
                UserName.Text = AccessDR("UserName")
                Me.Text = "بطاقة الطاولة / " & AccessDR("LastDate")
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            '-------------
            MySQLCmd.CommandText = "SELECT * FROM ACC_X Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If Err.Number <> 0 Then GoTo LoadFailed
            If MyDR.HasRows Then
                Note.Text = MyDR("Note")
                UserName.Text = MyDR("UserName")
                Me.Text = "بطاقة الطاولة / " & MyDR("LastDate")
            End If
            MyDR.Close()
            '============================================================================================
        End If
        ' Buttons are refreshed here only when the load succeeds.
        Majed()
        Exit Sub
LoadFailed:
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        CmdSave.Enabled = False
        ' After a failed load, New is still offered if permission 149 allows it, so a fresh card
        ' can be started.
        CmdNew.Enabled = Users_CheckL(149)
    End Sub
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(6)
        CmdNew.Enabled = Users_CheckL(149)
    End Sub
    Private Sub S_Save()
        On Error Resume Next
        ' Every path out of this method calls Close_Net.
        Open_Net()
        ' Because of the Trim, a name made only of spaces counts as empty.
        If UserName.Text.Trim = "" Then
            MsgBox("! أدخل الطاولة أولاً", MsgBoxStyle.Exclamation, STitle)
            UserName.Focus()
            UserName.SelectAll()
            Ok = False
            ' The connection opened above is closed before the early exit.
            Close_Net()
            Exit Sub

        End If
        ' Zero marks an unsaved card. The new number is kept, so a second save updates the same
        ' row instead of adding another.
        If NumRec = 0 Then NumRec = Add_Rec_Empty(18, "ACC_X")
        ' Quotes are doubled before the text goes into the SQL, so O'Neil is written as 'O''Neil'.
        ' LastDate is stored as today's date formatted with S_Date.
        Data_UpDate("ACC_X", "[Note] = '" & Note.Text.Replace("'", "''") & _
                    "', [UserName] = '" & UserName.Text.Replace("'", "''") & _
                    "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            Ok = False
            Close_Net()
            Exit Sub
        End If
        ' This flag is set only after an update that raised no error.
        Is_Save(6) = True
        UserName.Focus()
        Close_Net()
    End Sub
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNew.Click
        Dim ButtonPress As Integer
        ' Ok starts True and S_Save sets it False only when the table name is empty, so a rejected
        ' save stops the form from being cleared.
        Ok = True
        ' The save prompt appears only when Save is enabled and Users_Check(0) passes. Otherwise
        ' the card is cleared without saving.
        If CmdSave.Enabled = True And Users_Check(0) Then
            ButtonPress = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If ButtonPress = vbCancel Then Exit Sub 'إلغاء
            ' The wait cursor is set only after the Cancel check, so cancelling never leaves it
            ' showing.
            Me.Cursor = Cursors.WaitCursor
            If ButtonPress = vbYes Then S_Save() 'حفظ البيانات
        End If
        If Ok = True Then
            ' Must be set before Fill_Card, because Fill_Card refreshes the Save button from
            ' New_Edit(6).
            New_Edit(6) = True
            ' With NumRec at 0, the next save goes through Add_Rec_Empty and adds a row.
            NumRec = 0
            Fill_Card()
            UserName.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExit.Click
        Dim ButtonPress As Integer
        ' The form follows CmdNew's pattern, with Users_Check(3) as the permission. Cancel keeps
        ' the form open, No closes it, and Yes closes it only if the save left Ok True.
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            ButtonPress = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If ButtonPress = vbCancel Then Exit Sub 'إلغاء
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If ButtonPress = vbYes Then S_Save() 'حفظ البيانات و إغلاق
            Me.Cursor = Cursors.Default
            If Ok = True Then Close()
            ' Exiting here skips the Close below, so a rejected save keeps the form open.
            Exit Sub
        End If
        Close()
    End Sub
    Private Sub FrmCNA5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then 'إغلاق
            CmdExit.Focus()
            ' Pressing the button through Enter runs the same save prompt as a click. KeyPreview
            ' lets the form see these keys first.
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then 'جديد
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then 'حفظ
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmCNA5_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' T_NumRec is read only here, so the row shown is fixed when the form loads.
        NumRec = T_NumRec
        Fill_Card()
    End Sub

    Private Sub UserName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UserName.KeyDown
        ' Enter moves focus to the next control, the same as Tab.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub Note_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UserName.KeyPress, Note.KeyPress
        ' This handler covers both UserName and Note, and it discards any apostrophe typed into
        ' either one.
        If e.KeyChar = "'" Then e.Handled = True : Exit Sub
    End Sub
End Class
