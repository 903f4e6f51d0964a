' Turns a stock document into an invoice and drives its header fields. The document has an
' account, a customer and a currency in the header, and item lines in the grid DG. CmdInv_Click
' saves through S_Save, reserves an empty ACC_D row and an empty Stock_F row, writes one Stock_G
' row per filled grid line, and then fills both reserved rows so each points at the other. The
' account and customer code/name boxes resolve each other through TextChanged lookups, and the F4
' pickers only set the code box so that the lookup does the rest. The Discount and SolH handlers
' chain into SolNet and SumNumbers and stay idle while dano is False. Shared variables such as Ok,
' NumCode, NCustomer, tCode and tName pass values between these handlers and the pickers.
Partial Public Class FrmSNA5
    Inherits Form

    ''' <summary>
    ''' S_Save(True) runs first and the invoice is built only if it leaves Ok true. A failing step
    ''' moves on to the next line instead of stopping; the first error is kept and shown in place
    ''' of the invoice.
    ''' </summary>
    Private Sub CmdInv_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdInv.Click
        On Error GoTo Inv_Err
        Dim sErr As String = ""
        If MsgBox("هل أنت متأكد من إنشاء الفاتورة ؟", vbQuestion + vbYesNo, STitle) = vbYes Then
            Cursor = Cursors.WaitCursor
            S_Save(True)
            If Ok Then
                Call Open_Net()
                Dim F5 As FrmSNA1
                ' NumL numbers the invoice lines from 1 and goes up once per written row. NumP
                ' holds the voucher number read below, and that value is stored as NumB in ACC_D.
                NumP = 1
                Dim NumL As Integer = 1
                Dim NInv As Byte
                Dim Code As Byte
                With DG
                    ' When NoInv reads as a price quote, the invoice becomes a sales one (Code 5,
                    ' CodeInv 0); anything else becomes a purchase one (Code 6, CodeInv 1). tNoInv
                    ' is written as NoInv into both headers, and its To_English form as NoInvE.
                    If NoInv.Text = "عرض سعر" Then
                        New_Edit(9) = Users_CheckL(62)
                        GSearch(3) = ""
                        tNoInv = "مبيعات"
                        Code = 5
                        NInv = 0
                    Else
                        New_Edit(9) = Users_CheckL(52)
                        GSearch(3) = ""
                        tNoInv = "مشتريات"
                        Code = 6
                        NInv = 1
                    End If
                    ' Whatever FoFo holds after this call is written later as Stock_F NumB and
                    ' NumInv and as the ACC_D NumRec text, and NumP is passed to the ACC_D read.
                    Call Read_NumB_Stock_F(tNoInv, FoFo, "")
                    Call Read_NumB_ACC_D(tNoInv, NumP, TTi)
                    ' Both header rows are created empty before any line is written. T_NumRec
                    ' becomes the Number carried by every Stock_G row, and the two numbers
                    ' cross-link the headers in the updates after the loop (ACC_D.NumInv =
                    ' T_NumRec, Stock_F.NumRec = tNumInv).
                    tNumInv = Add_Rec_Empty(12, "ACC_D")   'اضافة قيد فارغ في قاعدة بيانات المستخدم
                    T_NumRec = Add_Rec_Empty(13, "Stock_F")
                    For Row As Integer = 0 To .RowCount - 1
                        ' Only rows with an item code in column 2 are written, and each is looked
                        ' up in Stock_A to take its Number and Gather.
                        If .Item(2, Row).Value <> "" Then
                            Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, Row).Value) & "'", "Stock_A", DS)
                            ' Columns 16 and 17 are hidden by DG_Size but supply Date1 and Date2,
                            ' and an empty cell falls back to the document date SDate. tCode and
                            ' tName serve here only as temporary date strings.
                            If .Item(16, Row).Value = "" Then tCode = Format(SDate.Value, S_Date) Else tCode = Format(CDate(.Item(16, Row).Value), S_Date)
                            If .Item(17, Row).Value = "" Then tName = Format(SDate.Value, S_Date) Else tName = Format(CDate(.Item(17, Row).Value), S_Date)
                            ' Grid columns are not taken in order: column 5 goes to Serial, 4 to
                            ' BarCode, 15 to Note, 8 to Qty, and 10 to 14 to Discount, VAT,
                            ' UPrice, Total and TVAT. SolRet is written as 0 and TypeE as empty.
                            ' If Stock_A returned no row, Rows(0) throws, the handler resumes at
                            ' the next statement, and that line gets no Stock_G row while NumL
                            ' still advances.
                            Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                               "" & T_NumRec & ", " & NumL & ", '" & SqlText(.Item(0, Row).Value) & "', '" & SqlText(.Item(1, Row).Value) & "', " & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" & SqlText(.Item(2, Row).Value) & "', '" & SqlText(.Item(3, Row).Value) & "', '" & SqlText(.Item(5, Row).Value) & "', '" & SqlText(.Item(4, Row).Value) & "', '" & SqlText(.Item(15, Row).Value) & "', '" _
                               & SqlText(.Item(6, Row).Value) & "', '" & SqlText(.Item(7, Row).Value) & "', '" & tCode & "', '" & tName & "', '" & SqlText(.Item(9, Row).Value) & "', '', " & Val(.Item(10, Row).Value) & ", " & Val(.Item(11, Row).Value) & ", " & Val(.Item(8, Row).Value) & ", " & Val(.Item(12, Row).Value) & ", " & Val(.Item(13, Row).Value) & ", " & Val(.Item(14, Row).Value) & ", 0, " & Change_To_String(DS.Tables("Stock_A").Rows(0)("Gather").ToString))

                            ' Clearing keeps the next line's Rows(0) from picking up this line's
                            ' item if the next read adds to the same table.
                            DS.Tables("Stock_A").Clear()
                            NumL = NumL + 1
                        End If
                    Next
                End With
                ' Fills the reserved ACC_D row with Code 5 or 6 and with NumInv pointing at the
                ' Stock_F row. The currency, rate, note and flags come from the header controls;
                ' Date is the document date while LastDate is today.
                Call Data_UpDate("ACC_D", "[NumB] = " & NumP & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NumRec] = '" & FoFo & "', [NumInv] = " & T_NumRec & ", [Code] = " & Code & ", [NoInv] = '" & tNoInv & "', [NoInvE] = '" & To_English(tNoInv) & "', [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [Note] = '" & Replace(Note.Text, "'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Audit] = " & Change_To_String(Audit.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & tNumInv & "")
                'إضافة إلى الفواتير
                Call Data_UpDate("Stock_F", "[NumB] = " & FoFo & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NumInv] = '" & FoFo & "', [NumOrder] = '" & Replace(NumInv.Text, "'", "''") & "', [NumRec] = " & tNumInv & ", [CodeInv] = " & NInv & ", [NoInv] = '" & tNoInv & "', [NoInvE] = '" & To_English(tNoInv) & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [MVAT] = " & MVAT & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NumCode] = " & NumCode & ", [Code] = '" & Replace(SCode.Text, "'", "''") & "', [Name] = '" & Replace(SName.Text, "'", "''") & "', [NCustomer] = " & NCustomer & ", [CCode] = '" & Replace(CCode.Text, "'", "''") & "', [Customer] = '" & Replace(Customer.Text, "'", "''") & "', [TSale] = '" & SqlText(TSale.Text) & "', [TSaleE] = '" & SqlText(To_English(TSale.Text)) & "', [TPay] = '" & SqlText(TPay.Text) & "', [TPayE] = '" & SqlText(To_English(TPay.Text)) & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & Replace(Note.Text, "'", "''") & "', [SalesMan] = '" & Replace(SalesMan.Text, "'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & T_NumRec & "")
                ' The connection is closed before any message, so an error report does not leave
                ' it open.
                Call Close_Net()
                Cursor = Cursors.Default
                If sErr <> "" Then MsgBox(sErr, MsgBoxStyle.Critical, STitle) : Exit Sub
                F5 = New FrmSNA1
                ' Users_Check(10) decides whether FrmSNA1 opens modeless or as a modal dialog.
                If Users_Check(10) = True Then F5.Show(Me) Else F5.ShowDialog(Me)
            End If
            ' Reached both after a successful invoice and when S_Save left Ok False, so the wait
            ' cursor is reset either way.
            Cursor = Cursors.Default
        End If
        Exit Sub
Inv_Err:
        If sErr = "" Then sErr = Err.Description
        Resume Next
    End Sub
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExit.Click
        ' Asks only when CmdSave is enabled and Users_Check(3) is set; otherwise the form closes
        ' at once. Cancel keeps the form, Yes saves with S_Save(False) and closes only if Ok is
        ' still True, and No closes without saving.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim m As Integer = MsgBox(LMessage(17), vbQuestion + vbYesNoCancel, STitle)
            If m = vbCancel Then
                Exit Sub
            Else
                ' Ok is preset so that the No answer, which skips S_Save, still closes the form.
                Ok = True
                Cursor = Cursors.WaitCursor
                If m = vbYes Then S_Save(False)
                Cursor = Cursors.Default
                If Ok Then Close()
            End If
        Else
            Close()
        End If
    End Sub
    Private Sub FrmSNA5_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' F10, F9 and F12 focus a button and send Enter to it, so each acts as a click on Save,
        ' New or Exit; Save and New respond only while enabled.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            Call CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            Call CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            Dim Col As Integer = DG.CurrentCell.ColumnIndex + 1                  'Current Column
            For Row As Integer = DG.CurrentRow.Index To DG.RowCount - 1      'Current Row
                For Col = Col To DG.ColumnCount - 1
                    If Not DG.Columns(Col).Visible Then Continue For
                    Ok = InStr(DG.Rows(Row).Cells(Col).FormattedValue, SFind) <> 0
                    If Ok Then
                        DG.CurrentCell = DG.Rows(Row).Cells(Col)
                        DG.Rows(Row).Cells(Col).Selected = True
                        DG.Focus()
                        Exit Sub
                    End If
                Next
                ' Only the current row starts mid-row; every later row is scanned from column 0.
                Col = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            Call CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmSNA5_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' With dano False, Discount and SolH changes made while the form fills do not recompute
        ' SolH and SolNet.
        dano = False
        ' SMoney is passed with LRMoney and LSolM, which Money_SelectedIndexChanged keeps at the
        ' same index as SMoney.
        Call Read_Money(SMoney, LRMoney, LSolM)
        NumRec = T_NumRec
        Call Read_TSale(TSale)
        Call Read_Text(SalesMan, "Stock_F", "SalesMan")
        SFind = ""
        ' Auto_Size runs before Fill_Card and also reloads the field lists through Get_Fields.
        Call Auto_Size()
        Call Fill_Card(True)
    End Sub
    Private Sub Audit_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Audit.CheckedChanged
        Call SumNumbers()
    End Sub
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DSS As New DataSet
            ' SQL Server compares NoName with the string 'False', while Access and MySQL use the
            ' bare False literal; both select accounts whose NoName is false.
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DSS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DSS)
            End If
            ' The first match sets NumCode and SName, and only for a price quote are the account's
            ' TSale and TPay copied into the header.
            If DSS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DSS.Tables("ACC_A").Rows(0)("Number").ToString
                SName.Text = DSS.Tables("ACC_A").Rows(0)("Name").ToString
                If NoInv.Text = "عرض سعر" Then
                    TSale.Text = DSS.Tables("ACC_A").Rows(0)("TSale").ToString
                    TPay.Text = DSS.Tables("ACC_A").Rows(0)("TPay").ToString
                End If
            Else
                ' No match, like an empty code, resets NumCode to 0, which SName_KeyDown treats as
                ' an unresolved account.
                SName.Text = ""
                NumCode = 0
            End If
            DSS.Clear()
        Else
            SName.Text = ""
            NumCode = 0
        End If
    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' Runs only while SCode is empty. A match sets SCode, whose handler reloads the account
        ' and rewrites SName, and this handler then stops because SCode is no longer empty.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DSS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DSS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DSS)
            End If
            If DSS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DSS.Tables("ACC_A").Rows(0)("Number").ToString
                SCode.Text = DSS.Tables("ACC_A").Rows(0)("Code").ToString
            Else : NumCode = 0
            End If
            DSS.Clear()
        End If
    End Sub
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim DSS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DSS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DSS)
            End If
            If DSS.Tables("ACC_B").Rows.Count > 0 Then
                ' Allow is read with Val, so a non-numeric value becomes 0, and it is reset to 0
                ' together with NCustomer whenever no customer is resolved.
                Allow = Val(DSS.Tables("ACC_B").Rows(0)("Allow").ToString)
                NCustomer = DSS.Tables("ACC_B").Rows(0)("Number").ToString
                Customer.Text = DSS.Tables("ACC_B").Rows(0)("Name").ToString
            Else
                Customer.Text = ""
                NCustomer = 0
                Allow = 0
            End If
            DSS.Clear()
        Else
            Customer.Text = ""
            NCustomer = 0
            Allow = 0
        End If
    End Sub
    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' As with SName, a name match only fills CCode, and Allow is then set by
        ' CCode_TextChanged, not here.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DSS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DSS)
            ElseIf DatabaseType = DatabaseTypes.Access Or DatabaseType = DatabaseTypes.MySql Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DSS)
            End If
            If DSS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DSS.Tables("ACC_B").Rows(0)("Number").ToString
                CCode.Text = DSS.Tables("ACC_B").Rows(0)("Code").ToString
            Else : NCustomer = 0
            End If
            DSS.Clear()
        End If
    End Sub
    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the rate shown before the currency change, read before SolM is overwritten
        ' from LSolM.
        MSolM = Val(SolM.Text)
        ' LRMoney and LSolM run parallel to SMoney, so the same index gives the matching RMoney
        ' text and rate.
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub
    Private Sub Discount_TextChanged(sender As Object, e As EventArgs) Handles Discount.TextChanged
        ' Example: Total 250 and Discount 4 give SolH = 250 * 4 / 100 = 10, rounded to
        ' Users_Digits; setting SolH then fires SolH_TextChanged.
        If dano Then SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
    End Sub
    Private Sub SolH_TextChanged(sender As Object, e As EventArgs) Handles SolH.TextChanged
        If dano = False Then Exit Sub
        ' With Audit checked, MVAT is added: Total 250, MVAT 37.5 and SolH 10 give SolNet 277.5,
        ' and 240 without Audit.
        If Audit.Checked = False Then SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits) Else SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text), Users_Digits)
        Call SumNumbers()
    End Sub
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles SDate.KeyDown, NumInv.KeyDown, TSale.KeyDown, SolM.KeyDown, RMoney.KeyDown, SMoney.KeyDown, NoInv.KeyDown, TPay.KeyDown, Discount.KeyDown, SolH.KeyDown, SalesMan.KeyDown
        ' Enter acts as Tab across these header fields.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F5 As New FrmALA1
            tCode = SCode.Text
            tName = SName.Text
            i = F5.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = F5.DG.Item(1, F5.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = 0)) And Users_CheckL(1) Then
            Dim F5 As New FrmALA1
            tCode = SCode.Text
            tName = SName.Text
            i = F5.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = F5.DG.Item(1, F5.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F5 As New FrmALA5
            tCode = CCode.Text
            tName = Customer.Text
            i = F5.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = F5.DG.Item(1, F5.DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub Customer_KeyDown(sender As Object, e As KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F5 As New FrmALA5
            tCode = CCode.Text
            tName = Customer.Text
            i = F5.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = F5.DG.Item(1, F5.DG.CurrentRow.Index).Value
        End If
    End Sub
End Class
