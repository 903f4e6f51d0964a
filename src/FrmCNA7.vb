''' <summary>
''' This form edits one ACC_Z record holding a name (Ras) and a user name; it opens the record whose
''' number is in T_NumRec, or a blank card when that number is 0. Fill_Card reads the row through
''' whichever SQL Server, Access or MySQL connection DatabaseType selects, and keeps the loaded name
''' in LRas. S_Save creates the row if needed and writes the name, user and date. When the name has
''' changed, it also renames matching Mensure values in Stock_A and Stock_G. The New and Exit
''' buttons offer to save first and go on only while the shared Ok flag stays True.
''' </summary>
Public Class FrmCNA7

    ''' <summary>
    ''' Zero means no row exists yet; S_Save assigns the real number on the first save.
    ''' </summary>
    Private NumRec As Long = 0
    ''' <summary>
    ''' Callers set Ok to True before S_Save; S_Save sets it to False when the name is empty or an
    ''' error occurs.
    ''' </summary>
    Private Ok As Boolean = False
    ''' <summary>
    ''' LRas is the name as last loaded or saved; an empty value means there is nothing to rename
    ''' downstream.
    ''' </summary>
    Private LRas As String = ""
    Private Sub Fill_Card()
        On Error Resume Next
        ' Clearing first leaves a blank card with the "new" caption when no row matches, for
        ' example when NumRec is 0.
        Ras.Text = "" : LRas = ""
        Me.Text = "بطاقة القسم / جديد"

        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM ACC_Z Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows = True Then
                UserName.Text = GDR("UserName")
                LRas = GDR.Item("Ras")
                Ras.Text = GDR.Item("Ras")

                Me.Text = "بطاقة القسم / " & GDR("LastDate")
            End If
            GDR.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM ACC_Z Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = True Then
                UserName.Text = AccessDR("UserName")
                Ras.Text = AccessDR.Item("Ras")
                LRas = AccessDR.Item("Ras")

                Me.Text = "بطاقة القسم / " & AccessDR("LastDate")
            End If
            AccessDR.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_Z Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows = True Then
                UserName.Text = MyDR("UserName")
                Ras.Text = MyDR.Item("Ras")
                LRas = MyDR.Item("Ras")

                Me.Text = "بطاقة القسم / " & MyDR("LastDate")
            End If
            MyDR.Close()
        End If

        Majed()
    End Sub
    Private Sub Majed()
        ' CmdNew_Click sets New_Edit(4) to True before reloading, so a new card can be saved.
        CmdSave.Enabled = New_Edit(4)
        CmdNew.Enabled = Users_CheckL(145)
    End Sub
    Private Sub S_Save()
        On Error Resume Next

        Call Open_Net()
        ' Discards any error left by Open_Net, so the later Err checks see only the save steps.
        Err.Clear()
        If Ras.Text.Trim = "" Then
            MsgBox("! أدخل إسم القسم أولاً", MsgBoxStyle.Exclamation, STitle)
            Ras.Focus()
            Ras.SelectAll() : Ok = False
        Else
            ' Add_Rec_Empty returns the new row's number, so later saves update that row instead
            ' of adding another.
            If NumRec = 0 Then NumRec = Add_Rec_Empty(9, "ACC_Z")
            If Err.Number <> 0 Then GoTo SaveFailed
            ' Apostrophes are doubled to keep each value inside its SQL string literal.
            Data_UpDate("ACC_Z", "[Ras] = '" & Replace(Ras.Text, "'", "''") & "', [UserName] = '" & Replace(UserName.Text, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
            If Err.Number <> 0 Then GoTo SaveFailed

            ' Example: a card loaded as "A" and saved as "B" changes every Stock_A and Stock_G row
            ' with Mensure 'A' to 'B'.
            If LRas <> "" And LRas <> Ras.Text Then
                Data_UpDate("Stock_A", "[Mensure] = '" & Replace(Ras.Text, "'", "''") & "'", " Where [Mensure] = '" & Replace(LRas, "'", "''") & "'")
                Data_UpDate("Stock_G", "[Mensure] = '" & Replace(Ras.Text, "'", "''") & "'", " Where [Mensure] = '" & Replace(LRas, "'", "''") & "'")
            End If

            If Err.Number <> 0 Then GoTo SaveFailed
            ' This is reached only when every write before it raised no error.
            Is_Save(4) = True

            ' Once LRas matches the saved name, a later rename cascades from this new value.
            Ras.Focus() : LRas = Ras.Text
        End If
SaveFailed:
        ' The normal path also falls through this label, so the message appears only while an
        ' error is pending.
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Ok = False
        Call Close_Net()
    End Sub
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            Dim Rep As Integer = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            ' A result of 2 is Cancel and changes nothing, 6 is Yes and saves, and No skips
            ' saving.
            If Rep = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If Rep = 6 Then S_Save()
        End If

        ' A failed save clears Ok, so the current card stays open for correction.
        If Ok Then
            New_Edit(4) = True
            NumRec = 0
            Fill_Card()
            Ras.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim Rep As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If Rep = 2 Then Exit Sub
            Ok = True : Me.Cursor = Cursors.WaitCursor
            If Rep = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If

    End Sub

    Private Sub FrmCNA7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            ' Focusing the button and sending Enter presses it the same way a user would.
            SendKeys.Send("{Enter}")

        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")

        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")

        End If
    End Sub

    Private Sub FrmCNA7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Read_Printer(UserName)
        ' The record to open comes from T_NumRec, which is set outside this form.
        NumRec = T_NumRec
        Fill_Card()

    End Sub

    Private Sub Ras_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Ras.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub Ras_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Ras.KeyPress
        ' Blocking typed apostrophes keeps quotes out of the name.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

End Class
