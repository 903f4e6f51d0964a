''' <summary>
''' A data-entry form for receipt and payment vouchers that settle open sales and purchase invoices,
''' entered one row per payment in the grid DG. Typing or F2 over a cell shows one overlay editor
''' (Text1, ACombo1 or TDate) placed on the cell. Pressing Enter commits it through PSetCellValue
''' and Check_Wafa, which look up accounts in ACC_A, open invoices in Stock_L and currencies in
''' ACC_Y and fill the row's columns. When Enter leaves the last editable column, SaveRec writes
''' that row as an ACC_D header plus an ACC_E line and, if posting is on, updates balances; S_Save
''' does the same for every row on exit. The shared DataSet DS, the counter i and globals such as
''' tCode, tName and gStr pass data between these methods and the picker dialogs.
''' </summary>
Public Class FrmSQA6
    ''' <summary>
    ''' Voucher kind for the row being saved: the payment-voucher or receipt-voucher label, chosen
    ''' from the invoice type in column 16. It starts from the global tNoInv on load and is not
    ''' reset between rows.
    ''' </summary>
    Dim SNoInv As String
    ''' <summary>
    ''' One DataSet reused by every lookup; each query fills a named table, and callers clear it
    ''' right after reading so the next lookup sees only its own rows.
    ''' </summary>
    Dim DS As New DataSet
    Private Send As Boolean 'ترحيل القيود
    Private Ok As Boolean 'حفظ التغيرات
    ''' <summary>
    ''' Record number of the ACC_D voucher being saved, read from hidden column 13; zero means the
    ''' row has not been saved yet.
    ''' </summary>
    Dim NumRec As Integer
    ''' <summary>
    ''' Shared holder for dialog results, the voucher sequence from Read_NumB_ACC_D and CCell's
    ''' next-column index; each user reads it right after setting it.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' True while an overlay editor is shown, so a click on the grid commits that editor first
    ''' instead of losing its text.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Cell that owned the open overlay editor, captured when it opens so the value is written back
    ''' there even after the grid's current cell moves.
    ''' </summary>
    Dim LastCol As Integer, LastRow As Integer
    Dim NumB As Integer 'رقم قيد اليومية

    ''' <summary>
    ''' Doubles every apostrophe so a value stays inside a quoted SQL literal: ab'c becomes ab''c.
    ''' Convert.ToString turns Nothing into an empty string, so empty cells give ''.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Stretches the form to fill the main window and grows the grid and shifts the totals and
    ''' buttons by the same amount. Errors are ignored so a missing control does not stop the form
    ''' from loading.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Me.Top = 20 : Me.Left = 20
        Dim Width As Integer = Me.Width, Height As Integer = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40

        ' Size deltas: a form 800 wide set to 1200 gives Width = 400, which is added to the grid
        ' width and to each moved control's Left.
        Height = Me.Height - Height : Width = Me.Width - Width

        DG.Width = DG.Width + Width : DG.Height = DG.Height + Height

        TotalIn.Top = TotalIn.Top + Height : TotalOut.Top = TotalOut.Top + Height
        TotalIn.Left = TotalIn.Left + Width : TotalOut.Left = TotalOut.Left + Width

        CmdPrint.Top = CmdPrint.Top + Height : CmdNew.Top = CmdNew.Top + Height
        CmdExit.Top = CmdExit.Top + Height
        CmdPrint.Left = CmdPrint.Left + Width : CmdNew.Left = CmdNew.Left + Width
    End Sub

    ''' <summary>
    ''' Recolours the current row from its invoice type in column 16. Sales and purchases keep the
    ''' alternating pattern: an even row index such as 2 takes the default back colour, which
    ''' DG_CellFormatting sets to LightPink, and an odd index such as 3 takes white. Sales and
    ''' purchase returns turn red. Any other type leaves the colour as it is.
    ''' </summary>
    Private Sub Color_DG()
        Dim Str As Object = DG.Item(16, DG.CurrentCell.RowIndex).Value
        If Str = "مبيعات" Or Str = "مشتريات" Then
            If DG.CurrentRow.Index Mod 2 = 0 Then
                DG.CurrentRow.DefaultCellStyle.BackColor = DG.DefaultCellStyle.BackColor
            Else
                DG.CurrentRow.DefaultCellStyle.BackColor = Color.White
            End If
        Else
            If Str = "مر.مبيعات" Or Str = "مر.مشتريات" Then DG.CurrentRow.DefaultCellStyle.BackColor = Color.Red
        End If
    End Sub
    ''' <summary>
    ''' Fixed widths for the visible columns, with the note column 9 filling the remaining space.
    ''' Columns above 11 hold hidden row data and are not sized here.
    ''' </summary>
    Private Sub DG_Size()
        With DG
            .Columns(0).Width = 90 : .Columns(1).Width = 70 : .Columns(2).Width = 150 : .Columns(3).Width = 70 : .Columns(4).Width = 70
            .Columns(5).Width = 70 : .Columns(6).Width = 100 : .Columns(7).Width = 55 : .Columns(8).Width = 80 : .Columns(10).Width = 80
            .Columns(11).Width = 120 : .Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ''' <summary>
    ''' Clears the grid and gives it 100 fresh blank rows, so a new batch of vouchers starts on an
    ''' empty sheet.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        With DG
            ' Always removes index 0, because every removal shifts the remaining rows up; the loop
            ' runs once per original row.
            For i As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            .RowCount += 100
            DG_Size()
        End With
    End Sub

    ''' <summary>
    ''' Applies text typed into an overlay editor to one cell. Columns 1 and 2 are looked up in
    ''' ACC_A by code or name, column 3 in Stock_L by invoice number, column 6 in ACC_Y by currency,
    ''' and column 8 is checked against the payment methods. Any other column, and any empty text,
    ''' is written to the cell as typed, so an empty entry clears the cell. The column map used
    ''' throughout the form is: 0 date, 1 account code, 2 account name, 3 invoice number, 4 invoice
    ''' net, 5 amount paid, 6 currency, 7 rate, 8 payment method, 9 note, 10 invoice date, 11
    ''' payment status, 12 RMoney, 13 voucher record, 14 account number, 15 invoice record, 16
    ''' invoice type, 17 remaining amount, 18 SP, 19 customer code, 20 customer, 21 NCustomer.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' Partial LIKE match on the account code: exactly one hit fills the row directly,
            ' while zero or several hits open the account picker seeded with the typed text.
            If Col = 1 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & SqlText(TextValue) & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' NoName is converted from its string form to Boolean. An account flagged True
                    ' is refused as a parent account with a message, and the row is left
                    ' unchanged.
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        .Item(14, Row).Value = DS.Tables("ACC_A").Rows(0)("Number").ToString
                    End If
                Else
                    ' Clearing before opening the picker keeps this lookup's rows out of the
                    ' picker's own queries that use DS.
                    DS.Clear()
                    Activation_FrmAL1(TextValue, "", Row)
                End If
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & SqlText(TextValue) & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        .Item(14, Row).Value = DS.Tables("ACC_A").Rows(0)("Number").ToString
                    End If
                Else
                    DS.Clear() : Activation_FrmAL1("", TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" Then
                ' Only invoices whose paid amount SolD is still below their net SolNet can match,
                ' so fully settled invoices are never offered.
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] like '%" & SqlText(TextValue) & "%' And [SolD] < [SolNet]", "Stock_L", DS)
                If DS.Tables("Stock_L").Rows.Count = 1 Then
                    .Item(1, Row).Value = DS.Tables("Stock_L").Rows(0)("Code").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_L").Rows(0)("Name").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_L").Rows(0)("NumInv").ToString
                    .Item(4, Row).Value = DS.Tables("Stock_L").Rows(0)("SolNet").ToString
                    ' The amount defaults to what is still owed: SolNet 1000 and SolD 250 give
                    ' 750, rounded to Users_Digits decimals.
                    .Item(5, Row).Value = Math.Round(Val(DS.Tables("Stock_L").Rows(0)("SolNet").ToString) - Val(DS.Tables("Stock_L").Rows(0)("SolD").ToString), Users_Digits)
                    .Item(6, Row).Value = DS.Tables("Stock_L").Rows(0)("Money").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_L").Rows(0)("SolM").ToString
                    .Item(8, Row).Value = "Cash"
                    .Item(10, Row).Value = Format(CDate(DS.Tables("Stock_L").Rows(0)("Date").ToString), "yyyy/MM/dd")
                    .Item(11, Row).Value = "دفعة كاملة"
                    .Item(12, Row).Value = DS.Tables("Stock_L").Rows(0)("RMoney").ToString
                    .Item(14, Row).Value = DS.Tables("Stock_L").Rows(0)("NumCode").ToString
                    .Item(15, Row).Value = DS.Tables("Stock_L").Rows(0)("Number").ToString
                    .Item(16, Row).Value = DS.Tables("Stock_L").Rows(0)("NoInv").ToString
                    ' Column 17 keeps this remaining amount as the cap that PSetCellValue checks
                    ' any edited amount against.
                    .Item(17, Row).Value = .Item(5, Row).Value
                    .Item(18, Row).Value = DS.Tables("Stock_L").Rows(0)("SP").ToString
                    .Item(19, Row).Value = DS.Tables("Stock_L").Rows(0)("CCode").ToString
                    .Item(20, Row).Value = DS.Tables("Stock_L").Rows(0)("Customer").ToString
                    .Item(21, Row).Value = DS.Tables("Stock_L").Rows(0)("NCustomer").ToString
                    ' Totals are recomputed and the row is recoloured now that it carries an
                    ' invoice type and amount.
                    Call SumNumbers() : Color_DG()
                Else
                    ' Without a single open match, the invoice picker opens, filtered by the row's
                    ' account and the typed invoice number.
                    DS.Clear() : Activation_FrmSL6(.Item(1, Row).Value, .Item(2, Row).Value, TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 6 And TextValue <> "" Then
                ' The currency must match exactly; when no ACC_Y row matches, the cell keeps its
                ' old value.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(TextValue) & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                    .Item(12, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                    Call SumNumbers()
                End If
                DS.Clear()
            ElseIf Col = 8 And TextValue <> "" Then
                ' Only these three exact strings are accepted, including the leading space in "
                ' Cheques", which SaveRec's Select Case also expects. Any other text leaves the
                ' cell unchanged.
                If TextValue = " Cheques" Or TextValue = "Cash" Or TextValue = "Bank" Then .Item(8, Row).Value = TextValue
            Else
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever overlay editor is visible into the cell at Col, Row, then hides the editor
    ''' and clears bDoNotEdit. Because it checks editor visibility, calling it when none is shown
    ''' only clears the flag.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col = 5 Then
                    ' A zero or blank rate is treated as 1, so the amount check below never
                    ' divides by zero.
                    If Val(.Item(7, Row).Value) = 0 Then .Item(7, Row).Value = 1
                    If Users_Check(33) Then 'بالسيارة
                        ' When option 33 is on, the amount converted with the rate (amount × rate)
                        ' must not exceed the remaining amount in column 17; otherwise the entry
                        ' is ignored. With column 17 at 750 and rate 2, entering 375 is accepted
                        ' (750) and 400 is refused (800).
                        If Math.Round(Val(Text1.Text) * Val(.Item(7, Row).Value), Users_Digits) <= Val(.Item(17, Row).Value) Then
                            .Item(Col, Row).Value = Val(Text1.Text) 'كمية او سيارة
                            ' The status becomes full payment when the converted amount equals the
                            ' remaining amount and partial payment otherwise: with a cap of 750
                            ' and rate 1, 750 is full and 500 is partial.
                            If Math.Round(Val(.Item(5, Row).Value) * Val(.Item(7, Row).Value), Users_Digits) = Val(.Item(17, Row).Value) Then
                                .Item(11, Row).Value = "دفعة كاملة"
                            Else
                                .Item(11, Row).Value = "دفعة جزئية"
                            End If
                        End If
                    Else
                        ' Same cap check with option 33 off, where the amount is divided by the
                        ' rate: with rate 2 and a cap of 750, up to 1500 can be entered.
                        If Math.Round(Val(Text1.Text) / Val(.Item(7, Row).Value), Users_Digits) <= Val(.Item(17, Row).Value) Then
                            .Item(Col, Row).Value = Val(Text1.Text) 'كمية او سيارة
                            If Math.Round(Val(.Item(5, Row).Value) / Val(.Item(7, Row).Value), Users_Digits) = Val(.Item(17, Row).Value) Then
                                .Item(11, Row).Value = "دفعة كاملة"
                            Else
                                .Item(11, Row).Value = "دفعة جزئية"
                            End If
                        End If
                    End If
                    Call SumNumbers()
                ElseIf Col = 7 Then
                    ' A rate is accepted only once the row has a currency and the value is
                    ' non-zero, so a rate of 0 can never be stored.
                    If .Item(6, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Call SumNumbers()
                    End If
                Else
                    ' All other columns go through the lookups in Check_Wafa.
                    Call Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                ' Dates are stored in the cell as yyyy/MM/dd text, the form that CDate reads back
                ' when the picker reopens and when the row is saved.
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Call Check_Wafa(ACombo1.Text, Col, Row) : ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Shows one overlay editor over the current cell: 1 is the combo box (currency or payment
    ''' method), 2 is the text box and 3 is the date picker. The cell is recorded in LastCol and
    ''' LastRow so the later commit targets it.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        ' Captured before the editor takes focus, because arrow keys or clicks can move the grid's
        ' current cell before the value is written back.
        LastRow = DG.CurrentCell.RowIndex : LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then 'Acombo1
            Dim CurrentCellRectangle As Rectangle = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)
            If LastCol = 6 Then 'Currency
                ACombo1.MaxLength = 25
            ElseIf LastCol = 8 Then 'ofPay
                ACombo1.MaxLength = 20
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ' The left offset mirrors the cell's display rectangle across the grid width, placing
            ' the editor over the cell when the grid lays out right to left.
            ACombo1.Left = (DG.Width - CurrentCellRectangle.Width) - CurrentCellRectangle.Left + DG.Left
            ACombo1.Top = CurrentCellRectangle.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True : ACombo1.Focus()
        ElseIf A = 2 Then 'Text1
            Dim CurrentCellRectangle As Rectangle = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)
            ' Text length limits per column: 9 for account codes, 50 for names, 15 for invoice
            ' numbers, 255 for the note and status columns, and 12 for numbers.
            If LastCol = 1 Then
                Text1.MaxLength = 9
            ElseIf LastCol = 2 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 3 Then
                Text1.MaxLength = 15
            ElseIf LastCol = 9 Or LastCol = 11 Then
                Text1.MaxLength = 255
            Else
                Text1.MaxLength = 12
            End If
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = (DG.Width - CurrentCellRectangle.Width) - CurrentCellRectangle.Left + DG.Left
            Text1.Top = CurrentCellRectangle.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True : Text1.Focus()
        ElseIf A = 3 Then 'TDate
            Dim CurrentCellRectangle As Rectangle = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)
            TDate.Size = DG.CurrentCell.Size
            TDate.Left = (DG.Width - CurrentCellRectangle.Width) - CurrentCellRectangle.Left + DG.Left
            TDate.Top = CurrentCellRectangle.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor
            TDate.Visible = True : TDate.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Opens the account picker filtered by a code or a name, passed through the globals tCode and
    ''' tName. It does nothing without permission 1.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = False Then Exit Sub
        Dim FrmRef = New FrmALA1()
        tCode = ttCode : tName = ttName
        i = FrmRef.ShowDialog(Me)
        ' Results 6 (Yes) and 1 (OK) count as a choice. The picker's column 0 holds the account
        ' number that goes into hidden column 14.
        If i = 6 Or i = 1 Then
            DG.Item(1, Row).Value = FrmRef.DG.Item(1, FrmRef.DG.CurrentRow.Index).Value
            DG.Item(2, Row).Value = FrmRef.DG.Item(2, FrmRef.DG.CurrentRow.Index).Value
            DG.Item(14, Row).Value = FrmRef.DG.Item(0, FrmRef.DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Opens the open-invoice picker filtered by account and invoice number through globals, then
    ''' rereads the chosen Stock_L row by its Number and fills the row as Check_Wafa does for column
    ''' 3.
    ''' </summary>
    Private Sub Activation_FrmSL6(ByVal ttCode As String, ByVal ttName As String, ByVal ttNumInv As String, ByVal Row As Integer)
        On Error Resume Next
        Dim FrmRef = New FrmSLA6()
        ' tGroup and tCodeR are blanked so filters left by another screen do not narrow the
        ' picker.
        tCode = ttCode : tName = ttName : tGroup = "" : tCodeR = ""
        gStr = ttNumInv
        i = FrmRef.ShowDialog(Me)
        If i = 6 Or i = 1 Then
            With DG
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & FrmRef.DG.Item(0, FrmRef.DG.CurrentRow.Index).Value, "Stock_L", DS)
                .Item(1, Row).Value = DS.Tables("Stock_L").Rows(0)("Code").ToString
                .Item(2, Row).Value = DS.Tables("Stock_L").Rows(0)("Name").ToString
                .Item(3, Row).Value = DS.Tables("Stock_L").Rows(0)("NumInv").ToString
                .Item(4, Row).Value = DS.Tables("Stock_L").Rows(0)("SolNet").ToString
                .Item(5, Row).Value = Math.Round(Val(DS.Tables("Stock_L").Rows(0)("SolNet").ToString) - Val(DS.Tables("Stock_L").Rows(0)("SolD").ToString), Users_Digits)
                .Item(6, Row).Value = DS.Tables("Stock_L").Rows(0)("Money").ToString
                .Item(7, Row).Value = DS.Tables("Stock_L").Rows(0)("SolM").ToString
                .Item(8, Row).Value = "Cash"
                .Item(10, Row).Value = Format(CDate(DS.Tables("Stock_L").Rows(0)("Date").ToString), "yyyy/MM/dd")
                .Item(11, Row).Value = "دفعة كاملة"
                .Item(12, Row).Value = DS.Tables("Stock_L").Rows(0)("RMoney").ToString
                .Item(14, Row).Value = DS.Tables("Stock_L").Rows(0)("NumCode").ToString
                .Item(15, Row).Value = DS.Tables("Stock_L").Rows(0)("Number").ToString
                .Item(16, Row).Value = DS.Tables("Stock_L").Rows(0)("NoInv").ToString
                .Item(17, Row).Value = .Item(5, Row).Value
                .Item(18, Row).Value = DS.Tables("Stock_L").Rows(0)("SP").ToString
                .Item(19, Row).Value = DS.Tables("Stock_L").Rows(0)("CCode").ToString
                .Item(20, Row).Value = DS.Tables("Stock_L").Rows(0)("Customer").ToString
                .Item(21, Row).Value = DS.Tables("Stock_L").Rows(0)("NCustomer").ToString
                DS.Clear() : Call SumNumbers() : Color_DG()
                ' Moves focus two columns right of the current cell; from the invoice column 3
                ' that is the amount column 5, ready for entry.
                .CurrentCell = .Rows(.CurrentRow.Index).Cells(.CurrentCell.ColumnIndex + 2)
            End With
        End If
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Decides which overlay editor a key opens. Columns 4 and 10 come from the invoice and are
    ''' never edited here, and Enter (13) and Escape (27) never open an editor.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Col = 4 Or Col = 10 Then Exit Sub

            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then

                ' F2 opens the editor with the cell's current value so it can be amended.
                If Asc(KeyCode) = 113 And bF2Edit Then
                    If Col = 0 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = SDate.Value
                        Else
                            TDate.Value = CDate(.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 6 Then
                        Read_SMoney(ACombo1)
                        Activation_Item(1) : ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col = 8 Then
                        Read_MOfPay(ACombo1)
                        Activation_Item(1) : ACombo1.Text = .Item(Col, Row).Value
                    Else
                        Activation_Item(2)
                        Text1.Text = .Item(Col, Row).Value
                    End If
                    ' Moves the caret to the end of the existing text instead of leaving the text
                    ' selected; the date picker is skipped.
                    If Col <> 0 Then SendKeys.Send("{End}")
                Else
                    ' Any other key opens an empty editor, and the key is replayed into it through
                    ' SendKeys_Text so that character becomes the first one typed.
                    If Col = 0 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = SDate.Value
                        Else
                            TDate.Value = CDate(.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 6 Then
                        Read_SMoney(ACombo1)
                        Activation_Item(1) : ACombo1.Text = "" : SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 8 Then
                        Read_MOfPay(ACombo1)
                        Activation_Item(1) : ACombo1.Text = "" : SendKeys.Send(SendKeys_Text(KeyCode))
                    Else
                        Activation_Item(2)
                        Text1.Text = "" : SendKeys.Send(SendKeys_Text(KeyCode)) : SendKeys.Send("{End}")
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Resets the form to a new batch: posting off, controls enabled by permission, a blank grid
    ''' and zeroed totals.
    ''' </summary>
    Private Sub Fill_Card()
        Send = False : Majed() : Ref() : Call SumNumbers()
    End Sub
    ''' <summary>
    ''' Saves one grid row as a voucher. Earlier effects of the row's voucher are first undone, so
    ''' saving the same row twice replaces rather than doubles it. Only rows with both an account
    ''' code and an invoice number are written. New rows get an ACC_D record whose number is kept in
    ''' column 13. Every save adds an ACC_E line, and when posting is on (user option 12) balances
    ''' and invoice payments are updated too.
    ''' </summary>
    Private Sub SaveRec(ByVal Row As Integer)
        On Error Resume Next
        Send = Users_Check(12)
        Dim C1 As String, BY As String = ""
        Dim Daf As String = ""
        Dim NumA As Integer, Sol As String
        Me.Cursor = Cursors.WaitCursor : Call Open_Net()
        With DG
            NumRec = Val(.Item(13, Row).Value)
            ' Removes the balances and Stock_D rows left by the previous save of this voucher
            ' before anything is rewritten; for an unsaved row both run with 0.
            Call RemoveMasterVouchersBalance(NumRec)
            Call Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & NumRec)
            If .Item(1, Row).Value <> "" And .Item(3, Row).Value <> "" Then
                ' A row without a date takes the batch date from SDate.
                If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Format(SDate.Value, "yyyy/MM/dd")
                TDate.Value = CDate(.Item(0, Row).Value) : C1 = Format(TDate.Value, S_Date)
                ' The payment method selects the counter account, either cash box, cheques or
                ' bank, from the user's settings. An unmatched method leaves BY and Daf empty.
                Select Case .Item(8, Row).Value
                    Case " Cheques"
                        BY = Users_Code11 : Daf = Users_Name11
                    Case "Cash"
                        BY = Users_Code1 : Daf = Users_Name1
                    Case "Bank"
                        BY = Users_Text05 : Daf = Users_Text06
                End Select
                ' Purchases and sales returns are paid out (payment voucher); sales and purchase
                ' returns are received (receipt voucher). Other types keep the previous SNoInv
                ' value.
                Select Case .Item(16, Row).Value
                    Case "مشتريات", "مر.مبيعات"
                        SNoInv = "إيصال دفع"
                    Case "مبيعات", "مر.مشتريات"
                        SNoInv = "إيصال قبض"
                End Select
                ' SQL Server compares NoName to the text 'False', while the other databases use a
                ' Boolean literal. NumA becomes 0 when the counter account is not found.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & BY & "' And [NoName] = 'False'", "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & BY & "' And [NoName] = False", "ACC_A", DS)
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then NumA = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString) Else NumA = 0
                DS.Tables("ACC_A").Clear()
                ' For an Integer, Nothing is 0, so this is the unsaved case: NumB takes the value
                ' left in i after Read_NumB_ACC_D, an empty ACC_D record is added, and its number
                ' is written to column 13 so the next save updates it.
                If NumRec = Nothing Then
                    Call Read_NumB_ACC_D(SNoInv, i, "") : NumB = i : NumRec = Add_Rec_Empty(12, "ACC_D") : .Item(13, Row).Value = NumRec
                Else
                    ' An existing voucher keeps its sequence number, looked up from its record.
                    NumB = Voucher_NumB(NumRec)
                End If
                ' Sol first holds the posted or not-posted label written into SSend. It is reused
                ' below for the ACC_E label, so this assignment must come before the ACC_D update.
                If Send = True Then Sol = "مرحل" Else Sol = "غير مرحل"
                If SNoInv = "إيصال قبض" Then
                    ' Receipt header: Maden is the amount, Daen is 0 and Betwen is +amount. For
                    ' 750 that gives Maden 750 and Betwen 750.
                    Data_UpDate("ACC_D", "[NoInv] = 'إيصال قبض', [NoInvE] = 'Receipt Voucher', [NumB] = " & NumB & _
                                ", [Code] = 2, " & _
                                "[Date] = '" & C1 & "', " & _
                                "[NumRec] = '" & NumB & "', " & _
                                "[Maden] = " & Val(.Item(5, Row).Value) & ", " & _
                                "[Daen] = 0, " & _
                                "[Betwen] = " & Val(.Item(5, Row).Value) & ", " & _
                                "[Money] = '" & SqlText(.Item(6, Row).Value) & "', " & _
                                "[RMoney] = '" & SqlText(.Item(12, Row).Value) & "', " & _
                                "[SolM] = " & Val(.Item(7, Row).Value) & ", " & _
                                "[CodeD] = '" & BY & "', " & _
                                "[NameD] = '" & Daf & "', " & _
                                "[NumCodeD] = " & NumA & ", " & _
                                "[Note] = '" & SqlText(.Item(11, Row).Value) & "', " & _
                                "[SP] = " & Change_To_String(.Item(18, Row).Value) & ", " & _
                                "[Send] = " & Change_To_String(Send) & ", " & _
                                "[SSend] = '" & Sol & "', " & _
                                "[SSendE] = '" & To_English(Sol) & "', " & _
                                "[UserName] = '" & Users_UserName & "', " & _
                                "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                    Sol = "فواتير موجزة"
                    ' The receipt's ACC_E line lists Maden before Daen with values 0 and amount,
                    ' so the account in column 1 is credited: 750 gives Daen 750. The invoice
                    ' record in column 15 goes into NumDoc.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], " & _
                                "[Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], " & _
                                "[Customer], [Date]", _
                                NumRec & ", 1, '" & SqlText(.Item(6, Row).Value) & "', '" & SqlText(.Item(12, Row).Value) & "', " & Val(.Item(7, Row).Value) & _
                                ", " & Val(.Item(14, Row).Value) & ", '" & SqlText(.Item(1, Row).Value) & "', '" & SqlText(.Item(2, Row).Value) & "', 0, " & _
                                Val(.Item(5, Row).Value) & ", '" & SqlText(.Item(9, Row).Value) & "', " & _
                                Change_To_String(False) & ", '" & Sol & "', 0, '" & SqlText(.Item(3, Row).Value) & "', " & _
                                Val(.Item(15, Row).Value) & ", 1, " & Val(.Item(21, Row).Value) & ", '" & SqlText(.Item(19, Row).Value) & "', '" & _
                                SqlText(.Item(20, Row).Value) & "', '" & C1 & "'")
                ElseIf SNoInv = "إيصال دفع" Then
                    ' Payment header mirrors the receipt: Daen is the amount and Betwen is
                    ' negative, so 750 gives Daen 750 and Betwen −750.
                    Data_UpDate("ACC_D", "[NoInv] = 'إيصال دفع', [NoInvE] = 'Payment Voucher', [NumB] = " & NumB & _
                                ", [Code] = 2, " & _
                                "[Date] = '" & C1 & "', " & _
                                "[NumRec] = '" & NumB & "', " & _
                                "[Daen] = " & Val(.Item(5, Row).Value) & ", " & _
                                "[Maden] = 0, " & _
                                "[Betwen] = " & -Val(.Item(5, Row).Value) & ", " & _
                                "[Money] = '" & SqlText(.Item(6, Row).Value) & "', " & _
                                "[RMoney] = '" & SqlText(.Item(12, Row).Value) & "', " & _
                                "[SolM] = " & Val(.Item(7, Row).Value) & ", " & _
                                "[CodeD] = '" & BY & "', " & _
                                "[NameD] = '" & Daf & "', " & _
                                "[NumCodeD] = " & NumA & ", " & _
                                "[Note] = '" & SqlText(.Item(11, Row).Value) & "', " & _
                                "[SP] = " & Change_To_String(.Item(18, Row).Value) & ", " & _
                                "[Send] = " & Change_To_String(Send) & ", " & _
                                "[SSend] = '" & Sol & "', " & _
                                "[SSendE] = '" & To_English(Sol) & "', " & _
                                "[UserName] = '" & Users_UserName & "', " & _
                                "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                    Sol = "فواتير موجزة"
                    ' Here the column list names Daen first, so the same 0, amount values put the
                    ' amount in Maden: 750 gives Maden 750 on the account line.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], " & _
                                "[Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], " & _
                                "[Customer], [Date]", _
                                NumRec & ", 1, '" & SqlText(.Item(6, Row).Value) & "', '" & SqlText(.Item(12, Row).Value) & "', " & Val(.Item(7, Row).Value) & _
                                ", " & Val(.Item(14, Row).Value) & ", '" & SqlText(.Item(1, Row).Value) & "', '" & SqlText(.Item(2, Row).Value) & "', 0, " & _
                                Val(.Item(5, Row).Value) & ", '" & SqlText(.Item(9, Row).Value) & "', " & _
                                Change_To_String(False) & ", '" & Sol & "', 0, '" & SqlText(.Item(3, Row).Value) & "', " & _
                                Val(.Item(15, Row).Value) & ", 1, " & Val(.Item(21, Row).Value) & ", '" & SqlText(.Item(19, Row).Value) & "', '" & _
                                SqlText(.Item(20, Row).Value) & "', '" & C1 & "'")
                End If
                ' Posting updates balances only when option 12 is on; unposted vouchers are stored
                ' without touching balances or invoice payments.
                If Send = True Then
                    ' A row carrying a non-zero NCustomer also updates the customer in column 19,
                    ' crediting it on receipts and debiting it on payments.
                    If Val(.Item(21, Row).Value) <> 0 Then
                        If SNoInv = "إيصال قبض" Then 'المقبوض من العملاء
                            Make_HR_A(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, .Item(19, Row).Value, NumRec, TDate.Value)
                        ElseIf SNoInv = "إيصال دفع" Then 'المسدد للموردين
                            Make_HR_A(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, .Item(19, Row).Value, NumRec, TDate.Value)
                        End If
                    End If
                    If SNoInv = "إيصال قبض" Then
                        ' The counter account BY and the row's account get opposite flags. When
                        ' the row account's update returns a negative value, the user is warned
                        ' that the account exceeded its allotted limit, but the save still goes
                        ' ahead.
                        Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, BY, NumRec, TDate.Value)
                        If Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, .Item(1, Row).Value, NumRec, TDate.Value) < 0 Then
                            MsgBox("تجاوز الحساب " & .Item(1, Row).Value & " - " & .Item(2, Row).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                        End If
                        ' Records the amount as paid against invoice record column 15; the fourth
                        ' argument is True for receipts and False for payments.
                        Ins_To_Pay(Val(.Item(5, Row).Value), 1, Val(.Item(15, Row).Value), True, Val(.Item(7, Row).Value), NumRec, C1, .Item(1, Row).Value, .Item(2, Row).Value, Val(.Item(14, Row).Value))
                    ElseIf SNoInv = "إيصال دفع" Then
                        Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, BY, NumRec, TDate.Value)
                        If Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, .Item(1, Row).Value, NumRec, TDate.Value) < 0 Then
                            MsgBox("تجاوز الحساب " & .Item(1, Row).Value & " - " & .Item(2, Row).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                        End If
                        Ins_To_Pay(Val(.Item(5, Row).Value), 1, Val(.Item(15, Row).Value), False, Val(.Item(7, Row).Value), NumRec, C1, .Item(1, Row).Value, .Item(2, Row).Value, Val(.Item(14, Row).Value))
                    End If
                End If
            End If
        End With
        Call Close_Net() : Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs SaveRec's steps for every grid row, the 100 blank ones included. Blank rows only run
    ''' the cleanup calls with record 0 and are skipped after that. BY and Daf are declared once, so
    ''' a row with an unknown payment method keeps the previous row's counter account.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Send = Users_Check(12)
        Dim C1 As String, BY As String = ""
        Dim Daf As String = ""
        Dim NumA As Integer, Sol As String
        Me.Cursor = Cursors.WaitCursor : Call Open_Net()
        With DG
            ' Keep this loop body in step with SaveRec; the two paths write the same records for
            ' the same row.
            For R As Integer = 0 To .RowCount - 1
                NumRec = Val(.Item(13, R).Value)
                Call RemoveMasterVouchersBalance(NumRec)
                Call Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & NumRec)
                If .Item(1, R).Value <> "" And .Item(3, R).Value <> "" Then
                    If .Item(0, R).Value = "" Then .Item(0, R).Value = Format(SDate.Value, "yyyy/MM/dd")
                    TDate.Value = CDate(.Item(0, R).Value) : C1 = Format(TDate.Value, S_Date)
                    Select Case .Item(8, R).Value
                        Case " Cheques"
                            BY = Users_Code11 : Daf = Users_Name11
                        Case "Cash"
                            BY = Users_Code1 : Daf = Users_Name1
                        Case "Bank"
                            BY = Users_Text05 : Daf = Users_Text06
                    End Select
                    Select Case .Item(16, R).Value
                        Case "مشتريات", "مر.مبيعات"
                            SNoInv = "إيصال دفع"
                        Case "مبيعات", "مر.مشتريات"
                            SNoInv = "إيصال قبض"
                    End Select
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & BY & "' And [NoName] = 'False'", "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & BY & "' And [NoName] = False", "ACC_A", DS)
                    End If
                    If DS.Tables("ACC_A").Rows.Count > 0 Then NumA = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString) Else NumA = 0
                    DS.Tables("ACC_A").Clear()
                    If NumRec = Nothing Then
                        Call Read_NumB_ACC_D(SNoInv, i, "") : NumB = i : NumRec = Add_Rec_Empty(12, "ACC_D") : .Item(13, R).Value = NumRec
                    Else
                        NumB = Voucher_NumB(NumRec)
                    End If
                    If Send = True Then Sol = "مرحل" Else Sol = "غير مرحل"
                    If SNoInv = "إيصال قبض" Then
                        Data_UpDate("ACC_D", "[NoInv] = 'إيصال قبض', [NoInvE] = 'Receipt Voucher', [NumB] = " & NumB & _
                                    ", [Code] = 2, " & _
                                    "[Date] = '" & C1 & "', " & _
                                    "[NumRec] = '" & NumB & "', " & _
                                    "[Maden] = " & Val(.Item(5, R).Value) & ", " & _
                                    "[Daen] = 0, " & _
                                    "[Betwen] = " & Val(.Item(5, R).Value) & ", " & _
                                    "[Money] = '" & SqlText(.Item(6, R).Value) & "', " & _
                                    "[RMoney] = '" & SqlText(.Item(12, R).Value) & "', " & _
                                    "[SolM] = " & Val(.Item(7, R).Value) & ", " & _
                                    "[CodeD] = '" & BY & "', " & _
                                    "[NameD] = '" & Daf & "', " & _
                                    "[NumCodeD] = " & NumA & ", " & _
                                    "[Note] = '" & SqlText(.Item(11, R).Value) & "', " & _
                                    "[SP] = " & Change_To_String(.Item(18, R).Value) & ", " & _
                                    "[Send] = " & Change_To_String(Send) & ", " & _
                                    "[SSend] = '" & Sol & "', " & _
                                    "[SSendE] = '" & To_English(Sol) & "', " & _
                                    "[UserName] = '" & Users_UserName & "', " & _
                                    "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                        Sol = "فواتير موجزة"
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], " & _
                                    "[Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], " & _
                                    "[Customer], [Date]", _
                                    NumRec & ", 1, '" & SqlText(.Item(6, R).Value) & "', '" & SqlText(.Item(12, R).Value) & "', " & Val(.Item(7, R).Value) & _
                                    ", " & Val(.Item(14, R).Value) & ", '" & SqlText(.Item(1, R).Value) & "', '" & SqlText(.Item(2, R).Value) & "', 0, " & _
                                    Val(.Item(5, R).Value) & ", '" & SqlText(.Item(9, R).Value) & "', " & _
                                    Change_To_String(False) & ", '" & Sol & "', 0, '" & SqlText(.Item(3, R).Value) & "', " & _
                                    Val(.Item(15, R).Value) & ", 1, " & Val(.Item(21, R).Value) & ", '" & SqlText(.Item(19, R).Value) & "', '" & _
                                    SqlText(.Item(20, R).Value) & "', '" & C1 & "'")
                    ElseIf SNoInv = "إيصال دفع" Then
                        Data_UpDate("ACC_D", "[NoInv] = 'إيصال دفع', [NoInvE] = 'Payment Voucher', [NumB] = " & NumB & _
                                    ", [Code] = 2, " & _
                                    "[Date] = '" & C1 & "', " & _
                                    "[NumRec] = '" & NumB & "', " & _
                                    "[Daen] = " & Val(.Item(5, R).Value) & ", " & _
                                    "[Maden] = 0, " & _
                                    "[Betwen] = " & -Val(.Item(5, R).Value) & ", " & _
                                    "[Money] = '" & SqlText(.Item(6, R).Value) & "', " & _
                                    "[RMoney] = '" & SqlText(.Item(12, R).Value) & "', " & _
                                    "[SolM] = " & Val(.Item(7, R).Value) & ", " & _
                                    "[CodeD] = '" & BY & "', " & _
                                    "[NameD] = '" & Daf & "', " & _
                                    "[NumCodeD] = " & NumA & ", " & _
                                    "[Note] = '" & SqlText(.Item(11, R).Value) & "', " & _
                                    "[SP] = " & Change_To_String(.Item(18, R).Value) & ", " & _
                                    "[Send] = " & Change_To_String(Send) & ", " & _
                                    "[SSend] = '" & Sol & "', " & _
                                    "[SSendE] = '" & To_English(Sol) & "', " & _
                                    "[UserName] = '" & Users_UserName & "', " & _
                                    "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                        Sol = "فواتير موجزة"
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], " & _
                                    "[Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], " & _
                                    "[Customer], [Date]", _
                                    NumRec & ", 1, '" & SqlText(.Item(6, R).Value) & "', '" & SqlText(.Item(12, R).Value) & "', " & Val(.Item(7, R).Value) & _
                                    ", " & Val(.Item(14, R).Value) & ", '" & SqlText(.Item(1, R).Value) & "', '" & SqlText(.Item(2, R).Value) & "', 0, " & _
                                    Val(.Item(5, R).Value) & ", '" & SqlText(.Item(9, R).Value) & "', " & _
                                    Change_To_String(False) & ", '" & Sol & "', 0, '" & SqlText(.Item(3, R).Value) & "', " & _
                                    Val(.Item(15, R).Value) & ", 1, " & Val(.Item(21, R).Value) & ", '" & SqlText(.Item(19, R).Value) & "', '" & _
                                    SqlText(.Item(20, R).Value) & "', '" & C1 & "'")
                    End If
                    If Send = True Then
                        If Val(.Item(21, R).Value) <> 0 Then
                            If SNoInv = "إيصال قبض" Then 'المقبوض من العملاء
                                Make_HR_A(Val(.Item(5, R).Value), Val(.Item(7, R).Value), .Item(6, R).Value, False, .Item(19, R).Value, NumRec, TDate.Value)
                            ElseIf SNoInv = "إيصال دفع" Then 'المسدد للموردين
                                Make_HR_A(Val(.Item(5, R).Value), Val(.Item(7, R).Value), .Item(6, R).Value, True, .Item(19, R).Value, NumRec, TDate.Value)
                            End If
                        End If
                        If SNoInv = "إيصال قبض" Then
                            Make_HR(Val(.Item(5, R).Value), Val(.Item(7, R).Value), .Item(6, R).Value, True, BY, NumRec, TDate.Value)
                            If Make_HR(Val(.Item(5, R).Value), Val(.Item(7, R).Value), .Item(6, R).Value, False, .Item(1, R).Value, NumRec, TDate.Value) < 0 Then
                                MsgBox("تجاوز الحساب " & .Item(1, R).Value & " - " & .Item(2, R).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                            End If
                            Ins_To_Pay(Val(.Item(5, R).Value), 1, Val(.Item(15, R).Value), True, Val(.Item(7, R).Value), NumRec, C1, .Item(1, R).Value, .Item(2, R).Value, Val(.Item(14, R).Value))
                        ElseIf SNoInv = "إيصال دفع" Then
                            Make_HR(Val(.Item(5, R).Value), Val(.Item(7, R).Value), .Item(6, R).Value, False, BY, NumRec, TDate.Value)
                            If Make_HR(Val(.Item(5, R).Value), Val(.Item(7, R).Value), .Item(6, R).Value, True, .Item(1, R).Value, NumRec, TDate.Value) < 0 Then
                                MsgBox("تجاوز الحساب " & .Item(1, R).Value & " - " & .Item(2, R).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                            End If
                            Ins_To_Pay(Val(.Item(5, R).Value), 1, Val(.Item(15, R).Value), False, Val(.Item(7, R).Value), NumRec, C1, .Item(1, R).Value, .Item(2, R).Value, Val(.Item(14, R).Value))
                        End If
                    End If
                End If
            Next
        End With
        Call Close_Net() : Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Enables the new, print, account-edit and account-movement commands from the user's
    ''' permissions 33, 35, 2 and 153.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdNew.Enabled = Users_CheckL(33)
        CmdPrint.Enabled = Users_CheckL(35)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
    End Sub
    ''' <summary>
    ''' Recomputes TotalIn and TotalOut from every row that has an account code, and numbers the row
    ''' headers from 1. A row with no rate first gets the user's default currency, rate and RMoney
    ''' written into columns 6, 7 and 12.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim Rate As Double = 0
        TotalOut.Text = 0 : TotalIn.Text = 0
        With DG
            If .RowCount > 0 Then
                ' This loop's own i hides the form field i, so the shared counter is left
                ' untouched.
                For i As Integer = 0 To .RowCount - 1
                    If .Item(1, i).Value <> "" Then
                        Rate = Val(.Item(7, i).Value)
                        If Rate = 0 Then
                            Rate = Users_SolM1
                            .Item(6, i).Value = Users_Money1 : .Item(7, i).Value = Users_SolM1 : .Item(12, i).Value = Users_RmzMoney1
                        End If
                        ' Purchases and sales returns add to TotalOut; sales and purchase returns
                        ' add to TotalIn. With option 33 off, a purchase of 200 at rate 2 adds 100
                        ' to TotalOut; with it on, it adds 400.
                        Select Case .Item(16, i).Value
                            Case "مشتريات", "مر.مبيعات"
                                If Users_Check(33) = True Then 'بالسيارة
                                    TotalOut.Text = Val(TotalOut.Text) + Val(.Item(5, i).Value) * Rate
                                Else
                                    TotalOut.Text = Val(TotalOut.Text) + Val(.Item(5, i).Value) / Rate
                                End If
                            Case "مبيعات", "مر.مشتريات"
                                If Users_Check(33) = True Then 'بالسيارة
                                    TotalIn.Text = Val(TotalIn.Text) + Val(.Item(5, i).Value) * Rate
                                Else
                                    TotalIn.Text = Val(TotalIn.Text) + Val(.Item(5, i).Value) / Rate
                                End If
                        End Select
                    End If
                    ' Headers are numbered for every row, empty ones included.
                    .Rows(i).HeaderCell.Value = (i + 1).ToString()
                Next
                ' Rounding once at the end avoids rounding error building up across rows.
                TotalIn.Text = Math.Round(Val(TotalIn.Text), Users_Digits)
                TotalOut.Text = Math.Round(Val(TotalOut.Text), Users_Digits)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Prints the saved vouchers. Two OR-joined WHERE clauses are built: gStr over the Stock_L
    ''' invoice records in column 15 and gStr1 over the ACC_D_E voucher records in column 13. Both
    ''' are passed to report 74.
    ''' </summary>
    Private Sub CmdPrint_Click(sender As System.Object, e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        gStr = "" : gStr1 = ""
        With DG
            For Row As Integer = 0 To .RowCount - 1
                ' Only rows with a saved voucher record are printed. With rows saved as records 5
                ' and 9, gStr1 becomes " Where Number = 5 OR Number = 9".
                If Val(.Item(13, Row).Value) <> 0 Then
                    If gStr = "" Then
                        gStr = " Where Number = " & Val(.Item(15, Row).Value)
                        gStr1 = " Where Number = " & Val(.Item(13, Row).Value)
                    Else
                        gStr = gStr & " OR Number = " & Val(.Item(15, Row).Value)
                        gStr1 = gStr1 & " OR Number = " & Val(.Item(13, Row).Value)
                    End If
                End If
            Next
        End With
        ' Nothing has been saved, so no report is opened.
        If gStr = "" Then Exit Sub
        Read_To_DataSet("SELECT * FROM Stock_L" & gStr, "Stock_L", DS)
        Read_To_DataSet("SELECT * FROM ACC_D_E" & gStr1, "ACC_D_E", DS)
        ClassReportA.Print_Crystal(DS, 74, True) : DS.Clear()
    End Sub

    Private Sub CmdNew_Click(sender As System.Object, e As System.EventArgs) Handles CmdNew.Click
        Call Fill_Card() : DG.Focus()
    End Sub

    ''' <summary>
    ''' Closes the form, first asking whether to save when setting 19 and option 3 are both on.
    ''' </summary>
    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        Dim i As Integer
        If New_Edit(19) = True And Users_Check(3) = True Then
            ' The style adds Question 32, AbortRetryIgnore 2 and OkCancel 1 to make 35, and the
            ' button part 3 is YesNoCancel. Cancel returns 2 and stays on the form, Yes returns 6
            ' and saves all rows, and No returns 7 and closes without saving.
            i = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            If i = 2 Then Exit Sub
            Ok = True : Cursor = Cursors.WaitCursor
            If i = 6 Then Call S_Save()
            Cursor = Cursors.Default
            If Ok = True Then Close()
        Else
            Close()
        End If
    End Sub

    ''' <summary>
    ''' F9 and F12 act as shortcuts by focusing the button and sending Enter, so they obey the same
    ''' enabled state as a click.
    ''' </summary>
    Private Sub FrmSQA6_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub

    ''' <summary>
    ''' The voucher kind starts from the global tNoInv, and the batch date defaults to today, before
    ''' the grid is built and sized.
    ''' </summary>
    Private Sub FrmSQA6_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        SNoInv = tNoInv
        SDate.Value = Now.Date
        Call Fill_Card() : Call Auto_Size()
    End Sub

    ''' <summary>
    ''' Enter commits the text box and then moves on. When CCell returns -1 the row is finished: it
    ''' is saved, the next row becomes current, and if that row has no date it takes the finished
    ''' row's date, account code, name and number. Landing on the invoice column opens the invoice
    ''' picker. Up and Down commit before the arrow key moves the grid.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' CCell gives the next column to visit from the current one, and -1 after the
                ' last; CCell(DG, -1) gives the first column of the next row.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    Call SaveRec(DG.CurrentRow.Index)
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    tCode = DG.Item(1, DG.CurrentRow.Index).Value
                    tName = DG.Item(2, DG.CurrentRow.Index).Value
                    tCodeR = Val(DG.Item(14, DG.CurrentRow.Index).Value)
                    ' gStr, tCode, tName and tCodeR are set just before the move so the values can
                    ' be carried into the new row.
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        DG.Item(1, DG.CurrentRow.Index).Value = tCode
                        DG.Item(2, DG.CurrentRow.Index).Value = tName
                        DG.Item(14, DG.CurrentRow.Index).Value = tCodeR
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                If DG.CurrentCell.ColumnIndex = 3 Then
                    Call Activation_FrmSL6(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False : DG.Focus()
            Case Keys.Up
                ' The value is committed to LastCol and LastRow before focus returns and the arrow
                ' key moves the current cell.
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as Text1_KeyDown for the combo box, without opening the
    ''' invoice picker or handling the arrow keys.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    Call SaveRec(DG.CurrentRow.Index)
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    tCode = DG.Item(1, DG.CurrentRow.Index).Value
                    tName = DG.Item(2, DG.CurrentRow.Index).Value
                    tCodeR = Val(DG.Item(14, DG.CurrentRow.Index).Value)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        DG.Item(1, DG.CurrentRow.Index).Value = tCode
                        DG.Item(2, DG.CurrentRow.Index).Value = tName
                        DG.Item(14, DG.CurrentRow.Index).Value = tCodeR
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling for the date picker, so choosing a date and pressing Enter
    ''' moves on or finishes the row.
    ''' </summary>
    Private Sub TDate_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    Call SaveRec(DG.CurrentRow.Index)
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    tCode = DG.Item(1, DG.CurrentRow.Index).Value
                    tName = DG.Item(2, DG.CurrentRow.Index).Value
                    tCodeR = Val(DG.Item(14, DG.CurrentRow.Index).Value)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        DG.Item(1, DG.CurrentRow.Index).Value = tCode
                        DG.Item(2, DG.CurrentRow.Index).Value = tName
                        DG.Item(14, DG.CurrentRow.Index).Value = tCodeR
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate.Visible = False : DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Grid shortcuts: F2 edits the current value, F3 copies the value from the row above, F4 opens
    ''' the picker for the column, and Enter advances or finishes the row as in the editors' Enter
    ''' handling.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With DG
            If .RowCount > 0 Then
                If e.KeyCode = Keys.F2 Then
                    bF2Edit = True
                    Call pEditGrid(Chr(e.KeyCode), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                    bF2Edit = False
                ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then
                    ' Allowed only from the second row on, since row 0 has no row above.
                    .Item(.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 0 Then
                    Call Activation_Item(3)
                    If .Item(0, DG.CurrentRow.Index).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = CDate(.Item(0, DG.CurrentRow.Index).Value)
                    End If
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 1 Then
                    Call Activation_FrmAL1(.Item(1, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 2 Then
                    Call Activation_FrmAL1("", .Item(2, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 3 Then
                    Call Activation_FrmSL6(.Item(1, DG.CurrentRow.Index).Value, .Item(2, DG.CurrentRow.Index).Value, _
                                           .Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 6 Then
                    Call Read_SMoney(ACombo1)
                    Call Activation_Item(1) : ACombo1.Text = .Item(6, DG.CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 8 Then
                    Call Read_MOfPay(ACombo1)
                    Call Activation_Item(1) : ACombo1.Text = .Item(8, DG.CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.Enter Then
                    ' SuppressKeyPress stops the grid's own Enter move and the matching KeyPress,
                    ' so only CCell decides where focus goes.
                    e.SuppressKeyPress = True : i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        Call SaveRec(DG.CurrentRow.Index)
                        gStr = DG.Item(0, DG.CurrentRow.Index).Value
                        tCode = DG.Item(1, DG.CurrentRow.Index).Value
                        tName = DG.Item(2, DG.CurrentRow.Index).Value
                        tCodeR = Val(DG.Item(14, DG.CurrentRow.Index).Value)
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                            DG.Item(0, DG.CurrentRow.Index).Value = gStr
                            DG.Item(1, DG.CurrentRow.Index).Value = tCode
                            DG.Item(2, DG.CurrentRow.Index).Value = tName
                            DG.Item(14, DG.CurrentRow.Index).Value = tCodeR
                        End If
                    Else
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                    End If
                    If DG.CurrentCell.ColumnIndex = 3 Then
                        Call Activation_FrmSL6(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
                    End If
                    ' Lets queued input and repaints run before the handler returns.
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' A double click opens the same editor or picker as F4 for the clicked column.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 0 Then
            Call Activation_Item(3)
            If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = CDate(DG.Item(0, DG.CurrentRow.Index).Value)
            End If
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Call Activation_FrmAL1(DG.Item(1, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmAL1("", DG.Item(2, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Call Activation_FrmSL6(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, _
                                   DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Call Read_SMoney(ACombo1)
            Call Activation_Item(1) : ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 8 Then
            Call Read_MOfPay(ACombo1)
            Call Activation_Item(1) : ACombo1.Text = DG.Item(8, DG.CurrentRow.Index).Value
        End If

    End Sub

    ''' <summary>
    ''' Clicking anywhere while an editor is open commits it to the cell it was opened on.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit = True Then Call PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' Every printable key typed on the grid is routed to pEditGrid, which opens an editor and
    ''' replays the key into it.
    ''' </summary>
    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' Resets the row colours on every cell format, giving pink rows alternating with white ones;
    ''' Color_DG's even-row colour depends on this.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' A right click on a row with an account code shows the context menu and stores that account's
    ''' Number in T_NumRec and its code in tCode, for EditAC and MoveAC.
    ''' </summary>
    Private Sub DG_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim HitRow As Integer = DG.HitTest(e.X, e.Y).RowIndex
        ' A click outside any row uses the current row instead.
        If HitRow < 0 Then HitRow = DG.CurrentRow.Index
        If DG.Item(1, HitRow).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The same lookup runs on whichever reader matches DatabaseType, and T_NumRec is only
            ' changed when a row is found.
            If DatabaseType = DatabaseTypes.SQLServer Then 'SQL
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(DG.Item(1, HitRow).Value) & "'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                If GDR.HasRows Then T_NumRec = GDR("Number")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then 'Access
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(DG.Item(1, HitRow).Value) & "'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR("Number")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then 'My SQL
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & SqlText(DG.Item(1, HitRow).Value) & "'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                If MyDR.HasRows Then T_NumRec = MyDR("Number")
                MyDR.Close()
            End If
            tCode = DG.Item(1, HitRow).Value
        End If
    End Sub

    ''' <summary>
    ''' Apostrophes are refused in both the text box and the combo box as they are typed.
    ''' </summary>
    Private Sub Text1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Opens the account form with a fresh state: tCodeR cleared, slot 0's save flag reset, its
    ''' edit right taken from permission 2, and its search text emptied.
    ''' </summary>
    Private Sub EditAC_Click(sender As System.Object, e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FrmRef As New FrmANA1 : tCodeR = ""
        Is_Save(0) = False : New_Edit(0) = Users_CheckL(2) : GSearch(0) = ""
        ' Option 10 shows the form modeless; otherwise it is modal.
        If Users_Check(10) = True Then
            FrmRef.Show(Me)
        Else
            FrmRef.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Opens the account-movement form, modeless or modal by the same option 10.
    ''' </summary>
    Private Sub MoveAC_Click(sender As System.Object, e As System.EventArgs) Handles MoveAC.Click
        Dim FrmRef As New FrmAAA2
        If Users_Check(10) = True Then
            FrmRef.Show(Me)
        Else
            FrmRef.ShowDialog(Me)
        End If
    End Sub
End Class
