''' <summary>
''' Edits one row of the ACC_Z table by its Number, showing it in the Ras and UserName boxes and
''' writing it back. Load takes the record number from T_NumRec and calls Fill_Card, where NumRec 0
''' means a new record that S_Save creates through Add_Rec_Empty before updating it. LRas holds the
''' name as last loaded or saved, so that a rename can be carried into the Mensure column of Stock_A
''' and Stock_G. Ok is shared by S_Save and the New and Exit handlers, and a refused or failed save
''' leaves it False so the form is neither cleared nor closed.
''' </summary>
Public Class FrmCNE7
    ''' <summary>
    ''' NumRec 0 marks a record not yet in the table, and an empty LRas means there is no earlier
    ''' name for a rename to cascade from.
    ''' </summary>
    Dim NumRec As Long = 0, Ok As Boolean = False, LRas As String = ""
    '------------------------------------------------------------------------------------------------------
    Private Sub Fill_Card()
        ' When no row matches, as with NumRec 0, Ras and LRas stay empty and the title stays
        ' "Section Card / New". UserName is not cleared here, so it keeps its current text.
        On Error Resume Next
        Ras.Text = ""
        LRas = ""
        Me.Text = "Section Card / New"
        ' The three branches run the same query through each provider's command and reader, and
        ' only the MySQL text leaves Number unbracketed.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM ACC_Z Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows = True Then
                UserName.Text = GDR.Item("UserName")
                LRas = GDR.Item("Ras")
                Ras.Text = GDR.Item("Ras")
                Me.Text = "Section Card / " & GDR.Item("LastDate")
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM ACC_Z Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = True Then
                UserName.Text = AccessDR.Item("UserName")
                Ras.Text = AccessDR.Item("Ras")
                LRas = AccessDR.Item("Ras")
                Me.Text = "Section Card / " & AccessDR.Item("LastDate")
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_Z Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = True Then
                UserName.Text = MyDR.Item("UserName")
                Ras.Text = MyDR.Item("Ras")
                LRas = MyDR.Item("Ras")
                Me.Text = "Section Card / " & MyDR.Item("LastDate")
            End If
            MyDR.Close()
        End If
        ' Runs after every fill so the buttons follow the current New_Edit(4) flag and permission
        ' 145.
        Call Majed()
    End Sub
    '---------------------------------------------------------------------------------------------------------
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(4)
        CmdNew.Enabled = Users_CheckL(145)
    End Sub
    '---------------------------------------------------------------------------------------------------------------------
    Private Sub S_Save()
        On Error Resume Next
        Call Open_Net()
        ' A blank or whitespace-only name stops the save with Ok False, which keeps CmdNew from
        ' clearing the card and CmdExit from closing the form.
        If Ras.Text.Trim = "" Then
            MsgBox("Type the section name !", vbExclamation, STitle) : Ras.Focus() : Ras.SelectAll() : Ok = False
        Else
            ' Clearing Err here means the checks below react only to errors raised during this
            ' save.
            Err.Clear()
            ' The new number is kept in NumRec so a second save updates the same row instead of
            ' adding another empty one.
            If NumRec = 0 Then NumRec = Add_Rec_Empty(9, "ACC_Z")
            ' Single quotes are doubled so the text stays inside the SQL literals, and LastDate is
            ' set to today in the S_Date format.
            Data_UpDate("ACC_Z", "[Ras] = '" & Replace(Ras.Text, "'", "''") & "', [UserName] = '" & Replace(UserName.Text, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
            If Err.Number <> 0 Then GoTo SaveFailed
            ' For example, with LRas "Box" and Ras "Carton", every Stock_A and Stock_G row whose
            ' Mensure is 'Box' becomes 'Carton'. A new record has an empty LRas, so nothing
            ' cascades.
            If LRas <> "" And LRas <> Ras.Text Then
                Data_UpDate("Stock_A", "[Mensure] = '" & Replace(Ras.Text, "'", "''") & "'", " Where [Mensure] = '" & Replace(LRas, "'", "''") & "'")
                Data_UpDate("Stock_G", "[Mensure] = '" & Replace(Ras.Text, "'", "''") & "'", " Where [Mensure] = '" & Replace(LRas, "'", "''") & "'")
            End If
            If Err.Number <> 0 Then GoTo SaveFailed
            Is_Save(4) = True
            Ras.Focus()
            ' Later renames now cascade from the saved name rather than from the name first
            ' loaded.
            LRas = Ras.Text
        End If
SaveFailed:
        ' Reached both by GoTo and by falling through, so the message and Ok = False apply only
        ' when Err is set.
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Ok = False
        Call Close_Net()
    End Sub
    '------------------------------------------------------------------------------------------------------------------
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True so the card is cleared when no prompt is shown or the user answers No.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) = True Then
            Dim Qes As Integer = MsgBox(LMessage(18), MsgBoxStyle.Question + vbYesNoCancel, STitle)
            If Qes = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If Qes = vbYes Then S_Save()
        End If
        If Ok = True Then
            ' With NumRec 0, Fill_Card finds no row and shows a blank card ready for a new
            ' section.
            New_Edit(4) = True : NumRec = 0
            Call Fill_Card()
            Ras.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    '------------------------------------------------------------------------------------------------------------------
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    '------------------------------------------------------------------------------------------------------------------
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' The save prompt appears only while saving is enabled and Users_Check(3) is True.
        ' Otherwise the form closes at once.
        If CmdSave.Enabled And Users_Check(3) = True Then
            Dim Qes As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + vbYesNoCancel, STitle)
            If Qes = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Qes = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    '------------------------------------------------------------------------------------------------------------------
    Private Sub FrmCNE7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Each shortcut focuses its button and sends Enter, so the click handler runs with the
        ' same prompts and enable checks.
        If e.KeyCode = Keys.Escape Then CmdExit.Focus() : SendKeys.Send("{Enter}") : Exit Sub
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then CmdNew.Focus() : SendKeys.Send("{Enter}") : Exit Sub
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then CmdSave.Focus() : SendKeys.Send("{Enter}") : Exit Sub
    End Sub
    '---------------------------------------------------------------------------------------------------------------
    Private Sub FrmCNE7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Read_Printer(UserName)
        ' T_NumRec picks the record to open, and 0 opens a blank card.
        NumRec = T_NumRec
        Call Fill_Card()
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Ras_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Ras.KeyDown
        ' Enter moves focus to the next control, as Tab does.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Ras_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Ras.KeyPress
        ' Blocks a typed apostrophe, but pasted text can still contain one, and S_Save escapes it.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    '------------------------------------------------------------------------------------------------------------------
End Class
