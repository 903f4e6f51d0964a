' Handles editing of two grids: DG1 holds stock item lines and DG2 holds account lines.
' Activation_Item overlays a text box or combo box on the current cell and sets bDoNotEdit.
' PSetCellValue later reads the visible editor, hides it and clears bDoNotEdit. Typed text either
' goes straight into the cell as a number or passes through Check_Wafa. Check_Wafa validates it
' against Stock_* or ACC_* tables, fills the related columns and recalculates. When a search does
' not give exactly one match, a picker form opens; Activation_FrmAL1 is the account picker.
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Index selects the grid (1 for DG1, 2 for DG2), and Col selects the lookup. Every lookup
    ''' reuses DS and clears it afterwards, so the next Read_To_DataSet call starts from empty
    ''' tables. Text that no branch handles is written to the cell unchanged.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)

        ' With On Error Resume Next, a runtime error in any lookup or cell write skips only that
        ' statement, and the remaining assignments in the branch still run.
        On Error Resume Next

        If Index = 1 Then

            With DG1
                ' Column 0 keeps the typed name only if Stock_V has an exact match. Otherwise the
                ' cell keeps its previous value.
                If Col = 0 And TextValue <> "" Then
                    ' Single quotes are doubled before being put inside the SQL literal, so O'Neil
                    ' is queried as 'O''Neil'.
                    Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    DS.Clear()

                ElseIf (Col = 1 And TextValue <> "") And .Item(2, Row).Value = "" Then
                    ' With no item code in column 2 yet, column 1 is validated by exact name
                    ' against Stock_W, the same way column 0 is validated.
                    Call Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()

                ElseIf (Col = 1 And TextValue <> "") And .Item(2, Row).Value <> "" Then
                    ' Once column 2 holds a code, the typed group is ignored. Column 1 is reset to
                    ' the SGroup stored for that code, so the group always matches the chosen
                    ' item.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                    End If
                    DS.Clear()

                ElseIf Col = 2 And TextValue <> "" Then
                    ' The code search uses LIKE '%text%', so it matches any code that contains the
                    ' text. Typing 12 matches both A12 and 120.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "Stock_A", DS)
                    ' The row is filled only when exactly one item matches. With zero or several
                    ' matches, the Else branch opens the item picker with the typed text as the
                    ' code filter.
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                        ' DefType is read as a string and converted to Boolean. A true value picks
                        ' Type1/Serial1 as the row's type and serial, and a false value picks
                        ' Type2/Serial2.
                        If DS.Tables("Stock_A").Rows(0)("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                        ' A quantity that is empty or non-numeric (Val gives 0) becomes 1, but a
                        ' quantity the user has already entered is kept.
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1

                        ' The price is computed only after column 2 (code) and column 9 (type) are
                        ' set, because both are passed to Get_UPrice. Sum_Qty then runs with the
                        ' new price in column 10.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)

                        Call Sum_Qty(Col, Row)
                    Else
                        ' DS is cleared before the picker opens, so the picker's own lookups start
                        ' without the partial Stock_A result.
                        DS.Clear()
                        Call Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' The name search matches the text against both NameA and NameE, but only when
                    ' the row has no code yet. Column 3 is always filled from NameA, whichever
                    ' name matched.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where ([NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or [NameE] like '%" & Replace(TextValue, "'", "''") & "%')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0)("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1

                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)

                        Call Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        ' With no single name match, the picker opens with the typed text as the
                        ' name filter, the code filter empty, and the row's current group.
                        Call Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' The serial search matches either Serial1 or Serial2. The serial written back
                    ' comes from DefType, not from whichever field matched, so typing a Serial2
                    ' value can leave Serial1 in column 4.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where ([Serial1] like '%" & Replace(TextValue, "'", "''") & "%' Or [Serial2] like '%" & Replace(TextValue, "'", "''") & "%')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0)("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1

                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)

                        Call Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        ' With no single serial match, the picker opens without code or name
                        ' filters. Only the group is passed to it.
                        Call Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' Column 9 is checked against the stored item for the row's code. This branch
                    ' needs a code in column 2; without one, the Else branch writes the typed text
                    ' unchecked.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' A typed type is accepted only if it equals Type1 or Type2. Any other
                        ' text is replaced by the default type chosen by DefType.
                        If TextValue = DS.Tables("Stock_A").Rows(0)("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0)("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        Else
                            If DS.Tables("Stock_A").Rows(0)("DefType").ToString Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                            End If
                        End If

                        ' The price depends on the type, so it is recalculated even when the type
                        ' falls back to the default.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)

                        Call Sum_Qty(Col, Row)
                    End If
                    DS.Clear()

                Else
                    ' This branch covers any column with no lookup, and it also covers empty text,
                    ' which clears the cell.
                    .Item(Col, Row).Value = TextValue
                End If
            End With

        ElseIf Index = 2 Then

            With DG2
                If Col = 2 And TextValue <> "" Then
                    ' An account code search uses LIKE '%text%', so it needs a unique match.
                    ' Several matches, or none, open the account picker.
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' Accounts whose NoName value converts to True are refused with a warning,
                        ' and the row is not changed.
                        If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                            MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                            ' Currency columns 6–8 are filled only when the account's currency
                            ' differs from the form's SMoney. For an account in SMoney, any
                            ' currency already on the row stays as it was.
                            If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                                ' This second read writes the ACC_Y table into the same DS while
                                ' the ACC_A result is still held. The final DS.Clear removes both.
                                Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0)("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                                End If
                            End If
                            ' SumNumbers runs after an accepted account even when the currency was
                            ' not changed.
                            Call SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        Call Activation_FrmAL1(TextValue, "", Row)
                    End If
                    DS.Clear()

                ElseIf Col = 3 And TextValue <> "" Then
                    ' A name search matches any account whose Name contains the text. The accept,
                    ' refuse and picker rules are the same as for the code search above.
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                            MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                            If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                                Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0)("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                                End If
                            End If
                            Call SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        Call Activation_FrmAL1("", TextValue, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 6 And TextValue <> "" Then
                    ' A typed currency is accepted only if ACC_Y has it. If the currency is
                    ' unknown, columns 6–8 and the totals stay as they were.
                    Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                        Call SumNumbers(2, False)
                    End If
                    DS.Clear()

                Else
                    ' Columns 0 and 1 (amounts) and column 7 (rate) do not reach this point,
                    ' because PSetCellValue handles them directly.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Called when editing ends. Whichever overlay editor is visible supplies the value, so this
    ''' needs Activation_Item to have shown one. If neither is visible, nothing is written, but
    ''' bDoNotEdit is still cleared.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)

        On Error Resume Next

        If Index = 1 Then
            With DG1
                If Text1.Visible Then
                    ' Columns 8, 10 and 11 store Val of the text, so 12abc becomes 12 and abc
                    ' becomes 0. They skip Check_Wafa and go straight to Sum_Qty.
                    If Col = 8 Or Col = 10 Or Col = 11 Then
                        .Item(Col, Row).Value = (Val(Text1.Text))
                        Call Sum_Qty(Col, Row)
                    Else
                        Call Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    ' The editor is hidden only after its text has been used, because Check_Wafa
                    ' reads from the text passed in, not from the control.
                    Text1.Visible = False
                ElseIf ACombo1.Visible Then
                    Call Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible Then
                    ' Columns 0 and 1 are both zeroed before the edited one is set, so a row never
                    ' keeps an amount in both columns.
                    If Col < 2 Then
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' Typing = fills in the balancing amount. SumNumbers runs first so that
                        ' Betwen reflects the current totals.
                        If Text2.Text = "=" Then
                            Call SumNumbers(2, False)
                            ' If the row has no currency, no account, or the form's currency, the
                            ' Betwen value is used as it stands, rounded to Users_Digits.
                            If .Item(6, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(6, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                ' For a foreign-currency row the balance is converted using SolM
                                ' and the row rate in column 7. Users_Check(33) chooses division
                                ' or multiplication. With Betwen 100, SolM 1, rate 3.75 and 2
                                ' digits, division gives 26.67 and multiplication gives 375.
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
                        ' A rate is stored only when the row has a currency and the rate is not
                        ' zero. A zero or empty rate leaves the old rate in place.
                        If .Item(6, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                            .Item(Col, Row).Value = Val(Text2.Text)
                            Call SumNumbers(2, False)
                        End If
                    Else
                        Call Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                ElseIf ACombo2.Visible Then
                    Call Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
                bDoNotEdit = False
            End With

        End If

    End Sub

    ''' <summary>
    ''' Index selects the grid, and A selects the editor: 1 for the combo box, 2 for the text box.
    ''' The current cell must exist, because its position is read at the start.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)

        On Error Resume Next

        ' bDoNotEdit stays True while an overlay editor is open and is reset at the end of
        ' PSetCellValue.
        bDoNotEdit = True

        If Index = 1 Then
            ' LastRow and LastCol record which cell the overlay belongs to, and the MaxLength
            ' choices below use LastCol.
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex

            If A = 1 Then

                With DG1.CurrentCell
                    ' The cell's display rectangle is relative to the grid. Adding DG1.Left/Top
                    ' converts it to the grid's parent coordinates, which places the editor
                    ' exactly over the cell when it shares the grid's container.
                    Dim CurrentCellDimensions As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    ' Only columns 0, 1, 4–7 and 9 set ACombo1.MaxLength. Any other column keeps
                    ' the limit left by the previous edit.
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                        ACombo1.MaxLength = 50

                    ElseIf LastCol = 4 Or LastCol = 5 Then
                        ACombo1.MaxLength = 30

                    ElseIf LastCol = 9 Then
                        ACombo1.MaxLength = 10
                    End If

                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = CurrentCellDimensions.Left + DG1.Left
                    ACombo1.Top = CurrentCellDimensions.Top + DG1.Top
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor

                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With

            ElseIf A = 2 Then

                With DG1.CurrentCell
                    Dim CurrentCellDimensions As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    ' Limits: code 20 characters, name (columns 3 and 12) 50, serial 30, and 12
                    ' for every other column, such as quantities and prices.
                    If LastCol = 2 Then
                        Text1.MaxLength = 20

                    ElseIf LastCol = 3 Or LastCol = 12 Then
                        Text1.MaxLength = 50

                    ElseIf LastCol = 4 Then
                        Text1.MaxLength = 30

                    Else
                        Text1.MaxLength = 12
                    End If

                    Text1.Size = DG1.CurrentCell.Size
                    Text1.Left = CurrentCellDimensions.Left + DG1.Left
                    Text1.Top = CurrentCellDimensions.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor

                    Text1.Visible = True
                    Text1.Focus()
                End With
            End If

        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex

            If A = 1 Then

                With DG2.CurrentCell
                    Dim CurrentCellDimensions As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    ' Only column 6 sets ACombo2.MaxLength. Other columns keep the last limit that
                    ' was set.
                    If LastCol = 6 Then ACombo2.MaxLength = 25

                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = CurrentCellDimensions.Left + DG2.Left
                    ACombo2.Top = CurrentCellDimensions.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor

                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With

            ElseIf A = 2 Then

                With DG2.CurrentCell
                    Dim CurrentCellDimensions As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    ' Limits: column 4 is 255, code 9, name 50, column 5 15, and 12 for the
                    ' amounts and rate.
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
                    Text2.Left = CurrentCellDimensions.Left + DG2.Left
                    Text2.Top = CurrentCellDimensions.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor

                    Text2.Visible = True
                    Text2.Focus()
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs only when Users_CheckL(1) is true. The dialog result from FrmALA1 decides whether the
    ''' chosen account is written to DG2. ttCode and ttName are put into tCode and tName before the
    ''' dialog opens.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)

        On Error Resume Next

        If Users_CheckL(1) Then
            Dim ALA1 As New FrmALA1
            tCode = ttCode
            tName = ttName

            ' ShowDialog blocks until the picker closes. The result is compared against vbYes and
            ' vbOK, so either button accepts.
            i = ALA1.ShowDialog(Me)

            If i = vbYes Or i = vbOK Then

                ' The Row argument is replaced by DG2's current row, so the passed value has no
                ' effect on where the account is written.
                Row = DG2.CurrentRow.Index

                ' The dialog stays undisposed until the end, so its grid can still be read. Column
                ' 0 of its current row is taken as the account Number.
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & Val(ALA1.DG.Item(0, ALA1.DG.CurrentRow.Index).Value), "ACC_A", DS)

                If DS.Tables("ACC_A").Rows.Count > 0 Then

                    ' A refused account is skipped here without a message, unlike in Check_Wafa,
                    ' but SumNumbers still runs below.
                    If Not CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) Then
                        DG2.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        DG2.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                            Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0)("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG2.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                DG2.Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                DG2.Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                            End If
                            ' Only ACC_Y is cleared here. The DS.Clear that follows empties every
                            ' table, ACC_A included.
                            DS.Tables("ACC_Y").Clear()
                        End If
                    End If
                End If
                DS.Clear()

                Call SumNumbers(2, False)
            End If
            ' The dialog is disposed whether the user accepted or cancelled.
            ALA1.Dispose()
        End If

    End Sub

End Class
