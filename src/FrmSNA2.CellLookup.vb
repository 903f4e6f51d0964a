' Fills and checks cells of the form's two grids as values are entered: DG1 holds item lines and
' DG2 holds account lines. Check_Wafa branches on the grid and the column. A typed code, name,
' serial or currency is looked up through Read_To_DataSet into the shared DS, and a usable match
' copies that record's fields into the row. When a search needs exactly one match and gets zero or
' several, the Activation_FrmBL1 or Activation_FrmAL1 picker is opened for that row instead. Each
' filled row is retotalled with Sum_Qty or SumNumbers, and DS is cleared after every branch so the
' next lookup starts with empty tables.
Partial Public Class FrmSNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index chooses the grid (1 is DG1, 2 is DG2, any other value does nothing), and Col and Row
    ''' locate the edited cell. A column with no lookup rule below simply stores TextValue as typed.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' Any error ends the check and empties the shared DS, so no cell is written after a
        ' failed lookup or cast; the row keeps the cells set before the failure.
        On Error GoTo Check_Wafa_Err
        ' Single quotes are doubled so the text can sit inside a quoted SQL literal; for example
        ' O'Neil becomes O''Neil. The Col 9 and Col 1 lookups escape the code cell the same way.
        Dim SqlText As String = Replace(TextValue, "'", "''")
        If Index = 1 Then
            Dim bl As Boolean
            With DG1
                ' Column 0 accepts a value only when a Stock_V row has that exact Name; otherwise
                ' the cell is not written here.
                If Col = 0 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                        ' When the Balance_Stock flag is on, the balance in column 18 is read for
                        ' the code (col 2), the store (col 0) and the type (col 9).
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(CStr(.Item(2, Row).Value), "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                    End If
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    ' Code search is a substring LIKE. Only exactly one hit fills the row; for
                    ' example "12" matching both "A12" and "120" gives two rows, so the picker
                    ' opens filtered by the text and the row's group.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" + SqlText + "%'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        ' An empty store cell defaults to Users_Stock before the balance read
                        ' below uses column 0.
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                        ' The DefType text is compared with True through VB's string-to-Boolean
                        ' conversion. True takes Type1 and Serial1 into columns 9 and 4; otherwise
                        ' Type2 and Serial2 are used.
                        If DS.Tables("Stock_A").Rows(0)("DefType").ToString = True Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                        ' Quantity becomes 1 only when column 8 is empty or zero, so a quantity
                        ' typed earlier is kept.
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0)("NH").ToString
                        ' A nonzero Users_ACC_T_VAT overrides the item's own VAT in column 11.
                        If Users_ACC_T_VAT <> 0 Then .Item(11, Row).Value = Users_ACC_T_VAT Else .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                        ' The price is computed after column 9 is set, because Get_UPrice takes
                        ' that type together with the form's SCode, TSale, SolM and SMoney.
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0)("NameE").ToString
                        .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0)("GNum").ToString
                        ' Sum_Qty recomputes the row's totals from the cells just filled.
                        Sum_Qty(Col, Row)
                    Else
                        ' DS is cleared before the picker opens, so the zero or many Stock_A rows
                        ' are not left in the shared set while it runs.
                        DS.Clear()
                        Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' Name search runs only while the row has no code and matches the text inside
                    ' either NameA or NameE. It uses the same one-hit rule as the code search.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([NameA] like '%" + SqlText + "%' Or [NameE] like '%" + SqlText + "%')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0)("DefType").ToString = True Then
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
                        If Users_ACC_T_VAT <> 0 Then .Item(11, Row).Value = Users_ACC_T_VAT Else .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0)("NameE").ToString
                        .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0)("GNum").ToString
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        ' The text is passed as the name filter here, where the code search passes
                        ' it as the code filter.
                        Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    bl = True
                    ' Column 4 first tries an exact match on either serial. Failing that, it looks
                    ' the text up as a Stock_C Color and reloads Stock_A by that color's Code.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([Serial1] = '" + SqlText + "' Or [Serial2] = '" + SqlText + "')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" + SqlText + "'", "Stock_C", DS)
                        If DS.Tables("Stock_C").Rows.Count > 0 Then
                            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0)("Code").ToString, "'", "''") & "'", "Stock_A", DS)
                            If DS.Tables("Stock_C").Rows(0)("Type").ToString = "1" Then bl = False
                        End If
                    End If
                    ' Any Stock_A row is accepted here, unlike the code and name searches, which
                    ' demand a single hit.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                        ' The type follows whichever serial matched; for example scanning the
                        ' Serial2 value sets Type2. A match reached through Stock_C usually equals
                        ' neither serial, so DefType decides.
                        If TextValue = DS.Tables("Stock_A").Rows(0)("Serial1").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                        ElseIf TextValue = DS.Tables("Stock_A").Rows(0)("Serial2").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                        ElseIf DS.Tables("Stock_A").Rows(0)("DefType").ToString = True Then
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
                        If Users_ACC_T_VAT <> 0 Then .Item(11, Row).Value = Users_ACC_T_VAT Else .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0)("NameE").ToString
                        .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0)("GNum").ToString
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        ' With no match at all, the picker opens with no code or name filter, only
                        ' the row's group.
                        Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' A new type is kept only if it is the item's Type1 or Type2; any other text
                    ' falls back to the default type chosen by DefType.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(CStr(.Item(2, Row).Value), "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If TextValue = DS.Tables("Stock_A").Rows(0)("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0)("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        Else
                            If DS.Tables("Stock_A").Rows(0)("DefType").ToString = True Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                            End If
                        End If
                        ' Price and balance are recomputed because both depend on the type in
                        ' column 9.
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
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
        ElseIf Index = 2 Then
            With DG2
                If Col = 2 And TextValue <> "" Then
                    ' DG2 code search uses a substring LIKE on ACC_A and needs exactly one hit;
                    ' otherwise the account picker opens with the code filter.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" + SqlText + "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' An account whose NoName field converts to True is refused with a
                        ' warning, and nothing in the row changes.
                        If DS.Tables("ACC_A").Rows(0)("NoName").ToString = True Then
                            MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                            ' Only when the account's currency differs from the form's SMoney are
                            ' the currency, SolM and RMoney copied from ACC_Y into columns 6–8.
                            ' Otherwise those columns keep their values.
                            If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0)("Money").ToString & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                                End If
                            End If
                            ' SumNumbers(2, False) retotals grid 2 after the account columns
                            ' change.
                            SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        Activation_FrmAL1(TextValue, "", Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" Then
                    ' Same flow as the code search, but the substring match is on the account
                    ' Name, and the picker gets the text as the name filter.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" + SqlText + "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        If DS.Tables("ACC_A").Rows(0)("NoName").ToString = True Then
                            MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                            If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0)("Money").ToString & "'", "ACC_Y", DS)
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
                    ' A typed currency must match an ACC_Y Money exactly; on a match, its rate
                    ' columns replace the row's and grid 2 is retotalled.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                        SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    ' Other DG2 columns store the typed text unchanged.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        End If
        Exit Sub
' The error path clears DS so that no half-filled lookup tables stay in the shared set.
Check_Wafa_Err:
        DS.Clear()
    End Sub

End Class
