' Form startup, keyboard shortcuts and header-field events of the same invoice card. Load fills
' the invoice-type list from permission checks and reads lookups, while dano stays False so the
' discount and total handlers do nothing during it. Code and name boxes work in pairs: a typed
' code looks up ACC_A or ACC_B and fills the name and number, and a name typed while the code is
' empty looks up the code, whose change then runs the code handler. Header totals chain through
' TextChanged events: Discount sets SolH, SolH or SolOther sets SolNet, and each ends in
' SumNumbers. Text1 and ACombo1 act as in-grid editors that commit through PSetCellValue and move
' on by CCell.
Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' // Select Action Of Cancel Save

        Dim mKey As Integer

        ' The save prompt appears only while CmdSave is enabled and Users_Check(3) is set;
        ' otherwise the form closes directly.
        If CmdSave.Enabled = True And Users_Check(3) = True Then

            mKey = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton1, STitle)

            ' Cancel keeps the form open, Yes saves first, and No closes without saving.
            If mKey = MsgBoxResult.Cancel Then Exit Sub

            ' The form closes only if Ok is still True after the optional save.
            Ok = True

            Me.Cursor = Cursors.WaitCursor

            ' // save ( Yes )

            If mKey = MsgBoxResult.Yes Then S_Save(False)

            Me.Cursor = Cursors.Default

            ' // close ( if Can Close )

            If Ok = True Then Me.Close()

        Else
            Me.Close()

        End If

    End Sub


    Private Sub FrmSNA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 and F9 press their buttons by focusing them and sending Enter, and only while the
        ' button is enabled. F12 does the same for CmdExit without that check.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
            Exit Sub
        End If
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
            Exit Sub
        End If

        ' F11 repeats the last search text, SFind, which is also set by the F4 invoice prompt. The
        ' search runs forward from the cell right after the current one.
        If e.KeyCode = Keys.F11 And SFind <> "" Then
            Dim Ci As Integer
            Dim Ri As Integer
            ' The first row starts one column past the current cell. Later rows restart at column
            ' 0, and the search does not wrap back to the top.
            Ci = DG1.CurrentCell.ColumnIndex + 1
            For Ri = DG1.CurrentRow.Index To DG1.RowCount - 1
                For Ci = Ci To DG1.ColumnCount - 1
                    If DG1.Columns(Ci).Visible = False Then Continue For
                    ' Hidden columns are skipped, and a match is any formatted cell text that
                    ' contains SFind. Ok is reused here as the match flag; CmdNew and CmdExit set
                    ' it to True again before relying on it.
                    Ok = InStr(DG1.Rows(Ri).Cells(Ci).FormattedValue, SFind) <> 0
                    If Ok = True Then
                        DG1.CurrentCell = DG1.Rows(Ri).Cells(Ci)
                        DG1.Rows(Ri).Cells(Ci).Selected = True
                        DG1.Focus()
                        Exit Sub
                    End If
                Next
                Ci = 0
            Next
            Exit Sub
        End If

        If e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
            Exit Sub
        End If

    End Sub

    Private Sub FrmSNA1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' dano stays False through Load, so the Discount, SolH, SolOther and SolD handlers do
        ' nothing while fields are being filled.
        dano = False
        ' // Set Size Of Objects

        Call Auto_Size()

        SFind = ""

        NumRec = T_NumRec

        NoInv.Items.Clear()

        ' The invoice types offered depend on permissions: 61 adds the four sales types, 51 the
        ' two purchase types, and 71 the five stock in/out types.
        If Users_CheckL(61) = True Then NoInv.Items.Add("مبيعات")

        If Users_CheckL(61) = True Then NoInv.Items.Add("مر.مبيعات")

        If Users_CheckL(61) = True Then NoInv.Items.Add("مبيعات نقدية")

        If Users_CheckL(61) = True Then NoInv.Items.Add("مر.مبيعات نقدية")

        If Users_CheckL(51) = True Then NoInv.Items.Add("مشتريات")

        If Users_CheckL(51) = True Then NoInv.Items.Add("مر.مشتريات")

        If Users_CheckL(71) = True Then NoInv.Items.Add("إخراج")

        If Users_CheckL(71) = True Then NoInv.Items.Add("مر.إخراج")

        If Users_CheckL(71) = True Then NoInv.Items.Add("إدخال")

        If Users_CheckL(71) = True Then NoInv.Items.Add("إخراج أمانات")

        If Users_CheckL(71) = True Then NoInv.Items.Add("إدخال أمانات")

        ' /// for money

        Call Read_Money(SMoney, LRMoney, LSolM)

        ' /// for payTime

        Call Add_TPay(TPay)

        NumRec = T_NumRec

        ' Saso is True while TSale, SalesMan and Fill_Card(True) load, and is set to False once
        ' they are done.
        Saso = True

        ' // code of sales
        Call Read_TSale(TSale)

        Call Read_Text(SalesMan, "Stock_F", "SalesMan")

        Saso = True

        Call Read_TSale(TSale)

        Call Fill_Card(True)

        Saso = False

        Call FillDataSetAndView()
        Call ShowPosition()

    End Sub

    Private Sub Audit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Audit.CheckedChanged
        ' Changing Audit re-runs the totals. SolH_TextChanged also reads Audit to decide whether
        ' MVAT is added.
        Call SumNumbers(1, False)
        Call SumNumbers(2, False)

    End Sub

    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        Dim DS As New DataSet

        On Error Resume Next

        ' An empty code clears the name and sets NumCode to 0.
        If SCode.Text = "" Then
            SName.Text = ""
            NumCode = 0
            Exit Sub
        End If
        ' The NoName filter is written as the string 'False' for SQL Server and as a bare False
        ' for Access and MySql; the queries are otherwise the same.
        If DatabaseType = DatabaseTypes.SQLServer Then
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)

        ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then

            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
        End If

        If DS.Tables("ACC_A").Rows.Count > 0 Then
            ' Setting SName here raises SName_TextChanged, which returns at once because SCode is
            ' no longer empty, so the two handlers do not loop.
            NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
            SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            ' TSale and TPay take the account's defaults only when CodeInv is 0, the value NoInv
            ' sets for its four sales types.
            If CodeInv = 0 Then
                TSale.Text = DS.Tables("ACC_A").Rows(0).Item("TSale").ToString
                TPay.Text = DS.Tables("ACC_A").Rows(0).Item("TPay").ToString
            End If
            Call Ins_To_Flex2(False)
        Else
            SName.Text = ""
            NumCode = 0
        End If
        DS.Clear()

    End Sub

    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        Dim DS As New DataSet

        On Error Resume Next

        ' The lookup is by name only when no code has been entered. Setting SCode from the result
        ' runs SCode_TextChanged, which fills NumCode and the rest.
        If SName.Text = "" Then Exit Sub
        If SCode.Text <> "" Then Exit Sub

        If DatabaseType = DatabaseTypes.SQLServer Then
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)

        ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then

            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
        End If

        If DS.Tables("ACC_A").Rows.Count > 0 Then
            NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
            SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
        Else
            NumCode = 0
        End If
        DS.Clear()

    End Sub

    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        Dim DS As New DataSet

        On Error Resume Next

        ' Clearing the customer code also resets NCustomer and Allow to 0.
        If CCode.Text = "" Then
            Customer.Text = ""
            NCustomer = 0
            Allow = 0
            Exit Sub
        End If

        If DatabaseType = DatabaseTypes.SQLServer Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)

        ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then

            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
        End If

        If DS.Tables("ACC_B").Rows.Count > 0 Then
            ' Allow is read with Val, so a blank column gives 0.
            Allow = Val(DS.Tables("ACC_B").Rows(0).Item("Allow").ToString)
            NCustomer = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
            Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
        Else
            Customer.Text = ""
            NCustomer = 0
            Allow = 0
        End If
        DS.Clear()

    End Sub

    Private Sub Customer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Customer.TextChanged
        Dim DS As New DataSet

        On Error Resume Next

        ' Same name-to-code pattern as SName_TextChanged, but for ACC_B. The CCode assignment runs
        ' CCode_TextChanged, which also loads Allow.
        If Customer.Text = "" Then Exit Sub
        If CCode.Text <> "" Then Exit Sub

        If DatabaseType = DatabaseTypes.SQLServer Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)

        ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then

            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
        End If

        If DS.Tables("ACC_B").Rows.Count > 0 Then
            NCustomer = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
            CCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
        Else
            NCustomer = 0
        End If
        DS.Clear()

    End Sub

    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        ' Maps the invoice type to CodeInv and InvCode. Sales types give 0 and 5, purchases give 1
        ' and 6, and the five stock types give 2 and 7; text matching none of them leaves both
        ' values unchanged.
        If NoInv.Text = "مبيعات" Or NoInv.Text = "مر.مبيعات" Then
            CodeInv = 0
            InvCode = 5
        ElseIf NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then
            CodeInv = 0
            InvCode = 5
            ' Cash sales also take Users_Code1 as the account code, which runs SCode_TextChanged,
            ' and set SolD to 0.
            SCode.Text = Users_Code1
            SolD.Text = 0
        ElseIf NoInv.Text = "مشتريات" Or NoInv.Text = "مر.مشتريات" Then
            CodeInv = 1
            InvCode = 6
        ElseIf NoInv.Text = "إخراج" Or NoInv.Text = "إدخال" Or NoInv.Text = "إخراج أمانات" Or NoInv.Text = "مر.إخراج" Or NoInv.Text = "إدخال أمانات" Then
            CodeInv = 2
            InvCode = 7

        End If
        If NoInv.Text = "مشتريات" Or NoInv.Text = "مر.مشتريات" Then
            ' Label16 and Pay are shown only for purchases. When they are hidden, SalesMan shares
            ' its left edge with Pay, so comparing the two Left values tells which layout is
            ' current and the shift is applied only once. For example, Pay.Left 100, Label16.Width
            ' 60 and Pay.Width 120 move SalesMan to 300 and make it 200 narrower.
            If SalesMan.Left = Pay.Left Then
                SalesMan.Left = SalesMan.Left + Label16.Width + Pay.Width + 20
                SalesMan.Width = SalesMan.Width - (Label16.Width + Pay.Width) - 20
            End If
            Label16.Visible = True
            Pay.Visible = True
        Else
            If SalesMan.Left <> Pay.Left Then
                SalesMan.Left = Pay.Left
                SalesMan.Width = SalesMan.Width + (Label16.Width + Pay.Width) + 20
            End If
            Label16.Visible = False
            Pay.Visible = False
        End If
        ' After a type change, Majed and DG_Size(1) run, then the totals, with SumNumbers(1)
        ' called here with True.
        Majed()
        Call DG_Size(1)
        Call SumNumbers(1, True)
        Call SumNumbers(2, False)

    End Sub

    Private Sub TPay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TPay.SelectedIndexChanged

        If NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then
            ' For cash sales the pay term picks the account: the cash entry uses Users_Code1, and
            ' a numeric entry is used as the code itself. SolD is kept at 0.
            If TPay.Text = "نقدي" Then
                SCode.Text = Users_Code1
            ElseIf Val(TPay.Text) <> 0 Then
                SCode.Text = Val(TPay.Text)
            End If
            SolD.Text = 0
        Else
            ' For other types, the cash entry or a numeric term copies SolNet into SolD, which
            ' raises SolD_TextChanged.
            If TPay.Text = "نقدي" Or Val(TPay.Text) <> 0 Then
                SolD.Text = SolNet.Text
            End If
        End If
        Call Majed()
        Call SumNumbers(1, True)
        Call SumNumbers(2, False)

    End Sub

    Private Sub Pay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pay.SelectedIndexChanged
        Call DG_Size(1)
        Call SumNumbers(1, True)
        Call SumNumbers(2, False)

    End Sub

    Private Sub Money_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the SolM value from before the currency change.
        MSolM = Val(SolM.Text)
        ' LRMoney and LSolM are parallel lists in the same order as SMoney, so one index selects
        ' the matching entries. Copying LSolM into SolM runs SolM_TextChanged.
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text

    End Sub

    Private Sub Discount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Discount.TextChanged

        If dano = False Then Exit Sub
        ' SolH is Total times the Discount percent; e.g. Total 250 with 4 gives 10. The change
        ' then runs SolH_TextChanged.
        SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)

    End Sub

    Private Sub SolH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolH.TextChanged, SolOther.TextChanged
        If dano = False Then Exit Sub

        ' SolNet = Total − SolH + SolOther, with MVAT added when Audit is checked. For example,
        ' 250 − 10 + 5 = 245, or 282.5 with MVAT 37.5.
        If Audit.Checked = False Then
            SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
        Else
            SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
        End If

        Call SumNumbers(1, False)
        Call SumNumbers(2, False)
    End Sub

    Private Sub SolD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolD.TextChanged
        If dano = True Then
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End If

    End Sub

    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' A SolM change re-runs only SumNumbers(2).
        Call SumNumbers(2, False)
    End Sub

    Private Sub NumOrder_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles SDate.KeyDown, NumOrder.KeyDown, NoInv.KeyDown, SolM.KeyDown, SMoney.KeyDown, RMoney.KeyDown, TSale.KeyDown, TPay.KeyDown, Discount.KeyDown, SolH.KeyDown, SolD.KeyDown, SalesMan.KeyDown, SolOther.KeyDown, Pay.KeyDown
        ' Enter moves to the next control for every header field listed in Handles.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If

        If e.KeyCode = Keys.F4 Then

            ' F4 asks for an invoice number, prefilled with the last one. The answer is also kept
            ' in SFind for the F11 search, and an entry of 0 stops here.
            SFind = InputBox("... أدخل رقم الفاتورة", STitle, SFind)
            If SFind = 0 Then Exit Sub

            ' Each database type has its own command and reader objects. The query returns the
            ' Number of the Stock_F row with that NumInv, which becomes NumRec before
            ' Fill_Card(True) loads it.
            If DatabaseType = DatabaseTypes.SQLServer Then

                GSQLCmd.CommandText = "Select [Number] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "'"

                GDR = GSQLCmd.ExecuteReader

                GDR.Read()

                ' HasRows is tested after Read, and the reader is closed on both paths before
                ' anything else runs. With no match, the card is left as it was.
                If GDR.HasRows Then

                    NumRec = GDR.Item("Number")

                    GDR.Close()

                    Call Fill_Card(True)
                Else

                    GDR.Close()

                    Exit Sub
                End If

            ElseIf DatabaseType = DatabaseTypes.Access Then

                AccessCmd.CommandText = "Select [Number] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "'"

                AccessDR = AccessCmd.ExecuteReader

                AccessDR.Read()

                If AccessDR.HasRows Then

                    NumRec = AccessDR.Item("Number")

                    AccessDR.Close()

                    Call Fill_Card(True)

                Else

                    AccessDR.Close()

                    Exit Sub

                End If

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                ' The MySql query doubles backslashes as well as quotes, since MySQL treats a
                ' backslash in a string literal as an escape.
                MySQLCmd.CommandText = "Select Number From Stock_F Where NumInv = '" & Replace(Replace(SFind, "\", "\\"), "'", "''") & "'"

                MyDR = MySQLCmd.ExecuteReader

                MyDR.Read()

                If MyDR.HasRows Then

                    NumRec = MyDR.Item("Number")

                    MyDR.Close()

                    Call Fill_Card(True)

                Else

                    MyDR.Close()

                    Exit Sub

                End If
            End If
        End If
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub

        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Form As New FrmALA1
            tCode = SCode.Text
            tName = SName.Text
            i = Form.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Form.DG.Item(1, Form.DG.CurrentRow.Index).Value
            Form.Dispose()
            Exit Sub
        End If
    End Sub

    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next

        ' Enter moves on only once the name has resolved to an account, i.e. NumCode is not 0.
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
            Exit Sub
        End If

        ' And binds tighter than Or, so this reads as F4, or Enter with no resolved account.
        ' Either one opens the lookup when Users_CheckL(1) allows it.
        If (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = 0) And Users_CheckL(1) = True Then
            Dim Form As New FrmALA1
            tCode = SCode.Text
            tName = SName.Text
            i = Form.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Form.DG.Item(1, Form.DG.CurrentRow.Index).Value
            Exit Sub
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Form As New FrmALA5
            tCode = CCode.Text
            tName = Customer.Text
            i = Form.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = Form.DG.Item(1, Form.DG.CurrentRow.Index).Value
            Exit Sub
        End If
    End Sub

    Private Sub Customer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            Exit Sub
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Form As New FrmALA5
            tCode = CCode.Text
            tName = Customer.Text
            i = Form.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = Form.DG.Item(1, Form.DG.CurrentRow.Index).Value
            Exit Sub
        End If
    End Sub

    Private Sub PayTime_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PayTime.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            ' On leaving PayTime, the first grid row gets Users_Stock in column 0 and Users_Group
            ' in column 1 if those cells are blank.
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Users_Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Users_Group
        End If
    End Sub


    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the editor's text into the cell at LastCol, LastRow and moves on.
                ' CCell returning -1 means there is no further column in this row.
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    ' Moves to the next row at the column CCell gives for -1. Columns 0 and 1 are
                    ' copied from the row just left when they are blank, and column 1 only when
                    ' Users_Group is not empty.
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without committing and clears bDoNotEdit.
                bDoNotEdit = False
                Me.Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                ' Up and Down commit first, then pass the arrow key on to the grid.
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub


    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        ' Same commit and move rules as Text1_KeyDown. Up and Down are not handled here, so they
        ' stay with the combo box.
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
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
                Me.ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

End Class
