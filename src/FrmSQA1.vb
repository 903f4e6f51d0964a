''' <summary>
''' A batch form where each grid row settles one invoice that still has an unpaid balance. The user
''' picks an account, then an invoice (amount, currency and rate come from it), and may adjust
''' amount, rate, method and notes. Keystrokes, double-clicks and F4 open one of three floating
''' editors (Text1, ACombo1, TDate) over a cell through Activation_Item, which records
''' LastCol/LastRow. PSetCellValue later writes the editor's value back to that cell, routing
''' lookups through Check_Wafa or the picker dialogs. Leaving a row's last editable column calls
''' SaveRec, which writes the row as a receipt or payment voucher (an ACC_D header plus one ACC_E
''' line) and posts it when allowed; S_Save does the same for every row on exit, and SumNumbers
''' keeps the in and out totals current.
''' </summary>
Public Class FrmSQA1
    ''' <summary>
    ''' Voucher kind used by the saves. It is set from tNoInv on load and overwritten for each saved
    ''' row from column 16; when column 16 holds none of the four invoice-type labels, the previous
    ''' value stays.
    ''' </summary>
    Dim SNoInv As String
    ''' <summary>
    ''' One DataSet shared by every lookup, save and print. Each reader fills a named table and then
    ''' clears it, so a method must finish reading its rows before the next Read_To_DataSet or Clear
    ''' on DS.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Send decides whether a save also posts: it is read from Users_Check(12) at the start of each
    ''' save and set to False by Fill_Card. Ok is set to False by S_Save when any error was
    ''' recorded, and CmdExit closes the form only while Ok stays True.
    ''' </summary>
    Dim Send, Ok As Boolean
    ''' <summary>
    ''' NumRec holds the ACC_D record number of the row being saved. The field i is shared scratch
    ''' for dialog results, CCell results and the voucher sequence handed to Read_NumB_ACC_D, so its
    ''' value does not survive across those calls.
    ''' </summary>
    Dim NumRec, i As Integer
    ''' <summary>
    ''' True while a floating editor is open over a cell; DG_CellClick checks it to commit the open
    ''' editor before the click takes effect.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' LastCol and LastRow are the cell captured when the editor opened. PSetCellValue writes to
    ''' this cell even when the grid's current cell has moved since then.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' Voucher sequence written to both the NumB and NumRec columns of ACC_D. A row's first save
    ''' gets a new one from Read_NumB_ACC_D; a re-save reads it back with Voucher_NumB so the number
    ''' stays the same.
    ''' </summary>
    Dim NumB As Integer
    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a single-quoted SQL literal; for
    ''' example it's becomes it''s. Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Replace(Convert.ToString(Value), "'", "''")
    End Function
    ''' <summary>
    ''' Pins the form at 20,20 and sizes it from FrmMain, then grows or moves the grid, totals and
    ''' buttons by the change in size. On Error Resume Next lets the remaining controls be adjusted
    ''' when one step fails.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Me.Top = 20
        Me.Left = 20
        Dim sOldW, sOldH As Integer
        sOldW = Me.Width
        sOldH = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' Deltas between the new and old size. Example: a form 900 wide that becomes 1100 gives
        ' sOldW = 200, so the grid gets 200 wider and the totals and the print and new buttons
        ' move 200 to the right.
        sOldH = Me.Height - sOldH
        sOldW = Me.Width - sOldW
        '==================================================================
        DG.Width = DG.Width + sOldW
        DG.Height = DG.Height + sOldH
        TotalIn.Top = TotalIn.Top + sOldH
        TotalOut.Top = TotalOut.Top + sOldH
        TotalIn.Left = TotalIn.Left + sOldW
        TotalOut.Left = TotalOut.Left + sOldW
        CmdPrint.Top = CmdPrint.Top + sOldH
        CmdNew.Top = CmdNew.Top + sOldH
        ' CmdExit moves only down and keeps its horizontal place.
        CmdExit.Top = CmdExit.Top + sOldH
        CmdPrint.Left = CmdPrint.Left + sOldW
        CmdNew.Left = CmdNew.Left + sOldW
    End Sub
    ''' <summary>
    ''' Colours only the current row, so it is called right after a row is filled from an invoice.
    ''' Column 16 holds the invoice type: for "مبيعات" and "مشتريات" the background alternates by
    ''' row parity (even rows get the grid default, odd rows white); the two "مر." labels turn the
    ''' row red; any other value leaves the row as it is.
    ''' </summary>
    Private Sub Color_DG()
        With DG
            Select Case .Item(16, .CurrentCell.RowIndex).Value
                Case "مبيعات", "مشتريات"
                    If .CurrentRow.Index Mod 2 = 0 Then
                        .CurrentRow.DefaultCellStyle.BackColor = .DefaultCellStyle.BackColor
                    Else
                        .CurrentRow.DefaultCellStyle.BackColor = Color.White
                    End If
                Case "مر.مبيعات", "مر.مشتريات"
                    .CurrentRow.DefaultCellStyle.BackColor = Color.Red
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Fixed widths for columns 0 to 8, 10 and 11, with column 9 set to Fill so it takes the
    ''' remaining width. Ref calls it after the rows are rebuilt.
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
    ''' Empties the grid and refills it with blank rows. The loop removes index 0 once per existing
    ''' row because each removal shifts the remaining rows up; any removal error is ignored.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim I1 As Integer
        With DG
            For I1 = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next
            ' Adds 100 rows to whatever remains, so the result is 100 blank rows when every row
            ' was removed.
            .RowCount = .RowCount + 100
            Call DG_Size()
        End With
    End Sub
    ''' <summary>
    ''' Resolves text typed into a cell into row values. Code, name and invoice number use partial
    ''' matching (LIKE '%text%'), currency uses an exact match, payment method a fixed list, and
    ''' other columns are written as typed. Exactly one match fills the row directly; zero or
    ''' several matches open a picker dialog instead.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' Empty text skips every lookup and falls to the last branch, which writes "" into the
            ' cell. Clearing the code this way therefore clears only column 1 and leaves the name
            ' and the account number as they were.
            If Col = 1 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' NoName's text is converted to Boolean by the If. "True" rejects the account
                    ' with a message and leaves the row unchanged; otherwise column 14 receives
                    ' the account's Number, which the save writes as NumCode.
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        .Item(14, Row).Value = DS.Tables("ACC_A").Rows(0)("Number").ToString
                    End If
                Else
                    ' DS is cleared before the picker opens because the picker's result and the
                    ' reads after it reuse the same DataSet.
                    DS.Clear()
                    Activation_FrmAL1(TextValue, "", Row)
                End If
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        .Item(14, Row).Value = DS.Tables("ACC_A").Rows(0)("Number").ToString
                    End If
                Else
                    DS.Clear()
                    Activation_FrmAL1("", TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" Then
                ' Only invoices with SolPay below SolNet match, meaning some amount is still
                ' unpaid.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%' And [SolPay] < [SolNet]", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count = 1 Then
                    .Item(1, Row).Value = DS.Tables("Stock_F").Rows(0)("Code").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_F").Rows(0)("Name").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
                    .Item(4, Row).Value = DS.Tables("Stock_F").Rows(0)("SolNet").ToString
                    ' Column 5 starts as the unpaid balance SolNet − SolPay rounded to
                    ' Users_Digits; for example 250 − 100 gives 150.
                    .Item(5, Row).Value = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SolNet").ToString) - Val(DS.Tables("Stock_F").Rows(0)("SolPay").ToString), Users_Digits)
                    .Item(6, Row).Value = DS.Tables("Stock_F").Rows(0)("Money").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_F").Rows(0)("SolM").ToString
                    ' New rows default to the Cash method and the full-payment note; the user can
                    ' change both afterwards.
                    .Item(8, Row).Value = "Cash"
                    .Item(10, Row).Value = Format(CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString), "yyyy/MM/dd")
                    .Item(11, Row).Value = "دفعة كاملة"
                    .Item(12, Row).Value = DS.Tables("Stock_F").Rows(0)("RMoney").ToString
                    .Item(14, Row).Value = DS.Tables("Stock_F").Rows(0)("NumCode").ToString
                    .Item(15, Row).Value = DS.Tables("Stock_F").Rows(0)("Number").ToString
                    .Item(16, Row).Value = DS.Tables("Stock_F").Rows(0)("NoInv").ToString
                    ' Column 17 keeps the starting balance as the ceiling against which
                    ' PSetCellValue checks any amount typed later.
                    .Item(17, Row).Value = .Item(5, Row).Value
                    .Item(18, Row).Value = DS.Tables("Stock_F").Rows(0)("SP").ToString
                    .Item(19, Row).Value = DS.Tables("Stock_F").Rows(0)("CCode").ToString
                    .Item(20, Row).Value = DS.Tables("Stock_F").Rows(0)("Customer").ToString
                    .Item(21, Row).Value = DS.Tables("Stock_F").Rows(0)("NCustomer").ToString
                    Call SumNumbers()
                    Call Color_DG()
                Else
                    DS.Clear()
                    ' The row's current code and name are passed to the invoice picker together
                    ' with the typed invoice number as search terms.
                    Activation_FrmSL1(.Item(1, Row).Value, .Item(2, Row).Value, TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 6 And TextValue <> "" Then
                ' The currency must match exactly; the first matching row is used, and with no
                ' match the cells stay as they were.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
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
    ''' Commits whichever floating editor is visible to (Col, Row), checking Text1 first, then
    ''' TDate, then ACombo1. It then hides that editor and clears bDoNotEdit, so editing ends even
    ''' when the value is rejected.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col = 5 Then
                    ' A zero rate becomes 1 so the checks below neither divide by zero nor
                    ' multiply the amount down to zero.
                    If Val(.Item(7, Row).Value) = 0 Then .Item(7, Row).Value = 1
                    If Users_Check(33) Then
                        ' The amount converted by the rate must not exceed column 17. Example with
                        ' rate 1 and column 17 = 150: typing 100 is accepted with the partial
                        ' note, 150 is accepted with the full note, and 200 is rejected, so the
                        ' old amount stays.
                        If Math.Round(Val(Text1.Text) * Val(.Item(7, Row).Value), Users_Digits) <= Val(.Item(17, Row).Value) Then
                            .Item(Col, Row).Value = Val(Text1.Text)
                            If Math.Round(Val(.Item(5, Row).Value) * Val(.Item(7, Row).Value), Users_Digits) = Val(.Item(17, Row).Value) Then
                                .Item(11, Row).Value = "دفعة كاملة"
                            Else
                                .Item(11, Row).Value = "دفعة جزئية"
                            End If
                        End If
                    Else
                        ' Without Users_Check(33) the same test divides instead. With rate 2 and
                        ' column 17 = 150, typing 300 gives 150 ≤ 150, so it is accepted with the
                        ' full note.
                        If Math.Round(Val(Text1.Text) / Val(.Item(7, Row).Value), Users_Digits) <= Val(.Item(17, Row).Value) Then
                            .Item(Col, Row).Value = Val(Text1.Text)
                            If Math.Round(Val(.Item(5, Row).Value) / Val(.Item(7, Row).Value), Users_Digits) = Val(.Item(17, Row).Value) Then
                                .Item(11, Row).Value = "دفعة كاملة"
                            Else
                                .Item(11, Row).Value = "دفعة جزئية"
                            End If
                        End If
                    End If
                    Call SumNumbers()
                ElseIf Col = 7 Then
                    ' A rate is accepted only when the row already has a currency and the typed
                    ' value is not zero; otherwise the old rate stays.
                    If .Item(6, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Call SumNumbers()
                    End If
                Else
                    Call Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible Then
                ' The date is stored as yyyy/MM/dd text, which SaveRec parses back through TDate.
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible Then
                Call Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Opens a floating editor over the current cell: 1 opens the combo, 2 the text box and 3 the
    ''' date picker. It sizes the editor to the cell, copies the cell's colours, and records
    ''' LastRow/LastCol with bDoNotEdit set. Any other value of A only records the cell.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            Dim c As DataGridViewCell = DG.CurrentCell
            Dim r As Rectangle = DG.GetCellDisplayRectangle(c.ColumnIndex, c.RowIndex, True)
            If LastCol = 6 Then
                ' Length limits for the combo are 25 for currency and 20 for method; other columns
                ' keep whatever limit was set last.
                ACombo1.MaxLength = 25
            ElseIf LastCol = 8 Then
                ACombo1.MaxLength = 20
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ' Places the editor at DG.Left + DG.Width − r.Right, which mirrors the cell rectangle
            ' inside the grid. Example: DG.Left 10, DG.Width 800, r.Left 100 and r.Width 90 give
            ' 620.
            ACombo1.Left = DG.Width - r.Width - r.Left + DG.Left
            ACombo1.Top = r.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            Dim c As DataGridViewCell = DG.CurrentCell
            Dim r As Rectangle = DG.GetCellDisplayRectangle(c.ColumnIndex, c.RowIndex, True)
            ' Text length limits by column: 9 for the code, 50 for the name, 15 for the invoice,
            ' 255 for both note columns and 12 for everything else.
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
            Text1.Left = DG.Width - r.Width - r.Left + DG.Left
            Text1.Top = r.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        ElseIf A = 3 Then
            Dim c As DataGridViewCell = DG.CurrentCell
            Dim r As Rectangle = DG.GetCellDisplayRectangle(c.ColumnIndex, c.RowIndex, True)
            TDate.Size = DG.CurrentCell.Size
            TDate.Left = DG.Width - r.Width - r.Left + DG.Left
            TDate.Top = r.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor
            TDate.Visible = True
            TDate.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Account picker, opened only when Users_CheckL(1) allows it. Search terms travel through the
    ''' shared tCode and tName. A result of 1 or 6 (OK or Yes) copies the chosen code, name and
    ''' number (picker column 0) into columns 1, 2 and 14; any other result leaves the row
    ''' unchanged.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim F As New FrmALA1
            tCode = ttCode
            tName = ttName
            i = F.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                With DG
                    .Item(1, Row).Value = F.DG.Item(1, F.DG.CurrentRow.Index).Value
                    .Item(2, Row).Value = F.DG.Item(2, F.DG.CurrentRow.Index).Value
                    .Item(14, Row).Value = F.DG.Item(0, F.DG.CurrentRow.Index).Value
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Invoice picker, opened without a permission check. The search goes through tCode, tName and
    ''' gStr, with tGroup and tCodeR blanked. On OK or Yes it re-reads the chosen invoice from
    ''' Stock_F by the Number in picker column 0 and fills the row in the same layout Check_Wafa
    ''' uses.
    ''' </summary>
    Private Sub Activation_FrmSL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttNumInv As String, ByVal Row As Integer)
        On Error Resume Next
        Dim F As New FrmSLA1
        tCode = ttCode
        tName = ttName
        tGroup = ""
        tCodeR = ""
        gStr = ttNumInv
        i = F.ShowDialog(Me)
        If i = 6 Or i = 1 Then
            With DG
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & F.DG.Item(0, F.DG.CurrentRow.Index).Value, "Stock_F", DS)
                .Item(1, Row).Value = DS.Tables("Stock_F").Rows(0)("Code").ToString
                .Item(2, Row).Value = DS.Tables("Stock_F").Rows(0)("Name").ToString
                .Item(3, Row).Value = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
                .Item(4, Row).Value = DS.Tables("Stock_F").Rows(0)("SolNet").ToString
                .Item(5, Row).Value = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SolNet").ToString) - Val(DS.Tables("Stock_F").Rows(0)("SolPay").ToString), Users_Digits)
                .Item(6, Row).Value = DS.Tables("Stock_F").Rows(0)("Money").ToString
                .Item(7, Row).Value = DS.Tables("Stock_F").Rows(0)("SolM").ToString
                .Item(8, Row).Value = "Cash"
                .Item(10, Row).Value = Format(CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString), "yyyy/MM/dd")
                .Item(11, Row).Value = "دفعة كاملة"
                .Item(12, Row).Value = DS.Tables("Stock_F").Rows(0)("RMoney").ToString
                .Item(14, Row).Value = DS.Tables("Stock_F").Rows(0)("NumCode").ToString
                .Item(15, Row).Value = DS.Tables("Stock_F").Rows(0)("Number").ToString
                .Item(16, Row).Value = DS.Tables("Stock_F").Rows(0)("NoInv").ToString
                .Item(17, Row).Value = .Item(5, Row).Value
                .Item(18, Row).Value = DS.Tables("Stock_F").Rows(0)("SP").ToString
                .Item(19, Row).Value = DS.Tables("Stock_F").Rows(0)("CCode").ToString
                .Item(20, Row).Value = DS.Tables("Stock_F").Rows(0)("Customer").ToString
                .Item(21, Row).Value = DS.Tables("Stock_F").Rows(0)("NCustomer").ToString
                DS.Clear()
                Call SumNumbers()
                Call Color_DG()
                ' Moves two columns to the right, for example from the invoice in column 3 onto
                ' the amount in column 5.
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(DG.CurrentCell.ColumnIndex + 2)
            End With
        End If
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Turns a keystroke on the grid into opening the right editor. Columns 4 and 10 come from the
    ''' invoice and are never edited here, and Enter (13) and Escape (27) are left to the KeyDown
    ''' handlers.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col = 4 Or Col = 10 Then Exit Sub
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' F2 path: the editor opens holding the cell's current value, and {End} puts the caret
            ' after it; the date picker is the only editor that does not receive {End}.
            If Asc(KeyCode) = 113 And bF2Edit Then
                If Col = 0 Then
                    Call Activation_Item(3)
                    ' An empty date cell starts the picker at SDate.
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                ElseIf Col = 6 Then
                    Call Read_SMoney(ACombo1)
                    Call Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 8 Then
                    Call Read_MOfPay(ACombo1)
                    Call Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Call Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                If Col <> 0 Then System.Windows.Forms.SendKeys.Send("{End}")
            Else
                ' Typed-character path: the editor opens empty and the key is replayed through
                ' SendKeys, so the first character lands in the editor instead of the grid. The
                ' date column only opens the picker and does not replay the key.
                If Col = 0 Then
                    Call Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                ElseIf Col = 6 Then
                    Call Read_SMoney(ACombo1)
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 8 Then
                    Call Read_MOfPay(ACombo1)
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))
                Else
                    Call Activation_Item(2)
                    Text1.Text = ""
                    System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))
                    System.Windows.Forms.SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the form for a new batch: posting off, buttons set by permission, grid emptied to
    ''' blank rows, totals zeroed. Load and CmdNew both call it.
    ''' </summary>
    Private Sub Fill_Card()
        Send = False
        Call Majed()
        Call Ref()
        Call SumNumbers()
    End Sub
    ''' <summary>
    ''' Writes one grid row as a voucher. For a receipt the ACC_D header gets Maden = amount and
    ''' Betwen = amount; for a payment it gets Daen = amount and Betwen = −amount. One ACC_E line
    ''' takes the amount on the opposite side, and the voucher is posted when Send is set.
    ''' </summary>
    Private Sub SaveRec(ByVal Row As Integer)
        ' A failing statement is skipped and the save goes on, but Save_Err keeps the first error to
        ' show at the end, and a voucher whose header or line was not written is not posted.
        On Error GoTo Save_Err
        Dim sErr As String = "", Failed As Boolean
        Send = Users_Check(12)
        Dim SCode As String = ""
        Dim SName As String = ""
        Cursor = Cursors.WaitCursor
        Call Open_Net()
        With DG
            ' Column 13 holds the ACC_D record number from an earlier save, or 0 for a row never
            ' saved. The two clean-up calls use that number before anything is rewritten, and they
            ' run even for a row that is then skipped.
            NumRec = Val(.Item(13, Row).Value)
            Call RemoveMasterVouchersBalance(NumRec)
            Call Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & NumRec)
            If .Item(1, Row).Value <> "" And .Item(3, Row).Value <> "" Then
                Dim m_Date, Motamed As String
                ' An empty date gets SDate. TDate then serves as the parser: the cell text becomes
                ' a date and is formatted with S_Date, and TDate.Value is also what the posting
                ' calls receive.
                If .Item(0, Row).Value = "" Then
                    .Item(0, Row).Value = Format(SDate.Value, "yyyy/MM/dd")
                End If
                TDate.Value = .Item(0, Row).Value
                m_Date = Format(TDate.Value, S_Date)
                ' The payment method picks the cash-side account from the user's settings. An
                ' unmatched method leaves SCode empty, so the account lookup below finds nothing
                ' and NumC becomes 0.
                Select Case .Item(8, Row).Value
                    Case " Cheques"
                        SCode = Users_Code11
                        SName = Users_Name11
                    Case "Cash"
                        SCode = Users_Code1
                        SName = Users_Name1
                    Case "Bank"
                        SCode = Users_Text05
                        SName = Users_Text06
                End Select
                ' The invoice type decides the voucher: "مشتريات" and "مر.مبيعات" give a payment
                ' voucher, "مبيعات" and "مر.مشتريات" a receipt voucher.
                Select Case .Item(16, Row).Value
                    Case "مشتريات", "مر.مبيعات"
                        SNoInv = "إيصال دفع"
                    Case "مبيعات", "مر.مشتريات"
                        SNoInv = "إيصال قبض"
                End Select
                Dim NumC As Integer
                ' The NoName literal differs by database: a quoted 'False' for SQL Server and a
                ' bare False for the others. Only an account whose NoName is false supplies NumC.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode & "' And [NoName] = 'False'", "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode & "' And [NoName] = False", "ACC_A", DS)
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    NumC = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString)
                Else
                    NumC = 0
                End If
                DS.Tables("ACC_A").Clear()
                ' On a first save a new sequence is taken and an empty ACC_D record is created,
                ' and its number is stored in column 13. The next save of the same row then takes
                ' the Else branch and updates that record with its existing sequence.
                If NumRec = 0 Then
                    Call Read_NumB_ACC_D(SNoInv, i, "")
                    NumB = i
                    NumRec = Add_Rec_Empty(12, "ACC_D")
                    .Item(13, Row).Value = NumRec
                Else
                    NumB = Voucher_NumB(NumRec)
                End If
                ' Status label chosen by Send; it is written to SSend and, through To_English, to
                ' SSendE.
                If Send Then
                    Motamed = "مرحل"
                Else
                    Motamed = "غير مرحل"
                End If
                ' Failed is cleared here, so only a failure from this point on holds back the
                ' posting below.
                Failed = False
                If SNoInv = "إيصال قبض" Then
                    ' Receipt header. NumRec is written as text holding NumB, and amounts pass
                    ' through Val, so an empty cell is written as 0.
                    Call Data_UpDate("ACC_D", "[NoInv] = 'إيصال قبض', [NoInvE] = 'Receipt Voucher', [NumB] = " & NumB & ", [Code] = 2, " &
                                     "[Date] = '" & m_Date & "', " &
                                     "[NumRec] = '" & NumB & "', " &
                                     "[Maden] = " & Val(.Item(5, Row).Value) & ", " &
                                     "[Daen] = 0, " &
                                     "[Betwen] = " & Val(.Item(5, Row).Value) & ", " &
                                     "[Money] = '" & SqlText(.Item(6, Row).Value) & "', " &
                                     "[RMoney] = '" & SqlText(.Item(12, Row).Value) & "', " &
                                     "[SolM] = " & Val(.Item(7, Row).Value) & ", " &
                                     "[CodeD] = '" & SCode & "', " &
                                     "[NameD] = '" & SName & "', " &
                                     "[NumCodeD] = " & NumC & ", " &
                                     "[Note] = '" & SqlText(.Item(11, Row).Value) & "', " &
                                     "[SP] = " & Change_To_String(CBool(.Item(18, Row).Value)) & ", " &
                                     "[Send] = " & Change_To_String(Send) & ", " &
                                     "[SSend] = '" & Motamed & "', " &
                                     "[SSendE] = '" & To_English(Motamed) & "', " &
                                     "[UserName] = '" & Users_UserName & "', " &
                                     "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                    ' Motamed is reused here as the SNumInv value of the line.
                    Motamed = "فواتير مواد"
                    ' Line values in order: currency, symbol and rate from columns 6, 12 and 7;
                    ' the account from columns 14, 1 and 2; the amount on Daen; the note from
                    ' column 9 (the header used column 11); the invoice text from column 3 into
                    ' SNumDoc and the Stock_F Number from column 15 into NumDoc; the customer from
                    ' columns 21, 19 and 20.
                    Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                     NumRec & ", 1, '" & SqlText(.Item(6, Row).Value) & "', '" & SqlText(.Item(12, Row).Value) & "', " & Val(.Item(7, Row).Value) & ", " & Val(.Item(14, Row).Value) & ", '" & SqlText(.Item(1, Row).Value) & "', '" & SqlText(.Item(2, Row).Value) & "', 0, " & Val(.Item(5, Row).Value) & ", '" & SqlText(.Item(9, Row).Value) & "', " & Change_To_String(False) & ", '" & Motamed & "', 0, '" & SqlText(.Item(3, Row).Value) & "', " & Val(.Item(15, Row).Value) & ", 0, " & Val(.Item(21, Row).Value) & ", '" & SqlText(.Item(19, Row).Value) & "', '" & SqlText(.Item(20, Row).Value) & "', '" & m_Date & "'")
                ElseIf SNoInv = "إيصال دفع" Then
                    ' Payment header: Betwen is negated, so an amount of 150 is stored as −150.
                    Call Data_UpDate("ACC_D", "[NoInv] = 'إيصال دفع', [NoInvE] = 'Payment Voucher', [NumB] = " & NumB & ", [Code] = 2, " &
                                        "[Date] = '" & m_Date & "', " &
                                        "[NumRec] = '" & NumB & "', " &
                                        "[Daen] = " & Val(.Item(5, Row).Value) & ", " &
                                        "[Maden] = 0, " &
                                        "[Betwen] = " & -Val(.Item(5, Row).Value) & ", " &
                                        "[Money] = '" & SqlText(.Item(6, Row).Value) & "', " &
                                        "[RMoney] = '" & SqlText(.Item(12, Row).Value) & "', " &
                                        "[SolM] = " & Val(.Item(7, Row).Value) & ", " &
                                        "[CodeD] = '" & SCode & "', " &
                                        "[NameD] = '" & SName & "', " &
                                        "[NumCodeD] = " & NumC & ", " &
                                        "[Note] = '" & SqlText(.Item(11, Row).Value) & "', " &
                                        "[SP] = " & Change_To_String(CBool(.Item(18, Row).Value)) & ", " &
                                        "[Send] = " & Change_To_String(Send) & ", " &
                                        "[SSend] = '" & Motamed & "', " &
                                        "[SSendE] = '" & To_English(Motamed) & "', " &
                                        "[UserName] = '" & Users_UserName & "', " &
                                        "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                    Motamed = "فواتير مواد"
                    ' The column list swaps Daen and Maden, so the same value list puts the amount
                    ' on Maden.
                    Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                        NumRec & ", 1, '" & SqlText(.Item(6, Row).Value) & "', '" & SqlText(.Item(12, Row).Value) & "', " & Val(.Item(7, Row).Value) & ", " & Val(.Item(14, Row).Value) & ", '" & SqlText(.Item(1, Row).Value) & "', '" & SqlText(.Item(2, Row).Value) & "', 0, " & Val(.Item(5, Row).Value) & ", '" & SqlText(.Item(9, Row).Value) & "', " & Change_To_String(False) & ", '" & Motamed & "', 0, '" & SqlText(.Item(3, Row).Value) & "', " & Val(.Item(15, Row).Value) & ", 0, " & Val(.Item(21, Row).Value) & ", '" & SqlText(.Item(19, Row).Value) & "', '" & SqlText(.Item(20, Row).Value) & "', '" & m_Date & "'")
                End If
                ' Posting. The customer side runs only when column 21 is not zero. Make_HR runs
                ' twice with opposite flags, once for the cash account and once for the row's
                ' account. A negative result from the account call shows an over-limit message,
                ' but posting continues. Ins_To_Pay gets the invoice number from column 15, with
                ' True for receipts.
                If Send And Not Failed Then
                    If Val(.Item(21, Row).Value) <> 0 Then
                        If SNoInv = "إيصال قبض" Then
                            Call Make_HR_A(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, .Item(19, Row).Value, NumRec, TDate.Value)
                        ElseIf SNoInv = "إيصال دفع" Then
                            Call Make_HR_A(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, .Item(19, Row).Value, NumRec, TDate.Value)
                        End If
                    End If
                    If SNoInv = "إيصال قبض" Then
                        Call Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, SCode, NumRec, TDate.Value)
                        If Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, .Item(1, Row).Value, NumRec, TDate.Value) < 0 Then MsgBox("تجاوز الحساب " & .Item(1, Row).Value & " - " & .Item(2, Row).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                        Call Ins_To_Pay(Val(.Item(5, Row).Value), 0, Val(.Item(15, Row).Value), True, Val(.Item(7, Row).Value), NumRec, m_Date, .Item(1, Row).Value, .Item(2, Row).Value, Val(.Item(14, Row).Value))
                    ElseIf SNoInv = "إيصال دفع" Then
                        Call Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, SCode, NumRec, TDate.Value)
                        If Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, .Item(1, Row).Value, NumRec, TDate.Value) < 0 Then MsgBox("تجاوز الحساب " & .Item(1, Row).Value & " - " & .Item(2, Row).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                        Call Ins_To_Pay(Val(.Item(5, Row).Value), 0, Val(.Item(15, Row).Value), False, Val(.Item(7, Row).Value), NumRec, m_Date, .Item(1, Row).Value, .Item(2, Row).Value, Val(.Item(14, Row).Value))
                    End If
                End If
                ' Is_Save(19) is set for every row that reached this point, including one whose
                ' writes failed.
                Is_Save(19) = True
            End If
        End With
        Call Close_Net()
        Cursor = Cursors.Default
        If sErr <> "" Then MsgBox(sErr, MsgBoxStyle.Critical, STitle)
        Exit Sub
' Keeps only the first error message, marks the row as failed and resumes at the statement after
' the one that failed.
Save_Err:
        If sErr = "" Then sErr = Err.Description
        Failed = True
        Resume Next
    End Sub
    ''' <summary>
    ''' Runs SaveRec's steps for every grid row in order over one open connection. sErr is shared by
    ''' all rows, so only the batch's first error is shown, while Failed is cleared again for each
    ''' row so one row's failure does not hold back posting of later rows.
    ''' </summary>
    Private Sub S_Save()
        ' A failing statement is skipped and the save goes on, but Save_Err keeps the first error to
        ' show at the end, and a voucher whose header or line was not written is not posted.
        On Error GoTo Save_Err
        Dim sErr As String = "", Failed As Boolean
        Send = Users_Check(12)
        Dim SCode As String = ""
        Dim SName As String = ""
        Cursor = Cursors.WaitCursor
        Call Open_Net()
        Dim i1 As Integer
        With DG
            For i1 = 0 To .RowCount - 1
                NumRec = Val(.Item(13, i1).Value)
                Call RemoveMasterVouchersBalance(NumRec)
                Call Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & NumRec)
                ' Rows missing a code or an invoice number are skipped after the clean-up calls
                ' above have run.
                If .Item(1, i1).Value <> "" And .Item(3, i1).Value <> "" Then
                    Dim m_Date, Motamed As String
                    If .Item(0, i1).Value = "" Then
                        .Item(0, i1).Value = Format(SDate.Value, "yyyy/MM/dd")
                    End If
                    TDate.Value = .Item(0, i1).Value
                    m_Date = Format(TDate.Value, S_Date)
                    Select Case .Item(8, i1).Value
                        Case " Cheques"
                            SCode = Users_Code11
                            SName = Users_Name11
                        Case "Cash"
                            SCode = Users_Code1
                            SName = Users_Name1
                        Case "Bank"
                            SCode = Users_Text05
                            SName = Users_Text06
                    End Select
                    Select Case .Item(16, i1).Value
                        Case "مشتريات", "مر.مبيعات"
                            SNoInv = "إيصال دفع"
                        Case "مبيعات", "مر.مشتريات"
                            SNoInv = "إيصال قبض"
                    End Select
                    Dim NumC As Integer
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode & "' And [NoName] = 'False'", "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode & "' And [NoName] = False", "ACC_A", DS)
                    End If
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        NumC = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString)
                    Else
                        NumC = 0
                    End If
                    DS.Tables("ACC_A").Clear()
                    ' Same first-save rule as SaveRec: the new record number is stored in column
                    ' 13 of this row.
                    If NumRec = 0 Then
                        Call Read_NumB_ACC_D(SNoInv, i, "")
                        NumB = i
                        NumRec = Add_Rec_Empty(12, "ACC_D")
                        .Item(13, i1).Value = NumRec
                    Else
                        NumB = Voucher_NumB(NumRec)
                    End If
                    If Send Then
                        Motamed = "مرحل"
                    Else
                        Motamed = "غير مرحل"
                    End If
                    Failed = False
                    If SNoInv = "إيصال قبض" Then
                        Call Data_UpDate("ACC_D", "[NoInv] = 'إيصال قبض', [NoInvE] = 'Receipt Voucher', [NumB] = " & NumB & ", [Code] = 2, " &
                                            "[Date] = '" & m_Date & "', " &
                                            "[NumRec] = '" & NumB & "', " &
                                            "[Maden] = " & Val(.Item(5, i1).Value) & ", " &
                                            "[Daen] = 0, " &
                                            "[Betwen] = " & Val(.Item(5, i1).Value) & ", " &
                                            "[Money] = '" & SqlText(.Item(6, i1).Value) & "', " &
                                            "[RMoney] = '" & SqlText(.Item(12, i1).Value) & "', " &
                                            "[SolM] = " & Val(.Item(7, i1).Value) & ", " &
                                            "[CodeD] = '" & SCode & "', " &
                                            "[NameD] = '" & SName & "', " &
                                            "[NumCodeD] = " & NumC & ", " &
                                            "[Note] = '" & SqlText(.Item(11, i1).Value) & "', " &
                                            "[SP] = " & Change_To_String(CBool(.Item(18, i1).Value)) & ", " &
                                            "[Send] = " & Change_To_String(Send) & ", " &
                                            "[SSend] = '" & Motamed & "', " &
                                            "[SSendE] = '" & To_English(Motamed) & "', " &
                                            "[UserName] = '" & Users_UserName & "', " &
                                            "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                        Motamed = "فواتير مواد"
                        Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                         NumRec & ", 1, '" & SqlText(.Item(6, i1).Value) & "', '" & SqlText(.Item(12, i1).Value) & "', " & Val(.Item(7, i1).Value) & ", " & Val(.Item(14, i1).Value) & ", '" & SqlText(.Item(1, i1).Value) & "', '" & SqlText(.Item(2, i1).Value) & "', 0, " & Val(.Item(5, i1).Value) & ", '" & SqlText(.Item(9, i1).Value) & "', " & Change_To_String(False) & ", '" & Motamed & "', 0, '" & SqlText(.Item(3, i1).Value) & "', " & Val(.Item(15, i1).Value) & ", 0, " & Val(.Item(21, i1).Value) & ", '" & SqlText(.Item(19, i1).Value) & "', '" & SqlText(.Item(20, i1).Value) & "', '" & m_Date & "'")
                    ElseIf SNoInv = "إيصال دفع" Then
                        Call Data_UpDate("ACC_D", "[NoInv] = 'إيصال دفع', [NoInvE] = 'Payment Voucher', [NumB] = " & NumB & ", [Code] = 2, " &
                                            "[Date] = '" & m_Date & "', " &
                                            "[NumRec] = '" & NumB & "', " &
                                            "[Daen] = " & Val(.Item(5, i1).Value) & ", " &
                                            "[Maden] = 0, " &
                                            "[Betwen] = " & -Val(.Item(5, i1).Value) & ", " &
                                            "[Money] = '" & SqlText(.Item(6, i1).Value) & "', " &
                                            "[RMoney] = '" & SqlText(.Item(12, i1).Value) & "', " &
                                            "[SolM] = " & Val(.Item(7, i1).Value) & ", " &
                                            "[CodeD] = '" & SCode & "', " &
                                            "[NameD] = '" & SName & "', " &
                                            "[NumCodeD] = " & NumC & ", " &
                                            "[Note] = '" & SqlText(.Item(11, i1).Value) & "', " &
                                            "[SP] = " & Change_To_String(CBool(.Item(18, i1).Value)) & ", " &
                                            "[Send] = " & Change_To_String(Send) & ", " &
                                            "[SSend] = '" & Motamed & "', " &
                                            "[SSendE] = '" & To_English(Motamed) & "', " &
                                            "[UserName] = '" & Users_UserName & "', " &
                                            "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
                        Motamed = "فواتير مواد"
                        Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                            NumRec & ", 1, '" & SqlText(.Item(6, i1).Value) & "', '" & SqlText(.Item(12, i1).Value) & "', " & Val(.Item(7, i1).Value) & ", " & Val(.Item(14, i1).Value) & ", '" & SqlText(.Item(1, i1).Value) & "', '" & SqlText(.Item(2, i1).Value) & "', 0, " & Val(.Item(5, i1).Value) & ", '" & SqlText(.Item(9, i1).Value) & "', " & Change_To_String(False) & ", '" & Motamed & "', 0, '" & SqlText(.Item(3, i1).Value) & "', " & Val(.Item(15, i1).Value) & ", 0, " & Val(.Item(21, i1).Value) & ", '" & SqlText(.Item(19, i1).Value) & "', '" & SqlText(.Item(20, i1).Value) & "', '" & m_Date & "'")
                    End If
                    If Send And Not Failed Then
                        If Val(.Item(21, i1).Value) <> 0 Then
                            If SNoInv = "إيصال قبض" Then
                                Call Make_HR_A(Val(.Item(5, i1).Value), Val(.Item(7, i1).Value), .Item(6, i1).Value, False, .Item(19, i1).Value, NumRec, TDate.Value)
                            ElseIf SNoInv = "إيصال دفع" Then
                                Call Make_HR_A(Val(.Item(5, i1).Value), Val(.Item(7, i1).Value), .Item(6, i1).Value, True, .Item(19, i1).Value, NumRec, TDate.Value)
                            End If
                        End If
                        If SNoInv = "إيصال قبض" Then
                            Call Make_HR(Val(.Item(5, i1).Value), Val(.Item(7, i1).Value), .Item(6, i1).Value, True, SCode, NumRec, TDate.Value)
                            If Make_HR(Val(.Item(5, i1).Value), Val(.Item(7, i1).Value), .Item(6, i1).Value, False, .Item(1, i1).Value, NumRec, TDate.Value) < 0 Then MsgBox("تجاوز الحساب " & .Item(1, i1).Value & " - " & .Item(2, i1).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                            Call Ins_To_Pay(Val(.Item(5, i1).Value), 0, Val(.Item(15, i1).Value), True, Val(.Item(7, i1).Value), NumRec, m_Date, .Item(1, i1).Value, .Item(2, i1).Value, Val(.Item(14, i1).Value))
                        ElseIf SNoInv = "إيصال دفع" Then
                            Call Make_HR(Val(.Item(5, i1).Value), Val(.Item(7, i1).Value), .Item(6, i1).Value, False, SCode, NumRec, TDate.Value)
                            If Make_HR(Val(.Item(5, i1).Value), Val(.Item(7, i1).Value), .Item(6, i1).Value, True, .Item(1, i1).Value, NumRec, TDate.Value) < 0 Then MsgBox("تجاوز الحساب " & .Item(1, i1).Value & " - " & .Item(2, i1).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                            Call Ins_To_Pay(Val(.Item(5, i1).Value), 0, Val(.Item(15, i1).Value), False, Val(.Item(7, i1).Value), NumRec, m_Date, .Item(1, i1).Value, .Item(2, i1).Value, Val(.Item(14, i1).Value))
                        End If
                    End If
                    Is_Save(19) = True
                End If
            Next
        End With
        Call Close_Net()
        Cursor = Cursors.Default
        ' An error sets Ok to False, which keeps CmdExit from closing the form.
        If sErr <> "" Then Ok = False : MsgBox(sErr, MsgBoxStyle.Critical, STitle)
        Exit Sub
Save_Err:
        If sErr = "" Then sErr = Err.Description
        Failed = True
        Resume Next
    End Sub
    ''' <summary>
    ''' Enables the new, print, account-edit and account-movement commands from Users_CheckL
    ''' permission flags; Fill_Card calls it.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdNew.Enabled = Users_CheckL(33)
        CmdPrint.Enabled = Users_CheckL(35)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
    End Sub
    ''' <summary>
    ''' Recomputes TotalIn and TotalOut from every row that has a code, and numbers the row headers.
    ''' The amount is multiplied by the rate when Users_Check(33) is set and divided by it
    ''' otherwise. Example: amount 50 at rate 2 adds 100 or 25.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim Val_Sol As Double = 0
        TotalOut.Text = 0
        TotalIn.Text = 0
        Dim i As Integer
        If DG.RowCount > 0 Then
            With DG
                For i = 0 To .RowCount - 1
                    If .Item(1, i).Value <> "" Then
                        Val_Sol = Val(.Item(7, i).Value)
                        ' A zero rate is replaced by the user's default currency, which is written
                        ' into the row, so refreshing the totals can change row data and avoids
                        ' dividing by zero.
                        If Val_Sol = 0 Then
                            Val_Sol = Users_SolM1
                            .Item(6, i).Value = Users_Money1
                            .Item(7, i).Value = Users_SolM1
                            .Item(12, i).Value = Users_RmzMoney1
                        End If
                        ' Payment-voucher types add to TotalOut and receipt types add to TotalIn;
                        ' any other label adds to neither.
                        Select Case .Item(16, i).Value
                            Case "مشتريات", "مر.مبيعات"
                                If Users_Check(33) Then
                                    TotalOut.Text = Val(TotalOut.Text) + Val(.Item(5, i).Value) * Val_Sol
                                Else
                                    TotalOut.Text = Val(TotalOut.Text) + Val(.Item(5, i).Value) / Val_Sol
                                End If
                            Case "مبيعات", "مر.مشتريات"
                                If Users_Check(33) Then
                                    TotalIn.Text = Val(TotalIn.Text) + Val(.Item(5, i).Value) * Val_Sol
                                Else
                                    TotalIn.Text = Val(TotalIn.Text) + Val(.Item(5, i).Value) / Val_Sol
                                End If
                        End Select
                    End If
                    ' Header numbers count from 1 for every row, filled or empty.
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
                ' Rounding happens once on the sums, not on each row.
                TotalIn.Text = Math.Round(Val(TotalIn.Text), Users_Digits)
                TotalOut.Text = Math.Round(Val(TotalOut.Text), Users_Digits)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Prints only rows already saved (column 13 not zero). It builds OR-chained filters on Stock_F
    ''' by column 15 and on ACC_D_E by column 13; for example rows (15 = 7, 13 = 40) and (15 = 9, 13
    ''' = 41) give " Where Number = 7 OR Number = 9" and " Where Number = 40 OR Number = 41".
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        gStr = "" : gStr1 = ""
        With DG
            Dim i As Integer
            For i = 0 To .RowCount - 1
                If Val(.Item(13, i).Value) <> 0 Then
                    If gStr = "" Then
                        gStr = " Where Number = " & Val(.Item(15, i).Value)
                        gStr1 = " Where Number = " & Val(.Item(13, i).Value)
                    Else
                        gStr = gStr & " OR Number = " & Val(.Item(15, i).Value)
                        gStr1 = gStr1 & " OR Number = " & Val(.Item(13, i).Value)
                    End If
                End If
            Next
        End With
        ' With no saved rows nothing is printed.
        If gStr = "" Then Exit Sub
        Read_To_DataSet("SELECT * FROM Stock_F" & gStr, "Stock_F", DS)
        Read_To_DataSet("SELECT * FROM ACC_D_E" & gStr1, "ACC_D_E", DS)
        ' Both tables sit in DS when it is handed to report 75, and DS is cleared afterwards.
        Call ClassReportA.Print_Crystal(DS, 75, True)
        DS.Clear()
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Call Fill_Card()
        DG.Focus()
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' The prompt appears only when New_Edit(19) and Users_Check(3) are set. AbortRetryIgnore
        ' Or OkCancel is style value 3, which is YesNoCancel: 2 (Cancel) stays on the form, 6
        ' (Yes) saves every row first, and any other answer closes without saving.
        If New_Edit(19) And Users_Check(3) Then
            i = MsgBox(LMessage(17), MsgBoxStyle.Question Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel, STitle)
            If i = 2 Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If i = 6 Then Call S_Save()
            Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' F9 and F12 focus a button and send Enter, so they run the same handler as a click; F9 acts
    ''' only while CmdNew is enabled.
    ''' </summary>
    Private Sub FrmSQA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    ''' <summary>
    ''' The voucher kind and default date are set before Fill_Card builds the grid, and sizing comes
    ''' last so it adjusts the finished layout.
    ''' </summary>
    Private Sub FrmSQA1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SNoInv = tNoInv
        SDate.Value = Now.Date
        Call Fill_Card()
        Call Auto_Size()
    End Sub
    ''' <summary>
    ''' Enter commits the editor, then moves to the next editable column or, past the last one,
    ''' saves the row and starts the next.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' CCell returns the next column to visit, and −1 is handled as the end of the row.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' After the save, the date, code, name and account number are copied into the
                    ' next row's start column only when that row's date is empty. The shared gStr,
                    ' tCode, tName and tCodeR hold them in between, overwriting whatever they
                    ' held.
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
                ' Landing on the invoice column opens the invoice picker immediately.
                If DG.CurrentCell.ColumnIndex = 3 Then Call Activation_FrmSL1(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            ' Up and Down commit the editor, then send the same arrow to the grid to move the
            ' selection.
            Case Keys.Up
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling as Text1_KeyDown, except that landing on column 3 does not
    ''' open the invoice picker.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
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
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling for the date picker.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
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
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''=================================================
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Every key below is ignored while the grid has no rows.
        If DG.RowCount > 0 Then
            ' bF2Edit is raised only for this call, so pEditGrid can tell F2 apart from a typed q.
            If e.KeyCode = Keys.F2 Then
                bF2Edit = True
                Call pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the row above as is, without any lookup, validation or
                ' recalculation of the totals.
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                Call Activation_Item(3)
                If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                    TDate.Value = SDate.Value
                Else
                    TDate.Value = DG.Item(0, DG.CurrentRow.Index).Value
                End If
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Call Activation_FrmAL1(DG.Item(1, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                Call Activation_FrmAL1("", DG.Item(2, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Call Activation_FrmSL1(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
                Call Read_SMoney(ACombo1)
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 8 Then
                Call Read_MOfPay(ACombo1)
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(8, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.Return Then
                ' Suppressing the key stops the grid's own move down, so the column order from
                ' CCell decides where Enter goes.
                e.SuppressKeyPress = True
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
                If DG.CurrentCell.ColumnIndex = 3 Then Call Activation_FrmSL1(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
                ' DoEvents lets pending messages, such as keys queued by SendKeys, run before the
                ' handler returns.
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Double-click opens the same editor or picker as F4 for columns 0, 1, 2, 3, 6 and 8.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 0 Then
            Call Activation_Item(3)
            If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = DG.Item(0, DG.CurrentRow.Index).Value
            End If
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Call Activation_FrmAL1(DG.Item(1, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmAL1("", DG.Item(2, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Call Activation_FrmSL1(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Call Read_SMoney(ACombo1)
            Call Activation_Item(1)
            ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 8 Then
            Call Read_MOfPay(ACombo1)
            Call Activation_Item(1)
            ACombo1.Text = DG.Item(8, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' A click while an editor is open commits it to the stored LastCol/LastRow cell, not the
    ''' clicked one.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then Call PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' Each character typed on the grid goes to pEditGrid, which opens an editor and replays the
    ''' character into it.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Resets the grid-wide colours on every formatting pass; per-row colours set by Color_DG take
    ''' precedence over these defaults.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Right-clicking a row that has an account code shows the context menu and looks up that
    ''' account's Number.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim HitRow As Integer = DG.HitTest(e.X, e.Y).RowIndex
        ' A click outside any row falls back to the current row.
        If HitRow < 0 Then HitRow = DG.CurrentRow.Index
        If DG.Item(1, HitRow).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu is shown before the lookup runs. T_NumRec changes only when the account is
            ' found and otherwise keeps its previous value; tCode is set in either case.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & DG.Item(1, HitRow).Value & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then T_NumRec = GDR.Item("Number")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & DG.Item(1, HitRow).Value & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR.Item("Number")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & DG.Item(1, HitRow).Value & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then T_NumRec = MyDR.Item("Number")
                MyDR.Close()
            End If
            tCode = DG.Item(1, HitRow).Value
        End If
    End Sub
    ''' <summary>
    ''' Blocks single quotes typed into the text box and combo, since these values end up inside
    ''' quoted SQL literals.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Opens the account editor after resetting its shared state. Users_Check(10) chooses a
    ''' modeless window; otherwise it opens as a modal dialog.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim F As New FrmANA1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Opens the account movement form, modeless or modal by the same Users_Check(10) flag.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim F As New FrmAAA2
        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub
End Class
