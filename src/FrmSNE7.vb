' Edits one purchase invoice, purchase return or expenses invoice stored as a Stock_L row,
' together with its ACC_D header and the ACC_E lines beneath it. Load takes NumRec from T_NumRec,
' and Fill_Card shows that row, or a blank new invoice when none matches, then Majed sets the
' buttons. Saving runs S_Save, then Is_Older for the duplicate-number check, then SS_Save, which
' writes up to three ACC_E lines through Add_Rec and updates both header rows. NumRec and NumQ
' link the two headers: each header stores the other's number. NumCode and E_NumCode come only
' from the ACC_A lookups in the TextChanged handlers, and S_Save refuses to save while either is
' 0.
Imports MySql.Data.MySqlClient

Public Class FrmSNE7
    ''' <summary>
    ''' Shared by Fill_Card for both the Stock_L and ACC_E tables. Its rows are cleared at the end
    ''' of each fill.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Ok carries the outcome of Is_Older and S_Save back to CmdNew and CmdExit. Send comes from
    ''' the loaded row, is decided again in S_Save, and controls whether Add_Rec calls Make_HR.
    ''' </summary>
    Dim Ok, Send As Boolean
    ''' <summary>
    ''' Hidden lists that Read_Money fills alongside SMoney. SMoney_SelectedIndexChanged keeps them
    ''' at the same index, so the chosen currency's RMoney and SolM can be read from them.
    ''' </summary>
    Dim LRMoney, LSolM As New ListBox
    ''' <summary>
    ''' NumRec is the Stock_L Number of the shown invoice, 0 while it is unsaved. NumQ is the linked
    ''' ACC_D Number. NumCode and E_NumCode are ACC_A Numbers, 0 when no account matched.
    ''' </summary>
    Dim NumRec, NumCode, NumB, ACC_D_NumB, NumQ, i, E_NumCode As Integer
    Private Sub Fill_Card()
        ' A field that fails to convert is skipped, and loading goes on with the next field.
        On Error Resume Next
        ' Every control is reset to the user defaults first, so a NumRec with no matching row
        ' leaves a clean new invoice.
        Customer.Text = ""
        Note.Text = ""
        NumQ = 0
        CCode.Text = ""
        NumInv.Text = ""
        Total.Text = 0
        SDate.Value = Now.Date
        SMoney.Text = Users_Money1
        RMoney.Text = Users_RmzMoney1
        SP.Checked = False
        SalesMan.Text = ""
        Send = False
        NumCode = 0
        SCode.Text = ""
        SName.Text = ""
        NumB = 0
        SolM.Text = Users_SolM1
        NoInv.Text = tNoInv
        ACC_D_NumB = 0
        SolNet.Text = 0
        SolH.Text = 0
        Discount.Text = 0

        Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & NumRec, "Stock_L", DS)
        If DS.Tables("Stock_L").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_L").Rows(0).Item("NumB").ToString
            ' The NumRec column of Stock_L holds the ACC_D number, which SS_Save writes at its
            ' last update. This is how the ACC_E lines are found.
            NumQ = CType(DS.Tables("Stock_L").Rows(0).Item("NumRec").ToString, Integer)
            NumInv.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
            NoInv.Text = DS.Tables("Stock_L").Rows(0).Item("NoInvE").ToString
            SDate.Value = CType(DS.Tables("Stock_L").Rows(0).Item("Date").ToString, Date)
            NumCode = DS.Tables("Stock_L").Rows(0).Item("NumCode").ToString
            SName.Text = DS.Tables("Stock_L").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_L").Rows(0).Item("Code").ToString
            SMoney.Text = DS.Tables("Stock_L").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("Stock_L").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            LRMoney.Text = DS.Tables("Stock_L").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            Customer.Text = DS.Tables("Stock_L").Rows(0).Item("Customer").ToString
            SalesMan.Text = DS.Tables("Stock_L").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_L").Rows(0).Item("Note").ToString
            Total.Text = DS.Tables("Stock_L").Rows(0).Item("Total").ToString
            Discount.Text = DS.Tables("Stock_L").Rows(0).Item("Discount").ToString
            SolH.Text = DS.Tables("Stock_L").Rows(0).Item("SolH").ToString
            SolNet.Text = DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString
            ' SP and Send are filled by implicit string-to-Boolean conversion of the stored text.
            SP.Checked = DS.Tables("Stock_L").Rows(0).Item("SP").ToString
            CCode.Text = DS.Tables("Stock_L").Rows(0).Item("CCode").ToString
            Send = DS.Tables("Stock_L").Rows(0).Item("Send").ToString
            Me.Text = "Invoice / " & DS.Tables("Stock_L").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_L").Rows(0).Item("NumB").ToString
            If NoInv.Text <> "Purchase Return" Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num] DESC", "ACC_E", DS)
            End If
            If DS.Tables("ACC_E").Rows.Count > 0 Then
                E_Code.Text = DS.Tables("ACC_E").Rows(0).Item("Code").ToString
            End If
        Else
            ' With no stored row the invoice is new. Read_NumB_Stock_L is given the invoice type,
            ' NumB and the invoice number box.
            Read_NumB_Stock_L(NoInv.Text, NumB, NumInv.Text)
            Me.Text = "Invoice / " & Users_UserName & " - New"
        End If
        ' Empties the shared DataSet so the rows read here are not left in it for later calls.
        DS.Clear()
        ' Runs after NumRec and NumQ are settled, because the button states depend on both.
        Majed()
    End Sub
    ''' <summary>
    ''' Doubles single quotes so text can sit inside a quoted SQL literal; for example, O'Neil
    ''' becomes O''Neil. For MySql, backslashes are doubled first, so a\b becomes a\\b. Nothing
    ''' becomes an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        If DatabaseType = DatabaseTypes.MySql Then Value = Value.Replace("\", "\\")
        Return Value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Sets Ok to True when no Stock_L row has the same type and invoice number, or when the row
    ''' found is this invoice. Only the first matching row is read. For example, with NumRec 5, a
    ''' match numbered 7 gives False and a match numbered 5 gives True. On an error, Ok keeps its
    ''' previous value.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_L] Where [NoInvE] = '" & SqlText(NoInv.Text) & "' And [NumInv] = '" & SqlText(NumInv.Text) & "'"
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            ' Single-line If chain: no row gives True; otherwise the first row's Number is
            ' compared with NumRec.
            If Not GDR.HasRows Then Ok = True Else If GDR.Item("Number") = NumRec Then Ok = True Else If GDR.Item("Number") <> NumRec Then Ok = False
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] from [Stock_L] Where [NoInvE] = '" & SqlText(NoInv.Text) & "' And [NumInv] = '" & SqlText(NumInv.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If Not AccessDR.HasRows Then Ok = True Else If AccessDR.Item("Number") = NumRec Then Ok = True Else If AccessDR.Item("Number") <> NumRec Then Ok = False
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd.CommandText = "Select Number from Stock_L Where NoInvE = '" & SqlText(NoInv.Text) & "' And NumInv = '" & SqlText(NumInv.Text) & "'" : MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If Not MyDR.HasRows Then Ok = True Else If MyDR.Item("Number") = NumRec Then Ok = True Else If MyDR.Item("Number") <> NumRec Then Ok = False
            MyDR.Close()
        End If
    End Sub
    ''' <summary>
    ''' Inserts one ACC_E line under NumQ, numbered by the caller-set NumP. The column lists differ
    ''' only in Maden and Daen order, so TF True puts Amount in Maden and False puts it in Daen,
    ''' with 0 on the other side. Note is taken from gStr, which SS_Save sets beforehand.
    ''' </summary>
    Private Sub Add_Rec(ByVal Amount As Double, ByVal Code1 As String, ByVal Name1 As String, ByVal NumCode1 As Integer, ByVal TF As Boolean)
        ' A failing statement is skipped and the line goes on with the next one. The first error is
        ' raised again at the end, for SS_Save to keep.
        On Error GoTo Rec_Err
        Dim sErr As String = ""
        If TF Then
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
            NumQ & ", " & NumP & ", '" & SqlText(SMoney.Text) & "', '" & SqlText(RMoney.Text) & "', " & Val(SolM.Text) & ", " & NumCode1 & ", '" & SqlText(Code1) & "', '" & SqlText(Name1) & "', " & Amount & ", 0, '" & SqlText(gStr) & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & Format(SDate.Value, S_Date) & "'")
        Else
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
            NumQ & ", " & NumP & ", '" & SqlText(SMoney.Text) & "', '" & SqlText(RMoney.Text) & "', " & Val(SolM.Text) & ", " & NumCode1 & ", '" & SqlText(Code1) & "', '" & SqlText(Name1) & "', " & Amount & ", 0, '" & SqlText(gStr) & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & Format(SDate.Value, S_Date) & "'")
        End If

        ' Only a confirmed entry goes to Make_HR, on the same side and amount. A negative result
        ' only warns the user; the line stays written.
        If Send Then
            If TF Then
                If Make_HR(Amount, Val(SolM.Text), SMoney.Text, True, Code1, NumQ, SDate.Value) < 0 Then MsgBox("The account " & Code1 & " - " & Name1 & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
            Else
                If Make_HR(Amount, Val(SolM.Text), SMoney.Text, False, Code1, NumQ, SDate.Value) < 0 Then MsgBox("The account " & Code1 & " - " & Name1 & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
            End If
        End If
        On Error GoTo 0
        If sErr <> "" Then Err.Raise(vbObjectError + 1, , sErr)
        Exit Sub
Rec_Err:
        If sErr = "" Then sErr = Err.Description
        Resume Next
    End Sub
    Private Sub SS_Save()
        ' A failing statement is skipped and the save goes on with the next one. The first error is
        ' raised again at the end, for S_Save to show it and keep Ok False.
        On Error GoTo Save_Err
        Dim sErr As String = ""
        Me.Cursor = Cursors.WaitCursor
        Dim Audit As Boolean : Dim xSend, ACC_D_NoInv As String : ACC_D_NoInv = "" : xSend = ""
        ' Runs before any new numbers are assigned, so for a new invoice it is given NumRec and
        ' NumQ of 0.
        RemoveAccountsBalance(NumRec, NumQ, ACC_D_NumB, 0)

        ' A new invoice gets an empty Stock_L record here. NumRec keeps its number, so a later
        ' save updates that row instead of adding another.
        If NumRec = 0 Then
            Read_NumB_Stock_L(NoInv.Text, NumB, "")
            NumRec = Add_Rec_Empty(14, "Stock_L")
        End If
        ' The ACC_D header is created the same way. NumQ is needed by every Add_Rec call and by
        ' both updates below.
        If NumQ = 0 Then
            Read_NumB_ACC_D(NoInv.Text, ACC_D_NumB, ACC_D_NoInv)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If
        ' The invoice type reaches each ACC_E line's Note through gStr.
        gStr = NoInv.Text
        If CCode.Text = "" Then Audit = False Else Audit = True
        If NoInv.Text = "Purchase Invoice" Then
            If Val(Discount.Text) = 0 Then
                NumP = 1 : Add_Rec(Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits), E_Code.Text, E_Name.Text, E_NumCode, True)
            Else
                NumP = 1 : Add_Rec(Val(Total.Text), E_Code.Text, E_Name.Text, E_NumCode, True)
            End If
            If Val(SolH.Text) <> 0 Then NumP = 2 : Add_Rec(Val(SolH.Text), Users_Code12, Users_Name12, Users_NumCode12, True)
            NumP = 3 : Add_Rec(Val(SolNet.Text), SCode.Text, SName.Text, NumCode, False)
        ElseIf NoInv.Text = "Purchase Return" Then
            NumP = 1 : Add_Rec(Val(SolNet.Text), SCode.Text, SName.Text, NumCode, True)
            If Val(SolH.Text) <> 0 Then NumP = 2 : Add_Rec(Val(SolH.Text), Users_Code12, Users_Name12, Users_NumCode12, False)
            If Val(Discount.Text) = 0 Then
                NumP = 3 : Add_Rec(Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits), E_Code.Text, E_Name.Text, E_NumCode, False)
            Else
                NumP = 3 : Add_Rec(Val(Total.Text), E_Code.Text, E_Name.Text, E_NumCode, False)
            End If
        ElseIf NoInv.Text = "Expenses Invoice" Then
            If Val(Discount.Text) = 0 Then
                NumP = 1 : Add_Rec(Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits), E_Code.Text, E_Name.Text, E_NumCode, True)
            Else
                NumP = 1 : Add_Rec(Val(Total.Text), E_Code.Text, E_Name.Text, E_NumCode, True)
            End If
            If Val(SolH.Text) <> 0 Then NumP = 2 : Add_Rec(Val(SolH.Text), Users_Code12, Users_Name12, Users_NumCode12, True)
            NumP = 3 : Add_Rec(Val(SolNet.Text), SCode.Text, SName.Text, NumCode, False)
        End If
        ' Picks one of two fixed status labels from Send. The English form is stored through
        ' To_English.
        If Send Then xSend = "مرحل" Else xSend = "غير مرحل"

        ' The ACC_D NumRec column takes the invoice number text, and its NumInv takes the Stock_L
        ' Number. Maden and Daen both carry SolNet.
        Data_UpDate("ACC_D", "[NumB] = " & ACC_D_NumB & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NumRec] = '" & SqlText(NumInv.Text) & "', [NumInv] = " & NumRec & ", [Code] = 9, [NoInvE] = '" & SqlText(NoInv.Text) & "', [NoInv] = '" & SqlText(To_Arabic(NoInv.Text)) & "', [Maden] = " & Val(SolNet.Text) & ", [Daen] = " & Val(SolNet.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [Note] = '" & SqlText(Note.Text) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SqlText(xSend) & "', [SSendE] = '" & SqlText(To_English(xSend)) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)
        ' Writes NumQ into Stock_L.NumRec, completing the link that Fill_Card follows.
        Data_UpDate("Stock_L", "[NumB] = " & NumB & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NumInv] = '" & SqlText(NumInv.Text) & "', [NumRec] = " & NumQ & ", [NoInvE] = '" & SqlText(NoInv.Text) & "', [NoInv] = '" & SqlText(To_Arabic(NoInv.Text)) & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NumCode] = " & NumCode & ", [Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text) & "', [Customer] = '" & SqlText(Customer.Text) & "', [Note] = '" & SqlText(Note.Text) & "', [CCode] = '" & SqlText(CCode.Text) & "', [SalesMan] = '" & SqlText(SalesMan.Text) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send) & ", [Audit] = " & Change_To_String(Audit) & ", [SSend] = '" & SqlText(xSend) & "', [SSendE] = '" & SqlText(To_English(xSend)) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

        Me.Cursor = Cursors.Default
        Me.Text = "Invoice / " & Users_UserName
        On Error GoTo 0
        If sErr <> "" Then Err.Raise(vbObjectError + 1, , sErr)
        Exit Sub
Save_Err:
        If sErr = "" Then sErr = Err.Description
        Resume Next
    End Sub
    ''' <summary>
    ''' Opens the connection, then checks both accounts and the invoice number, decides Send, and
    ''' saves. Every exit path closes the connection. Ok tells the caller whether the save went
    ''' through.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Open_Net()
        If NumCode = 0 Then
            MsgBox("You cannot save, without the account entry", MsgBoxStyle.Exclamation, STitle)
            SCode.Focus() : Ok = False : Close_Net()
            Exit Sub
        End If
        If E_NumCode = 0 Then
            MsgBox("You cannot save, without the other account entry", MsgBoxStyle.Exclamation, STitle)
            E_Code.Focus() : Ok = False : Close_Net()
            Exit Sub
        End If
        ' A blank invoice number skips the duplicate check.
        If Trim(NumInv.Text) = "" Then Ok = True Else Is_Older()
        If Ok Then
            ' Without right 12, an unconfirmed invoice may ask whether to confirm; if 37 is off,
            ' it is saved unconfirmed. Cancel stops with Ok False. In every other case Send
            ' becomes True, so a confirmed invoice stays confirmed.
            If Users_Check(12) = False And Send = False Then
                If Users_Check(37) Then i = MsgBox("Do you want to confirm invoice ?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle) Else i = MsgBoxResult.No
                If i = MsgBoxResult.Cancel Then Ok = False : Close_Net() : Exit Sub
                If i = MsgBoxResult.Yes Then Send = True Else Send = False
            Else
                Send = True
            End If
            If Ok Then
                ' Err is cleared so that the number checked next can only be the error SS_Save
                ' raised. Under Resume Next, that raise lands here instead of stopping the method.
                Err.Clear() : SS_Save()
                If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Close_Net() : Exit Sub
                ' NumRec and NumQ are now set, so Majed can enable Button1 and CmdMaster.
                Majed() : Is_Save(13) = True : NumInv.Focus()
            End If
        Else
            ' The number is already used by another invoice of this type. Read_NumB_Stock_L is
            ' called again with the number box, and Ok False keeps New and Exit from continuing.
            MsgBox("Invoice number entry already exists, will be changed automatically, save again !", MsgBoxStyle.Exclamation, STitle)
            Read_NumB_Stock_L(NoInv.Text, NumB, NumInv.Text) : NumInv.Focus() : Ok = False
        End If
        Close_Net()
    End Sub
    ''' <summary>
    ''' Sets button states from the user rights. Editing can also be closed by age: with
    ''' Users_ACC_T_Num3 = 3 and an invoice dated day 10, D is day 12, and from day 13 New_Edit(13)
    ''' turns False, which disables CmdSave.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(13) = True And Val(Users_ACC_T_Num3) > 0 Then
            Dim D As Date = SDate.Value : D = DateAdd("D", Val(Users_ACC_T_Num3) - 1, D)
            If Now.Date > D Then New_Edit(13) = False
        End If
        Button1.Enabled = True
        CmdSave.Enabled = New_Edit(13)
        CmdNew.Enabled = Users_CheckL(123)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        ' CmdMaster needs an ACC_D record and Button1 needs a saved invoice, so both stay off for
        ' a new invoice.
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then Button1.Enabled = False
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Preset True so that leaving without a save still lets the form reset. A failed S_Save
        ' turns it False and keeps the current invoice.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' T_NumRec briefly holds the message result. MsgBoxResult and DialogResult share the
            ' values for Yes and Cancel, so the comparisons hold.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = DialogResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = DialogResult.Yes Then S_Save()
        End If
        ' NumRec 0 makes Fill_Card find no row and build a blank invoice.
        If Ok Then New_Edit(13) = True : NumRec = 0 : Fill_Card() : NumInv.Focus()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Frm As New FrmQNE1
        ' Passes the ACC_D number through T_NumRec. Right 10 chooses a modeless window over a
        ' modal one.
        T_NumRec = NumQ : New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Passes this invoice's Number, and copies this form's edit right into New_Edit(15).
        If NumRec <> 0 Then Dim F As New FrmSEE4 : New_Edit(15) = New_Edit(13) : T_NumRec = NumRec : F.ShowDialog(Me)
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim i As Integer
        ' The save prompt appears only when saving is possible and right 3 is on. The form closes
        ' only when no save ran or the save succeeded.
        If CmdSave.Enabled And Users_Check(3) Then
            i = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If i = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If i = DialogResult.Yes Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    Private Sub FrmSNE7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Each shortcut focuses its button and sends Enter, so the button's own Click handler does
        ' the work.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.Escape Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmSNE7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Fills the SalesMan and Customer boxes from values already used on expenses invoices.
        Read_Text_Where(SalesMan, "Stock_L", "SalesMan", " Where NoInvE = 'Expenses Invoice'")
        Read_Text_Where(Customer, "Stock_L", "Customer", " Where NoInvE = 'Expenses Invoice'")
        ' Right 17 shows or hides the discount, SolH and SolNet fields together with their labels.
        SolH.Visible = Users_Check(17)
        SolNet.Visible = Users_Check(17)
        Discount.Visible = Users_Check(17)
        Label12.Visible = Users_Check(17)
        Label13.Visible = Users_Check(17)
        Label14.Visible = Users_Check(17)
        Read_Money(SMoney, LRMoney, LSolM)
        ' The caller puts the invoice Number in T_NumRec before showing the form. A value matching
        ' no row opens a new invoice.
        NumRec = T_NumRec : Fill_Card()
    End Sub
    ''' <summary>
    ''' Picks the default other account for the type, using Users_Code9 when SP is checked. Setting
    ''' E_Code runs its lookup. Only expenses show the salesman and customer fields.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        If NoInv.Text = "Purchase Invoice" Then
            If SP.Checked Then E_Code.Text = Users_Code9 Else E_Code.Text = Users_Code5
            GroupBox4.Text = " Purchase Account "
            Label10.Visible = False
            Label11.Visible = False
            SalesMan.Visible = False
            Customer.Visible = False
        ElseIf NoInv.Text = "Purchase Return" Then
            If SP.Checked Then E_Code.Text = Users_Code9 Else E_Code.Text = Users_Code6
            GroupBox4.Text = " Purchase Return Account "
            Label10.Visible = False
            Label11.Visible = False
            SalesMan.Visible = False
            Customer.Visible = False
        ElseIf NoInv.Text = "Expenses Invoice" Then
            E_Code.Text = Users_Code15
            GroupBox4.Text = " Expenses Account "
            Label10.Visible = True
            Label11.Visible = True
            SalesMan.Visible = True
            Customer.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Repeats the type-based defaults, because SP changes which account a purchase or return uses.
    ''' </summary>
    Private Sub SP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SP.CheckedChanged
        If NoInv.Text = "Purchase Invoice" Then
            If SP.Checked Then E_Code.Text = Users_Code9 Else E_Code.Text = Users_Code5
            GroupBox4.Text = " Purchase Account "
            Label10.Visible = False
            Label11.Visible = False
            SalesMan.Visible = False
            Customer.Visible = False
        ElseIf NoInv.Text = "Purchase Return" Then
            If SP.Checked Then E_Code.Text = Users_Code9 Else E_Code.Text = Users_Code6
            GroupBox4.Text = " Purchase Return Account "
            Label10.Visible = False
            Label11.Visible = False
            SalesMan.Visible = False
            Customer.Visible = False
        ElseIf NoInv.Text = "Expenses Invoice" Then
            E_Code.Text = Users_Code15
            GroupBox4.Text = " Expenses Account "
            Label10.Visible = True
            Label11.Visible = True
            SalesMan.Visible = True
            Customer.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Keeps both hidden lists on the chosen currency, so SolM and RMoney follow it.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub
    ''' <summary>
    ''' Blank or 0 becomes 1. That assignment fires this handler once more with 1, which stops it.
    ''' </summary>
    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub
    ''' <summary>
    ''' Handles Total and SolH. A Total change with a non-zero Discount recomputes SolH; SolNet is
    ''' Total when Discount is 0, otherwise Total + SolH. For example, Total 200 with Discount 5
    ''' gives SolH 10 and SolNet 210. The SolH assignment re-enters this handler with sender SolH,
    ''' which only recomputes SolNet.
    ''' </summary>
    Private Sub Total_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Total.TextChanged, SolH.TextChanged
        If sender Is Total And Val(Discount.Text) <> 0 Then SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
        If Val(Discount.Text) = 0 Then SolNet.Text = Val(Total.Text) Else SolNet.Text = Math.Round(Val(Total.Text) + Val(SolH.Text), Users_Digits)
    End Sub
    Private Sub Discount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Discount.TextChanged
        ' Setting SolH fires Total_TextChanged, which updates SolNet. A Discount of 0 makes SolH
        ' 0.
        SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
    End Sub
    ''' <summary>
    ''' Each change of the code looks up ACC_A, leaving out rows whose NoName is set. A match fills
    ''' NumCode and SName; no match clears both. SQL Server compares NoName with a quoted string,
    ''' while the other databases use a Boolean literal.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = CType(DS.Tables("ACC_A").Rows(0).Item("Number").ToString, Integer)
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = ""
                NumCode = 0
            End If
            DS.Clear()
        Else
            SName.Text = ""
            NumCode = 0
        End If
    End Sub
    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' Runs only while no code is entered. A match sets SCode, whose handler then confirms
        ' NumCode and rewrites SName. With no match, NumCode stays 0 and the typed name is kept.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(SName.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(SName.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = CType(DS.Tables("ACC_A").Rows(0).Item("Number").ToString, Integer)
                SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = 0
            End If
            DS.Clear()
        End If
    End Sub
    Private Sub E_Code_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles E_Code.TextChanged
        On Error Resume Next
        ' Same lookup as SCode_TextChanged, filling E_Name and E_NumCode.
        If E_Code.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(E_Code.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(E_Code.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                E_Name.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                E_NumCode = CType(DS.Tables("ACC_A").Rows(0).Item("Number").ToString, Integer)
            Else
                E_Name.Text = ""
                E_NumCode = 0
            End If
            DS.Clear()
        Else
            E_Name.Text = ""
            E_NumCode = 0
        End If
    End Sub
    Private Sub E_Name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles E_Name.TextChanged
        On Error Resume Next
        ' Same name-to-code lookup as SName_TextChanged, for the other account.
        If E_Name.Text <> "" And E_Code.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(E_Name.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(E_Name.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                E_NumCode = CType(DS.Tables("ACC_A").Rows(0).Item("Number").ToString, Integer)
                E_Code.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                E_NumCode = 0
            End If
            DS.Clear()
        End If
    End Sub
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, RMoney.KeyDown, SDate.KeyDown, SolM.KeyDown, CCode.KeyDown, SP.KeyDown, NoInv.KeyDown, Total.KeyDown, Customer.KeyDown, SalesMan.KeyDown, SMoney.KeyDown, SolNet.KeyDown, SolH.KeyDown, Discount.KeyDown
        ' Enter acts as Tab in these fields.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            ' F4 opens the picker with the current code and name. An OK (1) or Yes (6) result
            ' takes column 1 of the picker's current row as the code, and that runs the lookup.
            Dim FrmB As New FrmALE1 : tCode = SCode.Text : tName = SName.Text : i = FrmB.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = FrmB.DG.Item(1, FrmB.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' And binds tighter than Or. Enter moves on only when an account was found; Enter with no
        ' account, or F4, opens the picker.
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = 0) And Users_CheckL(1) Then
            Dim FrmB As New FrmALE1 : tCode = SCode.Text : tName = SName.Text : i = FrmB.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = FrmB.DG.Item(1, FrmB.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub E_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles E_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            ' Picker for the other account, taking the chosen code the same way as SCode_KeyDown.
            Dim FrmB As New FrmALE1 : tCode = E_Code.Text : tName = E_Name.Text : i = FrmB.ShowDialog(Me)
            If i = 1 Or i = 6 Then E_Code.Text = FrmB.DG.Item(1, FrmB.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub E_Name_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles E_Name.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            ' Same picker as E_Code_KeyDown, reached from the name box.
            Dim FrmB As New FrmALE1 : tCode = E_Code.Text : tName = E_Name.Text : i = FrmB.ShowDialog(Me)
            If i = 1 Or i = 6 Then E_Code.Text = FrmB.DG.Item(1, FrmB.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub NumInv_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumInv.KeyPress, RMoney.KeyPress, SName.KeyPress, E_Name.KeyPress, E_Code.KeyPress, Customer.KeyPress, SalesMan.KeyPress, Note.KeyPress
        ' Typing an apostrophe is refused in these text fields.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress
        ' Only backspace (8), minus (45) and the digits 48 to 57 are accepted.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub
    Private Sub SolM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM.KeyPress, Total.KeyPress, Discount.KeyPress, SolH.KeyPress, SolNet.KeyPress
        ' The same keys, plus the decimal point (46).
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub
    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown, Label7.MouseDown
        ' Without a matched account the menu is not shown. Otherwise T_NumRec and tCode carry the
        ' account to the forms opened from it.
        If NumCode = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Visible = True : MoveAC.Visible = True : ToolStripSeparator12.Visible = True
            PopMnu.Show(MousePosition.X, MousePosition.Y) : T_NumRec = NumCode : tCode = SCode.Text
        End If
    End Sub
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim Frm As New FrmANE1
        ' Shared form variables are reset before the account form opens, and its edit right
        ' follows right 2.
        tCodeR = "" : Is_Save(0) = False : New_Edit(0) = Users_CheckL(2) : GSearch(0) = ""
        If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
    End Sub
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim Frm As New FrmAAE2
        If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
    End Sub
    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
        ' Only a saved invoice opens FrmSEE3. Its Number, date and CardG_SP = True are passed
        ' through shared variables.
        If NumRec <> 0 Then
            Dim F As New FrmSEE3
            tNumInv = NumRec : F_Date = SDate.Value : CardG_SP = True
            F.ShowDialog(Me)
        End If
    End Sub
End Class
