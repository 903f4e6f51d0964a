' In-place cell editing for two grids, DG1 for item lines and DG2 for amount lines, using floating
' TextBox and ComboBox editors laid over the current cell. A keystroke reaches pEditGrid, which
' picks the editor for the column, fills any combo list, and calls Activation_Item to size, place
' and focus it; PSetCellValue later writes the editor's text back, runs price, stock and currency
' checks, re-totals and hides the editor. bDoNotEdit is set while an editor is open and cleared on
' commit, and LastCol/LastRow record the edited cell. Two lookup dialogs fill grid rows from
' database queries, and every query shares the DS DataSet, which is cleared after use.
Partial Public Class FrmSNA2
    Inherits System.Windows.Forms.Form

#Region " Move to Cell "
    ''' <summary>
    ''' Index selects the grid (1 = DG1, 2 = DG2); Col and Row name the cell whose editor is being
    ''' committed.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        ' Any statement that fails is skipped and execution goes on at the next one, so a failing
        ' conversion or lookup leaves that step undone instead of raising an error.
        On Error Resume Next

        If Index = 1 Then
            With DG1
                If Text1.Visible Then
                    ' Columns 8 and 10 to 14 are numeric and are stored through Val, so "12abc"
                    ' becomes 12 and non-numeric text becomes 0; every other column is passed to
                    ' Check_Wafa.
                    If Col = 8 Or (Col >= 10 And Col <= 14) Then

                        ' The stock check applies only to quantity (column 8), only when
                        ' Users_EmpChk(94) and Users_CheckL(Enum_CheckL.Balance_Stock) are set and Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) is not.
                        If Users_EmpChk(94) And Col = 8 And Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And Users_CheckL(Enum_CheckL.Balance_Stock) Then
                            ' Column 18 holds the stock balance, which lookups fill only when
                            ' Users_CheckL(Enum_CheckL.Balance_Stock) is set. Without it there is no balance to compare
                            ' with.
                            If Val(Text1.Text) > .Item(18, Row).Value Then
                                MsgBox("الكمية المطلوبة أكثر من الكمية المتوفرة في المستودع", MsgBoxStyle.Exclamation, STitle)
                                ' Putting the cell's old value back into Text1 makes the write
                                ' below store the previous quantity. With a balance of 5 and 8
                                ' typed, the cell keeps whatever it held before.
                                Text1.Text = .Item(Col, Row).Value
                            End If
                        End If

                        .Item(Col, Row).Value = Val(Text1.Text)
                        ' Sum_Qty runs after the value is stored, so the row's derived figures use
                        ' the new number.
                        Call Sum_Qty(Col, Row)

                        ' Editing column 10, 12 or 13 rechecks the unit price against the stock
                        ' minimum, unless Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) is set.
                        If (Users_Check(Enum_Check.Warning_Lower_Price) And (Col = 10 Or Col = 12 Or Col = 13)) And Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) Then
                            ' Single quotes in the item code from column 2 are doubled, so a code
                            ' containing ' still matches literally in the SQL string.
                            Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(Convert.ToString(.Item(2, Row).Value), "'", "''") & "'", "Stock_A", DS)
                            If DS.Tables("Stock_A").Rows.Count > 0 Then
                                Dim bMin1 As Boolean = False
                                Dim bMin2 As Boolean = False
                                ' A row is below the minimum when its unit type (column 9) matches
                                ' Type1 and Sale01 is above the price in column 12, or the same
                                ' with Type2 and Sale11. Example: Type1 "box", Sale01 10, price 8
                                ' gives bMin1 and the price is reset to 10.
                                bMin1 = (DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = .Item(9, Row).Value And Val(DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString) > Val(.Item(12, Row).Value))
                                bMin2 = (DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = .Item(9, Row).Value And Val(DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString) > Val(.Item(12, Row).Value))

                                ' Type1 is checked first through ElseIf, so at most one reset
                                ' happens, and Sum_Qty runs again so the totals follow the
                                ' corrected price.
                                If bMin1 Then
                                    MsgBox("السعر الإفرادي المدخل أقل من السعر المسموح به", MsgBoxStyle.Exclamation, STitle)
                                    .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString
                                    Call Sum_Qty(Col, Row)
                                ElseIf bMin2 Then
                                    MsgBox("السعر الإفرادي المدخل أقل من السعر المسموح به", MsgBoxStyle.Exclamation, STitle)
                                    .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString
                                    Call Sum_Qty(Col, Row)
                                End If
                            End If
                            ' Clearing empties every table in the shared DataSet, so these Stock_A
                            ' rows do not linger for the next lookup that uses DS.
                            DS.Clear()
                        End If
                    Else
                        Call Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                Else
                    ' Combo text is always routed through Check_Wafa, whatever the column.
                    If ACombo1.Visible Then
                        Call Check_Wafa(1, ACombo1.Text, Col, Row)
                        ACombo1.Visible = False
                    End If
                End If

                ' Cleared whether or not an editor was visible, undoing the True set by
                ' Activation_Item.
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible Then
                    ' Columns 0 and 1 are both zeroed before the typed value goes into Col, so a
                    ' row keeps an amount in only one of the two.
                    If Col < 2 Then
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' Typing "=" fills the amount with the current difference. SumNumbers
                        ' refreshes Betwen first; the difference is taken as is when the row has
                        ' no currency, no code or the form's currency, and otherwise converted
                        ' with SolM and the row's rate in column 7. Example: Betwen 100, SolM 1,
                        ' rate 4 gives 25 when Users_Check(33) is set and 400 when it is not.
                        If Text2.Text = "=" Then
                            Call SumNumbers(2, False)
                            If .Item(6, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(6, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                If Users_Check(33) Then
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(7, Row).Value), Users_Digits)
                                Else
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) * Val(.Item(7, Row).Value), Users_Digits)
                                End If
                            End If
                        End If
                        .Item(Col, Row).Value = Val(Text2.Text)
                        Call SumNumbers(2, False)
                    ElseIf Col = 7 Then
                        ' A rate is accepted only on a row that has a currency and only when it is
                        ' nonzero; otherwise the typed text is dropped and the old rate stays, so
                        ' the row never gets the zero rate that the "=" shortcut divides by in one
                        ' mode.
                        If .Item(6, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                            .Item(Col, Row).Value = Val(Text2.Text)
                            Call SumNumbers(2, False)
                        End If
                    Else
                        Call Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                Else
                    If ACombo2.Visible Then
                        Call Check_Wafa(2, ACombo2.Text, Col, Row)
                        ACombo2.Visible = False
                    End If
                End If

                bDoNotEdit = False
            End With
        End If
    End Sub
    ''' <summary>
    ''' A = 1 opens the grid's combo and A = 2 its text box. bDoNotEdit is raised first, and
    ''' LastRow/LastCol remember the cell that PSetCellValue will later commit.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        Dim CSR As Rectangle

        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then

                With DG1.CurrentCell
                    ' The rectangle is in the grid's client coordinates; adding the grid's Left
                    ' and Top moves it into the grid's container, so the editor lands on the cell
                    ' when both share that container.
                    CSR = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                End With
                ' Columns without a listed length keep whatever MaxLength the combo had from its
                ' previous use, because there is no Else branch.
                If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                    ACombo1.MaxLength = 50
                ElseIf LastCol = 5 Then
                    ACombo1.MaxLength = 30
                ElseIf LastCol = 9 Then
                    ACombo1.MaxLength = 10
                End If
                ' Matching the cell's size and colours makes the editor cover the cell exactly and
                ' look like it.
                ACombo1.Size = DG1.CurrentCell.Size
                ACombo1.Left = CSR.Left + DG1.Left
                ACombo1.Top = CSR.Top + DG1.Top
                ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            ElseIf A = 2 Then

                With DG1.CurrentCell
                    CSR = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                End With

                ' Text lengths: column 2 takes 20 characters, columns 3 and 15 take 50, column 4
                ' takes 30, and all other columns take 12.
                If LastCol = 2 Then
                    Text1.MaxLength = 20
                ElseIf LastCol = 3 Or LastCol = 15 Then
                    Text1.MaxLength = 50
                ElseIf LastCol = 4 Then
                    Text1.MaxLength = 30
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG1.CurrentCell.Size
                Text1.Left = CSR.Left + DG1.Left
                Text1.Top = CSR.Top + DG1.Top

                Text1.BackColor = DG1.CurrentCell.Style.BackColor
                Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then

                With DG2.CurrentCell
                    CSR = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                End With

                ' Only column 6 sets a length for ACombo2; the combo keeps its last MaxLength
                ' otherwise.
                If LastCol = 6 Then
                    ACombo2.MaxLength = 25
                End If
                ACombo2.Size = DG2.CurrentCell.Size
                ACombo2.Left = CSR.Left + DG2.Left
                ACombo2.Top = CSR.Top + DG2.Top
                ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                ACombo2.Visible = True
                ACombo2.Focus()
            ElseIf A = 2 Then

                With DG2.CurrentCell
                    CSR = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                End With

                ' Text lengths: column 4 takes 255 characters, column 2 takes 9, column 3 takes
                ' 50, column 5 takes 15, and all other columns take 12.
                If LastCol = 4 Then
                    Text2.MaxLength = 255
                ElseIf LastCol = 2 Then
                    Text2.MaxLength = 9
                ElseIf LastCol = 3 Then
                    Text2.MaxLength = 50
                ElseIf LastCol = 5 Then
                    Text2.MaxLength = 15
                Else
                    Text2.MaxLength = 12
                End If
                Text2.Size = DG2.CurrentCell.Size
                Text2.Left = CSR.Left + DG2.Left
                Text2.Top = CSR.Top + DG2.Top

                Text2.BackColor = DG2.CurrentCell.Style.BackColor
                Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                Text2.Visible = True
                Text2.Focus()
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Runs only when Users_CheckL(1) is set. The search values go to the dialog through the shared
    ''' tCode and tName before ShowDialog.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim FrmALA As New FrmALA1
            tCode = ttCode
            tName = ttName
            i = FrmALA.ShowDialog(Me)
            ' 6 and 1 are DialogResult.Yes and DialogResult.OK; any other result leaves the grid
            ' alone. The Row argument is replaced by DG2's current row.
            If i = 6 Or i = 1 Then
                Row = DG2.CurrentRow.Index

                ' The account number from the dialog's current row, column 0, is joined into the
                ' SQL unquoted, as a number.
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & FrmALA.DG.Item(0, FrmALA.DG.CurrentRow.Index).Value, "ACC_A", DS)

                If DS.Tables("ACC_A").Rows.Count > 0 Then

                    ' Only accounts whose NoName is False fill the row. Columns 6 to 8 change only
                    ' when the account's currency differs from SMoney and that currency exists in
                    ' ACC_Y; otherwise they keep their earlier values.
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = False Then

                        DG2.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        DG2.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                            Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)

                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG2.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                DG2.Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                DG2.Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            End If
                            DS.Tables("ACC_Y").Clear()
                        End If

                    End If
                End If
                DS.Clear()
                Call SumNumbers(2, False)
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here
            ' on every path through the block.
            FrmALA.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Runs only when Users_CheckL(11) is set. Yes (6) loads every item flagged SSelect = 'X', in
    ''' code order; OK (1) loads each row selected in the dialog's grid.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(11) Then
            Dim FrmBLA As New FrmBLA1

            tCode = ttCode
            tName = ttName
            tGroup = ttGroup

            i = FrmBLA.ShowDialog(Me)
            If i = 6 Then
                Row = DG1.CurrentRow.Index
                Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)

                ' Items are written from the current row downward, with a new row inserted after
                ' each item except the last. Example: three flagged items starting at row 5 fill
                ' rows 5, 6 and 7 and insert two rows.
                For n As Integer = 1 To DS.Tables("Stock_A").Rows.Count
                    With DG1
                        ' The stock column falls back to Users_Stock only when it is empty, so a
                        ' stock already chosen on the row is kept.
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("NameA").ToString

                        ' DefType's text is converted to Boolean and picks the unit type and
                        ' serial pair: Type1/Serial1 when true, Type2/Serial2 when false.
                        If DS.Tables("Stock_A").Rows(n - 1).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("Serial2").ToString
                        End If

                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("Color").ToString
                        .Item(10, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("NH").ToString
                        ' A nonzero Users_ACC_T_VAT replaces each item's own VAT rate.
                        If Users_ACC_T_VAT <> 0 Then
                            .Item(11, Row).Value = Users_ACC_T_VAT
                        Else
                            .Item(11, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("VAT").ToString
                        End If
                        ' The unit price comes from Get_UPrice, using the item code, the form's
                        ' SCode, the row's unit type, TSale, the SolM rate and the form's
                        ' currency.
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) Then .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        .Item(19, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("NameE").ToString
                        .Item(20, Row).Value = DS.Tables("Stock_A").Rows(n - 1).Item("GNum").ToString

                        Call Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)

                        If n < DS.Tables("Stock_A").Rows.Count Then
                            Row = Row + 1
                            DG1.Rows.Insert(Row)
                            ' Moving CurrentCell to the inserted row keeps the same column
                            ' current, so the next Sum_Qty call uses that column on the new row.
                            DG1.CurrentCell = .Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        ' DoEvents lets the grid repaint between items, and it also lets other
                        ' queued events run in the middle of the loop.
                        Call Application.DoEvents()
                    End With
                Next n
                DS.Clear()
            ElseIf i = 1 Then
                ' i is reused from the dialog result as the count of processed selections, so a
                ' row is inserted only between items and never after the last one.
                i = 0
                Row = DG1.CurrentRow.Index
                For Each dgr As DataGridViewRow In FrmBLA.DG.SelectedRows
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & FrmBLA.DG.Item(0, dgr.Index).Value, "Stock_A", DS)
                    i += 1
                    If DS.Tables("Stock_A").Rows.Count > 0 Then

                        With DG1
                            If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                            .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                            .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                            .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString

                            If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                                .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                                .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                            End If
                            .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                            .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                            .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                            If Users_ACC_T_VAT <> 0 Then
                                .Item(11, Row).Value = Users_ACC_T_VAT
                            Else
                                .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                            End If
                            .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                            If Users_CheckL(Enum_CheckL.Balance_Stock) Then .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                            .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameE").ToString
                            .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0).Item("GNum").ToString

                            Call Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                            If i < FrmBLA.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG1.Rows.Insert(Row)
                                DG1.CurrentCell = .Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                            End If
                            Call Application.DoEvents()

                        End With
                    End If
                    ' Clearing after each selection keeps Rows(0) pointing at the item just looked
                    ' up.
                    DS.Clear()
                Next
            End If
            FrmBLA.Dispose()
        End If
    End Sub

    ' True only while a grid's KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' KeyCode is the typed character. Enter (13) and Escape (27) never open an editor.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            ' DG1 columns from 18 on never open an editor.
            If Not Col >= 18 Then
                If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                    ' F2 (code 113 with bF2Edit set) opens the editor holding the cell's current
                    ' value instead of starting empty. A typed lowercase "q" also has code 113
                    ' but, without bF2Edit, starts empty.
                    If Asc(KeyCode) = 113 And bF2Edit Then
                        ' Columns 0, 1 and 9 edit through the combo, filled with stocks, groups or
                        ' the units of the item in column 2; every other column edits through the
                        ' text box.
                        If Col = 0 Then
                            Call Read_Stock(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 1 Then
                            Call Read_Group(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 9 Then
                            Call Read_Type(ACombo1, DG1.Item(2, Row).Value)
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        Else
                            Activation_Item(1, 2)
                            Text1.Text = DG1.Item(Col, Row).Value
                        End If
                    Else
                        If Col = 0 Then
                            Call Read_Stock(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            ' The typed key is replayed through SendKeys_Text into the editor that
                            ' now has focus, so the keystroke that opened the editor is not lost.
                            SendKeys.Send(SendKeys_Text(KeyCode))
                        ElseIf Col = 1 Then
                            Call Read_Group(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(SendKeys_Text(KeyCode))
                        ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                            Activation_Item(1, 2)
                            Text1.Text = ""
                            SendKeys.Send(KeyCode)
                            SendKeys.Send("{End}")
                        ElseIf Col = 4 And Not Asc(KeyCode) = 22 Then
                            Activation_Item(1, 2)
                            Text1.Text = KeyCode
                            Text1.SelectionStart = Text1.Text.Length
                        ElseIf Col = 9 Then
                            Call Read_Type(ACombo1, DG1.Item(2, Row).Value)
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(SendKeys_Text(KeyCode))
                        Else
                            Activation_Item(1, 2)
                            Text1.Text = ""
                            SendKeys.Send(SendKeys_Text(KeyCode))
                            ' {End} moves the caret after the replayed character, so further
                            ' typing appends.
                            SendKeys.Send("{End}")
                        End If
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            ' In DG2, every column can be edited, and only column 6 uses a combo, filled by
            ' Read_SMoney.
            If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                If Asc(KeyCode) = 113 And bF2Edit Then
                    If Col = 6 Then
                        Call Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' After F2, {End} puts the caret after the existing value, so typing extends
                    ' it instead of replacing it.
                    SendKeys.Send("{End}")
                Else
                    If Col = 6 Then
                        Call Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub
End Class
