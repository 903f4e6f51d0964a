' Backs the header of a stock invoice form and the keyboard editing of its line grid DG1. On load
' it fills the invoice-type list according to the user's permissions, then loads record T_NumRec,
' its data set and its position. Typing an account or customer code or name looks the other field
' up in ACC_A or ACC_B. Changing the invoice type, payment type, currency or discount updates the
' header fields, and every change ends by calling SumNumbers(1, …) and SumNumbers(2, …) in that
' order. The dano flag blocks the money handlers until it is set to True outside these handlers.
Partial Public Class FrmSNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Escapes text before it is placed inside quotes in SQL. For MySQL, backslashes are doubled
    ''' first because MySQL reads a backslash as an escape, so a\b becomes a\\b. Every provider then
    ''' doubles single quotes, so O'Brien becomes O''Brien.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If DatabaseType = DatabaseTypes.MySql Then Value = Replace(Value, "\", "\\")
        Return Replace(Value, "'", "''")
    End Function

    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        Dim Answer As Integer
        ' OkCancel (1) Or AbortRetryIgnore (2) gives style 3, the Yes/No/Cancel button set. Answer
        ' 2 is Cancel and keeps the form open, 6 is Yes and saves first, and 7 is No and closes
        ' without saving. Ok is set before the save, so whether the form closes depends on Ok's
        ' value after S_Save returns.
        If CmdSave.Enabled And Users_Check(3) Then
            Answer = MsgBox(LMessage(17), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, STitle)
            If Answer = 2 Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Answer = 6 Then S_Save(False)
            Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    Private Sub FrmSNE1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim RowStart As Integer
        Dim ColStart As Integer
        Dim RowEnd As Integer
        Dim ColEnd As Integer
        ' The function keys press a button by focusing it and sending Enter, so the button's own
        ' Click handler and Enabled check still apply.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            ' F11 searches forward for SFind in the text shown in visible cells. It starts at the
            ' column after the current cell, and each later row starts at column 0. From row 2
            ' column 3 it checks row 2 columns 4 and up, then row 3 from column 0. It stops at the
            ' first match and does not wrap to the top.
            ColStart = DG1.CurrentCell.ColumnIndex + 1
            RowStart = DG1.CurrentRow.Index
            RowEnd = DG1.RowCount - 1
            For Row1 = RowStart To RowEnd
                ColEnd = DG1.ColumnCount - 1
                For Col1 = ColStart To ColEnd
                    If Not DG1.Columns(Col1).Visible Then GoTo NexCol
                    Ok = (InStr(DG1.Rows(Row1).Cells(Col1).FormattedValue, SFind) <> 0)
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(Row1).Cells(Col1)
                        DG1.Rows(Row1).Cells(Col1).Selected = True
                        DG1.Focus()
                        Exit Sub
                    End If
