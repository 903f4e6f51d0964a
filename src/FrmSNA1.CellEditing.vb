' Edits two grids in place with floating controls: DG1 uses Text1 and ACombo1, and DG2 uses Text2
' and ACombo2. pEditGrid turns a keystroke into an open editor. Activation_Item places that editor
' over the current cell, records LastRow and LastCol and sets bDoNotEdit. PSetCellValue later
' writes the editor's text back, hides the editor and clears bDoNotEdit, so the two are called as
' a pair. Activation_FrmAL1 and Activation_FrmBL1 instead fill DG2 or DG1 rows from picker
' dialogs, reading ACC_A or Stock_A into the form-level DataSet DS, which is cleared after each
' lookup. Totals are recomputed through Sum_Qty or SumNumbers.
Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index picks the grid (1 for DG1, 2 for DG2), and Col and Row name the cell being committed.
    ''' Only the visible editor of that grid is read, so a call with neither editor shown only
    ''' clears bDoNotEdit. Under On Error Resume Next a failing step is skipped and the editor is
    ''' still hidden.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        ' Get value from combobox to cell.
        On Error Resume Next
        Select Case Index
            Case 1 'DG1
                With DG1
                    If Text1.Visible Then
                        ' Column 8 and columns 10 to 14 are numeric: the text goes through Val, so
                        ' "12abc" stores 12 and an empty editor stores 0.
                        If Col = 8 Or (Col >= 10 And Col <= 14) Then
                            ' The stock check runs only for column 8, only when Users_EmpChk(94)
                            ' is set, only when the user lacks Can_Sell_Price_Less_BuyPrice, and
                            ' only when NoInv shows one of the four listed invoice kinds.
                            If Users_EmpChk(94) And Col = 8 And Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "إخراج" Or NoInv.Text = "إخراج أمانات") Then
                                ' Column 18 holds the stock balance, which Read_Balance fills when
                                ' Users_CheckL(Enum_CheckL.Balance_Stock) is set. If the quantity is too high, the editor
                                ' text reverts to the cell's old value, so the write below keeps
                                ' the old quantity.
                                If Val(Text1.Text) > .Item(18, Row).Value Then
                                    MsgBox("الكمية المطلوبة أكثر من الكمية المتوفرة في المستودع", MsgBoxStyle.Exclamation, STitle)
                                    Text1.Text = .Item(Col, Row).Value
                                End If
                            End If
                            .Item(Col, Row).Value = Val(Text1.Text)
                            ' Sum_Qty recomputes the row after the new value is stored.
                            Call Sum_Qty(Col, Row)
                            ' After a change to column 10, 12 or 13 on the two sales kinds, column
                            ' 12 is compared against the item's minimum price for whichever unit,
                            ' Type1 or Type2, matches column 9. The item is found by the code in
                            ' column 2, with quotes doubled.
                            If Users_Check(Enum_Check.Warning_Lower_Price) And (Col = 10 Or Col = 12 Or Col = 13) And Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية") Then
                                ' التأكد من سعر البيع المسموح
                                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(Convert.ToString(.Item(2, Row).Value), "'", "''") & "'", "Stock_A", DS)
                                If DS.Tables("Stock_A").Rows.Count > 0 Then
                                    ' For example, if column 9 equals Type1, Sale01 is 5 and
                                    ' column 12 holds 4, the message shows and column 12 is raised
                                    ' to 5. A unit matching neither type is not checked.
                                    If DS.Tables("Stock_A").Rows(0)("Type1").ToString = .Item(9, Row).Value And Val(DS.Tables("Stock_A").Rows(0)("Sale01").ToString) > Val(.Item(12, Row).Value) Then
                                        MsgBox("السعر الإفرادي المدخل أقل من السعر المسموح به", MsgBoxStyle.Exclamation, STitle)
                                        .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0)("Sale01").ToString
                                        Call Sum_Qty(Col, Row)
                                    ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = .Item(9, Row).Value And Val(DS.Tables("Stock_A").Rows(0)("Sale11").ToString) > Val(.Item(12, Row).Value) Then
                                        MsgBox("السعر الإفرادي المدخل أقل من السعر المسموح به", MsgBoxStyle.Exclamation, STitle)
                                        .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0)("Sale11").ToString
                                        Call Sum_Qty(Col, Row)
                                    End If
                                End If
                                ' DS is shared across the form, so it is emptied after each
                                ' lookup.
                                DS.Clear()
                            End If
                        Else
                            ' Columns that are not numeric go through Check_Wafa with the raw
                            ' editor text.
                            Call Check_Wafa(1, Text1.Text, Col, Row)
                        End If
                        Text1.Visible = False
                    ElseIf ACombo1.Visible Then
                        Call Check_Wafa(1, ACombo1.Text, Col, Row)
                        ACombo1.Visible = False
                    End If
                    ' bDoNotEdit, set by Activation_Item when the editor opened, is cleared only
                    ' after the value is written and the editor hidden.
                    bDoNotEdit = False
                End With
            Case 2 'DG2
                With DG2
                    If Text2.Visible Then
                        ' Columns 0 and 1 are both reset to 0 first, so only the edited one of the
                        ' pair holds an amount afterwards.
                        If Col < 2 Then
                            .Item(0, Row).Value = 0
                            .Item(1, Row).Value = 0
                            ' Typing = fills the amount from Betwen after SumNumbers recomputes it
                            ' with both columns of this row zeroed.
                            If Text2.Text = "=" Then
                                Call SumNumbers(2, False)
                                ' With no currency in column 6, no code in column 2, or the base
                                ' currency SMoney, Betwen is used as is. Otherwise it is converted
                                ' with SolM and the row's rate in column 7: divided when
                                ' Users_Check(33) is set, multiplied when it is not. For example,
                                ' Betwen 100, SolM 1 and rate 4 give 25 or 400, rounded to
                                ' Users_Digits places.
                                If .Item(6, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(6, Row).Value = SMoney.Text Then
                                    Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                                Else
                                    If Users_Check(33) Then
                                        Text2.Text = Math.Round((Val(Betwen.Text) * Val(SolM.Text)) / Val(.Item(7, Row).Value), Users_Digits)
                                    Else
                                        Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) * Val(.Item(7, Row).Value), Users_Digits)
                                    End If
                                End If
                            End If
                            .Item(Col, Row).Value = Val(Text2.Text)
                            Call SumNumbers(2, False)
                        Else
                            ' A rate in column 7 is taken only when the row has a currency in
                            ' column 6 and the new value is non-zero; otherwise the old rate
                            ' stays.
                            If Col = 7 Then
                                If .Item(6, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                                    .Item(Col, Row).Value = Val(Text2.Text)
                                    Call SumNumbers(2, False)
                                End If
                            Else
                                Call Check_Wafa(2, Text2.Text, Col, Row)
                            End If
                        End If
                        Text2.Visible = False
                    ElseIf ACombo2.Visible Then
                        Call Check_Wafa(2, ACombo2.Text, Col, Row)
                        ACombo2.Visible = False
                    End If
                    bDoNotEdit = False
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Index picks the grid and A the editor kind: 1 for a combo box, 2 for a text box. The editor
    ''' is sized and moved over the current cell and then focused. LastRow and LastCol keep the cell
    ''' being edited for the later commit.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        ' Activate item in cell.
        On Error Resume Next
        bDoNotEdit = True
        Select Case Index
            Case 1 'DG1
                LastRow = DG1.CurrentCell.RowIndex
                LastCol = DG1.CurrentCell.ColumnIndex
                If A = 1 Then
                    With DG1.CurrentCell
                        Dim cellRect As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                        ' Only these columns set ACombo1's MaxLength; for any other column the
                        ' previous limit stays in force.
                        If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                            ACombo1.MaxLength = 50
                        ElseIf LastCol = 5 Then
                            ACombo1.MaxLength = 30
                        ElseIf LastCol = 9 Then
                            ACombo1.MaxLength = 10
                        End If
                        ACombo1.Size = DG1.CurrentCell.Size
                        ' GetCellDisplayRectangle is relative to the grid, so the grid's Left and
                        ' Top are added to place the editor in the grid's parent coordinates; this
                        ' lines up only if the editor shares that parent.
                        ACombo1.Left = cellRect.Left + DG1.Left
                        ACombo1.Top = cellRect.Top + DG1.Top
                        ' Copying the cell's colours makes the editor match the cell it covers.
                        ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                        ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                        ACombo1.Visible = True
                        ACombo1.Focus()
                    End With
                ElseIf A = 2 Then
                    With DG1.CurrentCell
                        Dim cellRect As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                        If LastCol = 2 Then
                            Text1.MaxLength = 20
                        ElseIf LastCol = 3 Or LastCol = 15 Then
                            Text1.MaxLength = 50
                        ElseIf LastCol = 4 Then
                            Text1.MaxLength = 30
                        Else
                            ' Text1 allows 12 characters in every column not named above.
                            Text1.MaxLength = 12
                        End If
                        Text1.Size = DG1.CurrentCell.Size
                        Text1.Left = cellRect.Left + DG1.Left
                        Text1.Top = cellRect.Top + DG1.Top
                        Text1.BackColor = DG1.CurrentCell.Style.BackColor
                        Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                        Text1.Visible = True
                        Text1.Focus()
                    End With
                End If
            Case 2 'DG2
                LastRow = DG2.CurrentCell.RowIndex
                LastCol = DG2.CurrentCell.ColumnIndex
                If A = 1 Then
                    With DG2.CurrentCell
                        Dim cellRect As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                        If LastCol = 6 Then
                            ACombo2.MaxLength = 25
                        End If
                        ACombo2.Size = DG2.CurrentCell.Size
                        ACombo2.Left = cellRect.Left + DG2.Left
                        ACombo2.Top = cellRect.Top + DG2.Top
                        ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                        ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                        ACombo2.Visible = True
                        ACombo2.Focus()
                    End With
                ElseIf A = 2 Then
                    With DG2.CurrentCell
                        Dim cellRect As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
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
                        Text2.Left = cellRect.Left + DG2.Left
                        Text2.Top = cellRect.Top + DG2.Top
                        Text2.BackColor = DG2.CurrentCell.Style.BackColor
                        Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                        Text2.Visible = True
                        Text2.Focus()
                    End With
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Opens the FrmALA1 picker only when Users_CheckL(1) holds, passing ttCode and ttName through
    ''' the shared tCode and tName. It then fills the current DG2 row from the picked ACC_A record.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim FNew1 As New FrmALA1
            tCode = ttCode : tName = ttName
            ' A result of 6 is DialogResult.Yes and 1 is OK; any other result changes nothing.
            i = FNew1.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                ' The Row argument is replaced by DG2's current row, so the value passed in is not
                ' used.
                Row = DG2.CurrentRow.Index
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & Val(FNew1.DG.Item(0, FNew1.DG.CurrentRow.Index).Value), "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' A record whose NoName flag is true leaves the grid row untouched.
                    If Not CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) Then
                        DG2.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        DG2.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        ' Only an account in a currency other than SMoney gets columns 6 to 8 from
                        ' ACC_Y; for a base-currency account those cells keep their values.
                        If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0)("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG2.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                DG2.Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                DG2.Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                            End If
                            ' ACC_Y is emptied before the next lookup, since DS keeps every table
                            ' read into it.
                            DS.Tables("ACC_Y").Clear()
                        End If
                    End If
                End If
                DS.Clear()
                Call SumNumbers(2, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the FrmBLA1 picker only when Users_CheckL(11) holds. It writes stock items into DG1
    ''' starting at the current row, inserting a new row below for each further item.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(11) Then
            Dim FNew1 As New FrmBLA1
            tCode = ttCode : tName = ttName : tGroup = ttGroup
            i = FNew1.ShowDialog(Me)
            ' Yes loads every Stock_A row marked with SSelect = 'X', sorted by Code, while OK
            ' loads the rows selected in the picker's grid.
            If i = 6 Then
                Row = DG1.CurrentRow.Index
                Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)
                For j As Integer = 1 To DS.Tables("Stock_A").Rows.Count
                    ' An empty column 0 takes Users_Stock; a value already there is kept.
                    If DG1.Item(0, Row).Value = "" Then DG1.Item(0, Row).Value = Users_Stock
                    DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("SGroup").ToString
                    DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Code").ToString
                    DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("NameA").ToString
                    ' DefType is text converted to Boolean: true picks Type1 and Serial1,
                    ' otherwise Type2 and Serial2 are used.
                    If DS.Tables("Stock_A").Rows(j - 1)("DefType").ToString Then
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Type1").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Serial1").ToString
                    Else
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Type2").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Serial2").ToString
                    End If
                    DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Mensure").ToString
                    DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("Color").ToString
                    DG1.Item(10, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("NH").ToString
                    ' A non-zero Users_ACC_T_VAT overrides the item's own VAT.
                    If Users_ACC_T_VAT <> 0 Then
                        DG1.Item(11, Row).Value = Users_ACC_T_VAT
                    Else
                        DG1.Item(11, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("VAT").ToString
                    End If
                    DG1.Item(12, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, SCode.Text, DG1.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    If Users_CheckL(Enum_CheckL.Balance_Stock) Then DG1.Item(18, Row).Value = Read_Balance(DG1.Item(2, Row).Value, DG1.Item(0, Row).Value, DG1.Item(9, Row).Value)
                    DG1.Item(19, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("NameE").ToString
                    DG1.Item(20, Row).Value = DS.Tables("Stock_A").Rows(j - 1)("GNum").ToString
                    Call Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    ' A row is inserted after every item but the last, so 3 items fill the current
                    ' row, then Row+1 and Row+2, with no empty row left over. Moving CurrentCell
                    ' makes the next Sum_Qty use the new row.
                    If j < DS.Tables("Stock_A").Rows.Count Then
                        Row += 1
                        DG1.Rows.Insert(Row)
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    ' DoEvents lets the grid repaint between items.
                    Application.DoEvents()
                Next
                DS.Clear()
            ElseIf i = 1 Then
                ' i is reused to count processed selections, so the insert below stops before the
                ' last one.
                i = 0
                Row = DG1.CurrentRow.Index
                For Each R As DataGridViewRow In FNew1.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & Val(FNew1.DG.Item(0, R.Index).Value), "Stock_A", DS)
                    i += 1
                    ' A selected number missing from Stock_A adds no row and inserts nothing.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If DG1.Item(0, Row).Value = "" Then DG1.Item(0, Row).Value = Users_Stock
                        DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                        DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                        DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0)("DefType").ToString Then
                            DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                            DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                        Else
                            DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                            DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                        End If
                        DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                        DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                        DG1.Item(10, Row).Value = DS.Tables("Stock_A").Rows(0)("NH").ToString
                        If Users_ACC_T_VAT <> 0 Then
                            DG1.Item(11, Row).Value = Users_ACC_T_VAT
                        Else
                            DG1.Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                        End If
                        DG1.Item(12, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, SCode.Text, DG1.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) Then DG1.Item(18, Row).Value = Read_Balance(DG1.Item(2, Row).Value, DG1.Item(0, Row).Value, DG1.Item(9, Row).Value)
                        DG1.Item(19, Row).Value = DS.Tables("Stock_A").Rows(0)("NameE").ToString
                        DG1.Item(20, Row).Value = DS.Tables("Stock_A").Rows(0)("GNum").ToString
                        Call Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                        If i < FNew1.DG.SelectedRows.Count Then
                            Row += 1
                            DG1.Rows.Insert(Row)
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        Application.DoEvents()
                    End If
                    DS.Clear()
                Next
            End If
        End If
    End Sub

    ' True only while a grid's KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Turns a key pressed on a grid cell into an open editor. Enter (13) and Escape (27) never
    ''' open one, and DG1 columns 18 and above are never edited here. Columns 0, 1 and 9 of DG1 and
    ''' column 6 of DG2 use the combo box after its list is filled; every other column uses the text
    ''' box.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then 'DG1
            If Col < 18 Then
                If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                    ' F2 (code 113 with bF2Edit set) opens the editor on the cell's current
                    ' value. Any other key, a typed q too, opens it empty and replays that key
                    ' into it.
                    If Asc(KeyCode) = 113 And bF2Edit Then
                        If Col = 0 Then
                            Read_Stock(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 1 Then
                            Read_Group(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 9 Then
                            ' The list of units depends on the item code in column 2 of the same
                            ' row.
                            Read_Type(ACombo1, DG1.Item(2, Row).Value)
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        Else
                            Activation_Item(1, 2)
                            Text1.Text = DG1.Item(Col, Row).Value
                        End If
                    Else
                        If Col = 0 Then
                            Read_Stock(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            ' SendKeys_Text converts the key into SendKeys syntax and replays it
                            ' into the newly focused editor, so the first keystroke is not lost.
                            SendKeys.Send(SendKeys_Text(KeyCode))
                        ElseIf Col = 1 Then
                            Read_Group(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(SendKeys_Text(KeyCode))
                        ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                            Activation_Item(1, 2)
                            Text1.Text = ""
                            SendKeys.Send(KeyCode)
                            SendKeys.Send("{End}")
                        ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                            Activation_Item(1, 2)
                            ' Any other key in column 4 becomes the editor's text directly, with
                            ' the caret placed after it.
                            Text1.Text = KeyCode
                            Text1.SelectionStart = Text1.Text.Length
                        ElseIf Col = 9 Then
                            Read_Type(ACombo1, DG1.Item(2, Row).Value)
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(SendKeys_Text(KeyCode))
                        Else
                            Activation_Item(1, 2)
                            Text1.Text = ""
                            SendKeys.Send(SendKeys_Text(KeyCode))
                            SendKeys.Send("{End}")
                        End If
                    End If
                End If
            End If
        ElseIf Index = 2 Then 'DG2
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 113 And bF2Edit Then
                    If Col = 6 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' In DG2 the F2 path also sends {End}, so the caret lands after the existing
                    ' value.
                    SendKeys.Send("{End}")
                Else
                    If Col = 6 Then
                        Read_SMoney(ACombo2)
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
