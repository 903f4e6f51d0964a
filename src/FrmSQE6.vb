''' <summary>
''' A payment-entry grid in which each row settles all or part of an outstanding Stock_L invoice
''' against an account, and is saved as an ACC_D voucher header with one ACC_E line. Cell edits go
''' through three overlay controls (Text1, ACombo1, TDate): Activation_Item places one over the
''' current cell, and PSetCellValue later writes its value back into the cell recorded in
''' LastCol/LastRow, calling Check_Wafa to look up accounts, invoices and currencies. The key, click
''' and double-click handlers decide which overlay or picker dialog opens. When Enter moves past a
''' row's last editable cell, SaveRec writes that row; S_Save does the same for every row when the
''' form is closed with Yes. The shared DataSet DS, the scratch field i, NumRec, NumB, SNoInv and
''' Send are reused across these methods, so each lookup clears DS after use.
''' </summary>
Public Class FrmSQE6
    ''' <summary>
    ''' Voucher type of the row being saved. It starts as the global tNoInv on load and is then set
    ''' from column 16 for each saved row. A row whose column 16 holds none of the four known labels
    ''' keeps the previous value, which then chooses the update branch.
    ''' </summary>
    Private SNoInv As String
    ''' <summary>
    ''' One DataSet shared by every lookup. Each method clears it after reading, and the Rows.Count
    ''' tests that follow a Read_To_DataSet call rely on the named table holding only that read's
    ''' rows.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Posting flag. SaveRec and S_Save reload it from Users_Check(12) on every save, and Fill_Card
    ''' sets it to False.
    ''' </summary>
    Dim Send As Boolean
    ''' <summary>
    ''' Set to True by CmdExit_Click before the optional full save. The form closes only while it is
    ''' still True.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' ACC_D record number of the row being saved, taken from column 13. Zero means the row has no
    ''' voucher yet and one must be created.
    ''' </summary>
    Dim NumRec As Integer
    ''' <summary>
    ''' Form-level scratch value. It holds dialog results, CCell results and the voucher number read
    ''' back after Read_NumB_ACC_D. S_Save refers to it as Me.i because its own loop counter is also
    ''' named i.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' True while an overlay editor is open over a cell. DG_CellClick uses it to commit the pending
    ''' edit, and PSetCellValue and Escape clear it.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Column of the cell that opened the current overlay, captured in Activation_Item. Commits
    ''' write here even if the grid's current cell has since moved.
    ''' </summary>
    Dim LastCol As Integer
    ''' <summary>
    ''' Row counterpart of LastCol, captured at the same moment.
    ''' </summary>
    Dim LastRow As Integer
    ''' <summary>
    ''' Voucher sequence number written to both [NumB] and [NumRec] of ACC_D. It is new for a new
    ''' voucher or read back through Voucher_NumB for an existing one.
    ''' </summary>
    Dim NumB As Integer
    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' SQL literal, and turns
    ''' Nothing into an empty string by concatenating "". For example, ab'c becomes ab''c.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Replace(CStr(Value & ""), "'", "''")
    End Function
    ''' <summary>
    ''' Moves the form to 20,20 and sizes it from FrmMain's toolbar width and height. Then it shifts
    ''' the grid, totals and buttons by the size change. For example, if the form grows 200 wide and
    ''' 100 tall, DG grows by the same amounts, while the totals, CmdPrint and CmdNew move 200 right
    ''' and 100 down.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Me.Top = 20
        Me.Left = 20
        Dim I1, I2 As Integer
        Dim W1, H1 As Integer
        W1 = Me.Width
        H1 = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' Deltas are taken after resizing, so the layout keeps its original margins to the form's
        ' right and bottom edges.
        I1 = Me.Height - H1
        I2 = Me.Width - W1
        DG.Width = DG.Width + I2
        DG.Height = DG.Height + I1
        TotalIn.Top = TotalIn.Top + I1
        TotalOut.Top = TotalOut.Top + I1
        TotalIn.Left = TotalIn.Left + I2
        TotalOut.Left = TotalOut.Left + I2
        CmdPrint.Top = CmdPrint.Top + I1
        CmdNew.Top = CmdNew.Top + I1
        CmdExit.Top = CmdExit.Top + I1
        CmdPrint.Left = CmdPrint.Left + I2
        CmdNew.Left = CmdNew.Left + I2
    End Sub
    ''' <summary>
    ''' Colours the grid's current row (not a passed row) by the invoice type in column 16. The two
    ''' plain labels get alternating colours by even or odd row index, and the other two labels
    ''' listed get red. Any other value leaves the colour unchanged.
    ''' </summary>
    Private Sub Color_DG()
        Dim TMoney As Object
        Dim ColorR As System.Drawing.Color
        TMoney = DG.Item(16, DG.CurrentCell.RowIndex).Value
        If TMoney = "مبيعات" OrElse TMoney = "مشتريات" Then
            If DG.CurrentRow.Index Mod 2 = 0 Then
                DG.CurrentRow.DefaultCellStyle.BackColor = DG.DefaultCellStyle.BackColor
            Else
                DG.CurrentRow.DefaultCellStyle.BackColor = Color.White
            End If
        ElseIf TMoney = "مر.مبيعات" OrElse TMoney = "مر.مشتريات" Then
            DG.CurrentRow.DefaultCellStyle.BackColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Fixed widths for columns 0 to 8, 10 and 11, with column 9 filling the remaining width.
    ''' Columns from 12 up keep whatever width the designer gave them.
    ''' </summary>
    Private Sub DG_Size()
        With DG
            .Columns(0).Width = 90
            .Columns(1).Width = 70
            .Columns(2).Width = 150
            .Columns(3).Width = 70
            .Columns(4).Width = 70
            .Columns(5).Width = 70
            .Columns(6).Width = 100
            .Columns(7).Width = 55
            .Columns(8).Width = 80
            .Columns(10).Width = 80
            .Columns(11).Width = 120
            .Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ''' <summary>
    ''' Empties the grid by removing row 0 once for each existing row, because later rows shift up
    ''' into index 0. It then adds 100 blank rows for entry and reapplies the column widths.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim i As Integer
        With DG
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            .RowCount = .RowCount + 100
            DG_Size()
        End With
    End Sub
    ''' <summary>
    ''' Interprets text typed into a cell by column. Column 1 is an account code, column 2 an
    ''' account name, column 3 an invoice number, column 6 a currency and column 8 a payment method.
    ''' The lookups use LIKE '%text%', so a unique partial match fills the row at once. No match or
    ''' several matches open the matching picker dialog instead. Empty text, and every other column,
    ''' falls through to the last branch and is stored as typed.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Col = 1 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & SqlText(TextValue) & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' The NoName field's text is converted implicitly to Boolean. A true value
                    ' marks a main account, which is refused with a message and leaves the row's
                    ' cells unchanged.
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then ' Main Account
                        MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                    Else
                        ' Column 14 keeps the account's Number. SaveRec later writes it as the
                        ' ACC_E [NumCode] and passes it to Ins_To_Pay.
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        .Item(14, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                    End If
                Else
                    DS.Clear()
                    Activation_FrmAL1(TextValue, "", Row)
                End If
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & SqlText(TextValue) & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then ' Main Account
                        MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        .Item(14, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                    End If
                Else
                    DS.Clear()
                    Activation_FrmAL1("", TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" Then
                ' Only invoices with SolD < SolNet, that is with something still unpaid, are
                ' offered. For example, SolNet 1000 and SolD 400 gives 600 in column 5, rounded to
                ' Users_Digits.
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] like '%" & SqlText(TextValue) & "%' And [SolD] < [SolNet]", "Stock_L", DS)
                If DS.Tables("Stock_L").Rows.Count = 1 Then
                    .Item(1, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Code").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Name").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
                    .Item(4, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString
                    .Item(5, Row).Value = Math.Round(Val(DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString) - Val(DS.Tables("Stock_L").Rows(0).Item("SolD").ToString), Users_Digits)
                    .Item(6, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Money").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
                    ' The defaults assume the whole remaining amount is paid in cash, hence the
                    ' note "Full Paid". PSetCellValue changes the note when the amount is edited.
                    .Item(8, Row).Value = "Cash"
                    .Item(10, Row).Value = Format(CDate(DS.Tables("Stock_L").Rows(0).Item("Date").ToString), "dd/MM/yyyy")
                    .Item(11, Row).Value = "Full Paid"
                    .Item(12, Row).Value = DS.Tables("Stock_L").Rows(0).Item("RMoney").ToString
                    .Item(14, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NumCode").ToString
                    .Item(15, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                    .Item(16, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
                    ' Column 17 keeps the original remaining amount as the upper limit that
                    ' PSetCellValue checks later amount edits against.
                    .Item(17, Row).Value = .Item(5, Row).Value
                    .Item(18, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SP").ToString
                    .Item(19, Row).Value = DS.Tables("Stock_L").Rows(0).Item("CCode").ToString
                    .Item(20, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Customer").ToString
                    .Item(21, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NCustomer").ToString
                    SumNumbers()
                    Color_DG()
                Else
                    DS.Clear()
                    ' The FrmSLE6 picker is filtered by the row's current code and name and by the
                    ' typed invoice text.
                    Activation_FrmSL6(.Item(1, Row).Value, .Item(2, Row).Value, TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 6 And TextValue <> "" Then
                ' Exact match on the currency name copies its SolM into column 7 and its RMoney
                ' into column 12. If nothing matches, the typed text is dropped and column 6 keeps
                ' its old value.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(TextValue) & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    .Item(12, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    SumNumbers()
                End If
                DS.Clear()
            ElseIf Col = 8 And TextValue <> "" Then
                ' Only these three literal values are accepted, and any other text is discarded. "
                ' Cheques" keeps its leading space because SaveRec selects the counter account
                ' with the same spelling.
                If TextValue = " Cheques" Or TextValue = "Cash" Or TextValue = "Bank" Then .Item(8, Row).Value = TextValue
            Else
                ' Also reached with empty text in a lookup column, so clearing code, name or
                ' invoice stores "" without a lookup.
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    ''' <summary>
    ''' Writes back whichever overlay is visible into cell (Col, Row) and hides it. Column 5, the
    ''' paid amount, is checked against column 17 after conversion by the rate in column 7. The rate
    ''' is multiplied when Users_Check(33) is on and divided otherwise. For example, with limit 600,
    ''' rate 2 and division, 1000 gives 500, which is accepted as "Partly Paid"; 1200 gives 600,
    ''' "Full Paid"; 1300 gives 650, which is rejected, leaving the cell unchanged.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col = 5 Then
                    ' A zero rate becomes 1 before the check, so the division branch cannot divide
                    ' by zero and the product branch cannot make every amount pass.
                    If Val(.Item(7, Row).Value) = 0 Then .Item(7, Row).Value = 1
                    If Users_Check(33) Then
                        If Math.Round(Val(Text1.Text) * Val(.Item(7, Row).Value), Users_Digits) <= Val(.Item(17, Row).Value) Then
                            .Item(Col, Row).Value = Val(Text1.Text)
                            If Math.Round(Val(.Item(5, Row).Value) * Val(.Item(7, Row).Value), Users_Digits) = Val(.Item(17, Row).Value) Then
                                .Item(11, Row).Value = "Full Paid"
                            Else
                                .Item(11, Row).Value = "Partly Paid"
                            End If
                        End If
                    Else
                        If Math.Round(Val(Text1.Text) / Val(.Item(7, Row).Value), Users_Digits) <= Val(.Item(17, Row).Value) Then
                            .Item(Col, Row).Value = Val(Text1.Text)
                            If Math.Round(Val(.Item(5, Row).Value) / Val(.Item(7, Row).Value), Users_Digits) = Val(.Item(17, Row).Value) Then
                                .Item(11, Row).Value = "Full Paid"
                            Else
                                .Item(11, Row).Value = "Partly Paid"
                            End If
                        End If
                    End If
                    SumNumbers()
                ElseIf Col = 7 Then
                    ' A rate is accepted only when a currency is set in column 6 and the typed
                    ' value is nonzero.
                    If .Item(6, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        SumNumbers()
                    End If
                Else
                    ' All other text columns go through Check_Wafa for lookup and auto-fill.
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                ' The overlay is hidden whether or not the value was accepted, so a rejected
                ' amount is simply lost.
                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                ' Dates are stored as dd/MM/yyyy text. SaveRec parses them back with the same
                ' pattern, so both must change together.
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' Cleared last so that a later DG_CellClick does not commit the same edit again.
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Opens an overlay editor over the grid's current cell: 1 is the combo box, 2 the text box and
    ''' 3 the date picker. It first records LastRow/LastCol and sets bDoNotEdit, which PSetCellValue
    ''' and the click handler rely on. Any other value of A only does that bookkeeping.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim ColW As Integer = 15
        Dim FieldTatol As Long = 0
        Dim i As Integer
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        With DG
            If A = 1 Then '=========================================================ACombo1
                With .CurrentCell
                    ' GetCellDisplayRectangle is relative to the grid. Adding DG.Left/Top below
                    ' puts the overlay at the same place in the grid's container.
                    Dim aRect As System.Drawing.Rectangle = _
                    .DataGridView _
                    .GetCellDisplayRectangle( _
                     .ColumnIndex, .RowIndex, True)

                    ' Currency names are limited to 25 characters and payment methods to 20. Other
                    ' columns keep the combo's previous limit.
                    If LastCol = 6 Then
                        ACombo1.MaxLength = 25
                    ElseIf LastCol = 8 Then
                        ACombo1.MaxLength = 20
                    End If

                    ACombo1.Size = .Size
                    ACombo1.Left = aRect.Left + DG.Left
                    ACombo1.Top = aRect.Top + DG.Top
                    ACombo1.BackColor = .Style.BackColor
                    ACombo1.ForeColor = .Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then '===================================================================Text1
                With .CurrentCell
                    Dim aRect As System.Drawing.Rectangle = _
                    .DataGridView _
                    .GetCellDisplayRectangle( _
                     .ColumnIndex, .RowIndex, True)

                    ' Per-column input limits: code 9, name 50, invoice number 15, notes in
                    ' columns 9 and 11 up to 255, and 12 for numeric cells.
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


                    Text1.Size = .Size
                    Text1.Left = aRect.Left + DG.Left
                    Text1.Top = aRect.Top + DG.Top
                    Text1.BackColor = .Style.BackColor
                    Text1.ForeColor = .Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            ElseIf A = 3 Then '===========================================================================DateTime
                With .CurrentCell
                    Dim aRect As System.Drawing.Rectangle = _
                    .DataGridView _
                    .GetCellDisplayRectangle( _
                     .ColumnIndex, .RowIndex, True)

                    TDate.Size = .Size
                    TDate.Left = aRect.Left + DG.Left
                    TDate.Top = aRect.Top + DG.Top
                    TDate.BackColor = .Style.BackColor
                    TDate.ForeColor = .Style.ForeColor
                    TDate.Visible = True
                    TDate.Focus()
                End With
            End If
        End With
    End Sub
    ''' <summary>
    ''' Opens the account picker, provided permission 1 is granted, with the filter passed through
    ''' the globals tCode and tName. A result of 6 or 1 (Yes or OK) copies the chosen code and name
    ''' and puts the picker's column 0 into column 14.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim FrmALE1 As New FrmALE1
            tCode = ttCode
            tName = ttName
            i = FrmALE1.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                DG.Item(1, Row).Value = FrmALE1.DG.Item(1, FrmALE1.DG.CurrentRow.Index).Value
                DG.Item(2, Row).Value = FrmALE1.DG.Item(2, FrmALE1.DG.CurrentRow.Index).Value
                DG.Item(14, Row).Value = FrmALE1.DG.Item(0, FrmALE1.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the invoice picker filtered through the globals tCode, tName and gStr, with tGroup and
    ''' tCodeR cleared. On acceptance it re-reads the full Stock_L record by the picker's column 0
    ''' Number and fills the row the same way as the column 3 branch of Check_Wafa.
    ''' </summary>
    Private Sub Activation_FrmSL6(ByVal ttCode As String, ByVal ttName As String, ByVal ttNumInv As String, ByVal Row As Integer)
        On Error Resume Next
        Dim FrmSLE6 As New FrmSLE6
        tCode = ttCode
        tName = ttName
        tGroup = ""
        tCodeR = ""
        gStr = ttNumInv
        i = FrmSLE6.ShowDialog(Me)
        If i = 6 Or i = 1 Then
            With DG
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & Val(FrmSLE6.DG.Item(0, FrmSLE6.DG.CurrentRow.Index).Value), "Stock_L", DS)
                .Item(1, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Code").ToString
                .Item(2, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Name").ToString
                .Item(3, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
                .Item(4, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString
                .Item(5, Row).Value = Math.Round(Val(DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString) - Val(DS.Tables("Stock_L").Rows(0).Item("SolD").ToString), Users_Digits)
                .Item(6, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Money").ToString
                .Item(7, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
                .Item(8, Row).Value = "Cash"
                .Item(10, Row).Value = Format(CDate(DS.Tables("Stock_L").Rows(0).Item("Date").ToString), "dd/MM/yyyy")
                .Item(11, Row).Value = "Full Paid"
                .Item(12, Row).Value = DS.Tables("Stock_L").Rows(0).Item("RMoney").ToString
                .Item(14, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NumCode").ToString
                .Item(15, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                .Item(16, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
                .Item(17, Row).Value = .Item(5, Row).Value
                .Item(18, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SP").ToString
                .Item(19, Row).Value = DS.Tables("Stock_L").Rows(0).Item("CCode").ToString
                .Item(20, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Customer").ToString
                .Item(21, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NCustomer").ToString
                DS.Clear()
                SumNumbers()
                Color_DG()
                ' Moves two columns right, from the invoice column 3 to the amount column 5, so
                ' the user can adjust the amount next.
                .CurrentCell = .Rows(.CurrentRow.Index).Cells(.CurrentCell.ColumnIndex + 2)
            End With
        End If
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Turns a keystroke on the grid into an overlay edit. Columns 4 and 10, the invoice net and
    ''' date filled by lookup, are never editable. Enter (13) and Escape (27) are left to
    ''' DG_KeyDown. F2 opens the editor with the cell's current text. Any other key opens it empty
    ''' and replays the key with SendKeys, so the first keystroke becomes the first character typed.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col = 4 Or Col = 10 Then Exit Sub
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            If Asc(KeyCode) = 113 And bF2Edit Then 'F2
                If Col = 0 Then
                    Activation_Item(3)
                    ' An empty date cell starts the picker at the form's default date SDate.
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                ElseIf Col = 6 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 8 Then
                    Read_MOfPay(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                ' {End} moves the caret after the existing text. The date picker has no caret, so
                ' it is skipped for column 0.
                If Col <> 0 Then SendKeys.Send("{End}")
            Else
                If Col = 0 Then
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                ElseIf Col = 6 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 8 Then
                    Read_MOfPay(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the form: posting off, permission-dependent controls updated, grid cleared to 100
    ''' blank rows and totals recomputed.
    ''' </summary>
    Private Sub Fill_Card()
        Send = False
        Majed()
        Ref()
        SumNumbers()
    End Sub
    ''' <summary>
    ''' Saves one grid row as a voucher. RemoveMasterVouchersBalance and the Stock_D delete keyed on
    ''' [UPrice] = NumRec run first for every row reached, including rows whose NumRec is 0 and rows
    ''' lacking code or invoice. Only rows with both account code and invoice number are then
    ''' written. On Error Resume Next skips a failing step and carries on, so Close_Net and the
    ''' cursor reset are still reached.
    ''' </summary>
    Private Sub SaveRec(ByVal Row As Integer)
        On Error Resume Next
        Send = Users_Check(12)
        Dim CodeD As String = ""
        Dim DDate As String
        Dim NameD As String = ""
        Dim NumCodeD As Integer
        Dim Send1 As String
        Cursor = Cursors.WaitCursor
        Open_Net()
        With DG
            NumRec = Val(.Item(13, Row).Value)
            RemoveMasterVouchersBalance(NumRec)
            Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & NumRec)
            If .Item(1, Row).Value <> "" And .Item(3, Row).Value <> "" Then
                ' An empty date defaults to SDate and is written back into the cell. It is then
                ' parsed from dd/MM/yyyy and reformatted with S_Date for SQL.
                If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Format(SDate.Value, "dd/MM/yyyy")
                TDate.Value = DateTime.ParseExact(CStr(.Item(0, Row).Value), "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)
                DDate = Format(TDate.Value, S_Date)
                ' The payment method chooses the counter account from user settings. Any other
                ' value leaves CodeD and NameD empty.
                Select Case .Item(8, Row).Value
                    Case " Cheques"
                        CodeD = Users_Code11
                        NameD = Users_Name11
                    Case "Cash"
                        CodeD = Users_Code1
                        NameD = Users_Name1
                    Case "Bank"
                        CodeD = Users_Text05
                        NameD = Users_Text06
                    Case Else
                End Select
                ' The invoice type in column 16 decides the voucher. The first pair of labels
                ' gives the voucher that the update below labels 'Payment Voucher', and the second
                ' pair gives 'Receipt Voucher'.
                Select Case .Item(16, Row).Value
                    Case "مشتريات", "مر.مبيعات"
                        SNoInv = "إيصال دفع"
                    Case "مبيعات", "مر.مشتريات"
                        SNoInv = "إيصال قبض"
                End Select
                ' Finds the counter account's Number, requiring a non-main account. SQL Server
                ' gets the flag as the quoted literal 'False' and other databases as a bare
                ' boolean. NumCodeD is 0 if no such account exists.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(CodeD) & "' And [NoName] = 'False'", "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(CodeD) & "' And [NoName] = False", "ACC_A", DS)
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    NumCodeD = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Else
                    NumCodeD = 0
                End If
                DS.Tables("ACC_A").Clear()
                ' A new voucher gets the next sequence number for its type and an empty ACC_D
                ' record. Its number is stored in column 13 so that later saves of the row update
                ' this record instead of creating another.
                If NumRec = 0 Then
                    Read_NumB_ACC_D(SNoInv, i, "")
                    NumB = i
                    NumRec = Add_Rec_Empty(12, "ACC_D")
                    .Item(13, Row).Value = NumRec
                Else
                    NumB = Voucher_NumB(NumRec)
                End If
                ' Status text stored in [SSend], with its English form from To_English stored in
                ' [SSendE].
                If Send Then
                    Send1 = "مرحل"
                Else
                    Send1 = "غير مرحل"
                End If
                ' For a receipt the header is Maden = amount, Daen = 0 and Betwen = +amount; for a
                ' payment it is Daen = amount and Betwen = -amount. For example, 600 gives Betwen
                ' 600 or -600. The ACC_D [Note] takes column 11, the paid-status text.
                If SNoInv = "إيصال قبض" Then
                    Data_UpDate("ACC_D", _
                                "[NoInv] = 'إيصال قبض', [NoInvE] = 'Receipt Voucher', [NumB] = " & NumB & ", " & _
                                "[Code] = 2, " & _
                                "[Date] = '" & DDate & "', " & _
                                "[NumRec] = '" & NumB & "', " & _
                                "[Maden] = " & Val(.Item(5, Row).Value) & ", " & _
                                "[Daen] = 0, " & _
                                "[Betwen] = " & Val(.Item(5, Row).Value) & ", " & _
                                "[Money] = '" & SqlText(.Item(6, Row).Value) & "', " & _
                                "[RMoney] = '" & SqlText(.Item(12, Row).Value) & "', " & _
                                "[SolM] = " & Val(.Item(7, Row).Value) & ", " & _
                                "[CodeD] = '" & SqlText(CodeD) & "', " & _
                                "[NameD] = '" & SqlText(NameD) & "', " & _
                                "[NumCodeD] = " & NumCodeD & ", " & _
                                "[Note] = '" & SqlText(.Item(11, Row).Value) & "', " & _
                                "[SP] = " & Change_To_String(.Item(18, Row).Value) & ", " & _
                                "[Send] = " & Change_To_String(Send) & ", " & _
                                "[SSend] = '" & Send1 & "', " & _
                                "[SSendE] = '" & To_English(Send1) & "', " & _
                                "[UserName] = '" & SqlText(Users_UserName) & "', " & _
                                "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                                " Where [Number] = " & NumRec)

                    Send1 = "Summary Invoice"
                    ' This insert lists [Maden] before [Daen], so 0 goes to Maden and the amount
                    ' to Daen, the opposite side from the receipt header. [SNumDoc] is the invoice
                    ' number, [NumDoc] the Stock_L Number from column 15 and [Note] column 9.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumRec & ", 1, '" & _
                    SqlText(.Item(6, Row).Value) & "', '" & SqlText(.Item(12, Row).Value) & "', " & Val(.Item(7, Row).Value) & ", " & Val(.Item(14, Row).Value) & ", '" & SqlText(.Item(1, Row).Value) & "', '" & SqlText(.Item(2, Row).Value) & "', 0, " & Val(.Item(5, Row).Value) & ", '" & SqlText(.Item(9, Row).Value) & "', " & Change_To_String(False) & ", '" & Send1 & "', 0, '" & SqlText(.Item(3, Row).Value) & "', " & _
                    Val(.Item(15, Row).Value) & ", 1, " & Val(.Item(21, Row).Value) & ", '" & SqlText(.Item(19, Row).Value) & "', '" & SqlText(.Item(20, Row).Value) & "', '" & DDate & "'")
                ElseIf SNoInv = "إيصال دفع" Then
                    Data_UpDate("ACC_D", _
                                "[NoInv] = 'إيصال دفع', [NoInvE] = 'Payment Voucher', [NumB] = " & NumB & ", " & _
                                "[Code] = 2, " & _
                                "[Date] = '" & DDate & "', " & _
                                "[NumRec] = '" & NumB & "', " & _
                                "[Daen] = " & Val(.Item(5, Row).Value) & ", " & _
                                "[Maden] = 0, " & _
                                "[Betwen] = " & -Val(.Item(5, Row).Value) & ", " & _
                                "[Money] = '" & SqlText(.Item(6, Row).Value) & "', " & _
                                "[RMoney] = '" & SqlText(.Item(12, Row).Value) & "', " & _
                                "[SolM] = " & Val(.Item(7, Row).Value) & ", " & _
                                "[CodeD] = '" & SqlText(CodeD) & "', " & _
                                "[NameD] = '" & SqlText(NameD) & "', " & _
                                "[NumCodeD] = " & NumCodeD & ", " & _
                                "[Note] = '" & SqlText(.Item(11, Row).Value) & "', " & _
                                "[SP] = " & Change_To_String(.Item(18, Row).Value) & ", " & _
                                "[Send] = " & Change_To_String(Send) & ", " & _
                                "[SSend] = '" & Send1 & "', " & _
                                "[SSendE] = '" & To_English(Send1) & "', " & _
                                "[UserName] = '" & SqlText(Users_UserName) & "', " & _
                                "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                                " Where [Number] = " & NumRec)

                    Send1 = "Summary Invoice"
                    ' Here [Daen] comes before [Maden], so the payment line's amount lands in
                    ' Maden, again opposite the header.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumRec & ", 1, '" & _
                    SqlText(.Item(6, Row).Value) & "', '" & SqlText(.Item(12, Row).Value) & "', " & Val(.Item(7, Row).Value) & ", " & Val(.Item(14, Row).Value) & ", '" & SqlText(.Item(1, Row).Value) & "', '" & SqlText(.Item(2, Row).Value) & "', 0, " & Val(.Item(5, Row).Value) & ", '" & SqlText(.Item(9, Row).Value) & "', " & Change_To_String(False) & ", '" & Send1 & "', 0, '" & SqlText(.Item(3, Row).Value) & "', " & _
                    Val(.Item(15, Row).Value) & ", 1, " & Val(.Item(21, Row).Value) & ", '" & SqlText(.Item(19, Row).Value) & "', '" & SqlText(.Item(20, Row).Value) & "', '" & DDate & "'")
                End If
                ' Balances are posted only when Send is true. A row with a nonzero column 21 first
                ' posts to the CCode in column 19 through Make_HR_A. Make_HR then posts the
                ' counter account and the row's account with opposite direction flags. A negative
                ' result for the row's account shows the credit-limit message, but the save
                ' continues. Ins_To_Pay records the amount against the invoice Number in column
                ' 15.
                If Send Then
                    If Val(.Item(21, Row).Value) <> 0 Then
                        If SNoInv = "إيصال قبض" Then
                            Make_HR_A(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, .Item(19, Row).Value, NumRec, TDate.Value)
                        ElseIf SNoInv = "إيصال دفع" Then
                            Make_HR_A(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, .Item(19, Row).Value, NumRec, TDate.Value)
                        End If
                    End If
                    If SNoInv = "إيصال قبض" Then
                        Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, CodeD, NumRec, TDate.Value)
                        If Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, .Item(1, Row).Value, NumRec, TDate.Value) < 0 Then
                            MsgBox("The account " & .Item(1, Row).Value & " - " & .Item(2, Row).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                        End If
                        Ins_To_Pay(Val(.Item(5, Row).Value), 1, Val(.Item(15, Row).Value), True, Val(.Item(7, Row).Value), NumRec, DDate, .Item(1, Row).Value, .Item(2, Row).Value, Val(.Item(14, Row).Value))
                    ElseIf SNoInv = "إيصال دفع" Then
                        Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, CodeD, NumRec, TDate.Value)
                        If Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, .Item(1, Row).Value, NumRec, TDate.Value) < 0 Then
                            MsgBox("The account " & .Item(1, Row).Value & " - " & .Item(2, Row).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                        End If
                        Ins_To_Pay(Val(.Item(5, Row).Value), 1, Val(.Item(15, Row).Value), False, Val(.Item(7, Row).Value), NumRec, DDate, .Item(1, Row).Value, .Item(2, Row).Value, Val(.Item(14, Row).Value))
                    End If
                End If
            End If
        End With
        Close_Net()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs the SaveRec logic for every grid row inside one Open_Net/Close_Net pair, and is used
    ''' when the form closes. CodeD, NameD and NumCodeD are declared outside the loop, and SNoInv is
    ''' a field. A row whose method or type label matches no case therefore reuses the previous
    ''' row's values rather than empty ones.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Send = Users_Check(12)
        Dim CodeD As String = ""
        Dim DDate As String
        Dim NameD As String = ""
        Dim NumCodeD As Integer
        Dim Send1 As String
        Dim i As Integer
        Cursor = Cursors.WaitCursor
        Open_Net()
        With DG
            For i = 0 To .RowCount - 1
                NumRec = Val(.Item(13, i).Value)
                RemoveMasterVouchersBalance(NumRec)
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & NumRec)
                If .Item(1, i).Value <> "" And .Item(3, i).Value <> "" Then
                    If .Item(0, i).Value = "" Then .Item(0, i).Value = Format(SDate.Value, "dd/MM/yyyy")
                    TDate.Value = DateTime.ParseExact(CStr(.Item(0, i).Value), "dd/MM/yyyy", System.Globalization.CultureInfo.CurrentCulture)
                    DDate = Format(TDate.Value, S_Date)
                    Select Case .Item(8, i).Value
                        Case " Cheques"
                            CodeD = Users_Code11
                            NameD = Users_Name11
                        Case "Cash"
                            CodeD = Users_Code1
                            NameD = Users_Name1
                        Case "Bank"
                            CodeD = Users_Text05
                            NameD = Users_Text06
                        Case Else
                    End Select
                    Select Case .Item(16, i).Value
                        Case "مشتريات", "مر.مبيعات"
                            SNoInv = "إيصال دفع"
                        Case "مبيعات", "مر.مشتريات"
                            SNoInv = "إيصال قبض"
                    End Select
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(CodeD) & "' And [NoName] = 'False'", "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(CodeD) & "' And [NoName] = False", "ACC_A", DS)
                    End If
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        NumCodeD = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                    Else
                        NumCodeD = 0
                    End If
                    DS.Tables("ACC_A").Clear()
                    If NumRec = 0 Then
                        ' Me.i is needed because the local i is the row loop counter, and passing
                        ' it would change the loop.
                        Read_NumB_ACC_D(SNoInv, Me.i, "")
                        NumB = Me.i
                        NumRec = Add_Rec_Empty(12, "ACC_D")
                        .Item(13, i).Value = NumRec
                    Else
                        NumB = Voucher_NumB(NumRec)
                    End If
                    If Send Then
                        Send1 = "مرحل"
                    Else
                        Send1 = "غير مرحل"
                    End If

                    If SNoInv = "إيصال قبض" Then
                        Data_UpDate("ACC_D", _
                                    "[NoInv] = 'إيصال قبض', [NoInvE] = 'Receipt Voucher', [NumB] = " & NumB & ", " & _
                                    "[Code] = 2, " & _
                                    "[Date] = '" & DDate & "', " & _
                                    "[NumRec] = '" & NumB & "', " & _
                                    "[Maden] = " & Val(.Item(5, i).Value) & ", " & _
                                    "[Daen] = 0, " & _
                                    "[Betwen] = " & Val(.Item(5, i).Value) & ", " & _
                                    "[Money] = '" & SqlText(.Item(6, i).Value) & "', " & _
                                    "[RMoney] = '" & SqlText(.Item(12, i).Value) & "', " & _
                                    "[SolM] = " & Val(.Item(7, i).Value) & ", " & _
                                    "[CodeD] = '" & SqlText(CodeD) & "', " & _
                                    "[NameD] = '" & SqlText(NameD) & "', " & _
                                    "[NumCodeD] = " & NumCodeD & ", " & _
                                    "[Note] = '" & SqlText(.Item(11, i).Value) & "', " & _
                                    "[SP] = " & Change_To_String(.Item(18, i).Value) & ", " & _
                                    "[Send] = " & Change_To_String(Send) & ", " & _
                                    "[SSend] = '" & Send1 & "', " & _
                                    "[SSendE] = '" & To_English(Send1) & "', " & _
                                    "[UserName] = '" & SqlText(Users_UserName) & "', " & _
                                    "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                                    " Where [Number] = " & NumRec)

                        ' The ACC_E [SNumInv] text here is "Summary Invoices", while SaveRec
                        ' writes "Summary Invoice".
                        Send1 = "Summary Invoices"
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumRec & ", 1, '" & _
                        SqlText(.Item(6, i).Value) & "', '" & SqlText(.Item(12, i).Value) & "', " & Val(.Item(7, i).Value) & ", " & Val(.Item(14, i).Value) & ", '" & SqlText(.Item(1, i).Value) & "', '" & SqlText(.Item(2, i).Value) & "', 0, " & Val(.Item(5, i).Value) & ", '" & SqlText(.Item(9, i).Value) & "', " & Change_To_String(False) & ", '" & Send1 & "', 0, '" & SqlText(.Item(3, i).Value) & "', " & _
                        Val(.Item(15, i).Value) & ", 1, " & Val(.Item(21, i).Value) & ", '" & SqlText(.Item(19, i).Value) & "', '" & SqlText(.Item(20, i).Value) & "', '" & DDate & "'")
                    ElseIf SNoInv = "إيصال دفع" Then
                        Data_UpDate("ACC_D", _
                                    "[NoInv] = 'إيصال دفع', [NoInvE] = 'Payment Voucher', [NumB] = " & NumB & ", " & _
                                    "[Code] = 2, " & _
                                    "[Date] = '" & DDate & "', " & _
                                    "[NumRec] = '" & NumB & "', " & _
                                    "[Daen] = " & Val(.Item(5, i).Value) & ", " & _
                                    "[Maden] = 0, " & _
                                    "[Betwen] = " & -Val(.Item(5, i).Value) & ", " & _
                                    "[Money] = '" & SqlText(.Item(6, i).Value) & "', " & _
                                    "[RMoney] = '" & SqlText(.Item(12, i).Value) & "', " & _
                                    "[SolM] = " & Val(.Item(7, i).Value) & ", " & _
                                    "[CodeD] = '" & SqlText(CodeD) & "', " & _
                                    "[NameD] = '" & SqlText(NameD) & "', " & _
                                    "[NumCodeD] = " & NumCodeD & ", " & _
                                    "[Note] = '" & SqlText(.Item(11, i).Value) & "', " & _
                                    "[SP] = " & Change_To_String(.Item(18, i).Value) & ", " & _
                                    "[Send] = " & Change_To_String(Send) & ", " & _
                                    "[SSend] = '" & Send1 & "', " & _
                                    "[SSendE] = '" & To_English(Send1) & "', " & _
                                    "[UserName] = '" & SqlText(Users_UserName) & "', " & _
                                    "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                                    " Where [Number] = " & NumRec)

                        Send1 = "Summary Invoices"
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumRec & ", 1, '" & _
                        SqlText(.Item(6, i).Value) & "', '" & SqlText(.Item(12, i).Value) & "', " & Val(.Item(7, i).Value) & ", " & Val(.Item(14, i).Value) & ", '" & SqlText(.Item(1, i).Value) & "', '" & SqlText(.Item(2, i).Value) & "', 0, " & Val(.Item(5, i).Value) & ", '" & SqlText(.Item(9, i).Value) & "', " & Change_To_String(False) & ", '" & Send1 & "', 0, '" & SqlText(.Item(3, i).Value) & "', " & _
                        Val(.Item(15, i).Value) & ", 1, " & Val(.Item(21, i).Value) & ", '" & SqlText(.Item(19, i).Value) & "', '" & SqlText(.Item(20, i).Value) & "', '" & DDate & "'")
                    End If

                    If Send Then
                        If Val(.Item(21, i).Value) <> 0 Then
                            If SNoInv = "إيصال قبض" Then
                                Make_HR_A(Val(.Item(5, i).Value), Val(.Item(7, i).Value), .Item(6, i).Value, False, .Item(19, i).Value, NumRec, TDate.Value)
                            ElseIf SNoInv = "إيصال دفع" Then
                                Make_HR_A(Val(.Item(5, i).Value), Val(.Item(7, i).Value), .Item(6, i).Value, True, .Item(19, i).Value, NumRec, TDate.Value)
                            End If
                        End If
                        If SNoInv = "إيصال قبض" Then
                            Make_HR(Val(.Item(5, i).Value), Val(.Item(7, i).Value), .Item(6, i).Value, True, CodeD, NumRec, TDate.Value)
                            If Make_HR(Val(.Item(5, i).Value), Val(.Item(7, i).Value), .Item(6, i).Value, False, .Item(1, i).Value, NumRec, TDate.Value) < 0 Then
                                MsgBox("The account " & .Item(1, i).Value & " - " & .Item(2, i).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                            End If
                            Ins_To_Pay(Val(.Item(5, i).Value), 1, Val(.Item(15, i).Value), True, Val(.Item(7, i).Value), NumRec, DDate, .Item(1, i).Value, .Item(2, i).Value, Val(.Item(14, i).Value))
                        ElseIf SNoInv = "إيصال دفع" Then
                            Make_HR(Val(.Item(5, i).Value), Val(.Item(7, i).Value), .Item(6, i).Value, False, CodeD, NumRec, TDate.Value)
                            If Make_HR(Val(.Item(5, i).Value), Val(.Item(7, i).Value), .Item(6, i).Value, True, .Item(1, i).Value, NumRec, TDate.Value) < 0 Then
                                MsgBox("The account " & .Item(1, i).Value & " - " & .Item(2, i).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                            End If
                            Ins_To_Pay(Val(.Item(5, i).Value), 1, Val(.Item(15, i).Value), False, Val(.Item(7, i).Value), NumRec, DDate, .Item(1, i).Value, .Item(2, i).Value, Val(.Item(14, i).Value))
                        End If
                    End If
                End If
            Next
        End With

        Close_Net()
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Enables New, Print and the two context-menu items from the user's permission checks.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdNew.Enabled = Users_CheckL(33)
        CmdPrint.Enabled = Users_CheckL(35)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
    End Sub
    ''' <summary>
    ''' Recomputes the incoming and outgoing totals from every row that has an account code. A zero
    ''' rate is replaced by the default currency, whose name, rate and RMoney are written into the
    ''' row. Each amount is converted by the rate, multiplied when Users_Check(33) is on and divided
    ''' otherwise. For example, a sales-type row of 600 at rate 2 with division adds 300 to TotalIn.
    ''' Rows with other type labels are not counted, and totals are rounded once at the end.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim I As Integer
        Dim MWF3 As Double = 0
        TotalOut.Text = 0
        TotalIn.Text = 0
        With DG
            If .RowCount > 0 Then
                For I = 0 To .RowCount - 1
                    If .Item(1, I).Value <> "" Then
                        MWF3 = Val(.Item(7, I).Value)
                        If MWF3 = 0 Then
                            MWF3 = Users_SolM1
                            .Item(6, I).Value = Users_Money1
                            .Item(7, I).Value = Users_SolM1
                            .Item(12, I).Value = Users_RmzMoney1
                        End If
                        Select Case .Item(16, I).Value
                            Case "مشتريات", "مر.مبيعات"
                                If Users_Check(33) Then
                                    TotalOut.Text = Val(TotalOut.Text) + (Val(.Item(5, I).Value) * MWF3)
                                Else
                                    TotalOut.Text = Val(TotalOut.Text) + (Val(.Item(5, I).Value) / MWF3)
                                End If
                            Case "مبيعات", "مر.مشتريات"
                                If Users_Check(33) Then
                                    TotalIn.Text = Val(TotalIn.Text) + (Val(.Item(5, I).Value) * MWF3)
                                Else
                                    TotalIn.Text = Val(TotalIn.Text) + (Val(.Item(5, I).Value) / MWF3)
                                End If
                        End Select
                    End If

                    ' Every row, filled or not, gets a 1-based number in its row header.
                    DG.Rows(I).HeaderCell.Value = (I + 1).ToString
                Next
                TotalIn.Text = Math.Round(Val(TotalIn.Text), Users_Digits)
                TotalOut.Text = Math.Round(Val(TotalOut.Text), Users_Digits)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Builds two OR'ed WHERE clauses from the rows that have a saved voucher in column 13. Stock_L
    ''' is selected by column 15 and ACC_D_E by column 13. For example, rows (40, 7) and (41, 8)
    ''' give " Where Number = 40 OR Number = 41" and " Where Number = 7 OR Number = 8". If nothing
    ''' has been saved, nothing is printed.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim I As Integer
        gStr = ""
        gStr1 = ""
        With DG
            For I = 0 To .RowCount - 1
                If Val(.Item(13, I).Value) <> 0 Then
                    If gStr = "" Then
                        gStr = " Where Number = " & Val(.Item(15, I).Value)
                        gStr1 = " Where Number = " & Val(.Item(13, I).Value)
                    Else
                        gStr = gStr & " OR Number = " & Val(.Item(15, I).Value)
                        gStr1 = gStr1 & " OR Number = " & Val(.Item(13, I).Value)
                    End If
                End If
            Next
        End With
        If gStr = "" Then Exit Sub
        Read_To_DataSet("SELECT * FROM Stock_L" & gStr, "Stock_L", DS)
        Read_To_DataSet("SELECT * FROM ACC_D_E" & gStr1, "ACC_D_E", DS)
        ClassReportE.Print_Crystal(DS, 174, True)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Clears the grid without saving, then returns focus to it for entry.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Fill_Card()
        DG.Focus()
    End Sub
    ''' <summary>
    ''' Asks for confirmation only when New_Edit(19) and Users_Check(3) are both set. Cancel keeps
    ''' the form open, Yes saves every row through S_Save before closing, and any other answer
    ''' closes without saving.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim i As Integer
        If New_Edit(19) And Users_Check(3) = True Then
            i = MsgBox(LMessage(17), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, STitle)
            If i = vbCancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If i = vbYes Then S_Save()
            Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else : Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' F9 and F12 act as shortcuts by focusing the button and sending it Enter. F9 works only while
    ''' New is enabled.
    ''' </summary>
    Private Sub FrmSQE6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    ''' <summary>
    ''' The default date is set before Fill_Card, because empty date cells later take SDate.
    ''' </summary>
    Private Sub FrmSQE6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SNoInv = tNoInv
        SDate.Value = Now.Date
        Fill_Card()
        Auto_Size()
    End Sub
    ''' <summary>
    ''' Enter commits the edit and asks CCell for the next column, with -1 treated as the end of the
    ''' row. At the row's end it saves the row and moves to the first column of the next row. If
    ''' that row has no date, it copies the date, code, name and column 14 from the saved row, so a
    ''' run of payments for one account needs less typing. Landing on the invoice column opens the
    ''' invoice picker at once.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    SaveRec(DG.CurrentRow.Index)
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
                    Activation_FrmSL6(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                ' Up and Down commit first, then send the arrow key to the grid so the selection
                ' moves as usual.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Same Enter flow as Text1_KeyDown, except that landing on column 3 does not open the invoice
    ''' picker.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    SaveRec(DG.CurrentRow.Index)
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
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Same commit-and-advance flow for the date overlay, again without the invoice-picker step.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    SaveRec(DG.CurrentRow.Index)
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
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Grid keyboard handling. F2 edits the current cell with its contents, and F3 copies the value
    ''' from the cell above (never on the first row). F4 opens the picker or overlay for columns 0
    ''' to 3, 6 and 8. Enter advances like the overlay handlers. An empty grid ignores every key.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            bF2Edit = True
            pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
            DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
            Activation_Item(3)
            If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = DG.Item(0, DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmAL1(DG.Item(1, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL1("", DG.Item(2, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmSL6(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
            Read_SMoney(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 8 Then
            Read_MOfPay(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(8, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops the grid's own Enter handling from moving down a row
            ' before the code chooses the next cell.
            e.SuppressKeyPress = True
            i = CCell(DG, DG.CurrentCell.ColumnIndex)
            If i = -1 Then
                SaveRec(DG.CurrentRow.Index)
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
                Activation_FrmSL6(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
            End If
            ' Lets pending window messages, such as keys sent by SendKeys or the picker closing,
            ' be processed before the handler returns.
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Double-click opens the same editor or picker that F4 opens for that column.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 0 Then
            Activation_Item(3)
            If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = DG.Item(0, DG.CurrentRow.Index).Value
            End If
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmAL1(DG.Item(1, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL1("", DG.Item(2, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmSL6(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Read_SMoney(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 8 Then
            Read_MOfPay(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(8, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Clicking anywhere in the grid while an overlay is open commits it to the cell that opened
    ''' it, not to the clicked cell.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' Every typed character goes to pEditGrid, which opens an overlay and replays the character
    ''' into it.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every formatted cell and resets pink and white alternating row colours as the
        ' grid defaults.
        DG.DefaultCellStyle.BackColor = Drawing.Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Drawing.Color.White
        Dim m As System.Drawing.Color
    End Sub
    ''' <summary>
    ''' Right-click on a row that has an account code shows PopMnu. It also loads that account's
    ''' Number into the global T_NumRec and its code into tCode for the context-menu forms. A click
    ''' outside any row falls back to the current row. If no account matches, T_NumRec keeps its
    ''' previous value.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        Dim HitRow As Integer
        With DG
            If .RowCount = 0 Then Exit Sub
            HitRow = .HitTest(e.X, e.Y).RowIndex
            If HitRow < 0 Then HitRow = .CurrentRow.Index
            If .Item(1, HitRow).Value = "" Then Exit Sub
        End With
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(DG.Item(1, HitRow).Value) & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then
                    T_NumRec = GDR.Item("Number")
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(DG.Item(1, HitRow).Value) & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = (AccessDR.Item("Number"))
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & SqlText(DG.Item(1, HitRow).Value) & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    T_NumRec = (MyDR.Item("Number"))
                End If
                MyDR.Close()
            End If
            tCode = DG.Item(1, HitRow).Value
        End If
    End Sub

    ''' <summary>
    ''' Shared by both text overlays. It swallows single quotes so typed values never contain them.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Resets the globals tCodeR, Is_Save(0), New_Edit(0) and GSearch(0) for FrmANE1, then opens it
    ''' modeless when Users_Check(10) is on and modal otherwise.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FrmANE1 As New FrmANE1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) Then
            FrmANE1.Show(Me)
        Else
            FrmANE1.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmAAE2 with the same modeless-or-modal choice driven by Users_Check(10).
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim FrmAAE2 As New FrmAAE2
        If Users_Check(10) Then
            FrmAAE2.Show(Me)
        Else
            FrmAAE2.ShowDialog(Me)
        End If
    End Sub

End Class