NexCol:
                Next
                ColStart = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmSNE1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' dano is cleared first so the money TextChanged handlers do nothing while the form fills
        ' its fields.
        dano = False
        Auto_Size()
        SFind = ""
        NumRec = T_NumRec
        ' The order of these checks sets the list order: sales types need permission 61, purchases
        ' need 51, and stock movements need 71.
        NoInv.Items.Clear()
        If Users_CheckL(61) Then NoInv.Items.Add("Sales")
        If Users_CheckL(61) Then NoInv.Items.Add("Returned Sales")
        If Users_CheckL(61) Then NoInv.Items.Add("Cash Sales")
        If Users_CheckL(61) Then NoInv.Items.Add("Returned Cash Sales")
        If Users_CheckL(51) Then NoInv.Items.Add("Purchases")
        If Users_CheckL(51) Then NoInv.Items.Add("Returned Purchases")
        If Users_CheckL(71) Then NoInv.Items.Add("Products Out")
        If Users_CheckL(71) Then NoInv.Items.Add("Returned Out")
        If Users_CheckL(71) Then NoInv.Items.Add("Products In")
        If Users_CheckL(71) Then NoInv.Items.Add("Secretariats Out")
        If Users_CheckL(71) Then NoInv.Items.Add("Secretariats In")
        Read_Money(SMoney, LRMoney, LSolM)
        Add_TPay(TPay)
        NumRec = T_NumRec
        Saso = True
        Read_TSale(TSale)
        Read_Text(SalesMan, "Stock_F", "SalesMan")
        Saso = True
        Read_TSale(TSale)
        ' Fill_Card loads record NumRec only after the type, payment, currency and salesman lists
        ' are filled, so the record's values can match entries in those lists.
        Fill_Card(True)
        Saso = False
        FillDataSetAndView()
        ShowPosition()
    End Sub
    Private Sub Audit_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Audit.CheckedChanged
        ' Switching VAT on or off changes the net total, so both sums are recalculated.
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub
    Private Sub SCode_TextChanged(sender As System.Object, e As System.EventArgs) Handles SCode.TextChanged
        ' Any failing step is skipped and the handler goes on to the next statement.
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            ' SQL Server compares the NoName flag with the string 'False', while Access and MySQL
            ' use the literal False. Accounts whose NoName is true are never matched.
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(SCode.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                ' Only sales invoices (CodeInv 0) take the account's default sale type and payment
                ' type.
                If CodeInv = 0 Then
                    TSale.Text = DS.Tables("ACC_A").Rows(0).Item("TSaleE").ToString
                    TPay.Text = DS.Tables("ACC_A").Rows(0).Item("TPayE").ToString
                End If
                ' Setting SName.Text also fires SName_TextChanged, which does nothing here because
                ' SCode is not empty.
                Ins_To_Flex2(False)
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
    Private Sub SName_TextChanged(sender As System.Object, e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' The reverse lookup runs only while the code box is empty. Filling SCode makes
        ' SCode_TextChanged write the stored name back, and this guard stops that from looping.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(SName.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SqlText(SName.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = 0
            End If
            DS.Clear()
        End If
    End Sub
    Private Sub CCode_TextChanged(sender As System.Object, e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [NoName] = 'False'", "ACC_B", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(CCode.Text) & "' And [NoName] = False", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' Val turns a missing or non-numeric Allow into 0.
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
    Private Sub Customer_TextChanged(sender As System.Object, e As System.EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & SqlText(Customer.Text) & "' And [NoName] = 'False'", "ACC_B", DS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & SqlText(Customer.Text) & "' And [NoName] = False", "ACC_B", DS)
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
    Private Sub NoInv_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        ' CodeInv groups the types into sales (0), purchases (1) and stock movements (2). InvCode
        ' is the matching value 5, 6 or 7.
        If NoInv.Text = "Sales" Or NoInv.Text = "Returned Sales" Then
            CodeInv = 0 : InvCode = 5
        ElseIf NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Cash Sales" Then
            ' Cash sales default to the user's own cash account and have no deferred amount.
            CodeInv = 0 : InvCode = 5 : SCode.Text = Users_Code1
            SolD.Text = 0
        ElseIf NoInv.Text = "Purchases" Or NoInv.Text = "Returned Purchases" Then
            CodeInv = 1 : InvCode = 6
        ElseIf NoInv.Text = "Products Out" Or NoInv.Text = "Products In" Or NoInv.Text = "Returned Out" _
            Or NoInv.Text = "Secretariats Out" Or NoInv.Text = "Secretariats In" Then
            CodeInv = 2 : InvCode = 7
        End If
        If NoInv.Text = "Purchases" Or NoInv.Text = "Returned Purchases" Then
            ' Label16's visibility marks whether the salesman box has already been narrowed, so
            ' the width changes only once in each direction. With SalesMan 300, Label16 60 and Pay
            ' 100, the box becomes 300 - 160 - 40 = 100 and goes back to 300 when they are hidden.
            If Not Label16.Visible Then SalesMan.Width = SalesMan.Width - (Label16.Width + Pay.Width) - 40
            Label16.Visible = True : Pay.Visible = True
        Else
            If Label16.Visible Then SalesMan.Width = SalesMan.Width + (Label16.Width + Pay.Width) + 40
            Label16.Visible = False : Pay.Visible = False
        End If
        Majed()
        DG_Size(1)
        SumNumbers(1, True)
        SumNumbers(2, False)
    End Sub
    Private Sub TPay_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TPay.SelectedIndexChanged
        ' On cash sales the payment type picks the account. "Cash" uses the user's code, and a
        ' numeric entry such as "12" is used directly as the account code 12.
        If NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Cash Sales" Then
            If TPay.Text = "Cash" Then
                SCode.Text = Users_Code1
            ElseIf Val(TPay.Text) <> 0 Then
                SCode.Text = Val(TPay.Text)
            End If
            SolD.Text = 0
        ElseIf TPay.Text = "Cash" Or Val(TPay.Text) <> 0 Then
            SolD.Text = SolNet.Text
        End If
        Majed()
        SumNumbers(1, True)
        SumNumbers(2, False)
    End Sub
    Private Sub Pay_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Pay.SelectedIndexChanged
        DG_Size(1)
        SumNumbers(1, True)
        SumNumbers(2, False)
    End Sub
    Private Sub Money_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' The old SolM value is saved before SolM is overwritten below. LRMoney and LSolM are kept
        ' at the same index as SMoney, so the three lists stay matched by position.
        MSolM = Val(SolM.Text)
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        ' Setting SolM.Text fires SolM_TextChanged, which recalculates the second sum.
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub
    Private Sub Discount_TextChanged(sender As System.Object, e As System.EventArgs) Handles Discount.TextChanged
        If Not dano Then Exit Sub
        ' The discount percent is turned into an amount. Total 250 with Discount 10 gives SolH 25,
        ' rounded to Users_Digits places.
        SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
    End Sub
    Private Sub SolH_TextChanged(sender As System.Object, e As System.EventArgs) Handles SolH.TextChanged, SolOther.TextChanged
        If Not dano Then Exit Sub
        ' Net is Total - SolH + SolOther, with MVAT added when Audit is checked. Total 250, SolH
        ' 25 and SolOther 5 give 230, or 267.5 with an MVAT of 37.5.
        If Not Audit.Checked Then
            SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
        Else
            SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
        End If
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub
    Private Sub SolD_TextChanged(sender As System.Object, e As System.EventArgs) Handles SolD.TextChanged
        If Not dano Then Exit Sub
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub
    Private Sub SolM_TextChanged(sender As System.Object, e As System.EventArgs) Handles SolM.TextChanged
        SumNumbers(2, False)
    End Sub
    Private Sub NumOrder_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown _
        , TSale.KeyDown, SolM.KeyDown, RMoney.KeyDown, SMoney.KeyDown, NoInv.KeyDown, NumOrder.KeyDown, TPay.KeyDown _
        , Discount.KeyDown, SolH.KeyDown, SolOther.KeyDown, SolD.KeyDown, SalesMan.KeyDown, Pay.KeyDown
        ' Enter moves to the next header field in tab order.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            ' F4 asks for an invoice number and reuses SFind, so the same text then becomes the
            ' F11 grid search text.
            SFind = InputBox("Enter invoice no. ...", STitle, SFind)
            If SFind = 0 Then Exit Sub
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select [Number] From [Stock_F] Where [NumInv] = '" & SqlText(SFind) & "'"
                ' Only the first matching row is read. The reader is closed before Fill_Card so
                ' the shared command's connection is free for the readers that run while the
                ' record loads.
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then
                    NumRec = GDR("Number")
                    GDR.Close() : Fill_Card(True)
                Else
                    GDR.Close()
                End If
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select [Number] From [Stock_F] Where [NumInv] = '" & SqlText(SFind) & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    NumRec = AccessDR("Number")
                    AccessDR.Close() : Fill_Card(True)
                Else
                    AccessDR.Close()
                End If
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Number From Stock_F Where NumInv = '" & SqlText(SFind) & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    NumRec = MyDR("Number")
                    MyDR.Close() : Fill_Card(True)
                Else
                    MyDR.Close()
                End If
            End If
        End If
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim T As New FrmALE1
            ' F4 opens the account picker, seeded through tCode and tName. A result of OK (1) or
            ' Yes (6) copies column 1 of the chosen row into SCode, and SCode_TextChanged then
            ' looks up the name.
            tCode = SCode.Text : tName = SName.Text : i = T.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = T.DG.Item(1, T.DG.CurrentRow.Index).Value
            T.Dispose()
        End If
    End Sub
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only when the name matched an account.
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = 0) And Users_CheckL(1) Then
            Dim T As New FrmALE1
            tCode = SCode.Text : tName = SName.Text : i = T.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = T.DG.Item(1, T.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            ' Same flow as the account picker, but it uses the customer picker and fills CCode,
            ' which triggers the ACC_B lookup.
            Dim T As New FrmALE5
            tCode = CCode.Text : tName = Customer.Text : i = T.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = T.DG.Item(1, T.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub Customer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim T As New FrmALE5
            tCode = CCode.Text : tName = Customer.Text : i = T.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = T.DG.Item(1, T.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub PayTime_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PayTime.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            ' Leaving the payment-time field fills empty stock and group cells in the first grid
            ' row with the user's defaults.
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Users_Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Users_Group
        End If
    End Sub
    Private Sub Text1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter writes the editor's text into the cell at LastCol/LastRow before the grid
                ' takes focus back.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                ' CCell returns the next column to move to, and -1 is treated as the end of the
                ' row. In that case the cursor moves to the next row at column CCell(DG1, -1), and
                ' that row's empty stock and group cells are filled from the row above. The group
                ' is copied only when the user has a default group.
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
                ' Escape hides the editor without writing its text, so the cell keeps its old
                ' value.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                ' Up and Down save the edit first, then send the arrow key to the grid so the
                ' cursor moves one row.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The drop-down editor commits and moves the same way as Text1, but it has no Up
                ' and Down handling.
                PSetCellValue(1, LastCol, LastRow)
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
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub
End Class
