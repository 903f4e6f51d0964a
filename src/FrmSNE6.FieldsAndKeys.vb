' Handles the events of an entry form whose header fields look up accounts in ACC_A and customers
' in ACC_B as the user types, and whose two grids, DG1 and DG2, are edited through floating text
' boxes and combo boxes. Keys drive most actions: F9, F10 and F12 press the New, Save and Exit
' buttons, F11 searches DG1 for SFind, and F2 to F8 inside a grid edit, copy, cut, paste or delete
' rows. Edits that change amounts call SumNumbers for grid 1 and then grid 2. Form fields such as
' NumCode, NCustomer, Allow, LastCol, LastRow, bDoNotEdit and the CardG_ values carry state
' between handlers. Load clears dano, and the Discount and SolH handlers do nothing while it is
' False.
Partial Public Class FrmSNE6
    Inherits System.Windows.Forms.Form

#Region "Events"

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim msg As MsgBoxResult
        ' The save prompt appears only when Save is enabled and Users_Check(3) returns True;
        ' otherwise the form closes at once. Because the operator is And rather than AndAlso,
        ' Users_Check(3) is called even when Save is disabled.
        If CmdSave.Enabled And Users_Check(3) = True Then
            msg = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If msg = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            ' Ok is set before the optional save. After a No answer it stays True and the form
            ' closes; after Yes, Close runs only if Ok is still True once S_Save(False) returns.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If msg = MsgBoxResult.Yes Then S_Save(False)
            Me.Cursor = Cursors.Default
            If Ok Then Close()
        Else
            Close()
        End If
    End Sub

    Private Sub FrmSNE6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim Row As Integer, ColCount As Integer, RowCount As Integer, Col As Integer
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            ' Focusing the button and queuing an Enter press makes the button's own Click handler
            ' run, the same as a user click.
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
            '===================================================================
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            ' The search starts one column to the right of the current cell, so pressing F11 again
            ' moves past the match just found instead of finding it again.
            Col = DG1.CurrentCell.ColumnIndex + 1
            Row = DG1.CurrentRow.Index
            RowCount = DG1.RowCount - 1
            ' The loop reuses Row as its counter, starting from the current row. There is no
            ' wrap-around: if nothing matches by the last row, the current cell is left unchanged.
            For Row = Row To RowCount
                ColCount = DG1.ColumnCount - 1
                For Col = Col To ColCount
                    If DG1.Columns(Col).Visible = False Then Continue For
                    ' FormattedValue is searched, so a cell matches on its displayed text rather
                    ' than its stored value. Ok is reused here to hold the match result.
                    Ok = InStr(CStr(DG1.Rows(Row).Cells(Col).FormattedValue), SFind) <> 0
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(Row).Cells(Col)
                        DG1.Rows(Row).Cells(Col).Selected = True
                        DG1.Focus()
                        Exit Sub
                    End If
                Next Col
                ' Only the first row scanned starts at the column after the current cell; every
                ' later row starts at column 0. For example, with the current cell at row 2,
                ' column 3, the search checks row 2 from column 4 onward, then row 3 from column
                ' 0.
                Col = 0
            Next Row
            '===================================================================
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmSNE6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ComboToFill As ComboBox
        ' dano stays False through loading, so the Discount and SolH change handlers skip their
        ' recalculation while Fill_Card fills the fields.
        dano = False
        ' The combo is passed through a local variable, and the local is assigned back to the form
        ' field after the fill call.
        ComboToFill = SalesMan : Read_Text(ComboToFill, "Stock_L", "SalesMan") : SalesMan = ComboToFill
        ComboToFill = SMoney : Read_Money(ComboToFill, LRMoney, LSolM) : SMoney = ComboToFill
        NumRec = T_NumRec
        ' With SFind empty, F11 does nothing until a search text is set.
        SFind = ""
        Auto_Size()
        Fill_Card(True)
    End Sub

    Private Sub Audit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Audit.CheckedChanged
        ' For the two cash-sale types Audit is forced back to checked, so it cannot be cleared.
        ' Setting it re-raises this event, which takes the same branch with no further change.
        If NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Cash Sales" Then
            Audit.Checked = True
        ElseIf Audit.Checked = True Then
            ' Copying SolNet into Discount raises Discount_TextChanged, which recalculates the
            ' totals when dano is True.
            Discount.Text = SolNet.Text
        End If
    End Sub

    '=========================== Account Code =========================
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        ' With Resume Next, a failed query or a missing column skips that statement and carries on
        ' instead of raising an error.
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            ' NoName is compared to the string 'False' when DatabaseType is 0 and to a boolean
            ' literal when it is 1 or 2. For any other DatabaseType, or when the query fails, DS
            ' has no ACC_A table and the code counts as unmatched.
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables.Contains("ACC_A") AndAlso DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0)!Number.ToString
                ' Setting SName raises SName_TextChanged, which returns at once because SCode is
                ' not empty here, so the two lookups do not loop.
                SName.Text = DS.Tables("ACC_A").Rows(0)!Name.ToString
                ' A non-empty KindR on the account overrides the SalesMan selection; an empty one
                ' leaves it as it was.
                If DS.Tables("ACC_A").Rows(0)!KindR.ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0)!KindR.ToString
                ' Ins_To_Flex2(False) runs only when a matching account row is found.
                Ins_To_Flex2(False)
            Else
                ' An unmatched code blanks the name and zeroes NumCode. Blanking SName raises its
                ' handler, which does nothing for empty text.
                SName.Text = "" : NumCode = 0
            End If
            DS.Clear()
        Else
            SName.Text = "" : NumCode = 0
        End If
    End Sub

    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' The reverse lookup runs only while the code box is empty, so a name typed without a code
        ' fills in the code.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0)!Number.ToString
                ' Writing the code raises SCode_TextChanged, which reads the row again by code.
                ' That rewrites SName, may change SalesMan and calls Ins_To_Flex2.
                SCode.Text = DS.Tables("ACC_A").Rows(0)!Code.ToString
            Else
                NumCode = 0
            End If
            DS.Clear()
        End If
    End Sub
    '=========================== Customer Code =========================
    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            End If
            If DS.Tables.Contains("ACC_B") AndAlso DS.Tables("ACC_B").Rows.Count > 0 Then
                ' Val returns 0 for an empty or non-numeric Allow, so such customers get an Allow
                ' of 0.
                Allow = Val(DS.Tables("ACC_B").Rows(0)!Allow.ToString)
                NCustomer = DS.Tables("ACC_B").Rows(0)!Number.ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0)!Name.ToString
                If DS.Tables("ACC_B").Rows(0)!KindR.ToString <> "" Then SalesMan.Text = DS.Tables("ACC_B").Rows(0)!KindR.ToString
            Else
                ' An unmatched or empty customer code resets all three customer values together,
                ' so no stale Allow remains from an earlier customer.
                Customer.Text = "" : NCustomer = 0 : Allow = 0
            End If
            DS.Clear()
        Else
            Customer.Text = "" : NCustomer = 0 : Allow = 0
        End If
    End Sub

    Private Sub Customer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0)!Number.ToString
                ' Setting CCode raises CCode_TextChanged, which fills Allow and SalesMan from the
                ' same customer row.
                CCode.Text = DS.Tables("ACC_B").Rows(0)!Code.ToString
            Else
                NCustomer = 0
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub NoInv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        ' Of all the SumNumbers calls in this form, only this one passes True, and it does so for
        ' grid 1 only.
        Majed()
        SumNumbers(1, True) : SumNumbers(2, False)
    End Sub

    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' The old SolM value is saved in MSolM before it changes. LRMoney and LSolM are moved to
        ' SMoney's index so the three lists stay aligned; for example, choosing the third currency
        ' sets both to index 2. Writing SolM then raises SolM_TextChanged, which recalculates grid
        ' 2.
        MSolM = Val(SolM.Text) : LRMoney.SelectedIndex = SMoney.SelectedIndex : LSolM.SelectedIndex = SMoney.SelectedIndex : SolM.Text = LSolM.Text : RMoney.Text = LRMoney.Text
    End Sub

    Private Sub Discount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Discount.TextChanged
        If dano = False Then Exit Sub
        SumNumbers(1, False) : SumNumbers(2, False)
    End Sub

    Private Sub SolH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolH.TextChanged
        If dano = False Then Exit Sub
        ' When Users_EmpChk(95) is True, MVAT is left out of the net amount. For example, with
        ' Total 100, MVAT 15 and SolH 20, SolNet is 80 instead of 95, rounded to Users_Digits
        ' decimal places.
        If Users_EmpChk(95) = True Then
            SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits)
        Else
            SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text), Users_Digits)
        End If
        SumNumbers(1, False) : SumNumbers(2, False)
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        SumNumbers(2, False)
    End Sub

    '========================================= KeyDown ==============================

    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                Handles SDate.KeyDown, NumInv.KeyDown, SolM.KeyDown, RMoney.KeyDown, SMoney.KeyDown, NoInv.KeyDown, Discount.KeyDown, SolH.KeyDown, SolD.KeyDown, SalesMan.KeyDown
        ' Enter behaves like Tab in these header fields, moving focus to the next control in tab
        ' order.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim FrmDialog As New FrmALE1()
            tCode = SCode.Text : tName = SName.Text
            i = FrmDialog.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                ' Column 1 of the dialog's selected row is written into SCode, which in turn runs
                ' the account lookup.
                SCode.Text = FrmDialog.DG(1, FrmDialog.DG.CurrentRow.Index).Value
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' after its selection has been read.
            FrmDialog.Dispose()
        End If
    End Sub

    Private Sub SName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf CBool(e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = 0) And Users_CheckL(1) = True Then
            Dim FrmDialog As New FrmALE1()
            tCode = SCode.Text : tName = SName.Text
            i = FrmDialog.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                SCode.Text = FrmDialog.DG(1, FrmDialog.DG.CurrentRow.Index).Value
            End If
            FrmDialog.Dispose()
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim FrmDialog As New FrmALE5()
            tCode = CCode.Text : tName = Customer.Text
            i = FrmDialog.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                ' The chosen customer code goes into CCode, whose change handler fills Customer,
                ' NCustomer and Allow.
                CCode.Text = FrmDialog.DG(1, FrmDialog.DG.CurrentRow.Index).Value
            End If
            FrmDialog.Dispose()
        End If
    End Sub

    Private Sub Customer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NCustomer <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf CBool(e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NCustomer = 0) And Users_CheckL(1) = True Then
            Dim FrmDialog As New FrmALE5()
            tCode = CCode.Text : tName = Customer.Text
            i = FrmDialog.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                CCode.Text = FrmDialog.DG(1, FrmDialog.DG.CurrentRow.Index).Value
            End If
            FrmDialog.Dispose()
        End If
    End Sub

    '======================================== Table 1 ==========================================

    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The edited value is written back using LastCol and LastRow, not the grid's
                ' current cell, and then focus returns to the grid.
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus()
                ' When CCell returns -1 for the current column, the cursor moves to the next row
                ' at the column CCell gives for -1; otherwise it stays on the row at column i. On
                ' the last row the next-row index is out of range, so Resume Next leaves the cell
                ' where it is.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, so the typed value is
                ' dropped, and it clears bDoNotEdit.
                bDoNotEdit = False : Text1.Visible = False : DG1.Focus()
            Case Keys.Up
                ' The value is saved first, and the arrow key is sent only after focus is back on
                ' the grid, so the arrow moves the grid's current row.
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            ' Up and Down have no case here, so the combo box handles those keys itself.
            Case Keys.Escape
                bDoNotEdit = False : ACombo1.Visible = False : DG1.Focus()
        End Select
    End Sub

    Private Sub DG1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG1.KeyDown
        On Error Resume Next
        Dim ComboToFill As ComboBox
        ' On an empty grid every key below is ignored.
        If DG1.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' bF2Edit is True only while this pEditGrid call runs, and Chr of the key code is
                ' passed as the character.
                bF2Edit = True
                pEditGrid(1, Chr(e.KeyCode), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
                bF2Edit = False
                '================================================================================================
            ElseIf e.KeyCode = Keys.F3 And DG1.CurrentCell.RowIndex > 0 Then
                DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index).Value = DG1.Item(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index - 1).Value
                '================================================================================================
            ElseIf e.KeyCode = Keys.F4 And DG1.CurrentCell.ColumnIndex = 0 Then
                ' The combo is filled from Stock_M names before it is activated, and the cell's
                ' current text is then preselected.
                ComboToFill = ACombo1 : Read_Text(ComboToFill, "Stock_M", "Name") : ACombo1 = ComboToFill '<Stock_M>
                Activation_Item(1, 1) : ACombo1.Text = CStr(DG1.Item(0, DG1.CurrentRow.Index).Value)
                '================================================================================================
            ElseIf e.KeyCode = Keys.F5 Then
                ' The row's five columns are copied into the CardG_ fields for a later F7 paste.
                ' Val turns blank quantity, price and total cells into 0.
                CardG_Name = CStr(DG1.Item(0, DG1.CurrentRow.Index).Value)
                CardG_Qty = Val(DG1.Item(1, DG1.CurrentRow.Index).Value)
                CardG_UPrice = Val(DG1.Item(2, DG1.CurrentRow.Index).Value)
                CardG_Note = CStr(DG1.Item(3, DG1.CurrentRow.Index).Value)
                CardG_Total = Val(DG1.Item(4, DG1.CurrentRow.Index).Value)
                '================================================================================================
            ElseIf e.KeyCode = Keys.F6 Then
                CardG_Name = CStr(DG1.Item(0, DG1.CurrentRow.Index).Value)
                CardG_Qty = Val(DG1.Item(1, DG1.CurrentRow.Index).Value)
                CardG_UPrice = Val(DG1.Item(2, DG1.CurrentRow.Index).Value)
                CardG_Note = CStr(DG1.Item(3, DG1.CurrentRow.Index).Value)
                CardG_Total = Val(DG1.Item(4, DG1.CurrentRow.Index).Value)
                ' After the copy the row's cells are blanked, and both grids are summed again so
                ' the totals drop the cut row.
                DG1.Item(0, DG1.CurrentRow.Index).Value = ""
                DG1.Item(1, DG1.CurrentRow.Index).Value = ""
                DG1.Item(2, DG1.CurrentRow.Index).Value = ""
                DG1.Item(3, DG1.CurrentRow.Index).Value = ""
                DG1.Item(4, DG1.CurrentRow.Index).Value = ""
                SumNumbers(1, False) : SumNumbers(2, False)
                '================================================================================================
            ElseIf e.KeyCode = Keys.F7 Then
                ' The last copied or cut row is pasted over the current row, replacing all five
                ' columns, and both totals are recalculated.
                DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Name
                DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Qty
                DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_UPrice
                DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Note
                DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Total
                SumNumbers(1, False) : SumNumbers(2, False)
                '================================================================================================

            ElseIf e.KeyCode = Keys.F8 Then
                ' The current row is removed outright, with no confirmation prompt.
                DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
                SumNumbers(1, False) : SumNumbers(2, False)
                '================================================================================================
            ElseIf e.KeyCode = Keys.Enter Then
                    ' SuppressKeyPress stops the grid's own Enter move to the next row, so only
                    ' the CCell move below applies.
                    e.SuppressKeyPress = True
                    i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                    If i = -1 Then
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    Else
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                    End If
                    ' DoEvents lets the change of current cell be processed before the handler
                    ' returns.
                    Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub DG1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        Dim ComboToFill As ComboBox
        If DG1.CurrentCell.ColumnIndex = 0 Then
            ComboToFill = ACombo1 : Read_Text(ComboToFill, "Stock_M", "Name") : ACombo1 = ComboToFill
            Activation_Item(1, 1) : ACombo1.Text = CStr(DG1.Item(0, DG1.CurrentRow.Index).Value)
        End If
    End Sub

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' A click while an editor is still open saves its value to LastCol and LastRow before the
        ' clicked cell takes over.
        If bDoNotEdit Then PSetCellValue(1, LastCol, LastRow)
    End Sub


    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Every typed character is passed to pEditGrid together with the current cell's position.
        pEditGrid(1, e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' These grid-wide styles are set again on every formatting call. The result does not
        ' change: normal rows are light blue and alternating rows white.
        DG1.DefaultCellStyle.BackColor = Color.LightBlue
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Text2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' This is the same commit-and-move sequence as Text1, applied to grid 2 through
                ' PSetCellValue(2, …).
                PSetCellValue(2, LastCol, LastRow) : DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : Text2.Visible = False : DG2.Focus()
            Case Keys.Up
                PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(2, LastCol, LastRow) : DG2.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo2.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(2, LastCol, LastRow) : DG2.Focus()
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape drops the combo's value without saving it, the same as Escape in Text2.
                bDoNotEdit = False : ACombo2.Visible = False : DG2.Focus()
        End Select
    End Sub

    Private Sub DG2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        On Error Resume Next
        Dim ComboToFill As ComboBox
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                bF2Edit = True
                pEditGrid(2, Chr(e.KeyCode), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
                bF2Edit = False
                '================================================================================================
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
                '================================================================================================
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                ' Columns 2 and 3 open the same Activation_FrmAL1 call, seeded with the cell's
                ' value in the first argument for column 2 and in the second argument for column
                ' 3.
                Activation_FrmAL1(CStr(DG2.Item(2, DG2.CurrentRow.Index).Value), "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL1("", CStr(DG2.Item(3, DG2.CurrentRow.Index).Value), 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                ' Column 4 is filled from the Note column of ACC_X, and column 6 from Read_SMoney,
                ' before the shared combo is activated.
                ComboToFill = ACombo2 : Read_Text(ComboToFill, "ACC_X", "Note") : ACombo2 = ComboToFill '<ACC_X>
                Activation_Item(2, 1) : ACombo2.Text = CStr(DG2.Item(4, DG2.CurrentRow.Index).Value)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                ComboToFill = ACombo2 : Read_SMoney(ComboToFill) : ACombo2 = ComboToFill
                Activation_Item(2, 1) : ACombo2.Text = CStr(DG2.Item(6, DG2.CurrentRow.Index).Value)
                '================================================================================================
            ElseIf e.KeyCode = Keys.F8 Then
                ' Only grid 2 is summed again here, because rows in this grid do not feed the grid
                ' 1 totals. Grid 2 has no F5 to F7 copy, cut or paste keys.
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                SumNumbers(2, False)
                '================================================================================================
            ElseIf e.KeyCode = Keys.Enter Then
                    ' This suppresses the grid's default Enter move, as in DG1, so only the CCell
                    ' move below applies.
                    e.SuppressKeyPress = True
                    i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                    If i = -1 Then
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                    Else
                        DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                    End If
                    Application.DoEvents()
            End If
        End If
    End Sub
#End Region

End Class
