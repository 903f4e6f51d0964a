' Loads the saved lines of one document into the DG grid and runs in-place editing of its cells.
' Ref rebuilds the grid from the Stock_G rows for NumRec. Activation_Item lays a floating editor
' over the current cell (ACombo1 for list columns, Text1 for typed ones) and sets bDoNotEdit.
' PSetCellValue later reads that editor and writes numbers straight into the cell or passes text
' to Check_Wafa, then hides the editor and clears bDoNotEdit. Check_Wafa checks the text against
' the stock tables and, when one item matches, fills the whole line, prices it with Get_UPrice,
' reads its balance and calls Sum_Qty. All four methods run under On Error Resume Next, so a
' failing statement is skipped and the rest still runs.
Partial Public Class FrmSNE5
    Inherits Form

    Private Sub Ref()
        ' A failing statement, such as CDate on an empty or unparseable date, is skipped and
        ' leaves that cell unset while the loop carries on.
        On Error Resume Next
        Dim I As Integer
        Dim J As Integer

        With DG
            ' Only columns 0 to 17 take captions from Caption2_List; columns 18 to 20 keep theirs.
            For I = 0 To 17
                .Columns(I).HeaderText = Caption2_List.Items(I)
            Next

            ' The upper bound is taken once, so this deletes as many rows as the grid had at the
            ' start, always at index 0 as the rows shift up.
            For J = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            Dim ColNumber As Integer = -1

            DG_Size()

            ' NumRec is joined into the SQL as a number, and only lines with an empty TypeE are
            ' loaded, in Num order.
            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '' Order By [Num]", "Stock_G", DS)
            For I = 1 To DS.Tables("Stock_G").Rows.Count
                .RowCount += 1
                ColNumber += 1
                .Rows(ColNumber).HeaderCell.Value = (ColNumber + 1).ToString
                .Item(0, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("Stock").ToString
                .Item(1, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("SGroup").ToString
                .Item(2, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("Code").ToString
                .Item(3, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("Name").ToString
                .Item(4, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("BarCode").ToString
                .Item(5, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("Serial").ToString
                .Item(6, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("Mensure").ToString
                .Item(7, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("Color").ToString

                .Item(8, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("Qty").ToString
                .Item(9, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("Type").ToString
                .Item(10, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("Discount").ToString
                .Item(11, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("VAT").ToString
                .Item(12, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("UPrice").ToString
                .Item(13, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("Total").ToString
                .Item(14, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("TVAT").ToString

                .Item(15, ColNumber).Value = DS.Tables("Stock_G").Rows(ColNumber)("Note").ToString

                ' Dates are parsed back with CDate and shown as day/month/four-digit year.
                .Item(16, ColNumber).Value = Format(CDate(DS.Tables("Stock_G").Rows(ColNumber)("Date1").ToString), "dd/MM/yyyy")
                .Item(17, ColNumber).Value = Format(CDate(DS.Tables("Stock_G").Rows(ColNumber)("Date2").ToString), "dd/MM/yyyy")

                ' Here column 18 is filled only when Users_EmpChk(94) is true, while Check_Wafa
                ' checks Users_CheckL(Enum_CheckL.Balance_Stock) instead.
                If Users_EmpChk(94) Then
                    .Item(18, ColNumber).Value = Read_Balance(.Item(2, ColNumber).Value, .Item(0, ColNumber).Value, .Item(9, ColNumber).Value)
                End If

                ' Called for every loaded row, whatever the balance setting, with the item code
                ' and the current values of columns 19 and 20.
                Read_NameE(.Item(2, ColNumber).Value, .Item(19, ColNumber).Value, .Item(20, ColNumber).Value)
            Next I
            ' The grid ends with 50 blank rows after the loaded lines, even when no lines were
            ' found.
            .RowCount += 50

            ' Only the Stock_G table's rows are cleared, so the next Ref starts from an empty
            ' table.
            DS.Tables("Stock_G").Clear()
        End With
    End Sub

    ''' <summary>
    ''' The column picks the branch, tested in order; empty text, or text that fits no branch, falls
    ''' to the final Else and is written to the cell as typed.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' A stock name is accepted only if it exists in Stock_V; an unknown name leaves the
            ' old cell value, and an accepted one has its balance reread.
            If Col = 0 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                    If Users_CheckL(Enum_CheckL.Balance_Stock) Then
                        .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                    End If
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)

                If DS.Tables("Stock_W").Rows.Count > 0 Then
                    .Item(1, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value & "", "'", "''") & "'", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                End If
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                ' The code is matched as a substring, so typing 12 matches both A12 and 120; only
                ' exactly one hit fills the line, otherwise the picker opens with the typed text
                ' as its first argument.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "Stock_A", DS)

                If DS.Tables("Stock_A").Rows.Count = 1 Then
                    ' An empty stock column defaults to Users_Stock before the balance is read for
                    ' it.
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    ' DefType is read as text and converted to Boolean. True selects the Type1
                    ' unit and Serial1, False or an empty one selects Type2 and Serial2.
                    If Field_Bool(DS.Tables("Stock_A").Rows(0)("DefType").ToString) Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                    Else
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                    End If

                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString

                    ' Val of a blank or non-numeric quantity is 0, which is replaced with 1.
                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0)("NH").ToString

                    ' A nonzero Users_ACC_T_VAT overrides the item's own VAT rate.
                    If Users_ACC_T_VAT <> 0 Then
                        .Item(11, Row).Value = Users_ACC_T_VAT
                    Else
                        .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                    End If

                    ' The price depends on the unit just set in column 9 and on the SCode, TSale,
                    ' SolM and SMoney fields, so the unit must be filled before this call.
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    If Users_CheckL(Enum_CheckL.Balance_Stock) Then
                        .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                    End If
                    .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0)("NameE").ToString
                    .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0)("GNum").ToString
                    ' Sum_Qty runs last so the line totals see the filled quantity, discount, VAT
                    ' and price.
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    ' DS is emptied before the picker opens, and the current group in column 1 is
                    ' passed along.
                    Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                ' Same fill as the code branch, but the text is searched in both NameA and NameE
                ' and goes to the picker as its second argument.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where ([NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or [NameE] like '%" & Replace(TextValue, "'", "''") & "%')", "Stock_A", DS)

                If DS.Tables("Stock_A").Rows.Count = 1 Then
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    If Field_Bool(DS.Tables("Stock_A").Rows(0)("DefType").ToString) Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                    Else
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                    End If
                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString

                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0)("NH").ToString
                    If Users_ACC_T_VAT <> 0 Then
                        .Item(11, Row).Value = Users_ACC_T_VAT
                    Else
                        .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                    End If

                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    If Users_CheckL(Enum_CheckL.Balance_Stock) Then
                        .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                    End If
                    .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0)("NameE").ToString
                    .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0)("GNum").ToString
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                Dim RunSerials As Boolean = True
                ' Serials are matched exactly against either serial field.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where ([Serial1] = '" & Replace(TextValue, "'", "''") & "' Or [Serial2] = '" & Replace(TextValue, "'", "''") & "')", "Stock_A", DS)

                If DS.Tables("Stock_A").Rows.Count = 0 Then
                    ' With no serial hit, the text is tried as a Stock_C color entry, whose Code
                    ' then selects the Stock_A item.
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(TextValue, "'", "''") & "'", "Stock_C", DS)

                    If DS.Tables("Stock_C").Rows.Count > 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0)("Code").ToString, "'", "''") & "'", "Stock_A", DS)
                        If DS.Tables("Stock_C").Rows(0)("Type").ToString = "1" Then RunSerials = False
                    End If
                End If

                ' If neither lookup found an item, the picker opens with both search arguments
                ' empty.
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    ' The unit follows whichever serial was typed; an item found through Stock_C
                    ' that matches neither serial falls back to DefType.
                    If TextValue = DS.Tables("Stock_A").Rows(0)("Serial1").ToString Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                    ElseIf TextValue = DS.Tables("Stock_A").Rows(0)("Serial2").ToString Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                    ElseIf Field_Bool(DS.Tables("Stock_A").Rows(0)("DefType").ToString) Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                    Else
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                    End If

                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString

                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0)("NH").ToString
                    If Users_ACC_T_VAT <> 0 Then
                        .Item(11, Row).Value = Users_ACC_T_VAT
                    Else
                        .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                    End If

                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    If Users_CheckL(Enum_CheckL.Balance_Stock) Then
                        .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                    End If

                    .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0)("NameE").ToString
                    .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0)("GNum").ToString
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                ' A unit is accepted only when it equals the item's Type1 or Type2; anything else
                ' reverts to the DefType default, and price and balance are then recomputed for
                ' that unit.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value & "", "'", "''") & "'", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If TextValue = DS.Tables("Stock_A").Rows(0)("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0)("Type2").ToString Then
                        .Item(9, Row).Value = TextValue
                    Else
                        If Field_Bool(DS.Tables("Stock_A").Rows(0)("DefType").ToString) Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        End If
                    End If
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    If Users_CheckL(Enum_CheckL.Balance_Stock) Then
                        .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                    End If
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()
            ElseIf Col = 15 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 Then
                .Item(Col, Row).Value = TextValue
                .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
            Else
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub

    ''' <summary>
    ''' Commits whichever editor is open; Text1 is tested first, so if both are visible only Text1
    ''' is read.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                ' Quantity and columns 10 to 14 take Val of the text, so 12abc stores 12 and plain
                ' words store 0, and then the line is recalculated.
                If Col = 8 Or (Col >= 10 And Col <= 14) Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                    ' The price floor is checked only for columns 10, 12 and 13, with the warning
                    ' option on, without permission to sell below the buy price, and when NoInv
                    ' reads Quote.
                    If Users_Check(Enum_Check.Warning_Lower_Price) And (Col = 10 Or Col = 12 Or Col = 13) And Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And NoInv.Text = "Quote" Then
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value & "", "'", "''") & "'", "Stock_A", DS)

                        If DS.Tables("Stock_A").Rows.Count > 0 Then
                            ' The floor is Sale01 for the Type1 unit and Sale11 for Type2; with
                            ' Sale01 at 10 and a price of 8 the user is warned, the price becomes
                            ' 10 and totals are recalculated. A unit matching neither is not
                            ' checked.
                            If (DS.Tables("Stock_A").Rows(0)("Type1").ToString = .Item(9, Row).Value) And (Val(DS.Tables("Stock_A").Rows(0)("Sale01").ToString) > Val(.Item(12, Row).Value)) Then
                                MsgBox("Entrance unit price lower than the price allowed", MsgBoxStyle.Exclamation, STitle)
                                .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0)("Sale01").ToString
                                Sum_Qty(Col, Row)
                            ElseIf (DS.Tables("Stock_A").Rows(0)("Type2").ToString = .Item(9, Row).Value) And (Val(DS.Tables("Stock_A").Rows(0)("Sale11").ToString) > Val(.Item(12, Row).Value)) Then
                                MsgBox("Entrance unit price lower than the price allowed", MsgBoxStyle.Exclamation, STitle)
                                .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0)("Sale11").ToString
                                Sum_Qty(Col, Row)
                            End If
                        End If
                        DS.Clear()
                    End If
                Else
                    ' Every other column goes through Check_Wafa for lookup and validation.
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' Clears the flag that Activation_Item set, even when no editor was visible.
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' A selects the editor, 1 for the combo and 2 for the text box; any other value only records
    ''' the cell and sets bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        ' The edited cell is kept in LastRow and LastCol, which are shared across the form; with
        ' no current cell these reads fail and are skipped.
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                Dim rectangle2 As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Columns not listed here keep whatever MaxLength the combo last had.
                If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                    ACombo1.MaxLength = 50
                ElseIf LastCol = 5 Then
                    ACombo1.MaxLength = 30
                ElseIf LastCol = 9 Then
                    ACombo1.MaxLength = 10
                End If
                ACombo1.Size = DG.CurrentCell.Size
                ' The cell rectangle is relative to the grid, so the grid's Left and Top are added
                ' to place the editor in the grid's container coordinates, sized and coloured like
                ' the cell.
                ACombo1.Left = rectangle2.Left + DG.Left
                ACombo1.Top = rectangle2.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell
                Dim rectangle1 As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 2 Then
                    Text1.MaxLength = 20
                ElseIf LastCol = 3 Or LastCol = 15 Then
                    Text1.MaxLength = 50
                ElseIf LastCol = 4 Then
                    Text1.MaxLength = 30
                Else
                    ' Numeric and other unlisted columns are limited to 12 characters.
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = rectangle1.Left + DG.Left
                Text1.Top = rectangle1.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        End If
    End Sub

End Class
