Public Class FrmSQA7
    ''' <summary>
    ''' Voucher type of the row being saved. Load seeds it from tNoInv, and SaveRec and S_Save
    ''' overwrite it from column 16. If column 16 matches neither invoice case, it keeps whatever
    ''' the previous row or the load left in it.
    ''' </summary>
    Dim SNoInv As String
    ''' <summary>
    ''' One DataSet shared by every lookup on the form. Each query fills a named table, and the
    ''' caller clears it afterwards so the next query's row counts start from an empty table.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Send is the posting flag, re-read from Users_Check(12) on every save; Fill_Card resets it to
    ''' 0 (False). CmdExit_Click sets Ok just before an optional full save and checks it before
    ''' closing.
    ''' </summary>
    Dim Send As Boolean, Ok As Boolean
    ''' <summary>
    ''' NumRec is the ACC_D Number of the voucher behind the row being saved; 0 means the row has
    ''' not been saved yet. i is a counter shared by loops, dialog results and CCell results, so
    ''' each use assigns it before reading it.
    ''' </summary>
    Dim NumRec As Integer, i As Integer
    ''' <summary>
    ''' True while an overlay editor is open. DG_CellClick uses it to commit the pending edit before
    ''' the click moves on; PSetCellValue and the Escape handlers reset it.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' LastCol and LastRow hold the cell an overlay was opened for, so a commit writes there even
    ''' if DG.CurrentCell has moved since. NumB is the voucher sequence number written into ACC_D.
    ''' </summary>
    Dim LastCol As Integer, LastRow As Integer, NumB As Integer
    '==============================================================================
    Private Sub Auto_Size()
        ' Resize errors are ignored, so a control missing from the layout does not stop the form
        ' from opening.
        On Error Resume Next

        ' Pins the form near the top-left corner, then sizes it to the main form's toolbar width
        ' and height minus a 40-pixel margin.
        Me.Top = 20
        Me.Left = 20
        Dim b As Integer
        ' The old width and height are kept so the growth in each direction can be applied to the
        ' anchored controls below.
        Dim a As Integer = Me.Width
        b = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        'DG
        b = Me.Height - b
        ' a and b are now the growth, not sizes. For example, a width change from 800 to 1200
        ' gives a = 400: DG widens by 400 and the totals and the Print and New buttons shift 400
        ' to the right. CmdExit only takes the vertical shift.
        a = Me.Width - a
        DG.Width = DG.Width + a
        DG.Height = DG.Height + b
        'Labels&TextBoxes
        TotalIn.Top = TotalIn.Top + b
        TotalOut.Top = TotalOut.Top + b
        TotalIn.Left = TotalIn.Left + a
        TotalOut.Left = TotalOut.Left + a
        'buttons
        CmdPrint.Top = CmdPrint.Top + b
        CmdNew.Top = CmdNew.Top + b
        CmdExit.Top = CmdExit.Top + b
        CmdPrint.Left = CmdPrint.Left + a
        CmdNew.Left = CmdNew.Left + a
    End Sub
    '==============================================================================
    Private Sub Color_DG()
        ' Column 16 holds the invoice type copied from Stock_L NoInv. Only DG.CurrentRow is
        ' coloured, so callers rely on the row they just filled being the current row.
        Dim InvType As Object = DG(16, DG.CurrentCell.RowIndex).Value

        Select Case InvType
            Case "فاتورة شراء", "فاتورة مصروف"
                ' Invoice rows alternate by row index: even rows take the grid's default back
                ' colour (set to LightPink in DG_CellFormatting) and odd rows take white. Any
                ' other column 16 value leaves the row's colour unchanged.
                If DG.CurrentRow.Index Mod 2 = 0 Then
                    DG.CurrentRow.DefaultCellStyle.BackColor = DG.DefaultCellStyle.BackColor
                Else
                    DG.CurrentRow.DefaultCellStyle.BackColor = Color.White
                End If
            ' Return rows ("مرتجع شراء") are marked red whatever their index.
            Case "مرتجع شراء"
                DG.CurrentRow.DefaultCellStyle.BackColor = Color.Red
        End Select
    End Sub
    '==============================================================================
    Private Sub DG_Size()
        ' Fixed pixel widths for the visible columns; column 9 is set to Fill, so it takes
        ' whatever width is left.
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
    '==============================================================================
    Private Sub Ref()
        ' Errors are ignored so that removing a row the grid refuses to drop does not stop the
        ' rebuild.
        On Error Resume Next

        ' The loop bound is taken once at the start, and row 0 is removed each pass because the
        ' remaining rows shift up. With 37 rows, 37 removals empty the grid.
        For i = 0 To DG.RowCount - 1
            DG.Rows.RemoveAt(0)
        Next
        ' After clearing, RowCount is 0, so the grid always restarts with 100 blank rows for
        ' entry, and the column widths are set again.
        DG.RowCount = DG.RowCount + 100
        DG_Size()
    End Sub
    '==============================================================================
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' Lookup failures are swallowed; on error the cell keeps its old value.
        On Error Resume Next
        ' Resolves the text committed to one cell. Columns 1, 2 and 3 fill the whole row only on a
        ' single match and otherwise open a picker with the text as filter; column 6 copies a
        ' currency's rate; column 8 accepts only three method strings; any other column stores the
        ' text as typed. Empty text changes nothing.
        With DG
            If Col = 1 And TextValue <> "" Then
                ' The code search is a LIKE '%text%' match with single quotes doubled. Typing "12"
                ' also matches codes such as "112" or "1203"; more than one hit, or none, opens
                ' the account picker instead.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' An account whose NoName field is true is rejected with a message and the row
                    ' is left untouched.
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        DS.Clear()
                        Exit Sub
                    End If
                    .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                    .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    ' Column 14 carries the ACC_A Number of the chosen account, later saved as
                    ' NumCode of the ACC_E line.
                    .Item(14, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                Else
                    ' Zero or several matches: the table is cleared before the picker runs so the
                    ' picker's own reads start clean.
                    DS.Clear()
                    Activation_FrmAL1(TextValue, "", Row)
                    Exit Sub
                End If
                DS.Clear()

            ElseIf Col = 2 And TextValue <> "" Then
                ' Same flow as the code search, but matching on the account name.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        DS.Clear()
                        Exit Sub
                    End If
                    .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                    .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    .Item(14, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                Else
                    DS.Clear()
                    Activation_FrmAL1("", TextValue, Row)
                    Exit Sub
                End If
                DS.Clear()

            ElseIf Col = 3 And TextValue <> "" Then
                ' The SolD < SolNet condition keeps only invoices with an unpaid remainder, so a
                ' fully settled invoice is never offered.
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%' And [SolD] < [SolNet]", "Stock_L", DS)
                ' Only a single match fills the row; otherwise the stock picker opens, filtered by
                ' the row's current code and name and by the typed invoice number.
                If DS.Tables("Stock_L").Rows.Count = 1 Then
                    .Item(1, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Code").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Name").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
                    .Item(4, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString
                    ' Column 5 starts as the remainder SolNet - SolD rounded to Users_Digits. For
                    ' example, SolNet 1000 and SolD 250 give 750, while column 4 shows the full
                    ' 1000.
                    .Item(5, Row).Value = Math.Round(Val(DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString) - _
                        Val(DS.Tables("Stock_L").Rows(0).Item("SolD").ToString), Users_Digits)
                    .Item(6, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Money").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
                    ' New rows default to Cash as the payment method and "دفعة كاملة" as the note,
                    ' matching an amount equal to the whole remainder.
                    .Item(8, Row).Value = "Cash"
                    ' The date is stored as yyyy/MM/dd text; SaveRec parses it back with CDate.
                    .Item(10, Row).Value = Format(CDate(DS.Tables("Stock_L").Rows(0).Item("Date").ToString), "yyyy/MM/dd")
                    .Item(11, Row).Value = "دفعة كاملة"
                    .Item(12, Row).Value = DS.Tables("Stock_L").Rows(0).Item("RMoney").ToString
                    .Item(14, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NumCode").ToString
                    .Item(15, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                    .Item(16, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
                    ' Column 17 keeps the original remainder as the ceiling that PSetCellValue
                    ' checks edited amounts against and uses to pick the note.
                    .Item(17, Row).Value = .Item(5, Row).Value
                    .Item(18, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SP").ToString
                    ' Totals and the row colour are refreshed only after every column is filled,
                    ' because both read columns 5, 7 and 16.
                    SumNumbers()
                    Color_DG()
                Else
                    DS.Clear()
                    Activation_FrmSL7(.Item(1, Row).Value, .Item(2, Row).Value, TextValue, Row)
                End If
                DS.Clear()

            ElseIf Col = 6 And TextValue <> "" Then
                ' The currency lookup is an exact match, and the first matching row supplies the
                ' rate (SolM) and symbol (RMoney). With no match the cell is left as it was.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    .Item(12, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    SumNumbers()
                End If
                DS.Clear()

            ElseIf Col = 8 And TextValue <> "" And (TextValue = " Cheques" Or TextValue = "Cash" Or TextValue = "Bank") Then
                ' Only these three exact strings are accepted, including the leading space of "
                ' Cheques", which SaveRec matches in the same form. Any other text leaves column 8
                ' unchanged.
                .Item(8, Row).Value = TextValue
            ElseIf Col <> 8 And TextValue <> "" Then
                ' Columns without a lookup (for example the notes in 9 and 11) take the text as
                ' typed.
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    '==============================================================================
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        ' Conversion errors are ignored, so non-numeric input simply leaves the cell unchanged.
        On Error Resume Next
        ' Commits whichever overlay is visible into (Col, Row). The checks run in the order Text1,
        ' TDate, ACombo1, and the overlay is hidden afterwards.
        With DG
            If Text1.Visible = True Then
                If Col = 5 Then
                    ' A zero or empty rate is forced to 1 so the check below never divides by
                    ' zero.
                    If Val(.Item(7, Row).Value) = 0 Then
                        .Item(7, Row).Value = 1
                    End If
                    ' Users_Check(33) picks the rate convention: multiply when set, divide
                    ' otherwise. SumNumbers uses the same rule for the totals.
                    If Users_Check(33) Then
                        ' The new amount is accepted only if, after conversion, it does not exceed
                        ' the remainder in column 17. With column 17 at 750 and rate 1, typing 800
                        ' is silently dropped and the old amount stays.
                        If Math.Round(Val(Text1.Text) * Val(.Item(7, Row).Value), Users_Digits) <= Val(.Item(17, Row).Value) Then
                            .Item(Col, Row).Value = Val(Text1.Text)
                            ' The note follows the accepted amount. With rate 1 and column 17 at
                            ' 750, an amount of 750 gives "دفعة كاملة", and 500 gives "دفعة
                            ' جزئية".
                            If Math.Round(Val(.Item(5, Row).Value) * Val(.Item(7, Row).Value), Users_Digits) = Val(.Item(17, Row).Value) Then
                                .Item(11, Row).Value = "دفعة كاملة"
                            Else
                                .Item(11, Row).Value = "دفعة جزئية"
                            End If
                        End If
                    Else
                        ' Dividing variant of the same ceiling check. With rate 2 and column 17 at
                        ' 750, up to 1500 is accepted.
                        If Math.Round(Val(Text1.Text) / Val(.Item(7, Row).Value), Users_Digits) <= Val(.Item(17, Row).Value) Then
                            .Item(Col, Row).Value = Val(Text1.Text)
                            If Math.Round(Val(.Item(5, Row).Value) / Val(.Item(7, Row).Value), Users_Digits) = Val(.Item(17, Row).Value) Then
                                .Item(11, Row).Value = "دفعة كاملة"
                            Else
                                .Item(11, Row).Value = "دفعة جزئية"
                            End If
                        End If
                    End If
                    ' Totals are recalculated even when the amount was rejected, which leaves them
                    ' unchanged.
                    SumNumbers()

                ElseIf Col = 7 Then
                    ' A rate is accepted only when the row already has a currency in column 6 and
                    ' the typed value is not zero.
                    If .Item(6, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        SumNumbers()
                    End If
                Else
                    ' Every other text column goes through Check_Wafa, which may open a picker.
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                ' Dates are written as yyyy/MM/dd text, the same format Check_Wafa and SaveRec
                ' use.
                .Item(Col, Row).Value = Format(CDate(TDate.Value), "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                ' The combo serves columns 6 and 8, so its text goes through the currency or
                ' payment-method branch of Check_Wafa.
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' Cleared on every commit, so a later grid click does not commit a second time.
            bDoNotEdit = False
        End With
    End Sub
    '==============================================================================
    Private Sub Activation_Item(ByVal A As Byte)
        ' Errors are ignored, so opening an overlay with no current cell simply does nothing.
        On Error Resume Next
        ' The flag and the target cell are set before the overlay is shown, so any commit path
        ' writes back to this cell.
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        ' A chooses the overlay: 1 is the combo, 2 the text box, 3 the date picker. Any other
        ' value only records the target cell.
        If A = 1 Then
            With DG.CurrentCell
                Dim Rec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                If LastCol = 6 Then
                    ' Length limits for the combo depend on the column: 25 for currency and 20 for
                    ' the payment method. Other columns keep the previous limit.
                    ACombo1.MaxLength = 25
                ElseIf LastCol = 8 Then
                    ACombo1.MaxLength = 20
                End If
                ACombo1.Size = DG.CurrentCell.Size
                ' The overlay's Left mirrors the cell's x position inside the grid, measured from
                ' the grid's right edge. For example, DG.Width 900, Rec.Left 100 and Rec.Width 80
                ' give 720 + DG.Left.
                ACombo1.Left = DG.Width - Rec.Width - Rec.Left + DG.Left
                ACombo1.Top = Rec.Top + DG.Top
                ' The overlay copies the cell's own colours, so the red of return rows and the
                ' alternating colours stay visible while editing.
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell
                Dim Rec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                ' Text length limits by column: code 9, account name 50, invoice number 15, notes
                ' 255 (columns 9 and 11), and 12 for numeric columns such as amount and rate.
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
                Text1.Left = DG.Width - Rec.Width - Rec.Left + DG.Left
                Text1.Top = Rec.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                ' Focus moves to the overlay so its KeyDown handler receives Enter, Escape and the
                ' arrow keys.
                Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG.CurrentCell
                Dim Rec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                ' The date picker takes no length limit; pEditGrid and the other callers set its
                ' value after it opens.
                TDate.Size = DG.CurrentCell.Size
                TDate.Left = DG.Width - Rec.Width - Rec.Left + DG.Left
                TDate.Top = Rec.Top + DG.Top
                TDate.BackColor = DG.CurrentCell.Style.BackColor
                TDate.ForeColor = DG.CurrentCell.Style.ForeColor
                TDate.Visible = True
                TDate.Focus()
            End With
        End If
    End Sub
    '==============================================================================
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        ' Account picker, which opens only with Users_CheckL(1). The filter is passed through the
        ' shared tCode and tName, and results 6 (Yes) and 1 (OK) accept. Picker columns 1, 2 and 0
        ' fill code, name and account Number (column 14) of row Row.
        On Error Resume Next

        If Users_CheckL(1) = False Then Exit Sub
        Dim A As New FrmALA1
        tCode = ttCode
        tName = ttName
        ' The dialog result goes into the form-wide i; only 6 or 1 copies the picker's selection.
        i = A.ShowDialog(Me)
        If i = 6 Or i = 1 Then
            DG.Item(1, Row).Value = A.DG.Item(1, A.DG.CurrentRow.Index).Value
            DG.Item(2, Row).Value = A.DG.Item(2, A.DG.CurrentRow.Index).Value
            DG.Item(14, Row).Value = A.DG.Item(0, A.DG.CurrentRow.Index).Value
        End If
        ' The picker is disposed only after its current row has been read.
        A.Dispose()
    End Sub
    '==============================================================================
    Private Sub Activation_FrmSL7(ByVal ttCode As String, ByVal ttName As String, ByVal ttNumInv As String, ByVal Row As Integer)
        ' Picker errors are ignored, so a cancelled or empty selection leaves the row as it was.
        On Error Resume Next
        Dim A As New FrmSLA7
        ' The stock picker takes its filters from shared globals: account code and name, and the
        ' invoice number in gStr. tGroup and tCodeR are cleared so earlier filters do not narrow
        ' the list.
        tCode = ttCode
        tName = ttName
        tGroup = ""
        tCodeR = ""
        gStr = ttNumInv
        i = A.ShowDialog(Me)
        If i = 6 Or i = 1 Then
            With DG
                ' The chosen Stock_L row is re-read by the Number in picker column 0. This re-read
                ' has no SolD < SolNet condition, so the row is filled from whatever row the
                ' picker returned.
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & A.DG.Item(0, A.DG.CurrentRow.Index).Value, "Stock_L", DS)
                .Item(1, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Code").ToString
                .Item(2, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Name").ToString
                .Item(3, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
                .Item(4, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString
                ' Same fill as Check_Wafa's invoice branch: column 5 gets the remainder, and
                ' column 17 keeps it as the ceiling for later edits.
                .Item(5, Row).Value = Math.Round(Val(DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString) - _
                    Val(DS.Tables("Stock_L").Rows(0).Item("SolD").ToString), Users_Digits)
                .Item(6, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Money").ToString
                .Item(7, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
                .Item(8, Row).Value = "Cash"
                .Item(10, Row).Value = Format(CDate(DS.Tables("Stock_L").Rows(0).Item("Date").ToString), "yyyy/MM/dd")
                .Item(11, Row).Value = "دفعة كاملة"
                .Item(12, Row).Value = DS.Tables("Stock_L").Rows(0).Item("RMoney").ToString
                .Item(14, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NumCode").ToString
                .Item(15, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                .Item(16, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
                .Item(17, Row).Value = .Item(5, Row).Value
                .Item(18, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SP").ToString
                DS.Clear()
                SumNumbers()
                Color_DG()
                ' After filling, the cursor jumps two columns to the right; when called from
                ' column 3 it lands on the amount in column 5.
                .CurrentCell = .Rows(.CurrentRow.Index).Cells(.CurrentCell.ColumnIndex + 2)
            End With
        End If
        A.Dispose()
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    '==============================================================================
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        ' Errors are ignored, so a key pressed with no current cell does nothing.
        On Error Resume Next
        ' Columns 4 (invoice total) and 10 (invoice date) never open an editor, so they stay as
        ' filled from Stock_L.
        If Col = 4 Or Col = 10 Then Exit Sub

        ' Enter (13) and Escape (27) never start an edit; DG_KeyDown handles them.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' The F2 path keeps the cell's value in the overlay. A typed lowercase q also reaches
            ' here as 113 from DG_KeyPress, but with bF2Edit false it takes the fresh-edit branch.
            If Asc(KeyCode) = 113 And bF2Edit Then
                If Col = 0 Then
                    Activation_Item(3)
                    ' An empty date cell opens the picker on SDate, today's date from Load;
                    ' otherwise it opens on the stored date.
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = CType(DG.Item(Col, Row).Value, Date)
                    End If
                ElseIf Col = 6 Then
                    ' The combo is refilled with the currency list before it opens, so it always
                    ' shows the current list.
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
                ' Moves the caret past the existing text. The date picker is skipped because it
                ' has no text caret.
                If Col <> 0 Then
                    SendKeys.Send("{End}")
                End If
            Else

                ' A typed key on the date column only opens the picker; the key itself is not
                ' replayed into it.
                If Col = 0 Then
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = CType(DG.Item(Col, Row).Value, Date)
                    End If

                ElseIf Col = 6 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ' The combo is emptied and the typed key is replayed through SendKeys, so
                    ' typing on a cell starts a new value with that first character.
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
                    ' The End key follows the replayed character so further typing appends after
                    ' it.
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    '==============================================================================
    Private Sub Fill_Card()
        ' Resets the form for a new batch: posting flag off, buttons set by permission, grid
        ' rebuilt with 100 empty rows, totals zeroed.
        Send = 0
        Majed()
        Ref()
        ' Runs after Ref, so the totals are calculated over empty rows and come out as 0.
        SumNumbers()
    End Sub
    '==============================================================================
    Private Function SqlText(ByVal Value As Object) As String
        ' Makes a cell value usable inside a quoted SQL literal: Convert.ToString turns Nothing
        ' into an empty string, and each single quote is doubled, so O'Neil becomes O''Neil.
        Return Replace(Convert.ToString(Value), "'", "''")
    End Function
    '==============================================================================
    Private Sub SaveRec(ByVal Row As Integer)
        ' Errors are ignored, so a failed statement does not stop the rest of the save or the
        ' closing of the connection.
        On Error Resume Next
        Dim Date_Ara As String
        Dim PayCode As String = "", PayName As String = ""
        Dim PayNumCode As Integer
        Dim Words As String
        ' The posting flag is read again at every save, so a change in Users_Check(12) applies to
        ' the next row.
        Send = Users_Check(12)
        Me.Cursor = Cursors.WaitCursor
        ' The connection opened here stays open for every read and write below and is closed at
        ' the end.
        Open_Net()
        With DG
            ' Column 13 links the row to its ACC_D voucher. It is 0 for a row never saved, and
            ' then SaveRec creates a new voucher.
            NumRec = Val(.Item(13, Row).Value)
            ' Before rewriting, RemoveMasterVouchersBalance is called with this voucher number and
            ' Stock_D rows with NumInv 0, empty CodeA and UPrice equal to the voucher number are
            ' deleted. Both run even if the row is incomplete.
            RemoveMasterVouchersBalance(NumRec)
            'Delete Stock_D
            Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & NumRec)
            ''''''''''''''''''''''''''''''''''''''''
            If .Item(1, Row).Value <> "" And .Item(3, Row).Value <> "" Then
                '------------------
                If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Format(CDate(SDate.Value), "yyyy/MM/dd")

                ' An empty date has just been filled from SDate, so CDate always receives a
                ' yyyy/MM/dd string here. Date_Ara is that date in the S_Date storage format.
                TDate.Value = CDate(.Item(0, Row).Value)
                Date_Ara = Format(TDate.Value, S_Date)
                '------------------
                Select Case .Item(8, Row).Value

                    ' The payment method picks the counter account from the user's settings: "
                    ' Cheques" uses Users_Code11, Cash uses Users_Code1, Bank uses Users_Text05
                    ' and Users_Text06. Any other value leaves PayCode and PayName empty.
                    Case " Cheques"
                        PayCode = Users_Code11
                        PayName = Users_Name11
                    Case "Cash"
                        PayCode = Users_Code1
                        PayName = Users_Name1
                    Case "Bank"
                        PayCode = Users_Text05
                        PayName = Users_Text06
                End Select
                '-------------------
                Select Case .Item(16, Row).Value
                    ' Invoice types map to voucher types: a purchase or expense invoice gives a
                    ' payment voucher ("إيصال دفع") and a purchase return gives a receipt voucher
                    ' ("إيصال قبض").
                    Case "فاتورة شراء", "فاتورة مصروف"
                        SNoInv = "إيصال دفع"
                    Case "مرتجع شراء"
                        SNoInv = "إيصال قبض"
                End Select
                '-------------------------------
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' NoName is compared as the text 'False' on SQL Server and as a boolean
                    ' literal on the other databases. A missing or main counter account leaves
                    ' PayNumCode at 0.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & PayCode & "' And [NoName] = 'False'", "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & PayCode & "' And [NoName] = False", "ACC_A", DS)
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    PayNumCode = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Else
                    PayNumCode = 0
                End If
                ' The ACC_A table is emptied so the next lookup into it does not see this account.
                DS.Tables("ACC_A").Clear()
                '~~~~~~~~~~~~~~~~~~~~~~~~~~
                If NumRec = 0 Then
                    ' A new voucher first takes the next NumB for its type from Read_NumB_ACC_D,
                    ' which returns it through i, and then gets an empty ACC_D record from
                    ' Add_Rec_Empty.
                    Read_NumB_ACC_D(SNoInv, i, "")
                    NumB = i
                    NumRec = Add_Rec_Empty(12, "ACC_D")
                    ' The new ACC_D Number is written back into column 13, so saving the row again
                    ' updates this voucher instead of creating another.
                    .Item(13, Row).Value = NumRec
                Else
                    ' An existing voucher keeps the NumB stored in its ACC_D record.
                    NumB = Voucher_NumB(NumRec)
                End If
                '============================================
                If Send Then
                    ' Words is the posted or unposted label stored in SSend, with To_English
                    ' supplying SSendE.
                    Words = "مرحل"
                Else
                    Words = "غير مرحل"
                End If
                '============================================
                If SNoInv = "إيصال قبض" Then
                    ' Receipt voucher: the whole amount from column 5 goes into Maden and Betwen,
                    ' and Daen is 0. NumRec is stored as the text of NumB.
                    Data_UpDate("ACC_D", _
                        "[NoInv] = 'إيصال قبض', " & _
                        "[NoInvE] = 'Receipt Voucher', " & _
                        "[NumB] = " & NumB & ", " & _
                        "[Code] = 2, " & _
                        "[Date] = '" & Date_Ara & "', " & _
                        "[NumRec] = '" & NumB & "', " & _
                        "[Maden] = " & Val(.Item(5, Row).Value) & ", " & _
                        "[Daen] = 0, " & _
                        "[Betwen] = " & Val(.Item(5, Row).Value) & ", " & _
                        "[Money] = '" & SqlText(.Item(6, Row).Value) & "', " & _
                        "[RMoney] = '" & SqlText(.Item(12, Row).Value) & "', " & _
                        "[SolM] = " & Val(.Item(7, Row).Value) & ", " & _
                        "[CodeD] = '" & PayCode & "', " & _
                        "[NameD] = '" & PayName & "', " & _
                        "[NumCodeD] = " & PayNumCode & ", " & _
                        "[Note] = '" & SqlText(.Item(11, Row).Value) & "', " & _
                        "[SP] = " & Change_To_String(CBool(.Item(18, Row).Value)) & ", " & _
                        "[Send] = " & Change_To_String(Send) & ", " & _
                        "[SSend] = '" & Words & "', " & _
                        "[SSendE] = '" & To_English(Words) & "', " & _
                        "[UserName] = '" & Users_UserName & "', " & _
                        "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                        " Where [Number] = " & NumRec)
                    ' Words is reused as the fixed SNumInv label of the ACC_E line.
                    Words = "فواتير مشتريات"

                    ' One ACC_E line for the row's account (code in column 1, NumCode from column
                    ' 14) is written on the opposite side, with the amount in Daen. NumDoc is the
                    ' Stock_L Number from column 15, SNumDoc is the invoice number, Note is column
                    ' 9 and Type is 3.
                    Data_Insert("ACC_E", _
                        "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                        NumRec & ", 1, '" & SqlText(.Item(6, Row).Value) & "', '" & SqlText(.Item(12, Row).Value) & "', " & Val(.Item(7, Row).Value) & ", " & Val(.Item(14, Row).Value) & ", '" & SqlText(.Item(1, Row).Value) & "', '" & SqlText(.Item(2, Row).Value) & "', 0, " _
                        & Val(.Item(5, Row).Value) & ", '" & SqlText(.Item(9, Row).Value) & "', " & Change_To_String(False) & ", '" & Words & "', 0, '" & SqlText(.Item(3, Row).Value) & "', " & Val(.Item(15, Row).Value) & ", 3, 0, '', '', '" & Date_Ara & "'")

                ElseIf SNoInv = "إيصال دفع" Then
                    ' Payment voucher mirrors the receipt: the amount goes into Daen and Betwen is
                    ' negative. An amount of 500 gives Betwen -500 here and +500 on a receipt.
                    Data_UpDate("ACC_D", _
                        "[NoInv] = 'إيصال دفع', " & _
                        "[NoInvE] = 'Payment Voucher', " & _
                        "[NumB] = " & NumB & ", " & _
                        "[Code] = 2, " & _
                        "[Date] = '" & Date_Ara & "', " & _
                        "[NumRec] = '" & NumB & "', " & _
                        "[Daen] = " & Val(.Item(5, Row).Value) & ", " & _
                        "[Maden] = 0, " & _
                        "[Betwen] = " & -Val(.Item(5, Row).Value) & ", " & _
                        "[Money] = '" & SqlText(.Item(6, Row).Value) & "', " & _
                        "[RMoney] = '" & SqlText(.Item(12, Row).Value) & "', " & _
                        "[SolM] = " & Val(.Item(7, Row).Value) & ", " & _
                        "[CodeD] = '" & PayCode & "', " & _
                        "[NameD] = '" & PayName & "', " & _
                        "[NumCodeD] = " & PayNumCode & ", " & _
                        "[Note] = '" & SqlText(.Item(11, Row).Value) & "', " & _
                        "[SP] = " & Change_To_String(CBool(.Item(18, Row).Value)) & ", " & _
                        "[Send] = " & Change_To_String(Send) & ", " & _
                        "[SSend] = '" & Words & "', " & _
                        "[SSendE] = '" & To_English(Words) & "', " & _
                        "[UserName] = '" & Users_UserName & "', " & _
                        "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                        " Where [Number] = " & NumRec)
                    Words = "فواتير مشتريات"

                    ' The column list swaps Daen and Maden while the values keep the receipt's
                    ' order, so the same expression puts the amount into Maden.
                    Data_Insert("ACC_E", _
                        "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                        NumRec & ", 1, '" & SqlText(.Item(6, Row).Value) & "', '" & SqlText(.Item(12, Row).Value) & "', " & Val(.Item(7, Row).Value) & ", " & Val(.Item(14, Row).Value) & ", '" & SqlText(.Item(1, Row).Value) & "', '" & SqlText(.Item(2, Row).Value) & "', 0, " _
                        & Val(.Item(5, Row).Value) & ", '" & SqlText(.Item(9, Row).Value) & "', " & Change_To_String(False) & ", '" & Words & "', 0, '" & SqlText(.Item(3, Row).Value) & "', " & Val(.Item(15, Row).Value) & ", 3, 0, '', '', '" & Date_Ara & "'")

                End If

                '--------------
                If Send Then
                    ' Posting runs only when Send is set. Make_HR is called once for the counter
                    ' account and once for the row's account, with opposite flags; only the second
                    ' result is checked.
                    If SNoInv = "إيصال قبض" Then
                        Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, PayCode, NumRec, TDate.Value)
                        ' A negative result for the row's account shows the over-limit message
                        ' naming the account. The save still goes on.
                        If Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, .Item(1, Row).Value, NumRec, TDate.Value) < 0 Then
                            MsgBox("تجاوز الحساب " & .Item(1, Row).Value & " - " & .Item(2, Row).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                        End If
                        ' Ins_To_Pay is given the amount, type 3, the Stock_L Number, the voucher
                        ' number and the account. The boolean flag is True for a receipt and False
                        ' for a payment.
                        Ins_To_Pay(Val(.Item(5, Row).Value), 3, Val(.Item(15, Row).Value), True, Val(.Item(7, Row).Value), NumRec, Date_Ara, .Item(1, Row).Value, .Item(2, Row).Value, Val(.Item(14, Row).Value))
                    ElseIf SNoInv = "إيصال دفع" Then
                        Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, PayCode, NumRec, TDate.Value)
                        If Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, .Item(1, Row).Value, NumRec, TDate.Value) < 0 Then
                            MsgBox("تجاوز الحساب " & .Item(1, Row).Value & " - " & .Item(2, Row).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                        End If
                        Ins_To_Pay(Val(.Item(5, Row).Value), 3, Val(.Item(15, Row).Value), False, Val(.Item(7, Row).Value), NumRec, Date_Ara, .Item(1, Row).Value, .Item(2, Row).Value, Val(.Item(14, Row).Value))
                    End If
                End If
                ''''''''''''''''''''''''''''''''''''''''''''''''''
                Data_UpDate("Stock_L", "[CCode] = '" & SqlText(.Item(8, Row).Value) & "', " & _
                    "[Audit] = " & Change_To_String(True), " Where [Number] = " & Val(.Item(15, Row).Value))
                ' The Stock_L invoice gets the payment method in CCode and Audit set to true.
                ' Is_Save(19) is set only when the row was actually written.
                Is_Save(19) = True
            End If
        End With
        ' The connection is closed and the cursor restored even after a swallowed error, because
        ' execution continues down to here.
        Close_Net()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Same write as SaveRec, applied to every grid row in turn and sharing one open connection.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Dim Date_Ara As String
        Dim PayCode As String = "", PayName As String = ""
        Dim PayNumCode As Integer
        Dim Words As String
        Send = Users_Check(12)
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        With DG
            For Row As Integer = 0 To .RowCount - 1
                NumRec = Val(.Item(13, Row).Value)
                ' Blank rows also reach these calls; a row never saved passes NumRec 0.
                RemoveMasterVouchersBalance(NumRec)
                'Delete Stock_D
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & NumRec)
                ''''''''''''''''''''''''''''''''''''''''
                If .Item(1, Row).Value <> "" And .Item(3, Row).Value <> "" Then
                    '------------------
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Format(CDate(SDate.Value), "yyyy/MM/dd")

                    TDate.Value = CDate(.Item(0, Row).Value)
                    Date_Ara = Format(TDate.Value, S_Date)
                    '------------------
                    Select Case .Item(8, Row).Value

                        Case " Cheques"
                            PayCode = Users_Code11
                            PayName = Users_Name11
                        Case "Cash"
                            PayCode = Users_Code1
                            PayName = Users_Name1
                        Case "Bank"
                            PayCode = Users_Text05
                            PayName = Users_Text06
                        ' An unrecognised method clears PayCode and PayName so the previous row's
                        ' counter account is not reused in this loop.
                        Case Else
                            PayCode = ""
                            PayName = ""
                    End Select
                    '-------------------
                    Select Case .Item(16, Row).Value
                        ' If column 16 matches neither case, SNoInv keeps the previous row's
                        ' voucher type.
                        Case "فاتورة شراء", "فاتورة مصروف"
                            SNoInv = "إيصال دفع"
                        Case "مرتجع شراء"
                            SNoInv = "إيصال قبض"
                    End Select
                    '-------------------------------
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & PayCode & "' And [NoName] = 'False'", "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & PayCode & "' And [NoName] = False", "ACC_A", DS)
                    End If
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        PayNumCode = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                    Else
                        PayNumCode = 0
                    End If
                    DS.Tables("ACC_A").Clear()
                    '~~~~~~~~~~~~~~~~~~~~~~~~~~
                    If NumRec = 0 Then
                        ' As in SaveRec, a new voucher number is written back into column 13 so a
                        ' later save updates the same voucher.
                        Read_NumB_ACC_D(SNoInv, i, "")
                        NumB = i
                        NumRec = Add_Rec_Empty(12, "ACC_D")
                        .Item(13, Row).Value = NumRec
                    Else
                        NumB = Voucher_NumB(NumRec)
                    End If
                    '============================================
                    If Send Then
                        Words = "مرحل"
                    Else
                        Words = "غير مرحل"
                    End If
                    '============================================
                    If SNoInv = "إيصال قبض" Then
                        Data_UpDate("ACC_D", _
                            "[NoInv] = 'إيصال قبض', " & _
                            "[NoInvE] = 'Receipt Voucher', " & _
                            "[NumB] = " & NumB & ", " & _
                            "[Code] = 2, " & _
                            "[Date] = '" & Date_Ara & "', " & _
                            "[NumRec] = '" & NumB & "', " & _
                            "[Maden] = " & Val(.Item(5, Row).Value) & ", " & _
                            "[Daen] = 0, " & _
                            "[Betwen] = " & Val(.Item(5, Row).Value) & ", " & _
                            "[Money] = '" & SqlText(.Item(6, Row).Value) & "', " & _
                            "[RMoney] = '" & SqlText(.Item(12, Row).Value) & "', " & _
                            "[SolM] = " & Val(.Item(7, Row).Value) & ", " & _
                            "[CodeD] = '" & PayCode & "', " & _
                            "[NameD] = '" & PayName & "', " & _
                            "[NumCodeD] = " & PayNumCode & ", " & _
                            "[Note] = '" & SqlText(.Item(11, Row).Value) & "', " & _
                            "[SP] = " & Change_To_String(CBool(.Item(18, Row).Value)) & ", " & _
                            "[Send] = " & Change_To_String(Send) & ", " & _
                            "[SSend] = '" & Words & "', " & _
                            "[SSendE] = '" & To_English(Words) & "', " & _
                            "[UserName] = '" & Users_UserName & "', " & _
                            "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                            " Where [Number] = " & NumRec)
                        Words = "فواتير مشتريات"

                        Data_Insert("ACC_E", _
                            "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                            NumRec & ", 1, '" & SqlText(.Item(6, Row).Value) & "', '" & SqlText(.Item(12, Row).Value) & "', " & Val(.Item(7, Row).Value) & ", " & Val(.Item(14, Row).Value) & ", '" & SqlText(.Item(1, Row).Value) & "', '" & SqlText(.Item(2, Row).Value) & "', 0, " _
                            & Val(.Item(5, Row).Value) & ", '" & SqlText(.Item(9, Row).Value) & "', " & Change_To_String(False) & ", '" & Words & "', 0, '" & SqlText(.Item(3, Row).Value) & "', " & Val(.Item(15, Row).Value) & ", 3, 0, '', '', '" & Date_Ara & "'")

                    ElseIf SNoInv = "إيصال دفع" Then
                        Data_UpDate("ACC_D", _
                            "[NoInv] = 'إيصال دفع', " & _
                            "[NoInvE] = 'Payment Voucher', " & _
                            "[NumB] = " & NumB & ", " & _
                            "[Code] = 2, " & _
                            "[Date] = '" & Date_Ara & "', " & _
                            "[NumRec] = '" & NumB & "', " & _
                            "[Daen] = " & Val(.Item(5, Row).Value) & ", " & _
                            "[Maden] = 0, " & _
                            "[Betwen] = " & -Val(.Item(5, Row).Value) & ", " & _
                            "[Money] = '" & SqlText(.Item(6, Row).Value) & "', " & _
                            "[RMoney] = '" & SqlText(.Item(12, Row).Value) & "', " & _
                            "[SolM] = " & Val(.Item(7, Row).Value) & ", " & _
                            "[CodeD] = '" & PayCode & "', " & _
                            "[NameD] = '" & PayName & "', " & _
                            "[NumCodeD] = " & PayNumCode & ", " & _
                            "[Note] = '" & SqlText(.Item(11, Row).Value) & "', " & _
                            "[SP] = " & Change_To_String(CBool(.Item(18, Row).Value)) & ", " & _
                            "[Send] = " & Change_To_String(Send) & ", " & _
                            "[SSend] = '" & Words & "', " & _
                            "[SSendE] = '" & To_English(Words) & "', " & _
                            "[UserName] = '" & Users_UserName & "', " & _
                            "[LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                            " Where [Number] = " & NumRec)
                        Words = "فواتير مشتريات"

                        Data_Insert("ACC_E", _
                            "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                            NumRec & ", 1, '" & SqlText(.Item(6, Row).Value) & "', '" & SqlText(.Item(12, Row).Value) & "', " & Val(.Item(7, Row).Value) & ", " & Val(.Item(14, Row).Value) & ", '" & SqlText(.Item(1, Row).Value) & "', '" & SqlText(.Item(2, Row).Value) & "', 0, " _
                            & Val(.Item(5, Row).Value) & ", '" & SqlText(.Item(9, Row).Value) & "', " & Change_To_String(False) & ", '" & Words & "', 0, '" & SqlText(.Item(3, Row).Value) & "', " & Val(.Item(15, Row).Value) & ", 3, 0, '', '', '" & Date_Ara & "'")

                    End If

                    '--------------
                    If Send Then
                        ' Posting follows the same pair of Make_HR calls and the Ins_To_Pay call
                        ' as SaveRec.
                        If SNoInv = "إيصال قبض" Then
                            Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, PayCode, NumRec, TDate.Value)
                            If Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, .Item(1, Row).Value, NumRec, TDate.Value) < 0 Then
                                MsgBox("تجاوز الحساب " & .Item(1, Row).Value & " - " & .Item(2, Row).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                            End If
                            Ins_To_Pay(Val(.Item(5, Row).Value), 3, Val(.Item(15, Row).Value), True, Val(.Item(7, Row).Value), NumRec, Date_Ara, .Item(1, Row).Value, .Item(2, Row).Value, Val(.Item(14, Row).Value))
                        ElseIf SNoInv = "إيصال دفع" Then
                            Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, PayCode, NumRec, TDate.Value)
                            If Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, .Item(1, Row).Value, NumRec, TDate.Value) < 0 Then
                                MsgBox("تجاوز الحساب " & .Item(1, Row).Value & " - " & .Item(2, Row).Value & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                            End If
                            Ins_To_Pay(Val(.Item(5, Row).Value), 3, Val(.Item(15, Row).Value), False, Val(.Item(7, Row).Value), NumRec, Date_Ara, .Item(1, Row).Value, .Item(2, Row).Value, Val(.Item(14, Row).Value))
                        End If
                    End If
                    ''''''''''''''''''''''''''''''''''''''''''''''''''
                    Data_UpDate("Stock_L", "[CCode] = '" & SqlText(.Item(8, Row).Value) & "', " & _
                        "[Audit] = " & Change_To_String(True), " Where [Number] = " & Val(.Item(15, Row).Value))
                    ' Is_Save(19) is set as soon as any row is written.
                    Is_Save(19) = True
                End If
            Next
        End With
        ' The connection is closed once, after all rows are done.
        Close_Net()
        Me.Cursor = Cursors.Default
    End Sub
    '==============================================================================
    Private Sub Majed()
        On Error Resume Next
        ' Enables New, Print, account editing and account movement by permission number; there is
        ' no other check on these actions.
        CmdNew.Enabled = Users_CheckL(33)

        CmdPrint.Enabled = Users_CheckL(35)

        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
    End Sub
    '==============================================================================
    Private Sub SumNumbers()
        ' Errors in a row are ignored, so a bad value leaves the running totals as they were.
        On Error Resume Next
        Dim SolM As Double = 0
        ' The totals are reset, then used as accumulators through Val.
        TotalOut.Text = 0
        TotalIn.Text = 0
        If DG.RowCount > 0 Then
            For Row As Integer = 0 To DG.RowCount - 1
                ' Rows without an account code are skipped, so the blank rows added by Ref add
                ' nothing.
                If DG.Item(1, Row).Value <> "" Then
                    SolM = Val(DG.Item(7, Row).Value)
                    ' A missing rate is replaced by the user's default currency, and the row
                    ' itself is rewritten with that currency, rate and symbol, so totals can
                    ' change the grid.
                    If SolM = 0 Then
                        SolM = Users_SolM1
                        DG.Item(6, Row).Value = Users_Money1
                        DG.Item(7, Row).Value = Users_SolM1
                        DG.Item(12, Row).Value = Users_RmzMoney1
                    End If
                    ' Invoice rows add to TotalOut and return rows add to TotalIn; any other type
                    ' is not counted.
                    Select Case DG.Item(16, Row).Value
                        Case "فاتورة شراء", "فاتورة مصروف"
                            If Users_Check(33) Then
                                ' Multiplying convention: an amount of 500 at rate 2 adds 1000. In
                                ' the dividing branch below, the same row adds 250.
                                TotalOut.Text = Val(TotalOut.Text) + (Val(DG.Item(5, Row).Value) * SolM)
                            Else
                                TotalOut.Text = Val(TotalOut.Text) + (Val(DG.Item(5, Row).Value) / SolM)
                            End If
                        Case "مرتجع شراء"
                            If Users_Check(33) Then
                                TotalIn.Text = Val(TotalIn.Text) + (Val(DG.Item(5, Row).Value) * SolM)
                            Else
                                TotalIn.Text = Val(TotalIn.Text) + (Val(DG.Item(5, Row).Value) / SolM)
                            End If
                    End Select
                End If
            Next
            ' Rounding is applied once, to the finished sums, not to each row.
            TotalIn.Text = Math.Round(Val(TotalIn.Text), Users_Digits)
            TotalOut.Text = Math.Round(Val(TotalOut.Text), Users_Digits)
        End If
    End Sub
    '==============================================================================
    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Errors are ignored, so a failed report query leaves the form as it was.
        On Error Resume Next
        ' gStr and gStr1 collect two WHERE clauses over the same saved rows: one on Stock_L
        ' Numbers from column 15 and one on voucher Numbers from column 13.
        gStr = ""
        gStr1 = ""
        With DG
            For i = 0 To .RowCount - 1
                ' Only saved rows count. For example, rows with vouchers 40 and 41 and invoices 7
                ' and 9 give " Where Number = 7 OR Number = 9" and " Where Number = 40 OR Number =
                ' 41".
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
        ' With no saved rows there is nothing to print.
        If gStr = "" Then Exit Sub
        Read_To_DataSet("SELECT * FROM Stock_L" & gStr, "Stock_L", DS)
        Read_To_DataSet("SELECT * FROM ACC_D_E" & gStr1, "ACC_D_E", DS)
        ' Report 73 gets both tables in the shared DS, which is cleared once the report call
        ' returns.
        ClassReportA.Print_Crystal(DS, 73, True)
        DS.Clear()
    End Sub
    '==============================================================================
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Clears the grid without saving; rows already saved through SaveRec stay in the database.
        Fill_Card()
        DG.Focus()
    End Sub
    '==============================================================================
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' With New_Edit(19) set and Users_Check(3) off, Exit does nothing.
        If New_Edit(19) = True And Users_Check(3) = False Then
            Exit Sub
        ElseIf New_Edit(19) = True Then
            ' Yes/No/Cancel prompt: 2 (Cancel) keeps the form open, 6 (Yes) saves every row
            ' through S_Save and then closes, and 7 (No) closes without saving.
            i = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If i = 2 Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If i = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    '==============================================================================
    Private Sub FrmSQA7_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F9 and F12 act as the New and Exit buttons by focusing them and sending Enter; F9 only
        ' works while New is enabled.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    '==============================================================================
    Private Sub FrmSQA7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' SNoInv starts from the shared tNoInv, and SDate becomes today, which empty date cells
        ' fall back to.
        SNoInv = tNoInv
        SDate.Value = Now.Date

        ' The grid is built before Auto_Size, so the resize deltas also apply to the filled grid.
        Fill_Card()
        Auto_Size()
    End Sub
    '==============================================================================
    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        ' Errors are ignored so that a move past the last row does not stop the key handling.
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits to the cell recorded when the overlay opened, not to wherever the
                ' grid cursor is now.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()

                ' CCell gives the next column to visit in this row, or -1 when the row is
                ' finished.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' At the end of a row the row is saved at once, then its date, code, name and
                    ' account Number are carried into shared globals.
                    SaveRec(DG.CurrentRow.Index)
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    tCode = DG.Item(1, DG.CurrentRow.Index).Value
                    tName = DG.Item(2, DG.CurrentRow.Index).Value
                    tCodeR = Val(DG.Item(14, DG.CurrentRow.Index).Value)
                    ' Moves to the next row, at the column CCell returns for -1.
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))

                    ' The next row is prefilled only if its date is empty, so existing rows are
                    ' never overwritten. Consecutive payments to the same account then need only
                    ' an invoice and an amount.
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        DG.Item(1, DG.CurrentRow.Index).Value = tCode
                        DG.Item(2, DG.CurrentRow.Index).Value = tName
                        DG.Item(14, DG.CurrentRow.Index).Value = tCodeR
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                ' Landing on the invoice column opens the stock picker straight away, filtered by
                ' the row's account.
                If DG.CurrentCell.ColumnIndex = 3 Then
                    Activation_FrmSL7(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
                End If

            ' Escape drops the edit without writing it back.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                ' Up and Down commit first, then replay the arrow key on the grid so the cursor
                ' moves one row.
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
    ''' Same commit and row-advance flow as Text1_KeyDown, but without the stock picker step and
    ''' without arrow-key handling.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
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
    ''' Same Enter and Escape handling as the combo, for the date picker.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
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
    '==============================================================================
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' Errors are ignored, so a key on a grid with no current cell does nothing.
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' bF2Edit is raised only for this call, so pEditGrid can tell F2 (113) from a
                ' typed q.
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
                    TDate.Value = CType(DG.Item(0, DG.CurrentRow.Index).Value, Date)
                End If
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Activation_FrmAL1(DG.Item(1, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmAL1("", DG.Item(2, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmSL7(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
                Read_SMoney(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 8 Then
                Read_MOfPay(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(8, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own Enter move, so the cursor moves only as
                ' CCell decides.
                e.SuppressKeyPress = True

                ' Same end-of-row save and prefill as Text1_KeyDown.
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
                    Activation_FrmSL7(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
                End If
                ' DoEvents lets the grid repaint after a save or picker before the next key is
                ' handled.
                Application.DoEvents()
            End If
        End If
    End Sub
    '==============================================================================
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Double-click uses the same column-to-editor mapping as F4.
        If DG.CurrentCell.ColumnIndex = 0 Then
            Activation_Item(3)
            If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = CType(DG.Item(0, DG.CurrentRow.Index).Value, Date)
            End If
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmAL1(DG.Item(1, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL1("", DG.Item(2, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmSL7(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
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
    '==============================================================================
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click anywhere on the grid while an overlay is open commits it to its recorded cell
        ' before the click is acted on.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    '==============================================================================
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Each typed character starts an edit on the current cell; pEditGrid ignores Enter and
        ' Escape.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    '==============================================================================
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the grid's base colours on every formatting pass; Color_DG copies this default
        ' colour for even invoice rows.
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '==============================================================================
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        ' Errors are ignored, so a failed account read still leaves the context menu shown.
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' The menu appears only for a row that has an account code.
        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu is shown before the account read; the read below fills shared values that
            ' the menu's actions can use.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            'Update Code A
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Each database type uses its own command and reader objects. Only the first
                ' matching row is read, and T_NumRec keeps its old value when nothing matches.
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CStr(DG.Item(1, DG.CurrentRow.Index).Value), "'", "''") & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then
                    T_NumRec = GDR.Item("Number")
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CStr(DG.Item(1, DG.CurrentRow.Index).Value), "'", "''") & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR.Item("Number")
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Replace(CStr(DG.Item(1, DG.CurrentRow.Index).Value), "'", "''") & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    T_NumRec = MyDR.Item("Number")
                End If
                MyDR.Close()
            End If
            'End Update Code A
            tCode = DG.Item(1, DG.CurrentRow.Index).Value
        End If
    End Sub
    '==============================================================================
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        ' Apostrophes cannot be typed into either editor; values sent into SQL strings also have
        ' their quotes doubled by SqlText.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Resets the shared account-card state (tCodeR, Is_Save(0), GSearch(0)), sets New_Edit(0) from
    ''' permission 2, and opens FrmANA1 modeless when Users_Check(10) is set, modal otherwise.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim ACard As FrmANA1 = New FrmANA1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) Then
            ACard.Show(Me)
        Else
            ACard.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAAA2, modeless when Users_Check(10) is set and modal otherwise.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim X As FrmAAA2 = New FrmAAA2
        If Users_Check(10) Then
            X.Show(Me)
        Else
            X.ShowDialog(Me)
        End If
    End Sub
End Class
