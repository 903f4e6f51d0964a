' Checks a value typed into a cell of one of two grids and fills the rest of that row from the
' database. Index 1 selects the item grid DG1: the text is checked against Stock_V, Stock_W,
' Stock_A and Stock_C, and a single match fills fixed columns with the item's group, code, names,
' unit, serial, measure, color, VAT and price, and optionally its balance. Index 2 selects the
' account grid DG2, where the text is matched against ACC_A and currency details are taken from
' ACC_Y. Every lookup loads the shared DataSet DS through Read_To_DataSet, and DS is cleared after
' each branch; a search with no single match hands the text and row to Activation_FrmBL1 or
' Activation_FrmAL1, while a filled row ends with Sum_Qty or SumNumbers.
Imports RESTAURANT.MdlConnection

Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index chooses the grid and Col/Row locate the edited cell. Some branches read other cells of
    ''' the same row, such as the code in column 2, instead of TextValue, so those cells must
    ''' already hold their values. Any Index other than 1 or 2 does nothing.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' Any runtime error in a lookup or cell assignment jumps to the handler at the end, which
        ' shows a message instead of raising the error.
        On Error GoTo Check_Wafa_Err
        If Index = 1 Then
            With DG1
                ' A store name is written back only if Stock_V has it; otherwise the cell is left
                ' as it was. A changed store changes the balance, so column 18 is read again using
                ' code, store and unit.
                If Col = 0 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                    End If
                    ' DS is shared by every lookup here, so each branch empties it before
                    ' returning.
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' With no item code yet, a typed group is accepted only if it exists in
                    ' Stock_W.
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then .Item(1, Row).Value = TextValue
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' Once a code is set, the typed group is ignored and column 1 is reset to the
                    ' item's own SGroup from Stock_A.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                    End If
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then

                    ' A partial code is searched with LIKE '%text%'; typing "12" matches "A12" and
                    ' "120". The row is filled only when exactly one item matches.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        ' The store column is filled from Users_Stock only when it is empty, so a
                        ' store the user already chose is kept.
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock

                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString

                        ' DefType picks which of the item's two units, and its matching serial,
                        ' become the row's default; True gives Type1/Serial1, otherwise
                        ' Type2/Serial2.
                        If Field_Bool(DS.Tables("Stock_A").Rows(0)("DefType").ToString) = True Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                        End If

                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                        ' Val returns 0 for an empty or non-numeric quantity, so such a row gets
                        ' quantity 1, while a quantity already typed stays.
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0)("NH").ToString
                        ' A nonzero Users_ACC_T_VAT overrides the item's own VAT for every row.
                        If Users_ACC_T_VAT <> 0 Then
                            .Item(11, Row).Value = Users_ACC_T_VAT
                        Else
                            .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                        End If

                        ' The price lookup uses the unit in column 9, so it must come after the
                        ' unit is chosen above.
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        ' The balance needs the store (column 0), the code (column 2) and the unit
                        ' (column 9) already filled. It is read only when Users_CheckL(Enum_CheckL.Balance_Stock) is
                        ' True.
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                        .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0)("NameE").ToString
                        .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0)("GNum").ToString
                        ' After the row is complete, Sum_Qty is given the edited column and row.
                        Sum_Qty(Col, Row)

                    Else
                        ' Zero or several matches: DS is emptied and the typed code goes to
                        ' Activation_FrmBL1 as its first argument, along with the row's group and
                        ' row index.
                        DS.Clear()
                        Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' A name is matched with LIKE against both the Arabic-column NameA and NameE,
                    ' and only while the row has no code; the fill below is the same as for a code
                    ' match.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or [NameE] like '%" & Replace(TextValue, "'", "''") & "%')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock

                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString

                        If Field_Bool(DS.Tables("Stock_A").Rows(0)("DefType").ToString) = True Then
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
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                        .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0)("NameE").ToString
                        .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0)("GNum").ToString
                        Sum_Qty(Col, Row)

                    Else
                        DS.Clear()
                        ' Here the typed text goes to Activation_FrmBL1 as the second argument,
                        ' with the first left empty.
                        Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then

                    Dim x As Boolean = True

                    ' A serial must equal Serial1 or Serial2 exactly. If no item has it, the text
                    ' is tried as a color in Stock_C, and that color row's Code is used to load
                    ' the item.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([Serial1] = '" & Replace(TextValue, "'", "''") & "' Or [Serial2] = '" & Replace(TextValue, "'", "''") & "')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(TextValue, "'", "''") & "'", "Stock_C", DS)
                        If DS.Tables("Stock_C").Rows.Count > 0 Then
                            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0)("Code").ToString, "'", "''") & "'", "Stock_A", DS)
                            If DS.Tables("Stock_C").Rows(0)("Type").ToString = "1" Then x = False

                        End If
                    End If

                    ' At this point Stock_A holds either the serial match or the item found
                    ' through Stock_C.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then

                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock

                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString

                        ' The unit follows whichever serial was typed. When the item came through
                        ' Stock_C, the text matches neither serial, so the DefType default is
                        ' used.
                        If TextValue = DS.Tables("Stock_A").Rows(0)("Serial1").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                        ElseIf TextValue = DS.Tables("Stock_A").Rows(0)("Serial2").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                        Else
                            If Field_Bool(DS.Tables("Stock_A").Rows(0)("DefType").ToString) = True Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                                .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                                .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                            End If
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
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                        .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0)("NameE").ToString
                        .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0)("GNum").ToString
                        Sum_Qty(Col, Row)

                    Else
                        DS.Clear()
                        ' With no item found, Activation_FrmBL1 gets neither text, only the row's
                        ' group and row index.
                        Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                    End If

                    DS.Clear()

                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' Changing the unit needs a code already in column 2; the item is reloaded by
                    ' that code to check the unit.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' Only one of the item's two units is accepted. Any other text is replaced
                        ' by the DefType default, and price and balance are then recomputed for
                        ' the resulting unit.
                        If TextValue = DS.Tables("Stock_A").Rows(0)("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0)("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        Else
                            If Field_Bool(DS.Tables("Stock_A").Rows(0)("DefType").ToString) = True Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                            End If
                        End If
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        Sum_Qty(Col, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 15 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 Then
                    .Item(Col, Row).Value = TextValue
                    .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                Else
                    ' Any other column, or empty text, is stored exactly as typed.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                If Col = 2 And TextValue <> "" Then
                    ' An account code is matched with LIKE '%text%', and the row is filled only
                    ' when exactly one account matches.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then

                        ' An account whose NoName flag is set is refused with a warning, and the
                        ' row is left unchanged.
                        If Field_Bool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) Then
                            MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                            ' Currency, SolM and RMoney go into columns 6 to 8 only when the
                            ' account's currency differs from the form's currency in SMoney.
                            If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0)("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                                End If
                            End If
                            ' The grid-2 totals are recalculated once the account is placed.
                            SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        ' Without a single match, the typed code goes to Activation_FrmAL1 with
                        ' the row index.
                        Activation_FrmAL1(TextValue, "", Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" Then
                    ' An account name is matched by LIKE in the same way, and the result is
                    ' handled exactly as for a code.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then

                        If Field_Bool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) Then
                            MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                            If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0)("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                                End If
                            End If
                            SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        Activation_FrmAL1("", TextValue, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 6 And TextValue <> "" Then
                    ' A typed currency is accepted only if ACC_Y has it; its SolM and RMoney then
                    ' go into columns 7 and 8, and the totals are recalculated. An unknown
                    ' currency leaves the cells unchanged.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                        SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        End If
        Exit Sub
Check_Wafa_Err:
        ' DS is emptied here too, so a failed lookup does not leave its rows in DS.
        DS.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
End Class
