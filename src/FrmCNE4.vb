''' <summary>
''' Edits one currency record of table ACC_Y. Fill_Card loads the row whose Number equals NumRec
''' from whichever of SQL Server, Access or MySQL is active, and keeps blank defaults when no row
''' matches. S_Save writes the fields back, creating an empty row first when NumRec is 0. When a
''' loaded currency's name was changed, S_Save also rewrites that name in the other tables that
''' store it. NumRec and LMoney carry the record number and original name from loading to saving,
''' and Ok tells the New and Exit handlers whether a save they started went through.
''' </summary>
Public Class FrmCNE4
    ''' <summary>
    ''' NumRec 0 means the card has no stored row yet. LMoney holds the name as loaded or last
    ''' saved, and stays "" for a new card, which is how S_Save tells a rename apart from a first
    ''' save.
    ''' </summary>
    Private NumRec As Long = 0, LMoney As String = ""
    ''' <summary>
    ''' Cleared by S_Save on a failed or refused save, so callers that set it to True beforehand can
    ''' tell whether to go on.
    ''' </summary>
    Dim Ok As Boolean = False
    Private Sub Fill_Card()
        On Error Resume Next
        Money.Text = ""
        RMoney.Text = ""
        PMoney.Text = ""
        ' Assigning SolM fires SolM_TextChanged, which sets SolN to the reciprocal before SolN is
        ' set here.
        SolM.Text = 1
        SolN.Text = 1
        SolO.Text = 100
        Text = "Currency Card / New"
        LMoney = ""
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "SELECT * FROM ACC_Y Where [Number] = " & NumRec
            GDR = GSQLCmd.ExecuteReader
            ' The Read result is not checked; HasRows alone decides whether the defaults are
            ' replaced.
            GDR.Read()
            If GDR.HasRows Then
                LMoney = GDR("Money")
                Money.Text = GDR("Money")
                RMoney.Text = GDR("RMoney")
                PMoney.Text = GDR("PMoney")
                SolM.Text = GDR("SolM")
                ' SolN is assigned after SolM, so the stored SolN overwrites the reciprocal that
                ' SolM_TextChanged has just written.
                SolN.Text = GDR("SolN")
                SolO.Text = GDR("SolO")
                P_Money.Text = PMoney.Text
                Label3.Text = "For 1 " & RMoney.Text & " = : "
                Text = "Currency Card / " & GDR("UserName") & " - " & GDR("LastDate")
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "SELECT * FROM ACC_Y Where [Number] = " & NumRec
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then
                LMoney = AccessDR("Money")
                Money.Text = AccessDR("Money")
                RMoney.Text = AccessDR("RMoney")
                PMoney.Text = AccessDR("PMoney")
                SolM.Text = AccessDR("SolM")
                SolN.Text = AccessDR("SolN")
                SolO.Text = AccessDR("SolO")
                P_Money.Text = PMoney.Text
                Label3.Text = "For 1 " & RMoney.Text & " = : "
                Text = "Currency Card / " & AccessDR("UserName") & " - " & AccessDR("LastDate")
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_Y Where Number = " & NumRec
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            If MyDR.HasRows Then
                LMoney = MyDR("Money")
                Money.Text = MyDR("Money")
                RMoney.Text = MyDR("RMoney")
                PMoney.Text = MyDR("PMoney")
                SolM.Text = MyDR("SolM")
                SolN.Text = MyDR("SolN")
                SolO.Text = MyDR("SolO")
                P_Money.Text = PMoney.Text
                Label3.Text = "For 1 " & RMoney.Text & " = : "
                Text = "Currency Card / " & MyDR("UserName") & " - " & MyDR("LastDate")
            End If
            MyDR.Close()
        End If
        ' Button states are refreshed after every load, whether a row was found or not.
        Call Majed()
    End Sub
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(5)
        CmdNew.Enabled = Users_CheckL(141)
    End Sub
    Private Function SqlText(ByVal value As String) As String
        ' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. O'Neil
        ' becomes O''Neil.
        Return Replace(value, "'", "''")
    End Function
    Private Sub S_Save()
        On Error Resume Next
        Call Open_Net()
        If Money.Text.Trim = "" Then
            MsgBox("Type the currency name !", MsgBoxStyle.Exclamation, STitle)
            Money.Focus()
            Money.SelectAll()
            Ok = False
        Else
            Err.Clear()
            ' A new card gets a row from Add_Rec_Empty, and the number it returns is the row that
            ' the update below targets.
            If NumRec = 0 Then NumRec = Add_Rec_Empty(16, "ACC_Y")
            ' A zero or non-numeric rate is stored as 1 rather than 0, e.g. SolM "abc" gives Val 0
            ' and is saved as 1.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            If Val(SolN.Text) = 0 Then SolN.Text = 1
            ' Only the date part is written, formatted with S_Date.
            Dim LastDate As DateTime = Now
            Call Data_UpDate("ACC_Y", "[Money] = '" & SqlText(Money.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [PMoney] = '" & SqlText(PMoney.Text) & _
            "', [SolM] = '" & Val(SolM.Text) & "', [SolN] = '" & Val(SolN.Text) & _
            "', [SolO] = '" & Val(SolO.Text) & "', [UserName] = '" & SqlText(Users_UserName) & _
            "', [LastDate] = '" & Format(LastDate.Date, S_Date) & "'", " Where [Number] = " & NumRec)
            If Err.Number <> 0 Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                Ok = False
                Call Close_Net()
                Exit Sub
            End If
            Is_Save(5) = True
            ' A rename is cascaded only for a card that was loaded or saved before, where LMoney
            ' is non-empty. Every row still holding the old name gets the new name and, in most
            ' tables, the new RMoney.
            If LMoney <> "" And LMoney <> Money.Text Then
                ' {إذا تم تعديل اسم العملة} -------
                Call Data_UpDate("ACC_A", "[Money] = '" & SqlText(Money.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'")
                Call Data_UpDate("ACC_B", "[Money] = '" & SqlText(Money.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'")
                Call Data_UpDate("ACC_D", "[Money] = '" & SqlText(Money.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'")
                Call Data_UpDate("ACC_E", "[Money] = '" & SqlText(Money.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'")
                Call Data_UpDate("Constants", "[Money] = '" & SqlText(Money.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'")
                Call Data_UpDate("Constants", "[SalePriceE] = '" & SqlText(Money.Text) & "'", " Where [SalePriceE] = '" & SqlText(LMoney) & "'")
                Call Data_UpDate("Stock_A", "[Money] = '" & SqlText(Money.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'")
                ' In Stock_D, rows with an empty CodeB take RMoney into Type. Rows with a CodeB
                ' get only the new name from the next line.
                Call Data_UpDate("Stock_D", "[Money] = '" & SqlText(Money.Text) & "', [Type] = '" & SqlText(RMoney.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "' And [CodeB] = ''")
                Call Data_UpDate("Stock_D", "[Money] = '" & SqlText(Money.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "' And [CodeB] <> ''")
                Call Data_UpDate("Stock_F", "[Money] = '" & SqlText(Money.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'")
                Call Data_UpDate("Stock_L", "[Money] = '" & SqlText(Money.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "'", " Where [Money] = '" & SqlText(LMoney) & "'")
            End If
            ' One check covers all the cascade updates, because On Error Resume Next lets later
            ' updates run after an earlier one fails.
            If Err.Number <> 0 Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                Ok = False
                Call Close_Net()
                Exit Sub
            End If
            ' The user's selected currencies follow the rename before Get_Money is called with
            ' them.
            If LMoney = Users_Money Then Users_Money = Money.Text
            If LMoney = Users_Money1 Then Users_Money1 = Money.Text
            Call Get_Money(Users_Money, Users_Money1)
            Money.Focus()
            ' {إعادة تخزين اسم العملة القديمة}
            LMoney = Money.Text
        End If
        Call Close_Net()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True so that answering No, or having no unsaved-changes prompt, still resets
        ' the card. A Yes whose save fails leaves Ok False and keeps the current data.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) = True Then
            Dim Replay As Integer
            Replay = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If Replay = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If Replay = MsgBoxResult.Yes Then Call S_Save()
        End If
        If Ok = True Then
            ' New_Edit(5) is set before Fill_Card, which reads it through Majed to enable Save.
            New_Edit(5) = True
            NumRec = 0
            Call Fill_Card()
            Money.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) = True Then
            Dim Replay As Integer
            Replay = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If Replay = MsgBoxResult.Cancel Then Exit Sub

            ' The card closes only when the user answered No or when the save succeeded.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Replay = MsgBoxResult.Yes Then Call S_Save()
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    Private Sub FrmCNE4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Esc, F9 and F10 (key codes 27, 120, 121) press Exit, New and Save by focusing the button
        ' and sending Enter. New and Save respond only while enabled.
        If e.KeyCode = 27 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = 120 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = 121 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmCNE4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NumRec = T_NumRec
        Call Fill_Card()
    End Sub

    Private Sub RMoney_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RMoney.TextChanged
        Label3.Text = "For 1 " & RMoney.Text & " = : "
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' SolN follows as the reciprocal rounded to four places, e.g. SolM 3 gives SolN 0.3333. A
        ' value of 0 leaves SolN unchanged and avoids division by zero.
        If Val(SolM.Text) <> 0 Then SolN.Text = Math.Round(1 / Val(SolM.Text), 4)
    End Sub
    Private Sub PMoney_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PMoney.TextChanged
        P_Money.Text = PMoney.Text
    End Sub
    Private Sub Money_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SolM.KeyDown, Money.KeyDown, RMoney.KeyDown, SolN.KeyDown, SolO.KeyDown, PMoney.KeyDown
        ' Enter moves to the next control.
        If e.KeyCode = 13 Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub Money_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Money.KeyPress, PMoney.KeyPress, RMoney.KeyPress
        ' Apostrophes are refused in the name fields.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub SolM_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolN.KeyPress, SolM.KeyPress
        ' Only backspace, minus, period and the digits 0–9 reach the rate fields. Every other
        ' character is dropped.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub
End Class
