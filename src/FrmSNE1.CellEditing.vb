' Provides in-place editing for two grids on the form: DG1, whose rows are filled from the Stock_A
' item table, and DG2, whose rows are filled from the ACC_A account table. pEditGrid turns a key
' pressed on a cell into an open editor: it fills the combo's list where needed, then calls
' Activation_Item to lay a text box or combo over the cell. PSetCellValue later writes the
' editor's text back into the cell, applies the quantity and price checks or hands the text to
' Check_Wafa, recalculates, and clears bDoNotEdit, which Activation_Item set. Activation_FrmAL1
' and Activation_FrmBL1 fill rows from lookup dialogs and pass search values through the shared
' tCode, tName and tGroup. All routines read through the shared DS dataset and clear it
' afterwards, and every routine uses On Error Resume Next, so a failing statement is skipped
' rather than aborting the routine.
Imports System.Math
Partial Public Class FrmSNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits the visible editor for grid Index (1 for DG1, 2 for DG2) into cell Col,Row and then
    ''' hides it. Which editor is visible decides the path, so only one of the text box and the
    ''' combo is committed. bDoNotEdit is cleared at the end of either grid branch, which undoes the
    ''' flag that Activation_Item set.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Dim O As DataGridView 'Create Object
        If Index = 1 Then
            O = DG1
            ''''''''''''''''''''''''''
            If Text1.Visible = True Then
                ' Columns 8 and 10 to 14 are stored as numbers through Val, so "12abc" becomes 12
                ' and text with no leading digits becomes 0. Every other column is passed to
                ' Check_Wafa as text.
                If Col = 8 Or (Col >= 10 And Col <= 14) Then
                    ' The stock limit applies only to column 8, only when Users_EmpChk(94) is set
                    ' and Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) is not, and only for invoice kinds that take goods out.
                    If Users_EmpChk(94) = True And Col = 8 And Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False Then
                        If (NoInv.Text = "Sales" Or NoInv.Text = "Cash Sales" Or NoInv.Text = "Products Out" Or NoInv.Text = "Secretariats Out") Then
                            ' Column 18 holds the warehouse balance. When the quantity exceeds it,
                            ' the editor text is reset to the cell's old value, so the store below
                            ' writes the old quantity back. Example: with a balance of 5 and a
                            ' cell holding 3, typing 8 shows the message and the cell stays 3.
                            If Val(Text1.Text) > O.Item(18, Row).Value Then
                                MsgBox("The required quantity is more than available in warehouse", MsgBoxStyle.Exclamation, STitle)
                                Text1.Text = O.Item(Col, Row).Value
                            End If
                        End If
                    End If
                    ' Sum_Qty runs after each numeric store so the row's derived figures follow
                    ' the new value.
                    O.Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                    ' Price floor check: it runs only for columns 10, 12 and 13 on Sales or Cash
                    ' Sales, with the warning flag on and the below-buy-price permission off.
                    If Users_Check(Enum_Check.Warning_Lower_Price) = True And (Col = 10 Or Col = 12 Or Col = 13) And Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False Then
                        If NoInv.Text = "Sales" Or NoInv.Text = "Cash Sales" Then
                            ' Looks up the item by the code in column 2, with single quotes
                            ' doubled so the code stays inside the SQL string literal.
                            Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(O.Item(2, Row).Value & "", "'", "''") & "'", "Stock_A", DS)
                            If DS.Tables("Stock_A").Rows.Count > 0 Then
                                ' The unit in column 9 is matched first against Type1, whose floor
                                ' is Sale01, and then against Type2, whose floor is Sale11. If the
                                ' floor is above the price in column 12, column 12 is raised to
                                ' the floor and totals are recomputed. Example: with Sale01 at 10,
                                ' a price of 8 and a unit equal to Type1, the price becomes 10.
                                ' The comparison always reads column 12, even when column 10 or 13
                                ' was the one edited.
                                If (DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = O.Item(9, Row).Value And Val(DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString) > Val(O.Item(12, Row).Value)) Then
                                    MsgBox("Entrance unit price lower than the price allowed", MsgBoxStyle.Exclamation, STitle)
                                    O.Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString
                                    Sum_Qty(Col, Row)
                                ElseIf (DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = O.Item(9, Row).Value And Val(DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString) > Val(O.Item(12, Row).Value)) Then
                                    MsgBox("Entrance unit price lower than the price allowed", MsgBoxStyle.Exclamation, STitle)
                                    O.Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString
                                    Sum_Qty(Col, Row)
                                End If
                            End If
                            ' Clearing the shared DS empties its tables, so later Read_To_DataSet
                            ' calls do not see these rows.
                            DS.Clear()
                        End If
                    End If
                Else

                    ' Columns outside the numeric set are checked and stored by Check_Wafa using
                    ' the editor text as typed.
                    Check_Wafa(1, Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            Else
                If ACombo1.Visible = True Then
                    ' A visible combo commits through Check_Wafa in the same way as a non-numeric
                    ' text column.
                    Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If

            End If
            bDoNotEdit = False
        ''''''''''''''''''''''''''
        ElseIf Index = 2 Then
            O = DG2
            If Text2.Visible = True Then
                '''''''''''''''''''
                If Col < 2 Then
                    O.Item(0, Row).Value = 0
                    O.Item(1, Row).Value = 0
                    ' Typing "=" fills the amount from Betwen.Text, after SumNumbers has refreshed
                    ' the totals with this row's amounts zeroed.
                    If Text2.Text = "=" Then
                        SumNumbers(2, False)
                        ' When column 6 (currency) is empty, column 2 (account code) is empty, or
                        ' column 6 equals the form currency SMoney, Betwen is used unchanged,
                        ' rounded to Users_Digits places.
                        If O.Item(6, Row).Value = "" Or O.Item(2, Row).Value = "" Or O.Item(6, Row).Value = SMoney.Text Then
                            Text2.Text = Round(Val(Betwen.Text), Users_Digits)
                        Else
                            ' Otherwise Betwen is converted using SolM and the row's rate in
                            ' column 7. It divides when Users_Check(33) is set and multiplies when
                            ' it is not. Example: Betwen 100, SolM 1 and rate 4 give 25 or 400.
                            If Users_Check(33) = True Then
                                Text2.Text = Round((Val(Betwen.Text) * Val(SolM.Text) / Val(O.Item(7, Row).Value)), Users_Digits)
                            Else
                                Text2.Text = Round((Val(Betwen.Text) * Val(SolM.Text) * Val(O.Item(7, Row).Value)), Users_Digits)
                            End If
                        End If
                    End If
                    ' Val stores input that is not a number as 0. SumNumbers then recomputes the
                    ' totals with the new amount.
                    O.Item(Col, Row).Value = Val(Text2.Text)
                    SumNumbers(2, False)
                    ''''''
                ElseIf Col = 7 Then
                    ' The rate column accepts a value only when the row has a currency and the
                    ' value is not zero. Otherwise the edit is dropped and the cell keeps its old
                    ' rate.
                    If O.Item(6, Row).Value <> "" And Not Val(Text2.Text) = 0 Then
                        O.Item(Col, Row).Value = Val(Text2.Text)
                        SumNumbers(2, False)
                    End If
                Else
                    ' Other DG2 columns are checked and stored by Check_Wafa.
                    Check_Wafa(2, Text2.Text, Col, Row)
                End If
                Text2.Visible = False
            Else
                If ACombo2.Visible = True Then
                    Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
            End If
            bDoNotEdit = False
        End If
    End Sub
    ''' <summary>
    ''' Opens the in-place editor for the current cell of grid Index: A = 1 uses the combo and A = 2
    ''' the text box. bDoNotEdit is set first so that changes made while the editor is open are not
    ''' treated as value changes, and PSetCellValue clears it. LastRow and LastCol record which cell
    ''' the editor belongs to.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True  'OK [IT IS NOT Value Changed]
        If Index = 1 Then
            'Rectangle   
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                Dim C As DataGridViewCell
                C = DG1.CurrentCell
                Dim R As Rectangle
                R = DG1.GetCellDisplayRectangle(C.ColumnIndex, C.RowIndex, True)
                ' The combo limit depends on the column. Columns not listed here keep whatever
                ' limit the combo already had.
                If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                    ACombo1.MaxLength = 50
                ElseIf LastCol = 5 Then
                    ACombo1.MaxLength = 30
                ElseIf LastCol = 9 Then
                    ACombo1.MaxLength = 10
                End If
                ' The editor takes the cell's size and colours and is placed at the cell's display
                ' rectangle offset by the grid's Left and Top, so it covers the cell. Focus moves
                ' to it last, so keys typed or sent next land in the editor; the text box branch
                ' below does the same.
                ACombo1.Size = DG1.CurrentCell.Size
                ACombo1.Left = R.Left + DG1.Left
                ACombo1.Top = R.Top + DG1.Top
                ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            ElseIf A = 2 Then
                Dim C As DataGridViewCell
                C = DG1.CurrentCell
                Dim R As Rectangle
                R = DG1.GetCellDisplayRectangle(C.ColumnIndex, C.RowIndex, True)
                ' Unlike the combo, the text box limit is set for every column, with 12 as the
                ' fallback, which covers the numeric columns.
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
                Text1.Left = R.Left + DG1.Left
                Text1.Top = R.Top + DG1.Top
                Text1.BackColor = DG1.CurrentCell.Style.BackColor
                Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                Dim C As DataGridViewCell
                C = DG2.CurrentCell
                Dim R As Rectangle
                R = DG2.GetCellDisplayRectangle(C.ColumnIndex, C.RowIndex, True)
                ' Only column 6 sets a combo limit on DG2; any other column keeps the previous
                ' limit.
                If LastCol = 6 Then
                    ACombo2.MaxLength = 25
                End If
                ACombo2.Size = DG2.CurrentCell.Size
                ACombo2.Left = R.Left + DG2.Left
                ACombo2.Top = R.Top + DG2.Top
                ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                ACombo2.Visible = True
                ACombo2.Focus()
            ElseIf A = 2 Then
                Dim C As DataGridViewCell
                C = DG2.CurrentCell
                Dim R As Rectangle
                R = DG2.GetCellDisplayRectangle(C.ColumnIndex, C.RowIndex, True)
                ' Every DG2 column gets a text box limit, with 12 as the fallback.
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
                Text2.Left = R.Left + DG2.Left
                Text2.Top = R.Top + DG2.Top
                Text2.BackColor = DG2.CurrentCell.Style.BackColor
                Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                Text2.Visible = True
                Text2.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the account lookup dialog when Users_CheckL(1) allows it, passing the search code and
    ''' name through the shared tCode and tName. After OK or Yes, the Row argument is replaced by
    ''' DG2's current row.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = True Then
            Dim frm As FrmALE1
            frm = New FrmALE1
            tCode = ttCode
            tName = ttName
            i = frm.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                Row = DG2.CurrentRow.Index
                ' The account Number comes from the first column of the dialog's current row and
                ' is concatenated into the SQL without quotes.
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & frm.DG.Item(0, frm.DG.CurrentRow.Index).Value, "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' When the account's NoName flag is true, the grid row is left untouched.
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        DG2.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        DG2.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        ' For an account kept in a currency other than SMoney, that currency's
                        ' name, SolM rate and RMoney are copied into columns 6, 7 and 8.
                        ' PSetCellValue uses columns 6 and 7 when it converts an "=" amount.
                        If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                            Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG2.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                DG2.Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                DG2.Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            End If
                            ' Both tables are emptied so the shared DS is clear for later reads,
                            ' and SumNumbers then totals with the filled row.
                            DS.Tables("ACC_Y").Clear()
                        End If
                    End If
                End If

                DS.Clear()
                SumNumbers(2, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the item lookup dialog when Users_CheckL(11) allows it, with code, name and group
    ''' passed through tCode, tName and tGroup. Yes fills rows from every item flagged SSelect =
    ''' 'X'; OK fills them from the rows selected in the dialog grid. In both cases the first item
    ''' goes into the current row and each further item into a new row inserted just below.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(11) = True Then
            Dim frm As FrmBLE1
            frm = New FrmBLE1
            tCode = ttCode
            tName = ttName
            tGroup = ttGroup
            i = frm.ShowDialog(Me)
            If i = vbYes Then
                Row = DG1.CurrentRow.Index
                Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)
                ' The loop's own i counts items from 1, so the table row is i - 1, and a grid row
                ' is inserted only while more items remain. Example: three flagged items fill the
                ' current row and two inserted rows.
                For i As Integer = 1 To DS.Tables("Stock_A").Rows.Count
                    ' An empty warehouse column defaults to Users_Stock; a warehouse already
                    ' chosen is kept.
                    If DG1.Item(0, Row).Value = "" Then
                        DG1.Item(0, Row).Value = Users_Stock
                    End If
                    DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(i - 1).Item("SGroup").ToString
                    DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(i - 1).Item("Code").ToString
                    DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(i - 1).Item("NameA").ToString
                    ' DefType's text is converted to Boolean: true selects the first unit and
                    ' serial, false the second.
                    If DS.Tables("Stock_A").Rows(i - 1).Item("DefType").ToString Then
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(i - 1).Item("Type1").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(i - 1).Item("Serial1").ToString
                    Else
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(i - 1).Item("Type2").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(i - 1).Item("Serial2").ToString
                    End If
                    DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(i - 1).Item("Mensure").ToString
                    DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(i - 1).Item("Color").ToString
                    DG1.Item(10, Row).Value = DS.Tables("Stock_A").Rows(i - 1).Item("NH").ToString
                    ' A nonzero Users_ACC_T_VAT overrides the item's own VAT rate.
                    If Not Users_ACC_T_VAT = 0 Then
                        DG1.Item(11, Row).Value = Users_ACC_T_VAT
                    Else
                        DG1.Item(11, Row).Value = DS.Tables("Stock_A").Rows(i - 1).Item("VAT").ToString
                    End If
                    ' The unit price comes from Get_UPrice, using the row's code and unit together
                    ' with the form's SCode, TSale, SolM and SMoney values.
                    DG1.Item(12, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, SCode.Text, DG1.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    ' The balance in column 18 is read only when Users_CheckL(Enum_CheckL.Balance_Stock) is set, and this
                    ' is the figure the quantity check compares against.
                    If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                        DG1.Item(18, Row).Value = Read_Balance(DG1.Item(2, Row).Value, DG1.Item(0, Row).Value, DG1.Item(9, Row).Value)
                    End If
                    DG1.Item(19, Row).Value = DS.Tables("Stock_A").Rows(i - 1).Item("NameE").ToString
                    DG1.Item(20, Row).Value = DS.Tables("Stock_A").Rows(i - 1).Item("GNum").ToString
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    '
                    If i < DS.Tables("Stock_A").Rows.Count Then
                        Row = Row + 1
                        DG1.Rows.Insert(Row)
                        ' The current cell moves to the inserted row in the same column, so
                        ' Sum_Qty gets the same column index on each pass. DoEvents lets the grid
                        ' repaint between items.
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    Application.DoEvents()
                Next
                DS.Clear()
            ElseIf i = vbOK Then
                ' i now counts dialog selections, taken in SelectedRows order. It is compared with
                ' the selection count, so no row is inserted after the last selection.
                i = 0
                Row = DG1.CurrentRow.Index
                For Each RowV As DataGridViewRow In frm.DG.SelectedRows
                    ' Each selection's Number, from the dialog's first column, fetches one Stock_A
                    ' row. DS is cleared after each fetch, so the next read holds only its own
                    ' item.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & frm.DG.Item(0, RowV.Index).Value, "Stock_A", DS)
                    i = i + 1
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If DG1.Item(0, Row).Value = "" Then
                            DG1.Item(0, Row).Value = Users_Stock
                        End If
                        DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        DG1.Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                        If Not Users_ACC_T_VAT = 0 Then
                            DG1.Item(11, Row).Value = Users_ACC_T_VAT
                        Else
                            DG1.Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                        End If
                        DG1.Item(12, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, SCode.Text, DG1.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            DG1.Item(18, Row).Value = Read_Balance(DG1.Item(2, Row).Value, DG1.Item(0, Row).Value, DG1.Item(9, Row).Value)
                        End If
                        DG1.Item(19, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameE").ToString
                        DG1.Item(20, Row).Value = DS.Tables("Stock_A").Rows(0).Item("GNum").ToString
                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                        '
                        If i < frm.DG.SelectedRows.Count Then
                            Row = Row + 1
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
    ''' Turns a key arriving on a grid cell into an open editor. It fills the combo's list where the
    ''' column needs one, calls Activation_Item to place the editor, and then either loads the
    ''' cell's value or starts empty and forwards the key. Enter and Escape never open an editor,
    ''' and on DG1 columns 18 and above are not opened here.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            If Not Col >= 18 Then
                If Not Asc(KeyCode) = Keys.Enter And Not Asc(KeyCode) = Keys.Escape Then
                    ' When the character equals Keys.F2 and bF2Edit is set (F2, not a typed q),
                    ' the editor opens showing the cell's current value. Any other character opens
                    ' an empty editor and is forwarded with SendKeys, so it lands in the newly
                    ' focused editor.
                    If Asc(KeyCode) = Keys.F2 And bF2Edit Then
                        ' Columns 0, 1 and 9 are edited through the combo, whose list is filled by
                        ' Read_Stock, Read_Group or Read_Type. Read_Type takes the item code in
                        ' column 2. Activation_Item runs before the text is set so the editor is
                        ' shown and focused first.
                        If Col = 0 Then
                            Read_Stock(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 1 Then
                            Read_Group(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 9 Then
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
                        ElseIf Col = 4 And Not Asc(KeyCode) = 22 Then
                            Activation_Item(1, 2)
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
            ''''''''''''''
        ElseIf Index = 2 Then
            ' DG2 has no read-only columns here. Column 6 uses the currency combo filled by
            ' Read_SMoney, and every other column uses the text box.
            If Not Asc(KeyCode) = Keys.Enter And Not Asc(KeyCode) = Keys.Escape Then
                If Asc(KeyCode) = Keys.F2 And bF2Edit Then
                    If Col = 6 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' After F2 loads the current value, {End} moves the caret to the end of it.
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
