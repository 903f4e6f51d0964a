' Form lifecycle and header-field handlers for FrmSNA2: loading the current record, keyboard
' shortcuts for save, new, search and exit, account and customer lookups by code or by name, and
' the chain that recalculates net and totals from the discount and payment fields. The code and
' name boxes fill each other: a code lookup writes the name, while a name lookup runs only when
' the code box is empty and writes the code, which sets off the code lookup once more. Most
' recalculation handlers act only while dano is True, and FrmSNA2_Load sets it to False before
' loading fields. Text1 and ACombo1 are DG1's overlay editors; Enter and the arrow keys commit
' through PSetCellValue, Escape discards.
Partial Public Class FrmSNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When the Save button is enabled and Users_Check(3) is set, the user is asked first;
    ''' otherwise the form closes at once.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim MyVariable As Integer
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            ' vbOKCancel + vbAbortRetryIgnore adds up to 3, the value of vbYesNoCancel, so the box
            ' shows Yes, No and Cancel: Cancel returns 2 and keeps the form open, Yes returns 6
            ' and saves first, No returns 7 and closes without saving.
            MyVariable = MsgBox(LMessage(17), vbOKCancel + vbAbortRetryIgnore + vbQuestion, STitle)
            If MyVariable <> 2 Then
                ' Ok is set True before the optional save and tested after it, so the form closes
                ' on No, and on Yes only if Ok is still True once S_Save returns.
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If MyVariable = 6 Then S_Save(False)
                Me.Cursor = Cursors.Default
                If Ok = True Then Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmSNA2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim Y As Integer, Z As Integer, ES As Integer, CS As Integer
        ' F10, F9 and F12 press Save, New and Exit by focusing the button and sending Enter; Save
        ' and New do so only while their button is enabled.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            Call CmdSave.Focus()
            Call SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            Call CmdNew.Focus()
            Call SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            Y = DG1.CurrentCell.ColumnIndex + 1
            ES = DG1.CurrentRow.Index
            For CS = ES To DG1.RowCount - 1
                For Z = Y To DG1.ColumnCount - 1
                    If DG1.Columns(Z).Visible = False Then
                        GoTo SkipC
                    Else
                        ' FormattedValue is the text the cell shows, and InStr returns 0 when
                        ' SFind is absent, so Ok is True only on a match.
                        Ok = InStr(DG1.Rows(CS).Cells(Z).FormattedValue, SFind) <> 0
                    End If
                    If Ok = True Then
                        DG1.CurrentCell = DG1.Rows(CS).Cells(Z)
                        DG1.Rows(CS).Cells(Z).Selected = True
                        DG1.Focus()
                        Exit Sub
                    Else
SkipC:
                    End If
                Next
                ' Y is reset so every row after the starting one is scanned from its first column.
                Y = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            Call CmdExit.Focus()
            Call SendKeys.Send("{Enter}")
        End If
    End Sub

    ''' <summary>
    ''' dano is cleared first so the change handlers that test it stay idle while fields are filled.
    ''' The currency lists are read before Fill_Card, and NumRec is taken from the shared T_NumRec
    ''' so Fill_Card(True) loads that record.
    ''' </summary>
    Private Sub FrmSNA2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dano = False
        Call Auto_Size()
        SFind = ""
        Read_Money(SMoney, LRMoney, LSolM)
        Call Read_Text(SalesMan, "Stock_F", "SalesMan")
        NumRec = T_NumRec
        Call Fill_Card(True)
        Call FillDataSetAndView()
        Call ShowPosition()
    End Sub

    ''' <summary>
    ''' Toggling Audit reruns both totals; SolNet itself is recomputed by SolH_TextChanged, which
    ''' adds MVAT only when Audit is checked.
    ''' </summary>
    Private Sub Audit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Audit.CheckedChanged
        Call SumNumbers(1, False)
        Call SumNumbers(2, False)
    End Sub

    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        ' Looks up the account in ACC_A by code, skipping rows whose NoName is set, and fills the
        ' name and NumCode from the first match; an empty box clears both.
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' SQL Server compares NoName with the text 'False', Access and MySQL with the bare
                ' keyword False; apostrophes in the code are doubled so they stay inside the
                ' string literal.
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            End If
            ' On a match SName is filled, which fires SName_TextChanged, but that handler does
            ' nothing while SCode has text; Ins_To_Flex2(False) is then called.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                Call Ins_To_Flex2(False)
            Else
                ' A lookup with no match resets NumCode to 0, which SName_KeyDown and
                ' Label11_MouseDown treat as no account chosen.
                SName.Text = ""
                NumCode = 0
            End If
            DS.Clear()
        Else
            SName.Text = ""
            NumCode = 0
        End If
    End Sub

    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' The name lookup runs only while SCode is empty. On a match it sets NumCode and writes
        ' the code into SCode, which fires SCode_TextChanged to repeat the lookup by code, fill
        ' SName with the stored name and call Ins_To_Flex2.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                ' No match leaves SCode empty and only clears NumCode, so the typed name stays as
                ' it is.
                NumCode = 0
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        ' Same pattern as SCode_TextChanged but against ACC_B for the customer; besides NCustomer
        ' and the name it reads Allow through Val, so a non-numeric value gives 0.
        If CCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Allow = Val(DS.Tables("ACC_B").Rows(0).Item("Allow").ToString)
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                Customer.Text = ""
                NCustomer = 0
                Allow = 0
            End If
            DS.Clear()
        Else
            Customer.Text = ""
            NCustomer = 0
            Allow = 0
        End If
    End Sub

    Private Sub Customer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' Customer name lookup, run only while CCode is empty; writing CCode on a match fires
        ' CCode_TextChanged, which then also sets Allow.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                CCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            Else
                NCustomer = 0
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        If dano = True Then
            ' CodeInv is the list index plus 8 (index 0 gives 8, index 2 gives 10), and TSale
            ' follows NoInv to the same index; grid 1's SumNumbers runs with True here, unlike the
            ' False used after line edits.
            CodeInv = NoInv.SelectedIndex + 8
            TSale.SelectedIndex = NoInv.SelectedIndex
            Call SumNumbers(1, True)
            Call SumNumbers(2, False)
        End If
    End Sub

    Private Sub PayE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PayE.SelectedIndexChanged
        If dano = True Then
            ' Index 0 puts the whole net amount in cash and index 1 puts it all on credit, so
            ' SolNet 225 gives PCash 225 and PCredit 0 for index 0; any other index leaves both
            ' boxes as typed. Each write also fires the PCash or PCredit handler.
            If PayE.SelectedIndex = 0 Then
                PCash.Text = SolNet.Text
                PCredit.Text = 0
            ElseIf PayE.SelectedIndex = 1 Then
                PCash.Text = 0
                PCredit.Text = SolNet.Text
            End If
            Call SumNumbers(1, True)
            Call SumNumbers(2, False)
        End If
    End Sub

    Private Sub Money_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the SolM value from before the currency change. LRMoney and LSolM are read
        ' with the same index as SMoney, so their entries at that index fill RMoney and SolM;
        ' writing SolM fires SolM_TextChanged.
        MSolM = Val(SolM.Text)
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        Me.SolM.Text = LSolM.Text
        Me.RMoney.Text = LRMoney.Text
    End Sub

    Private Sub Discount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Discount.TextChanged
        If dano = True Then
            ' Discount is a percentage: SolH = Total × Discount / 100 rounded to Users_Digits
            ' places, so Total 250 with Discount 10 gives 25. Writing SolH fires SolH_TextChanged,
            ' which recomputes SolNet.
            SolH.Text = Math.Round((Val(Total.Text) * Val(Discount.Text)) / 100, Users_Digits)
        End If
    End Sub

    Private Sub SolH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolH.TextChanged, SolOther.TextChanged
        If dano = False Then Exit Sub
        If Audit.Checked = False Then
            ' SolNet = Total − SolH + SolOther, plus MVAT when Audit is checked, rounded to
            ' Users_Digits; 250 − 25 + 5 gives 230 without Audit. Val reads an empty box as 0.
            SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
        Else
            SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
        End If
        Call SumNumbers(1, False)
        Call SumNumbers(2, False)
    End Sub

    Private Sub PCash_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PCash.TextChanged
        ' Each payment box change reruns both totals once loading has set dano to True.
        If dano = True Then
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End If
    End Sub

    Private Sub PCredit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PCredit.TextChanged
        If dano = True Then
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End If
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' There is no dano test here, so a change to SolM, including the one made by
        ' Money_SelectedIndexChanged, reruns SumNumbers(2, False).
        Call SumNumbers(2, False)
    End Sub

    Private Sub NumOrder_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PCash.KeyDown, PayTime.KeyDown, PCredit.KeyDown, SolOther.KeyDown, SalesMan.KeyDown, TSale.KeyDown, Discount.KeyDown, SolM.KeyDown, SMoney.KeyDown, NoInv.KeyDown, SolH.KeyDown, RMoney.KeyDown, SDate.KeyDown, PayE.KeyDown
        ' Enter acts as Tab in these header fields, moving focus to the next control in tab order.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If
        ' F4 asks for an invoice number, offering the last one searched, and keeps it in SFind,
        ' which the F11 search in FrmSNA2_KeyDown also uses. The matching Stock_F row's Number
        ' becomes NumRec and Fill_Card(True) reloads the form; with no match the current record
        ' stays.
        If e.KeyCode <> Keys.F4 Then Exit Sub
        SFind = InputBox("... أدخل رقم الفاتورة", STitle, SFind)
        If SFind <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then ' SQLSERVER
                GSQLCmd.CommandText = "Select [Number] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' The reader is closed in both branches, and before Fill_Card runs, so it is not
                ' left open on the shared command.
                If GDR.HasRows Then
                    NumRec = GDR("Number")
                    GDR.Close()
                    Call Fill_Card(True)
                Else
                    GDR.Close()
                End If
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select [Number] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    NumRec = AccessDR("Number")
                    AccessDR.Close()
                    Call Fill_Card(True)
                Else
                    AccessDR.Close()
                End If
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Number From Stock_F Where NumInv = '" & Replace(SFind, "'", "''") & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    NumRec = MyDR("Number")
                    MyDR.Close()
                    Call Fill_Card(True)
                Else
                    MyDR.Close()
                End If
            End If
        End If
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' KeyCode 13 is Enter. F4 opens the FrmALA1 account picker, given the current code and
        ' name through tCode and tName, only when Users_CheckL(1) allows.
        If e.KeyCode = 13 Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Frm As New FrmALA1
            tCode = SCode.Text
            tName = SName.Text
            i = Frm.ShowDialog(Me)
            ' A dialog result of 1 (OK) or 6 (Yes) copies column 1 of the picker's current row
            ' into SCode, which sets off the code lookup.
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value()
        End If
    End Sub

    Private Sub SName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter tabs on only once an account has matched (NumCode not 0); Enter on an unmatched
        ' name opens the picker as F4 does.
        If e.KeyCode = 13 And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If
        If (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = 0)) And Users_CheckL(1) = True Then
            Dim Frm As New FrmALA1
            tCode = SCode.Text
            tName = SName.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value()
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If
        ' Customer code and name use the FrmALA5 picker the same way, writing the chosen code into
        ' CCode.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Frm As New FrmALA5
            tCode = CCode.Text
            tName = Customer.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value()
        End If
    End Sub

    Private Sub Customer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Frm As New FrmALA5
            tCode = CCode.Text
            tName = Customer.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value()
        End If
    End Sub

    Private Sub TPay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TPay.KeyDown
        On Error Resume Next
        ' Enter on TPay tabs on and, when the first DG1 row's stock or group is empty, fills it
        ' from Users_Stock or Users_Group, so the first line starts with the user's defaults.
        If e.KeyCode <> Keys.Enter Then Exit Sub
        Call SendKeys.Send("{TAB}")
        If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Users_Stock
        If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Users_Group
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        ' DG1's overlay text editor: Enter commits and moves on like Enter in DG1_KeyDown,
        ' including carrying stock and group into a new row; Up and Down commit and replay the
        ' arrow key to the grid.
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(1, LastCol, LastRow)
                Call DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ' Escape drops the typed text without committing and clears bDoNotEdit so a later cell
            ' click does not commit it.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                Call PSetCellValue(1, LastCol, LastRow)
                Call DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(1, LastCol, LastRow)
                Call DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        ' ACombo1 is DG1's list editor for stock, group and type; Enter commits and moves as in
        ' Text1_KeyDown, Escape hides it without committing, and arrow keys stay with the combo's
        ' own list.
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(1, LastCol, LastRow)
                Call DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

End Class
