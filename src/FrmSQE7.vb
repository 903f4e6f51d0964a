Imports CrystalDecisions.CrystalReports.Engine
''' <summary>
''' Each filled row of DG pairs an account with one purchase document, and saving the row turns it
''' into one receipt or payment voucher. Columns as the code uses them: 0 voucher date, 1 account
''' code, 2 account name, 3 document NumInv, 4 SolNet, 5 amount to settle, 6 Money, 7 SolM rate, 8
''' payment method, 9 note for ACC_E, 10 document date, 11 paid status, 12 RMoney, 13 ACC_D voucher
''' Number (0 until the first save), 14 account Number, 15 Stock_L Number, 16 document type label,
''' 17 ceiling for column 5, 18 SP.
''' </summary>
Public Class FrmSQE7
    ''' <summary>
    ''' Voucher type chosen during a save. Load seeds it from tNoInv, and each saved row overwrites
    ''' it from column 16. If column 16 matches no case, the previous value stays and still decides
    ''' which branch is written. Color_DG declares a local of the same name that hides this field.
    ''' </summary>
    Dim SNoInv As String
    ''' <summary>
    ''' One DataSet is shared by every query in the form. Each caller clears it after reading, so
    ''' rows from one lookup do not show up in the next table read under the same name.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Send is reread from Users_Check(12) at the start of every save and decides whether balances
    ''' and payments are posted. Ok is set True by CmdExit just before it decides to close.
    ''' </summary>
    Dim Send, Ok As Boolean
    ''' <summary>
    ''' NumRec and NumB hold the voucher number and its sequence for the row being saved. i is
    ''' reused for dialog results, for CCell return values and as the argument Read_NumB_ACC_D
    ''' fills, so it never keeps a value between calls.
    ''' </summary>
    Dim NumRec, i, NumB As Integer
    ''' <summary>
    ''' True from the moment Activation_Item shows an overlay editor until PSetCellValue commits it
    ''' or Esc drops it. DG_CellClick relies on it to commit a pending edit when the user clicks
    ''' elsewhere.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' The cell an overlay editor was opened on, captured in Activation_Item. The commit writes
    ''' here even if DG's current cell has moved since, for example after a click on another cell.
    ''' </summary>
    Dim LastCol, LastRow As Integer
    ''' <summary>
    ''' Places the form near the top-left corner and sizes it from FrmMain. It then shifts the grid,
    ''' totals and buttons by the amount the form grew. For example, a form growing from 800 to 1200
    ''' wide gives OldWidth = 400, so DG widens by 400 and the totals and buttons move 400 to the
    ''' right.
    ''' </summary>
    Private Sub Auto_Size()
        ' Any step that fails is skipped and the remaining moves still run.
        On Error Resume Next

        Me.Top = 20
        Me.Left = 20
        Dim OldWidth As Integer = Me.Width
        Dim OldLocation As Integer = Me.Height

        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        ' From here on, both variables hold the growth (new minus old), not the old sizes.
        OldLocation = Me.Height - OldLocation
        OldWidth = Me.Width - OldWidth

        DG.Width = DG.Width + OldWidth
        DG.Height = DG.Height + OldLocation

        ' The totals and buttons keep their distance from the bottom and right edges. CmdExit only
        ' moves down, so it keeps its horizontal place.
        TotalIn.Top = TotalIn.Top + OldLocation
        TotalOut.Top = TotalOut.Top + OldLocation

        TotalIn.Left = TotalIn.Left + OldWidth
        TotalOut.Left = TotalOut.Left + OldWidth

        CmdPrint.Top = CmdPrint.Top + OldLocation
        CmdNew.Top = CmdNew.Top + OldLocation
        CmdExit.Top = CmdExit.Top + OldLocation

        CmdPrint.Left = CmdPrint.Left + OldWidth
        CmdNew.Left = CmdNew.Left + OldWidth


    End Sub
    ''' <summary>
    ''' Recolours only DG's current row, based on the document type label in column 16. Callers must
    ''' have already made the row being filled the current row.
    ''' </summary>
    Private Sub Color_DG()
        Dim SNoInv As Object
        SNoInv = DG.Item(16, DG.CurrentCell.RowIndex).Value

        Select Case SNoInv
            Case "فاتورة شراء", "فاتورة مصروف"
                ' Invoice rows alternate by index parity. Even rows take DG's default back colour,
                ' which DG_CellFormatting sets to light pink, and odd rows turn white.
                If DG.CurrentRow.Index Mod 2 = 0 Then
                    DG.CurrentRow.DefaultCellStyle.BackColor = DG.DefaultCellStyle.BackColor
                Else
                    DG.CurrentRow.DefaultCellStyle.BackColor = Color.White
                End If
            ' A return row is painted red across the whole row, whatever its index. Rows with any
            ' other label keep their present colour.
            Case "مرتجع شراء"
                DG.CurrentRow.DefaultCellStyle.BackColor = Color.Red
        End Select

    End Sub
    ''' <summary>
    ''' Column 9 fills whatever width is left after the fixed widths. Columns past 11 are not
    ''' touched here and keep their own widths.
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
    ''' Empties DG and rebuilds it as a blank sheet of 100 rows.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim X As Integer
        With DG
            ' Each pass removes whatever is at index 0, because removing a row shifts the rest up.
            ' With 3 rows, X runs 0 to 2 and index 0 is removed three times.
            For X = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next
            ' Adding rows this way resets the layout, so the column widths are applied again right
            ' after.
            .RowCount = .RowCount + 100
            DG_Size()
        End With

    End Sub
    ''' <summary>
    ''' Turns text typed or picked in a cell into row data. The column decides whether it is a
    ''' lookup, a check or a plain copy.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' The account code is matched anywhere inside Code. Exactly one hit is accepted. Zero
            ' hits or several hits open the account picker, with the typed text as the code
            ' filter.
            If Col = 1 And Not TextValue = "" Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' A single match flagged NoName is refused as a main account, and nothing is
                    ' written to the row.
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        ' Column 14 keeps the account's Number, which saving later writes as
                        ' NumCode and passes to Ins_To_Pay.
                        .Item(14, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                    End If
                Else
                    DS.Clear()
                    Activation_FrmAL1(TextValue, "", Row)
                End If
                DS.Clear()

            ElseIf Col = 2 And Not TextValue = "" Then
                ' The same rules apply to a name search. Several or no matches send the typed name
                ' to the picker instead of the code.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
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

            ElseIf Col = 3 And Not TextValue = "" Then
                ' Only documents still owing match, that is, rows where the paid amount SolD is
                ' below SolNet. A fully paid document can never be found here.
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%' And [SolD] < [SolNet]", "Stock_L", DS)
                If DS.Tables("Stock_L").Rows.Count = 1 Then
                    .Item(1, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Code").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Name").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
                    .Item(4, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString
                    ' The amount to settle is what is still open. For SolNet 1000 and SolD 400,
                    ' column 5 becomes 600, rounded to Users_Digits places.
                    .Item(5, Row).Value = Math.Round(Val(DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString) - Val(DS.Tables("Stock_L").Rows(0).Item("SolD").ToString), Users_Digits)
                    .Item(6, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Money").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
                    ' A new line starts as a cash payment marked Full Paid. Editing column 5 later
                    ' may change the status.
                    .Item(8, Row).Value = "Cash"
                    .Item(10, Row).Value = Format(CDate(DS.Tables("Stock_L").Rows(0).Item("Date").ToString), "dd/MM/yyyy")
                    .Item(11, Row).Value = "Full Paid"
                    .Item(12, Row).Value = DS.Tables("Stock_L").Rows(0).Item("RMoney").ToString
                    .Item(14, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NumCode").ToString
                    .Item(15, Row).Value = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                    .Item(16, Row).Value = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
                    ' Column 17 freezes the starting open amount. PSetCellValue will not let
                    ' column 5 be raised above it.
                    .Item(17, Row).Value = .Item(5, Row).Value
                    .Item(18, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SP").ToString
                    ' Totals are refreshed first, and only then is the row recoloured by its new
                    ' type label.
                    SumNumbers()
                    Color_DG()
                Else
                    DS.Clear()
                    ' With zero or several matches, the document picker opens, filtered by the
                    ' row's current code and name and the typed number.
                    Activation_FrmSL7(.Item(1, Row).Value, .Item(2, Row).Value, TextValue, Row)
                End If
                DS.Clear()

            ElseIf Col = 6 And Not TextValue = "" Then
                ' Currencies must match Money exactly. When several rows match, the first one is
                ' used, and when none match the row keeps its old values.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    .Item(12, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    SumNumbers()
                End If
                DS.Clear()

            ElseIf Col = 8 And Not TextValue = "" Then

                ' Only the three known methods are accepted, and anything else is silently
                ' ignored. The leading space in " Cheques" must stay, because both save routines
                ' match that exact text.
                If TextValue = " Cheques" Or TextValue = "Cash" Or TextValue = "Bank" Then .Item(8, Row).Value = TextValue

            Else
                ' Columns with no special rule, such as the notes in 9 and 11, take the text as it
                ' was typed.
                .Item(Col, Row).Value = TextValue

            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever overlay editor is visible to the cell at Col/Row and then hides it. Text1
    ''' edits of columns 5 and 7 are checked here, and every other value goes through Check_Wafa.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                ' A new amount is accepted only if, once converted with the rate in column 7, it
                ' does not go over the ceiling in column 17.
                If Col = 5 Then
                    ' A missing rate becomes 1, so the product or quotient below is never zero and
                    ' never a division by zero.
                    If Val(.Item(7, Row).Value) = 0 Then .Item(7, Row).Value = 1
                    ' Users_Check(33) picks multiplying or dividing by the rate. SumNumbers makes
                    ' the same choice.
                    If Users_Check(33) Then
                        ' Example: an entry of 300 at rate 2 gives 600. If column 17 holds 600,
                        ' the entry is accepted, and because 300 × 2 equals 600 the status is Full
                        ' Paid.
                        If Math.Round(Val(Text1.Text) * Val(.Item(7, Row).Value), Users_Digits) <= Val(.Item(17, Row).Value) Then
                            .Item(Col, Row).Value = Val(Text1.Text)
                            If Math.Round(Val(.Item(5, Row).Value) * Val(.Item(7, Row).Value), Users_Digits) = Val(.Item(17, Row).Value) Then
                                .Item(11, Row).Value = "Full Paid"
                            Else
                                .Item(11, Row).Value = "Partly Paid"
                            End If
                        End If
                    Else
                        ' Example: an entry of 300 at rate 2 gives 150, which is within a ceiling
                        ' of 600. It is accepted, but 150 is not 600, so the status becomes Partly
                        ' Paid.
                        If Math.Round(Val(Text1.Text) / Val(.Item(7, Row).Value), Users_Digits) <= Val(.Item(17, Row).Value) Then
                            .Item(Col, Row).Value = Val(Text1.Text)
                            If Math.Round(Val(.Item(5, Row).Value) / Val(.Item(7, Row).Value), Users_Digits) = Val(.Item(17, Row).Value) Then
                                .Item(11, Row).Value = "Full Paid"
                            Else
                                .Item(11, Row).Value = "Partly Paid"
                            End If
                        End If
                    End If
                    ' Totals are recomputed even when the entry was refused, since the row may
                    ' have just received a rate of 1.
                    SumNumbers()

                ElseIf Col = 7 Then
                    ' A rate is taken only when a currency is present and the typed rate is not
                    ' zero. Otherwise the old rate stays.
                    If .Item(6, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        SumNumbers()
                    End If
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If

                ' The editor closes whether or not the value was accepted, so a refused entry is
                ' simply dropped.
                Text1.Visible = False

            ElseIf TDate.Visible Then
                ' Dates are stored as dd/MM/yyyy text. The save routines read this back with
                ' CDate.
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                TDate.Visible = False

            ElseIf ACombo1.Visible Then
                ' Combo values for columns 6 and 8 go through Check_Wafa, where currency lookup
                ' and method checks apply.
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False

            End If

        End With
        ' Clearing the flag stops DG_CellClick from committing the same edit a second time.
        bDoNotEdit = False
    End Sub
    ''' <summary>
    ''' Opens an overlay editor over DG's current cell: 1 is the combo, 2 is the text box, 3 is the
    ''' date picker. Each editor is sized and coloured like the cell and placed at the cell's
    ''' rectangle offset by DG's own position.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        ' The flag and the cell coordinates are captured before the editor appears, so any later
        ' commit targets this cell.
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        If A = 1 Then
            Dim rect As Rectangle = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)

            ' The combo's length limit depends on the column: 25 for currency and 20 for payment
            ' method.
            If LastCol = 6 Then
                ACombo1.MaxLength = 25
            ElseIf LastCol = 8 Then
                ACombo1.MaxLength = 20
            End If

            ACombo1.Size = DG.CurrentCell.Size
            ACombo1.Left = rect.Left + DG.Left
            ACombo1.Top = rect.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor

            ACombo1.Visible = True
            ACombo1.Focus()

        ElseIf A = 2 Then
            Dim rect As Rectangle = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)

            ' Text length limits by column: code 9, name 50, document number 15, notes (9 and 11)
            ' 255, and 12 for numeric columns.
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
            Text1.Left = rect.Left + DG.Left
            Text1.Top = rect.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor

            Text1.Visible = True
            Text1.Focus()

        ElseIf A = 3 Then
            Dim rect As Rectangle = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)

            TDate.Size = DG.CurrentCell.Size
            TDate.Left = rect.Left + DG.Left
            TDate.Top = rect.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor

            TDate.Visible = True
            TDate.Focus()

        End If

    End Sub
    ''' <summary>
    ''' Opens the account picker, but only if Users_CheckL(1) allows it. The filter goes through the
    ''' shared tCode/tName before ShowDialog.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        With DG

            If Users_CheckL(1) Then
                Dim MyF5 As New FrmALE1

                tCode = ttCode
                tName = ttName
                i = MyF5.ShowDialog(Me)

                ' On Yes or OK, the picker's selected row columns 1, 2 and 0 become the row's
                ' code, name and account Number (column 14). Any other result leaves the row
                ' unchanged.
                If i = vbYes Or i = vbOK Then
                    .Item(1, Row).Value = MyF5.DG.Item(1, MyF5.DG.CurrentRow.Index).Value
                    .Item(2, Row).Value = MyF5.DG.Item(2, MyF5.DG.CurrentRow.Index).Value
                    .Item(14, Row).Value = MyF5.DG.Item(0, MyF5.DG.CurrentRow.Index).Value
                End If
                ' The dialog is disposed whatever result it returned.
                MyF5.Dispose()

            End If
        End With
    End Sub
    ''' <summary>
    ''' Opens the document picker with no permission check. Its filter goes through shared globals
    ''' set just before ShowDialog: code, name, cleared tGroup and tCodeR, and the document number
    ''' in gStr.
    ''' </summary>
    Private Sub Activation_FrmSL7(ByVal ttCode As String, ByVal ttName As String, ByVal ttNumInv As String, ByVal Row As Integer)
        On Error Resume Next
        With DG

            Dim MyF21 As New FrmSLE7

            tCode = ttCode
            tName = ttName
            tGroup = ""
            tCodeR = ""
            gStr = ttNumInv
            i = MyF21.ShowDialog(Me)
            If i = vbYes Or i = vbOK Then
                ' Column 0 of the picker's selected row is taken as the Stock_L Number, and the
                ' full record is reread so the row gets the same fields a direct column 3 match
                ' fills.
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & MyF21.DG.Item(0, MyF21.DG.CurrentRow.Index).Value, "Stock_L", DS)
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
                .Item(17, Row).Value = .Item(5, Row).Value ' لكل السطر
                .Item(18, Row).Value = DS.Tables("Stock_L").Rows(0).Item("SP").ToString
                DS.Clear()
                SumNumbers()
                Color_DG()
                ' The cursor moves two columns right of where it was. From column 3 that lands on
                ' column 5, the amount, ready for editing.
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(DG.CurrentCell.ColumnIndex + 2)

            End If
            MyF21.Dispose()

        End With
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Turns a key on DG into opening the right overlay editor. DG_KeyPress sends typed characters
    ''' here, and DG_KeyDown sends F2.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Columns 4 and 10 hold document data and can never be edited from the keyboard.
        If Col = 4 Or Col = 10 Then Exit Sub

        ' Enter and Esc are ignored here. Enter is handled in DG_KeyDown.
        If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then

            ' F2 opens the editor with the cell's current value kept.
            If Asc(KeyCode) = 113 And bF2Edit Then

                If Col = 0 Then
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        ' An empty date cell starts at SDate, which load sets to today.
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = CDate(DG.Item(Col, Row).Value)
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
                ' {End} places the caret after the existing text. The date picker is left as it
                ' is.
                If Not Col = 0 Then SendKeys.Send("{End}")
            Else
                ' For a typed character, the editor opens empty and the key is sent again with
                ' SendKeys, so it becomes the first character in the editor. Typing 5 on column 5,
                ' for example, opens Text1 blank and then sends 5 into it.
                If Col = 0 Then
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = CDate(DG.Item(Col, Row).Value)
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
    ''' Resets the form to an empty sheet. Send goes false, permissions are applied, 100 blank rows
    ''' are built, and then totals are recomputed, which gives zero because every row is empty.
    ''' </summary>
    Private Sub Fill_Card()
        Send = False
        Majed()
        Ref()
        SumNumbers()
    End Sub
    ''' <summary>
    ''' Saves one row as an ACC_D voucher with a single ACC_E line. When Send is on, it also posts
    ''' balances and payments, and finally marks the Stock_L document. S_Save repeats these steps
    ''' for every row.
    ''' </summary>
    Private Sub SaveRec(ByVal Row As Integer)
        On Error Resume Next

        Send = Users_Check(12)

        Dim CdNo As String = ""
        Dim TString, ACC_H2 As String
        Dim Str1 As String = ""
        Dim CdNum As Integer
        Me.Cursor = Cursors.WaitCursor
        ' Opened here and closed at the end. Because of On Error Resume Next, the close still runs
        ' after a failed step.
        Open_Net()

        With DG

            ' Caculation Numbers
            NumRec = Val(.Item(13, Row).Value)
            ' This runs on every call with the row's stored voucher number, before the check for a
            ' filled row.
            RemoveMasterVouchersBalance(NumRec)
            ' Stock_D rows tied to this voucher number through UPrice, with NumInv 0 and an empty
            ' CodeA, are deleted before the voucher is rewritten.
            Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & NumRec)

            ' A row needs both an account code and a document number. Otherwise nothing past the
            ' clean-up above is written.
            If .Item(1, Row).Value <> "" And .Item(3, Row).Value <> "" Then
                If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Format(SDate.Value, "dd/MM/yyyy")
                TDate.Value = CDate(.Item(0, Row).Value)
                ' ACC_H2 is the date in S_Date format for SQL. Column 0 stays in display format.
                ACC_H2 = Format(TDate.Value, S_Date)

                ' The payment method picks the counter account from the user's settings. A method
                ' that matches no case leaves CdNo and Str1 empty.
                Select Case .Item(8, Row).Value
                    Case " Cheques"
                        CdNo = Users_Code11
                        Str1 = Users_Name11
                    Case "Cash"
                        CdNo = Users_Code1
                        Str1 = Users_Name1
                    Case "Bank"
                        CdNo = Users_Text05
                        Str1 = Users_Text06
                End Select

                ' The two invoice labels give a payment voucher, and the return label gives a
                ' receipt voucher.
                Select Case .Item(16, Row).Value

                    Case "فاتورة شراء", "فاتورة مصروف"
                        SNoInv = "إيصال دفع"
                    Case "مرتجع شراء"
                        SNoInv = "إيصال قبض"

                End Select

                ' The NoName literal differs by database: SQL Server gets the quoted text 'False',
                ' while the others get a bare False.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CdNo, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CdNo, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
                End If

                ' CdNum is 0 when the counter account is missing or is a main account.
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    CdNum = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Else
                    CdNum = 0
                End If
                DS.Tables("ACC_A").Clear()

                ' A zero in column 13 means the row was never saved. The next sequence number is
                ' read through i, an empty ACC_D record is created, and its number is kept in
                ' column 13 so later saves update this same voucher.
                If NumRec = 0 Then
                    Read_NumB_ACC_D(SNoInv, i)
                    NumB = i
                    NumRec = Add_Rec_Empty(12, "ACC_D")
                    .Item(13, Row).Value = NumRec
                Else
                    NumB = Voucher_NumB(NumRec)
                End If

                ' Picks the posted or unposted label. To_English gives the text stored in SSendE.
                If Send Then
                    TString = "مرحل"
                Else
                    TString = "غير مرحل"
                End If

                ' A receipt debits the amount: Maden and Betwen both take column 5. For an amount
                ' of 600, Maden = 600 and Betwen = 600.
                If SNoInv = "إيصال قبض" Then

                    Data_UpDate("ACC_D", "[NoInv] = 'إيصال قبض', [NoInvE] = 'Receipt Voucher', [NumB] = " & NumB & ", " & _
                                "[Code] = 2, " & _
                                "[Date] = '" & ACC_H2 & "', " & _
                                "[NumRec] = '" & NumB & "', " & _
                                "[Maden] = " & Val(.Item(5, Row).Value) & ", " & _
                                "[Daen] = 0, " & _
                                "[Betwen] = " & Val(.Item(5, Row).Value) & ", " & _
                                "[Money] = '" & Replace(.Item(6, Row).Value, "'", "''") & "', " & _
                                "[RMoney] = '" & Replace(.Item(12, Row).Value, "'", "''") & "', " & _
                                "[SolM] = " & Val(.Item(7, Row).Value) & ", " & _
                                "[CodeD] = '" & Replace(CdNo, "'", "''") & "', " & _
                                "[NameD] = '" & Replace(Str1, "'", "''") & "', " & _
                                "[NumCodeD] = " & CdNum & ", " & _
                                "[Note] = '" & Replace(.Item(11, Row).Value, "'", "''") & "', " & _
                                "[SP] = " & Change_To_String(.Item(18, Row).Value) & ", " & _
                                "[Send] = " & Change_To_String(Send) & ", " & _
                                "[SSend] = '" & TString & "', " & _
                                "[SSendE] = '" & To_English(TString) & "', " & _
                                "[UserName] = '" & Replace(Users_UserName, "'", "''") & "', " & _
                                "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

                    ' TString is reused here as the SNumInv label of the detail line.
                    TString = "Purchases Inv."
                    ' Maden is listed before Daen, and the values are 0 then the amount, so the
                    ' ACC_E line carries the amount as Daen, the opposite side to the voucher
                    ' header.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                NumRec & ", 1, '" & Replace(.Item(6, Row).Value, "'", "''") & "', '" & Replace(.Item(12, Row).Value, "'", "''") & "', " & Val(.Item(7, Row).Value) & ", " & Val(.Item(14, Row).Value) & ", '" & Replace(.Item(1, Row).Value, "'", "''") & "', '" & Replace(.Item(2, Row).Value, "'", "''") & "', 0, " & Val(.Item(5, Row).Value) & ", '" & Replace(.Item(9, Row).Value, "'", "''") & "', " & Change_To_String(False) & ", '" & TString & "', 0, '" & Replace(.Item(3, Row).Value, "'", "''") & "', " & Val(.Item(15, Row).Value) & ", 3, 0, '', '', '" & ACC_H2 & "'")

                ElseIf SNoInv = "إيصال دفع" Then

                    ' A payment credits the amount and stores Betwen negative. For 600, Daen = 600
                    ' and Betwen = -600.
                    Data_UpDate("ACC_D", "[NoInv] = 'إيصال دفع', [NoInvE] = 'Payment Voucher', [NumB] = " & NumB & ", " & _
                                "[Code] = 2, " & _
                                "[Date] = '" & ACC_H2 & "', " & _
                                "[NumRec] = '" & NumB & "', " & _
                                "[Daen] = " & Val(.Item(5, Row).Value) & ", " & _
                                "[Maden] = 0, " & _
                                "[Betwen] = " & -Val(.Item(5, Row).Value) & ", " & _
                                "[Money] = '" & Replace(.Item(6, Row).Value, "'", "''") & "', " & _
                                "[RMoney] = '" & Replace(.Item(12, Row).Value, "'", "''") & "', " & _
                                "[SolM] = " & Val(.Item(7, Row).Value) & ", " & _
                                "[CodeD] = '" & Replace(CdNo, "'", "''") & "', " & _
                                "[NameD] = '" & Replace(Str1, "'", "''") & "', " & _
                                "[NumCodeD] = " & CdNum & ", " & _
                                "[Note] = '" & Replace(.Item(11, Row).Value, "'", "''") & "', " & _
                                "[SP] = " & Change_To_String(.Item(18, Row).Value) & ", " & _
                                "[Send] = " & Change_To_String(Send) & ", " & _
                                "[SSend] = '" & TString & "', " & _
                                "[SSendE] = '" & To_English(TString) & "', " & _
                                "[UserName] = '" & Replace(Users_UserName, "'", "''") & "', " & _
                                "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

                    TString = "Purchases Inv."
                    ' Here Daen is listed first, so the same value order puts the amount in Maden,
                    ' again the opposite side to the header.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                NumRec & ", 1, '" & Replace(.Item(6, Row).Value, "'", "''") & "', '" & Replace(.Item(12, Row).Value, "'", "''") & "', " & Val(.Item(7, Row).Value) & ", " & Val(.Item(14, Row).Value) & ", '" & Replace(.Item(1, Row).Value, "'", "''") & "', '" & Replace(.Item(2, Row).Value, "'", "''") & "', 0, " & Val(.Item(5, Row).Value) & ", '" & Replace(.Item(9, Row).Value, "'", "''") & "', " & Change_To_String(False) & ", '" & TString & "', 0, '" & Replace(.Item(3, Row).Value, "'", "''") & "', " & Val(.Item(15, Row).Value) & ", 3, 0, '', '', '" & ACC_H2 & "'")
                End If

                ' Posting runs Make_HR twice with opposite flags, once for the counter account
                ' CdNo and once for the row's account. Only the second result is checked: a
                ' negative value shows the credit-limit warning but does not stop the save.
                If Send Then
                    If SNoInv = "إيصال قبض" Then
                        Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, CdNo, NumRec, TDate.Value)
                        If Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, .Item(1, Row).Value, NumRec, TDate.Value) < 0 Then
                            MsgBox("The account " & .Item(1, Row).Value & " - " & .Item(2, Row).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                        End If
                        ' Ins_To_Pay gets the document's Stock_L Number from column 15 with type
                        ' 3. The flag is True for a receipt and False for a payment.
                        Ins_To_Pay(Val(.Item(5, Row).Value), 3, Val(.Item(15, Row).Value), True, Val(.Item(7, Row).Value), NumRec, ACC_H2, .Item(1, Row).Value, .Item(2, Row).Value, Val(.Item(14, Row).Value))
                    ElseIf SNoInv = "إيصال دفع" Then
                        Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, False, CdNo, NumRec, TDate.Value)
                        If Make_HR(Val(.Item(5, Row).Value), Val(.Item(7, Row).Value), .Item(6, Row).Value, True, .Item(1, Row).Value, NumRec, TDate.Value) < 0 Then
                            MsgBox("The account " & .Item(1, Row).Value & " - " & .Item(2, Row).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                        End If
                        Ins_To_Pay(Val(.Item(5, Row).Value), 3, Val(.Item(15, Row).Value), False, Val(.Item(7, Row).Value), NumRec, ACC_H2, .Item(1, Row).Value, .Item(2, Row).Value, Val(.Item(14, Row).Value))
                    End If
                End If

                ' The Stock_L document records the chosen payment method in CCode and gets Audit
                ' set true.
                Data_UpDate("Stock_L", "[CCode] = '" & Replace(.Item(8, Row).Value, "'", "''") & "', " & _
                                       "[Audit] = " & Change_To_String(True), " Where [Number] = " & Val(.Item(15, Row).Value))
                ' Is_Save(19) is set only after a filled row was written.
                Is_Save(19) = True
            End If

        End With


        Close_Net()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The same steps as SaveRec, looped over every DG row. Empty rows only go through the opening
    ''' clean-up steps.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Send = Users_Check(12)

        Dim CdNo As String = ""
        Dim TString, ACC_H2 As String
        Dim Str1 As String = ""
        Dim CdNum As Integer
        Dim ii As Integer
        Me.Cursor = Cursors.WaitCursor
        Open_Net()

        With DG

            ' Caculation Numbers
            For ii = 0 To .RowCount - 1


                ' Each row brings its own stored voucher number, with 0 for a row never saved.
                NumRec = Val(.Item(13, ii).Value)
                RemoveMasterVouchersBalance(NumRec)
                Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & NumRec)

                If .Item(1, ii).Value <> "" And .Item(3, ii).Value <> "" Then
                    If .Item(0, ii).Value = "" Then .Item(0, ii).Value = Format(SDate.Value, "dd/MM/yyyy")
                    TDate.Value = CDate(.Item(0, ii).Value)
                    ACC_H2 = Format(TDate.Value, S_Date)

                    Select Case .Item(8, ii).Value
                        Case " Cheques"
                            CdNo = Users_Code11
                            Str1 = Users_Name11
                        Case "Cash"
                            CdNo = Users_Code1
                            Str1 = Users_Name1
                        Case "Bank"
                            CdNo = Users_Text05
                            Str1 = Users_Text06
                        ' CdNo and Str1 persist across loop passes, so they are reset here.
                        ' Without this, an unknown method would reuse the previous row's counter
                        ' account.
                        Case Else
                            CdNo = ""
                            Str1 = ""
                    End Select

                    ' SNoInv is not reset, so a row whose label matches neither case inherits the
                    ' previous row's voucher type.
                    Select Case .Item(16, ii).Value

                        Case "فاتورة شراء", "فاتورة مصروف"
                            SNoInv = "إيصال دفع"
                        Case "مرتجع شراء"
                            SNoInv = "إيصال قبض"

                    End Select

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CdNo, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CdNo, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
                    End If

                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        CdNum = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                    Else
                        CdNum = 0
                    End If
                    DS.Tables("ACC_A").Clear()

                    ' A new voucher's number goes into column 13 at once, so a later SaveRec on
                    ' the same row updates it instead of creating another.
                    If NumRec = 0 Then
                        Read_NumB_ACC_D(SNoInv, i)
                        NumB = i
                        NumRec = Add_Rec_Empty(12, "ACC_D")
                        .Item(13, ii).Value = NumRec
                    Else
                        NumB = Voucher_NumB(NumRec)
                    End If

                    If Send Then
                        TString = "مرحل"
                    Else
                        TString = "غير مرحل"
                    End If

                    If SNoInv = "إيصال قبض" Then

                        Data_UpDate("ACC_D", "[NoInv] = 'إيصال قبض', [NoInvE] = 'Receipt Voucher', [NumB] = " & NumB & ", " & _
                                    "[Code] = 2, " & _
                                    "[Date] = '" & ACC_H2 & "', " & _
                                    "[NumRec] = '" & NumB & "', " & _
                                    "[Maden] = " & Val(.Item(5, ii).Value) & ", " & _
                                    "[Daen] = 0, " & _
                                    "[Betwen] = " & Val(.Item(5, ii).Value) & ", " & _
                                    "[Money] = '" & Replace(.Item(6, ii).Value, "'", "''") & "', " & _
                                    "[RMoney] = '" & Replace(.Item(12, ii).Value, "'", "''") & "', " & _
                                    "[SolM] = " & Val(.Item(7, ii).Value) & ", " & _
                                    "[CodeD] = '" & Replace(CdNo, "'", "''") & "', " & _
                                    "[NameD] = '" & Replace(Str1, "'", "''") & "', " & _
                                    "[NumCodeD] = " & CdNum & ", " & _
                                    "[Note] = '" & Replace(.Item(11, ii).Value, "'", "''") & "', " & _
                                    "[SP] = " & Change_To_String(.Item(18, ii).Value) & ", " & _
                                    "[Send] = " & Change_To_String(Send) & ", " & _
                                    "[SSend] = '" & TString & "', " & _
                                    "[SSendE] = '" & To_English(TString) & "', " & _
                                    "[UserName] = '" & Replace(Users_UserName, "'", "''") & "', " & _
                                    "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

                        TString = "Purchases Inv."
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                    NumRec & ", 1, '" & Replace(.Item(6, ii).Value, "'", "''") & "', '" & Replace(.Item(12, ii).Value, "'", "''") & "', " & Val(.Item(7, ii).Value) & ", " & Val(.Item(14, ii).Value) & ", '" & Replace(.Item(1, ii).Value, "'", "''") & "', '" & Replace(.Item(2, ii).Value, "'", "''") & "', 0, " & Val(.Item(5, ii).Value) & ", '" & Replace(.Item(9, ii).Value, "'", "''") & "', " & Change_To_String(False) & ", '" & TString & "', 0, '" & Replace(.Item(3, ii).Value, "'", "''") & "', " & Val(.Item(15, ii).Value) & ", 3, 0, '', '', '" & ACC_H2 & "'")

                    ElseIf SNoInv = "إيصال دفع" Then

                        Data_UpDate("ACC_D", "[NoInv] = 'إيصال دفع', [NoInvE] = 'Payment Voucher', [NumB] = " & NumB & ", " & _
                                    "[Code] = 2, " & _
                                    "[Date] = '" & ACC_H2 & "', " & _
                                    "[NumRec] = '" & NumB & "', " & _
                                    "[Daen] = " & Val(.Item(5, ii).Value) & ", " & _
                                    "[Maden] = 0, " & _
                                    "[Betwen] = " & -Val(.Item(5, ii).Value) & ", " & _
                                    "[Money] = '" & Replace(.Item(6, ii).Value, "'", "''") & "', " & _
                                    "[RMoney] = '" & Replace(.Item(12, ii).Value, "'", "''") & "', " & _
                                    "[SolM] = " & Val(.Item(7, ii).Value) & ", " & _
                                    "[CodeD] = '" & Replace(CdNo, "'", "''") & "', " & _
                                    "[NameD] = '" & Replace(Str1, "'", "''") & "', " & _
                                    "[NumCodeD] = " & CdNum & ", " & _
                                    "[Note] = '" & Replace(.Item(11, ii).Value, "'", "''") & "', " & _
                                    "[SP] = " & Change_To_String(.Item(18, ii).Value) & ", " & _
                                    "[Send] = " & Change_To_String(Send) & ", " & _
                                    "[SSend] = '" & TString & "', " & _
                                    "[SSendE] = '" & To_English(TString) & "', " & _
                                    "[UserName] = '" & Replace(Users_UserName, "'", "''") & "', " & _
                                    "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

                        TString = "Purchases Inv."
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                    NumRec & ", 1, '" & Replace(.Item(6, ii).Value, "'", "''") & "', '" & Replace(.Item(12, ii).Value, "'", "''") & "', " & Val(.Item(7, ii).Value) & ", " & Val(.Item(14, ii).Value) & ", '" & Replace(.Item(1, ii).Value, "'", "''") & "', '" & Replace(.Item(2, ii).Value, "'", "''") & "', 0, " & Val(.Item(5, ii).Value) & ", '" & Replace(.Item(9, ii).Value, "'", "''") & "', " & Change_To_String(False) & ", '" & TString & "', 0, '" & Replace(.Item(3, ii).Value, "'", "''") & "', " & Val(.Item(15, ii).Value) & ", 3, 0, '', '', '" & ACC_H2 & "'")
                    End If

                    If Send Then
                        If SNoInv = "إيصال قبض" Then
                            Make_HR(Val(.Item(5, ii).Value), Val(.Item(7, ii).Value), .Item(6, ii).Value, True, CdNo, NumRec, TDate.Value)
                            If Make_HR(Val(.Item(5, ii).Value), Val(.Item(7, ii).Value), .Item(6, ii).Value, False, .Item(1, ii).Value, NumRec, TDate.Value) < 0 Then
                                MsgBox("The account " & .Item(1, ii).Value & " - " & .Item(2, ii).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                            End If
                            Ins_To_Pay(Val(.Item(5, ii).Value), 3, Val(.Item(15, ii).Value), True, Val(.Item(7, ii).Value), NumRec, ACC_H2, .Item(1, ii).Value, .Item(2, ii).Value, Val(.Item(14, ii).Value))
                        ElseIf SNoInv = "إيصال دفع" Then
                            Make_HR(Val(.Item(5, ii).Value), Val(.Item(7, ii).Value), .Item(6, ii).Value, False, CdNo, NumRec, TDate.Value)
                            If Make_HR(Val(.Item(5, ii).Value), Val(.Item(7, ii).Value), .Item(6, ii).Value, True, .Item(1, ii).Value, NumRec, TDate.Value) < 0 Then
                                MsgBox("The account " & .Item(1, ii).Value & " - " & .Item(2, ii).Value & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
                            End If
                            Ins_To_Pay(Val(.Item(5, ii).Value), 3, Val(.Item(15, ii).Value), False, Val(.Item(7, ii).Value), NumRec, ACC_H2, .Item(1, ii).Value, .Item(2, ii).Value, Val(.Item(14, ii).Value))
                        End If
                    End If

                    Data_UpDate("Stock_L", "[CCode] = '" & Replace(.Item(8, ii).Value, "'", "''") & "', " & _
                                           "[Audit] = " & Change_To_String(True), " Where [Number] = " & Val(.Item(15, ii).Value))
                    Is_Save(19) = True
                End If

            Next ii
        End With

        Close_Net()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Enables the New and Print buttons and the EditAC and MoveAC menu items from Users_CheckL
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
    ''' Recomputes both totals from the filled rows. Invoice rows add to TotalOut and return rows
    ''' add to TotalIn, each converted with the row's rate. It also numbers every row header.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim X As Integer
        Dim Y As Double = 0

        TotalOut.Text = 0
        TotalIn.Text = 0

        With DG
            ' With no rows, both totals stay at the 0 set above.
            If Not .RowCount > 0 Then Exit Sub
            For X = 0 To .RowCount - 1
                If .Item(1, X).Value <> "" Then
                    Y = Val(.Item(7, X).Value)
                    ' A row with no rate gets the user's default currency, rate and RMoney written
                    ' into it, so a later save stores those values too.
                    If Y = 0 Then
                        Y = Users_SolM1
                        .Item(6, X).Value = Users_Money1
                        .Item(7, X).Value = Users_SolM1
                        .Item(12, X).Value = Users_RmzMoney1
                    End If


                    Select Case .Item(16, X).Value

                        Case "فاتورة شراء", "فاتورة مصروف"
                            If Users_Check(33) Then
                                ' Example: column 5 of 600 at rate 2 adds 1200 when
                                ' Users_Check(33) is on, and 300 when it is off.
                                TotalOut.Text = Val(TotalOut.Text) + Val(.Item(5, X).Value) * Y
                            Else
                                TotalOut.Text = Val(TotalOut.Text) + Val(.Item(5, X).Value) / Y
                            End If

                        Case "مرتجع شراء"
                            If Users_Check(33) Then
                                TotalIn.Text = Val(TotalIn.Text) + Val(.Item(5, X).Value) * Y
                            Else
                                TotalIn.Text = Val(TotalIn.Text) + Val(.Item(5, X).Value) / Y
                            End If

                    End Select

                End If
                ' Every row is numbered from 1, including empty rows.
                .Rows(X).HeaderCell.Value = (X + 1).ToString
            Next X
            ' Rounding to Users_Digits happens once, after the sums, not per row.
            TotalIn.Text = Math.Round(Val(TotalIn.Text), Users_Digits)
            TotalOut.Text = Math.Round(Val(TotalOut.Text), Users_Digits)
        End With
    End Sub
    ''' <summary>
    ''' Prints only the rows that have been saved, meaning column 13 is not zero. Two OR'd filters
    ''' are built: gStr on the Stock_L Number from column 15 and gStr1 on the voucher Number from
    ''' column 13. Saved rows with 5/21 and 9/30 give " Where Number = 21 OR Number = 30" and "
    ''' Where Number = 5 OR Number = 9".
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim RecC As Integer
        gStr = ""
        gStr1 = ""

        For RecC = 0 To DG.RowCount - 1
            If Not Val(DG.Item(13, RecC).Value) = 0 Then
                If gStr = "" Then
                    gStr = " Where Number = " & Val(DG.Item(15, RecC).Value)
                    gStr1 = " Where Number = " & Val(DG.Item(13, RecC).Value)
                Else
                    gStr = gStr & " OR Number = " & Val(DG.Item(15, RecC).Value)
                    gStr1 = gStr1 & " OR Number = " & Val(DG.Item(13, RecC).Value)
                End If
            End If
        Next

        ' If no row has been saved, nothing is printed.
        If gStr = "" Then Exit Sub
        Read_To_DataSet("SELECT * FROM Stock_L" & gStr, "Stock_L", DS)
        Read_To_DataSet("SELECT * FROM ACC_D_E" & gStr1, "ACC_D_E", DS)
        ' Both tables sit in DS when report 173 is printed, and DS is cleared right after.
        ClassReportE.Print_Crystal(DS, 173, True)
        DS.Clear()

    End Sub
    ''' <summary>
    ''' Clears the sheet without saving any rows.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Fill_Card()
        DG.Focus()
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Cmes As Integer
        ' The prompt appears only when New_Edit(19) and Users_Check(3) are both true. Cancel keeps
        ' the form open, Yes saves every row through S_Save before closing, and other answers
        ' close without saving.
        If New_Edit(19) And Users_Check(3) Then
            Cmes = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore + vbOKCancel + vbQuestion, STitle)
            If Cmes = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Cmes = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' F9 and F12 focus a button and send Enter, so they go through the same Click handlers. F9
    ''' only works while CmdNew is enabled.
    ''' </summary>
    Private Sub FrmSQE7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    ''' <summary>
    ''' SNoInv and SDate are set before Fill_Card so the first saves and empty dates have their
    ''' defaults. Sizing comes last, once the sheet is built.
    ''' </summary>
    Private Sub FrmSQE7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SNoInv = tNoInv
        SDate.Value = Now.Date
        Fill_Card()
        Auto_Size()
    End Sub
    ''' <summary>
    ''' Enter commits the edit and asks CCell for the next column. If CCell returns -1, the row is
    ''' saved and its date, code, name and account Number are carried into the next row when that
    ''' row's date is still empty.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case 13 'return key pressed
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    SaveRec(DG.CurrentRow.Index)
                    ' gStr, TCode, tName and tCodeR serve here only as buffers to copy values
                    ' across to the next row.
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    TCode = DG.Item(1, DG.CurrentRow.Index).Value
                    tName = DG.Item(2, DG.CurrentRow.Index).Value
                    tCodeR = Val(DG.Item(14, DG.CurrentRow.Index).Value)
                    ' The next row is entered at the column CCell gives for -1.
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        DG.Item(1, DG.CurrentRow.Index).Value = TCode
                        DG.Item(2, DG.CurrentRow.Index).Value = tName
                        DG.Item(14, DG.CurrentRow.Index).Value = tCodeR
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If

                ' Landing on column 3 opens the document picker straight away.
                If DG.CurrentCell.ColumnIndex = 3 Then Activation_FrmSL7(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)

            ' Esc drops the edit and leaves the cell unchanged.
            Case 27 'Esc key pressed
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            ' Up and Down commit first, then send the arrow key to DG so the cursor moves a row.
            Case 38 'Up arrow key pressed
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case 40 'Down arrow key pressed
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' The same Enter flow as Text1, without opening the document picker on column 3.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case 13 'return key pressed
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    SaveRec(DG.CurrentRow.Index)
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    TCode = DG.Item(1, DG.CurrentRow.Index).Value
                    tName = DG.Item(2, DG.CurrentRow.Index).Value
                    tCodeR = Val(DG.Item(14, DG.CurrentRow.Index).Value)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        DG.Item(1, DG.CurrentRow.Index).Value = TCode
                        DG.Item(2, DG.CurrentRow.Index).Value = tName
                        DG.Item(14, DG.CurrentRow.Index).Value = tCodeR
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If

            Case 27 'Esc key pressed
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' The same Enter and Esc handling for the date picker.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case 13 'return key pressed
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    SaveRec(DG.CurrentRow.Index)
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    TCode = DG.Item(1, DG.CurrentRow.Index).Value
                    tName = DG.Item(2, DG.CurrentRow.Index).Value
                    tCodeR = Val(DG.Item(14, DG.CurrentRow.Index).Value)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        DG.Item(1, DG.CurrentRow.Index).Value = TCode
                        DG.Item(2, DG.CurrentRow.Index).Value = tName
                        DG.Item(14, DG.CurrentRow.Index).Value = tCodeR
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If

            Case 27 'Esc key pressed
                bDoNotEdit = False
                TDate.Visible = False
                DG.Focus()
        End Select

    End Sub
    ''' <summary>
    ''' Handles DG's function keys and Enter. F2 edits with the value kept, F3 copies the cell
    ''' above, F4 opens each column's picker or editor, and Enter moves on or saves the row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With DG
            If Not .RowCount > 0 Then Exit Sub
            If e.KeyCode = Keys.F2 Then
                ' The flag is set only around the call, so pEditGrid can tell F2 apart from a
                ' typed q.
                bF2Edit = True
                pEditGrid(Chr(e.KeyCode), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then
                .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 0 Then
                Activation_Item(3)
                If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                    TDate.Value = SDate.Value
                Else
                    TDate.Value = CDate(DG.Item(0, DG.CurrentRow.Index).Value)
                End If
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 1 Then
                Activation_FrmAL1(.Item(1, .CurrentRow.Index).Value, "", .CurrentRow.Index)
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 2 Then
                Activation_FrmAL1("", .Item(2, .CurrentRow.Index).Value, .CurrentRow.Index)
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 3 Then
                Activation_FrmSL7(.Item(1, .CurrentRow.Index).Value, .Item(2, .CurrentRow.Index).Value, .Item(3, .CurrentRow.Index).Value, .CurrentRow.Index)
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 6 Then
                Read_SMoney(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 8 Then
                Read_MOfPay(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(8, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.Enter Then
                ' DG's own Enter handling is suppressed, so only the CCell navigation below moves
                ' the cursor.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    SaveRec(DG.CurrentRow.Index)
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    TCode = DG.Item(1, DG.CurrentRow.Index).Value
                    tName = DG.Item(2, DG.CurrentRow.Index).Value
                    tCodeR = Val(DG.Item(14, DG.CurrentRow.Index).Value)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = gStr
                        DG.Item(1, DG.CurrentRow.Index).Value = TCode
                        DG.Item(2, DG.CurrentRow.Index).Value = tName
                        DG.Item(14, DG.CurrentRow.Index).Value = tCodeR
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If

                If DG.CurrentCell.ColumnIndex = 3 Then Activation_FrmSL7(DG.Item(1, DG.CurrentRow.Index).Value, DG.Item(2, DG.CurrentRow.Index).Value, DG.Item(3, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
                ' Lets queued UI messages, such as SendKeys input, be handled before the handler
                ' returns.
                Application.DoEvents()
            End If

        End With
    End Sub
    ''' <summary>
    ''' Double-clicking uses the same column map as F4: the date picker, the account picker on code
    ''' or name, the document picker, or the currency and method combos.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 0 Then
            Activation_Item(3)
            If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = CDate(DG.Item(0, DG.CurrentRow.Index).Value)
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
    ''' <summary>
    ''' Clicking while an overlay is open commits it to the cell it was opened on, not to the
    ''' clicked cell.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' Every typed character reaches pEditGrid, which opens an editor unless the key is Enter or
    ''' Esc or the column is 4 or 10.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the pink default and white alternating back colours. Color_DG's even-row branch
        ' relies on this default.
        DG.DefaultCellStyle.BackColor = Color.LightPink
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
    ''' <summary>
    ''' A right-click on a row that has an account shows PopMnu. It then looks up that account's
    ''' Number into T_NumRec with whichever reader matches DatabaseType, and puts the code in TCode.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        ' Rows without an account code open no menu.
        If DG.RowCount = 0 Then Exit Sub
        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG.Item(1, DG.CurrentRow.Index).Value, "'", "''") & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then T_NumRec = GDR.Item("Number")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG.Item(1, DG.CurrentRow.Index).Value, "'", "''") & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR.Item("Number")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Replace(DG.Item(1, DG.CurrentRow.Index).Value, "'", "''") & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then T_NumRec = MyDR.Item("Number")
                MyDR.Close()
            End If
            TCode = DG.Item(1, DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        ' Apostrophes are dropped as they are typed into Text1 or ACombo1.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Opens FrmANE1 after resetting tCodeR, Is_Save(0) and GSearch(0) and setting New_Edit(0) from
    ''' permission 2. Users_Check(10) decides between a modeless and a modal window.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next

        Dim FrmAAE1 As New FrmANE1

        tCodeR = "" : Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""

        If Users_Check(10) Then
            FrmAAE1.Show(Me)
        Else
            FrmAAE1.ShowDialog(Me)
        End If

    End Sub
    ''' <summary>
    ''' Opens FrmAAE2, modeless or modal depending on Users_Check(10), as EditAC does.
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
