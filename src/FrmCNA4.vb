''' <summary>
''' Shows and edits one currency record from table ACC_Y, and writes the edits back to the database.
''' On load, NumRec is taken from T_NumRec and Fill_Card loads that row. S_Save validates and writes
''' the row, and when an existing currency's name has changed it also rewrites that name in the
''' other tables that refer to it. LMoney holds the name as loaded or last saved, and it is how a
''' rename is detected. The New and Exit handlers set Ok before an optional save, and S_Save clears
''' it on failure, so the card is only cleared or the form only closed after a successful save.
''' </summary>
Public Class FrmCNA4
    ''' <summary>
    ''' Key of the ACC_Y row being shown. Zero means a new card that has no row yet.
    ''' </summary>
    Private NumRec As Long = 0
    ''' <summary>
    ''' Stays empty for a new card, so the first save of a new currency never runs the rename
    ''' cascade.
    ''' </summary>
    Private LMoney As String = ""
    Private Ok As Boolean = False
    '=======================================================================================================
    Private Sub Fill_Card()
        ' If a column is missing or a value can't be converted, that control keeps the default set
        ' on the next line.
        On Error Resume Next
        ' These defaults remain when no row matches NumRec, for example when NumRec is 0.
        Money.Text = "" : RMoney.Text = "" : PMoney.Text = "" : SolM.Text = 1 : SolN.Text = 1 : SolO.Text = 100
        Me.Text = "بطاقة العملة / جديد"
        LMoney = ""
        ' The three branches are the same except for the provider objects and MySQL's unbracketed
        ' Number column.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM ACC_Y Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            If GDR.HasRows Then
                ' Captured before any user edit, so S_Save can still find the rows that use the
                ' old name.
                LMoney = GDR.Item("Money")
                Money.Text = GDR.Item("Money") : RMoney.Text = GDR.Item("RMoney") : PMoney.Text = GDR.Item("PMoney") : SolM.Text = GDR.Item("SolM")
                SolN.Text = GDR.Item("SolN") : SolO.Text = GDR.Item("SolO")
                ' These two lines repeat what the PMoney and RMoney TextChanged handlers do.
                P_Money.Text = PMoney.Text : Label3.Text = "كـل 1 " & RMoney.Text & " = : "
                Me.Text = "بطاقة العملة / " & GDR.Item("UserName") & " - " & GDR.Item("LastDate")
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM ACC_Y Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows Then
                LMoney = AccessDR.Item("Money")
                Money.Text = AccessDR.Item("Money") : RMoney.Text = AccessDR.Item("RMoney") : PMoney.Text = AccessDR.Item("PMoney") : SolM.Text = AccessDR.Item("SolM")
                SolN.Text = AccessDR.Item("SolN") : SolO.Text = AccessDR.Item("SolO")
                P_Money.Text = PMoney.Text : Label3.Text = "كـل 1 " & RMoney.Text & " = : "
                Me.Text = "بطاقة العملة / " & AccessDR.Item("UserName") & " - " & AccessDR.Item("LastDate")
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_Y Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If MyDR.HasRows Then
                LMoney = MyDR.Item("Money")
                Money.Text = MyDR.Item("Money") : RMoney.Text = MyDR.Item("RMoney") : PMoney.Text = MyDR.Item("PMoney") : SolM.Text = MyDR.Item("SolM")
                SolN.Text = MyDR.Item("SolN") : SolO.Text = MyDR.Item("SolO")
                P_Money.Text = PMoney.Text : Label3.Text = "كـل 1 " & RMoney.Text & " = : "
                Me.Text = "بطاقة العملة / " & MyDR.Item("UserName") & " - " & MyDR.Item("LastDate")
            End If
            MyDR.Close()
        End If
        '--------------------------------
        Majed()
    End Sub
    Private Sub Majed()
        ' Save and New are only enabled through these checks, and the New and Exit prompts depend
        ' on CmdSave.Enabled.
        CmdSave.Enabled = New_Edit(5)
        CmdNew.Enabled = Users_CheckL(141)
    End Sub
    Private Sub S_Save()
        On Error GoTo SaveFailed
        Open_Net()
        ' An empty name aborts the save, and Ok = False stops the calling handler from clearing
        ' the card or closing the form.
        If Money.Text.Trim = "" Then
            MsgBox("! أدخل إسم العملة أولاً", MsgBoxStyle.Exclamation, STitle) : Money.Focus() : Money.SelectAll() : Ok = False
        Else
            ' The values are concatenated into quoted SQL literals, so apostrophes are removed
            ' here, which also covers pasted text that the KeyPress filter never sees.
            Money.Text = Money.Text.Replace("'", "")
            RMoney.Text = RMoney.Text.Replace("'", "")
            PMoney.Text = PMoney.Text.Replace("'", "")
            ' The first save creates the row, and the new number is kept, so later saves update
            ' that same row.
            If NumRec = 0 Then NumRec = Add_Rec_Empty(16, "ACC_Y")
            ' Val returns 0 for text that is not a number, so "abc" or "0" is stored as 1.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            If Val(SolN.Text) = 0 Then SolN.Text = 1
            Data_UpDate("ACC_Y", "[Money] = '" & Money.Text & "', [RMoney] = '" & RMoney.Text & "', [PMoney] = '" & PMoney.Text & "', [SolM] = '" & Val(SolM.Text) & "', [SolN] = '" & Val(SolN.Text) & "', [SolO] = '" & Val(SolO.Text) & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
            Is_Save(5) = True
            ' A rename of an existing currency rewrites every row that matches the old name, so
            ' old and new names are never left mixed across tables.
            If LMoney <> "" And LMoney <> Money.Text Then
                Data_UpDate("ACC_A", "[Money] = '" & Money.Text & "', [RMoney] = '" & RMoney.Text & "'", " Where [Money] = '" & LMoney & "'")
                Data_UpDate("ACC_B", "[Money] = '" & Money.Text & "', [RMoney] = '" & RMoney.Text & "'", " Where [Money] = '" & LMoney & "'")
                Data_UpDate("ACC_D", "[Money] = '" & Money.Text & "', [RMoney] = '" & RMoney.Text & "'", " Where [Money] = '" & LMoney & "'")
                Data_UpDate("ACC_E", "[Money] = '" & Money.Text & "', [RMoney] = '" & RMoney.Text & "'", " Where [Money] = '" & LMoney & "'")
                Data_UpDate("Constants", "[Money] = '" & Money.Text & "'", " Where [Money] = '" & LMoney & "'")
                Data_UpDate("Constants", "[SalePriceE] = '" & Money.Text & "'", " Where [SalePriceE] = '" & LMoney & "'")
                Data_UpDate("Stock_A", "[Money] = '" & Money.Text & "', [RMoney] = '" & RMoney.Text & "'", " Where [Money] = '" & LMoney & "'")
                ' In Stock_D, rows with an empty CodeB store the RMoney value in Type, while the
                ' other rows only get the new name.
                Data_UpDate("Stock_D", "[Money] = '" & Money.Text & "', [Type] = '" & RMoney.Text & "'", " Where [Money] = '" & LMoney & "' And [CodeB] = ''")
                Data_UpDate("Stock_D", "[Money] = '" & Money.Text & "'", " Where [Money] = '" & LMoney & "' And [CodeB] <> ''")
                Data_UpDate("Stock_F", "[Money] = '" & Money.Text & "', [RMoney] = '" & RMoney.Text & "'", " Where [Money] = '" & LMoney & "'")
                Data_UpDate("Stock_L", "[Money] = '" & Money.Text & "', [RMoney] = '" & RMoney.Text & "'", " Where [Money] = '" & LMoney & "'")
            End If
            ' If the renamed currency is one of the user's current currencies, the globals take
            ' the new name before Get_Money reloads them.
            If LMoney = Users_Money Then Users_Money = Money.Text
            If LMoney = Users_Money1 Then Users_Money1 = Money.Text
            Get_Money(Users_Money, Users_Money1)
            Money.Focus()
            ' Updating LMoney means a repeated save does not cascade again, and a later rename
            ' starts from this name.
            LMoney = Money.Text
        End If
        '------------------------------
SaveDone:
        ' Resume Next stops a failing Close_Net from entering the error handler again.
        On Error Resume Next
        Close_Net()
        Exit Sub
SaveFailed:
        ' Clearing Ok keeps the card open after a failed save.
        Ok = False
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Resume SaveDone
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, which is YesNoCancel. Yes saves and
        ' continues, No continues without saving, and Cancel stays on the card.
        If CmdSave.Enabled And Users_Check(0) Then
            Dim Result As Integer = MsgBox(LMessage(18), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, STitle)
            If Result = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If Result = MsgBoxResult.Yes Then S_Save()
        End If
        If Ok Then
            ' Resets the form to a blank new card.
            New_Edit(5) = True : NumRec = 0 : Fill_Card() : Money.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Result As Integer = MsgBox(LMessage(17), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, STitle)
            If Result = MsgBoxResult.Cancel Then Exit Sub
            ' Ok is set only once the user has chosen Yes or No. If they chose Yes, a failed save
            ' leaves the form open.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Result = MsgBoxResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    Private Sub FrmCNA4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Focusing a button and sending Enter triggers its Click handler, so these shortcuts
            ' go through the same checks as a mouse click.
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmCNA4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' NumRec must be set before Fill_Card runs, because Fill_Card reads the row by that key.
        NumRec = T_NumRec : Fill_Card()
    End Sub

    Private Sub RMoney_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RMoney.TextChanged
        Label3.Text = "كـل 1 " & RMoney.Text & " = : "
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' SolN is kept as the reciprocal of SolM rounded to 4 places: SolM 4 gives 0.25, and SolM
        ' 3 gives 0.3333. Zero is skipped to avoid dividing by zero. When Fill_Card loads a
        ' record, it sets SolN after SolM, so the stored SolN replaces the computed value.
        If Val(SolM.Text) <> 0 Then SolN.Text = Math.Round(1 / Val(SolM.Text), 4)
    End Sub
    Private Sub PMoney_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PMoney.TextChanged
        P_Money.Text = PMoney.Text
    End Sub

    Private Sub Money_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PMoney.KeyDown, RMoney.KeyDown, SolM.KeyDown, Money.KeyDown, SolO.KeyDown, SolN.KeyDown
        ' Enter moves to the next field, the same as Tab.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub Money_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Money.KeyPress, PMoney.KeyPress, RMoney.KeyPress
        ' Blocks typing an apostrophe into the fields whose text goes into SQL literals.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, SolN.KeyPress
        ' Allows backspace (8), minus (45), point (46) and the digits 48 to 57, and rejects every
        ' other key.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
End Class
