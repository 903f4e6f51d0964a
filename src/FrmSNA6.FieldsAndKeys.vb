' Handles the form's keyboard shortcuts, the lookups behind its header fields and the keystroke
' side of two grid editors. Typing a code or a name in the SCode/SName or CCode/Customer pairs
' queries ACC_A or ACC_B and fills the partner field, which re-fires the partner's TextChanged
' handler. Each name handler runs only while its code box is empty, so a pair settles after one
' round. Amount fields call SumNumbers for grid 1 and grid 2 after each change, but the Discount
' and SolH handlers do nothing until dano becomes True, and Load sets it to False. In both grids,
' keys either open an overlay editor through pEditGrid and Activation_Item, or commit it through
' PSetCellValue and move on with CCell.
Partial Public Class FrmSNA6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prompts only when CmdSave is enabled and Users_Check(3) is True. Cancel keeps the form open,
    ''' No closes without saving, and Yes runs S_Save first.
    ''' </summary>
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Dim T1 As Integer
        If CmdSave.Enabled And Users_Check(3) = True Then
            T1 = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T1 = MsgBoxResult.Cancel Then Exit Sub
            ' Ok is set True before the optional save, and the form closes only if Ok is still
            ' True after that step.
            Ok = True : Me.Cursor = Cursors.WaitCursor
            If T1 = MsgBoxResult.Yes Then
                S_Save(False)
            End If
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' F10 and F9 press the Save and New buttons by focusing them and sending Enter, so the
    ''' buttons' own enabled state and Click handlers decide the outcome; F12 does the same for
    ''' Exit.
    ''' </summary>
    Private Sub FrmSNA6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus() : SendKeys.Send("{Enter}") : Exit Sub
        End If
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus() : SendKeys.Send("{Enter}") : Exit Sub
        End If
        ' F11 repeats the last search. It scans DG1 from the cell right of the current one to the
        ' end of that row, then each later row from column 0, skipping hidden columns. There is no
        ' wrap-around. Example: with the current cell at row 2, column 1, the scan covers row 2
        ' from column 2 onward, then row 3 from column 0.
        If e.KeyCode = Keys.F11 And Not SFind = "" Then
            Dim C1%, R1%
            Dim R2% = DG1.CurrentCell.ColumnIndex + 1, R3% = DG1.CurrentRow.Index
            For R1 = R3 To DG1.RowCount - 1
                For C1 = R2 To DG1.ColumnCount - 1
                    If Not DG1.Columns(C1).Visible Then GoTo NMJ7
                    ' InStr returns the 1-based position of SFind or 0, so assigning it to Ok
                    ' makes any nonzero position a hit.
                    Ok = InStr(DG1.Rows(R1).Cells(C1).FormattedValue, SFind)
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(R1).Cells(C1) : DG1.Rows(R1).Cells(C1).Selected = True : DG1.Focus() : Exit Sub
                    End If
' Resetting R2 after the first row makes every following row start at column 0.
NMJ7:             Next C1 : R2 = 0
            Next R1
        End If
        If e.KeyCode = Keys.F12 Then CmdExit.Focus() : SendKeys.Send("{Enter}")
    End Sub

    Private Sub FrmSNA6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' While dano is False, the SolH and Discount handlers ignore text changes; they act only
        ' once dano is set True.
        dano = False
        Call Read_Text(SalesMan, “Stock_L”, “SalesMan”)
        Call Read_Money(SMoney, LRMoney, LSolM)
        ' The search text is emptied, so F11 does nothing until SFind is set again.
        NumRec = T_NumRec : SFind = "" : Call Auto_Size() : Call Fill_Card(True)
    End Sub

    Private Sub Audit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Audit.CheckedChanged
        ' For the two listed NoInv texts, Audit cannot be unchecked. The handler re-checks it, and
        ' the re-raised event exits at this same test. Otherwise, checking Audit copies SolNet
        ' into Discount, which reruns the sums through Discount_TextChanged once dano is True.
        If NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then Audit.Checked = True : Exit Sub
        If Audit.Checked Then Discount.Text = SolNet.Text
    End Sub

    ''' <summary>
    ''' Looks up an exact ACC_A code among rows whose NoName is false. SQL Server gets the string
    ''' 'False' and Access/MySql get the bare False keyword. Any other DatabaseType leaves DS
    ''' without the table, and the Contains test then treats the lookup as a miss.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables.Contains("ACC_A") AndAlso DS.Tables("ACC_A").Rows.Count > 0 Then
                ' On a match, setting SName.Text raises SName_TextChanged, which returns at once
                ' because SCode is not empty. SalesMan is overwritten only when the account's
                ' KindR is non-empty.
                NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                If Not DS.Tables("ACC_A").Rows(0).Item("KindR").ToString = "" Then _
                SalesMan.Text = DS.Tables("ACC_A").Rows(0).Item("KindR").ToString
                Call Ins_To_Flex2(False)
                DS.Clear() : Exit Sub
            End If
            ' An unknown code, or an emptied code box below, clears SName and NumCode, so NumCode
            ' = 0 means no account is chosen; SName_KeyDown relies on this.
            SName.Text = "" : NumCode = 0
            DS.Clear() : Exit Sub
        End If
        SName.Text = "" : NumCode = 0
    End Sub

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' The name lookup runs only while SCode is empty. An exact match writes SCode, whose
        ' TextChanged handler then reloads the account by code and fills SName and SalesMan again.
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
                DS.Clear() : Exit Sub
            End If
            ' Without an exact name match, NumCode stays 0, so a partial name never selects an
            ' account.
            NumCode = 0 : DS.Clear() : Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as SCode but for ACC_B, and it also reads Allow through Val, which yields 0 for
    ''' empty or non-numeric text.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            End If
            If DS.Tables.Contains("ACC_B") AndAlso DS.Tables("ACC_B").Rows.Count > 0 Then
                Allow = Val(DS.Tables("ACC_B").Rows(0).Item("Allow").ToString)
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                If Not DS.Tables("ACC_B").Rows(0).Item("KindR").ToString = "" Then _
                SalesMan.Text = DS.Tables("ACC_B").Rows(0).Item("KindR").ToString
                DS.Clear() : Exit Sub
            End If
            ' A missing or cleared code resets Customer, NCustomer and Allow together, so no
            ' allowance from an earlier customer remains.
            Customer.Text = "" : NCustomer = 0 : Allow = 0
            DS.Clear() : Exit Sub
        End If
        Customer.Text = "" : NCustomer = 0 : Allow = 0
    End Sub

    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' Mirrors SName_TextChanged for ACC_B. Writing CCode on a match runs CCode_TextChanged,
        ' which also sets Allow.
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
                DS.Clear() : Exit Sub
            End If
            NCustomer = 0 : DS.Clear() : Exit Sub
        End If
    End Sub

    Private Sub NoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoInv.SelectedIndexChanged
        Call Majed() : Call SumNumbers(1, True) : Call SumNumbers(2, False) : End Sub

    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the rate shown before the currency change. LRMoney and LSolM are indexed in
        ' parallel with SMoney, so the same index picks the chosen currency's entries. Copying
        ' LSolM.Text into SolM raises SolM_TextChanged and recalculates grid 2.
        MSolM = Val(SolM.Text) : LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex : SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text : End Sub

    Private Sub Discount_TextChanged(sender As Object, e As EventArgs) Handles Discount.TextChanged
        If Not dano Then Exit Sub
        Call SumNumbers(1, False) : Call SumNumbers(2, False) : End Sub

    Private Sub SolH_TextChanged(sender As Object, e As EventArgs) Handles SolH.TextChanged
        If Not dano Then Exit Sub
        ' When Users_EmpChk(95) is True, MVAT is left out: Total 100 and SolH 10 give SolNet 90.
        ' Otherwise, with MVAT 15, they give 105. Both results are rounded to Users_Digits places.
        If Users_EmpChk(95) = True Then _
        SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits) Else _
        SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text), Users_Digits)
        Call SumNumbers(1, False) : Call SumNumbers(2, False) : End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' Unlike Discount and SolH, this recalculation runs whatever dano holds.
        Call SumNumbers(2, False) : End Sub

    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NoInv.KeyDown, SalesMan.KeyDown, SDate.KeyDown, NumInv.KeyDown, SolM.KeyDown, SMoney.KeyDown, Discount.KeyDown, SolH.KeyDown, RMoney.KeyDown, SolD.KeyDown
        ' Enter acts as Tab for every listed header field.
        If e.KeyCode = Keys.Return Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then SendKeys.Send("{TAB}") : Exit Sub
        ' F4 opens the FrmALA1 picker, seeded through the shared tCode and tName. On OK or Yes it
        ' copies column 1 of the picker's selected row into SCode, which triggers the code lookup.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim NF As New FrmALA1 : tCode = SCode.Text : tName = SName.Text : i = NF.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then SCode.Text = NF.DG.Item(1, NF.DG.CurrentRow.Index).Value
            NF.Dispose()
        End If
    End Sub

    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return And Not NumCode = 0 Then SendKeys.Send("{TAB}") : Exit Sub
        ' And binds tighter than Or, so this reads F4 Or (Return And NumCode = 0). Enter on an
        ' unmatched name opens the picker; Enter on a matched name has already tabbed away above.
        If e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Return And NumCode = 0 Then
            If Not Users_CheckL(1) Then Exit Sub
            Dim NF As New FrmALA1 : tCode = SCode.Text : tName = SName.Text : i = NF.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then SCode.Text = NF.DG.Item(1, NF.DG.CurrentRow.Index).Value
            NF.Dispose()
        End If
    End Sub

    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then SendKeys.Send("{TAB}") : Exit Sub
        ' Same picker flow as SCode_KeyDown, but with FrmALA5, and the result is written to CCode.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim NF As New FrmALA5 : tCode = CCode.Text : tName = Customer.Text : i = NF.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then CCode.Text = NF.DG.Item(1, NF.DG.CurrentRow.Index).Value
            NF.Dispose()
        End If
    End Sub

    Private Sub Customer_KeyDown(sender As Object, e As KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return And Not NCustomer = 0 Then SendKeys.Send("{TAB}") : Exit Sub
        ' Same precedence as in SName_KeyDown: Enter while NCustomer is still 0 opens FrmALA5.
        If e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Return And NCustomer = 0 Then
            If Not Users_CheckL(1) Then Exit Sub
            Dim NF As New FrmALA5 : tCode = CCode.Text : tName = Customer.Text : i = NF.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then CCode.Text = NF.DG.Item(1, NF.DG.CurrentRow.Index).Value
            NF.Dispose()
        End If
    End Sub

    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next : Select Case e.KeyCode
            Case Keys.Return
                ' Enter commits the editor into LastCol/LastRow and moves on. CCell gives the
                ' column to move to; -1 sends the cursor to the next row, at the column CCell(DG1,
                ' -1) returns.
                Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1)) Else _
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            ' Escape hides the editor without writing, so the typed text is discarded.
            Case Keys.Escape : bDoNotEdit = False : Text1.Visible = False : DG1.Focus()
            ' Up and Down commit first, then send the arrow to the grid so the current row moves.
            Case Keys.Up : Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down : Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next : Select Case e.KeyCode
            Case Keys.Return
                ' Same commit-and-advance as Text1. With no Up/Down case, arrow keys are left to
                ' the combo itself.
                Call PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1)) Else _
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            Case Keys.Escape : bDoNotEdit = False : ACombo1.Visible = False : DG1.Focus()
        End Select
    End Sub

    Private Sub DG1_KeyDown(sender As Object, e As KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        ' Every shortcut below reads the current row, so an empty grid is ignored.
        If DG1.RowCount <= 0 Then Exit Sub
        ' bF2Edit is cleared again right after the call, so later KeyPress characters are never
        ' taken for F2.
        If e.KeyCode = Keys.F2 Then bF2Edit = True : Call pEditGrid(1, Chr(e.KeyCode), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex) : bF2Edit = False : Exit Sub
        ' F3 copies the value of the cell above in the same column; row 0 has nothing above and is
        ' skipped.
        If e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
            DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
            Exit Sub
        End If
        ' In these single-line Ifs, every colon-joined statement after Then is conditional. F4 on
        ' column 0 fills ACombo1 with Stock_M names and opens it over the cell, holding the
        ' current name.
        If e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then _
        Call Read_Text(ACombo1, “Stock_M”, “Name”) : Call Activation_Item(1, 1) : ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ' F5, F6 and F7 copy, cut and paste a line's five columns through the CardG_ fields, which
        ' keep their values between rows. Quantity, unit price and total pass through Val, so
        ' blank cells copy as 0.
        If e.KeyCode = Keys.F5 Then _
        CardG_Name = DG1.Item(0, DG1.CurrentRow.Index).Value : CardG_Qty = Val(DG1.Item(1, DG1.CurrentRow.Index).Value) : CardG_UPrice = Val(DG1.Item(2, DG1.CurrentRow.Index).Value) : CardG_Note = DG1.Item(3, DG1.CurrentRow.Index).Value : CardG_Total = Val(DG1.Item(4, DG1.CurrentRow.Index).Value) : Exit Sub
        If e.KeyCode = Keys.F6 Then
            CardG_Name = DG1.Item(0, DG1.CurrentRow.Index).Value : CardG_Qty = Val(DG1.Item(1, DG1.CurrentRow.Index).Value) : CardG_UPrice = Val(DG1.Item(2, DG1.CurrentRow.Index).Value) : CardG_Note = DG1.Item(3, DG1.CurrentRow.Index).Value : CardG_Total = Val(DG1.Item(4, DG1.CurrentRow.Index).Value) : DG1.Item(0, DG1.CurrentRow.Index).Value = "" : DG1.Item(1, DG1.CurrentRow.Index).Value = "" : DG1.Item(2, DG1.CurrentRow.Index).Value = "" : DG1.Item(3, DG1.CurrentRow.Index).Value = "" : DG1.Item(4, DG1.CurrentRow.Index).Value = "" : Call SumNumbers(1, False) : Call SumNumbers(2, False)
            Exit Sub
        End If
        If e.KeyCode = Keys.F7 Then _
        DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Name : DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Qty : DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_UPrice : DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Note : DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Total : Call SumNumbers(1, False) : Call SumNumbers(2, False) : Exit Sub
        ' F8 deletes the current row; as with F6 and F7, both grid sums are redone after the
        ' change.
        If e.KeyCode = Keys.F8 Then DG1.Rows.RemoveAt(DG1.CurrentRow.Index) : Call SumNumbers(1, False) : Call SumNumbers(2, False) : Exit Sub
        If e.KeyCode = Keys.Return Then
            ' SuppressKeyPress stops the grid's own Enter move and the KeyPress that would follow,
            ' so only the CCell jump happens.
            e.SuppressKeyPress = True : i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
            If i = -1 Then DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1)) Else _
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            Application.DoEvents()
        End If
    End Sub

    Private Sub DG1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If DG1.CurrentCell.ColumnIndex = 0 Then Call Read_Text(ACombo1, "Stock_M", "Name") : Call Activation_Item(1, 1) : ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
    End Sub

    Private Sub DG1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick
        ' Clicking while an editor is open commits it to the cell it was opened on, not to the
        ' clicked cell.
        If bDoNotEdit Then PSetCellValue(1, LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG1.KeyPress
        ' Any typed character starts editing the current cell; pEditGrid ignores Enter and Escape.
        Call pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        DG1.DefaultCellStyle.BackColor = Color.LightBlue : DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        Dim CL As Color
    End Sub

    Private Sub Text2_KeyDown(sender As Object, e As KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next : Select Case e.KeyCode
            Case Keys.Return
                Call PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1)) Else _
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            Case Keys.Escape : bDoNotEdit = False : Text2.Visible = False : DG2.Focus()
            Case Keys.Up : Call PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down : Call PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo2_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next : Select Case e.KeyCode
            Case Keys.Return
                Call PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1)) Else _
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            Case Keys.Escape : bDoNotEdit = False : ACombo2.Visible = False : DG2.Focus()
        End Select
    End Sub

    Private Sub DG2_KeyDown(sender As Object, e As KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        If DG2.RowCount <= 0 Then Exit Sub
        ' DG2 shares DG1's F2, F3, Enter and F8 handling, but its F4 choice depends on the column.
        If e.KeyCode = Keys.F2 Then bF2Edit = True : Call pEditGrid(2, Chr(e.KeyCode), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex) : bF2Edit = False : Exit Sub
        If e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
            DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
            Exit Sub
        End If
        ' F4 on column 2 or 3 opens the account picker seeded with the code or the name. Column 4
        ' offers ACC_X notes and column 6 the currency list, both in ACombo2.
        If e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then Call Activation_FrmAL1(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0) : Exit Sub
        If e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then Call Activation_FrmAL1("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0) : Exit Sub
        If e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then _
        Call Read_Text(ACombo2, “ACC_X”, “Note”) : Call Activation_Item(2, 1) : ACombo2.Text = DG2.Item(4, DG2.CurrentRow.Index).Value : Exit Sub
        If e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then _
        Call Read_SMoney(ACombo2) : Call Activation_Item(2, 1) : ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value : Exit Sub
        ' Deleting a DG2 row recalculates only grid 2.
        If e.KeyCode = Keys.F8 Then DG2.Rows.RemoveAt(DG2.CurrentRow.Index) : Call SumNumbers(2, False) : Exit Sub
        If e.KeyCode = Keys.Return Then
            e.SuppressKeyPress = True : i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
            If i = -1 Then DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1)) Else _
            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            Application.DoEvents()
        End If
    End Sub
End Class
