' Validates and completes a cell edited in one of two grids by looking the typed text up in the
' database, and fills the rest of the row from the matching record. When Index is 1, DG1 is used
' and item data comes from Stock_V, Stock_W, Stock_A and Stock_C. When Index is 2, DG2 is used and
' account data comes from ACC_A and ACC_Y; any other Index changes nothing. Every query fills the
' shared DS, which is cleared after each branch so the next check starts empty. After a row is
' filled, Sum_Qty (DG1) or SumNumbers (DG2) is called. A search that finds no single match hands
' the text to Activation_FrmBL1 or Activation_FrmAL1.
Partial Public Class FrmSNE2
    Inherits System.Windows.Forms.Form

    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' Any error ends the check and empties the shared DS, so no cell is written after a
        ' failed lookup or cast.
        On Error GoTo Check_Wafa_Err
        ' Single quotes are doubled because the text is placed inside quoted SQL literals; O'Neil
        ' becomes O''Neil. Comparisons with the grid still use the raw TextValue.
        Dim SqlValue As String = Replace(TextValue, "'", "''")
        If Index = 1 Then
            With DG1
                ' Column 0 is only written when Stock_V has a row with exactly this name, so an
                ' unknown name leaves the cell unchanged.
                If Col = 0 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                        ' Column 18 is filled only when Users_CheckL(Enum_CheckL.Balance_Stock) is True. The balance
                        ' depends on columns 2, 0 and 9, so it is read again whenever one of them
                        ' changes.
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                    End If
                    ' DataSet.Clear empties every table in DS, so this query's rows cannot be
                    ' counted by the next lookup.
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then .Item(1, Row).Value = TextValue
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' When the row already has a code, the typed group is ignored and column 1 is
                    ' reset to that item's SGroup from Stock_A.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    ' The code is matched as a substring, so the row is filled only when exactly
                    ' one item matches. Zero or several matches go to Activation_FrmBL1 instead.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & SqlValue & "%'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        ' A row with no store in column 0 takes Users_Stock before the balance
                        ' below is read, because Read_Balance uses column 0.
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock

                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' DefType's text is converted to Boolean for this test. If it is true, the
                        ' first type and serial are the defaults; otherwise the second pair is. A
                        ' value that cannot convert raises an error and jumps to the handler.
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString = True Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        ' Val gives 0 for an empty or non-numeric quantity, so such a row gets
                        ' quantity 1, while an existing quantity is kept.
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                        ' A nonzero Users_ACC_T_VAT overrides the item's own VAT for every row.
                        If Users_ACC_T_VAT <> 0 Then
                            .Item(11, Row).Value = Users_ACC_T_VAT
                        Else
                            .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                        End If
                        ' The price is read only after columns 2 and 9 are written, so it reflects
                        ' the selected type, together with the form's SCode, TSale, SolM and
                        ' SMoney values.
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                        .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameE").ToString
                        .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0).Item("GNum").ToString
                        ' Sum_Qty runs last, once every cell of the row has been filled.
                        Call Sum_Qty(Col, Row)
                    Else
                        ' DS is emptied before control passes to Activation_FrmBL1, with the code
                        ' text as its first argument, and again after it returns.
                        DS.Clear()
                        Call Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' A name search runs only while the row has no code; with a code present,
                    ' column 3 falls through to the plain write at the end. Both NameA and NameE
                    ' are matched as substrings.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([NameA] like '%" & SqlValue & "%' Or [NameE] like '%" & SqlValue & "%')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock

                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString = True Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                        If Users_ACC_T_VAT <> 0 Then
                            .Item(11, Row).Value = Users_ACC_T_VAT
                        Else
                            .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                        End If
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                        .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameE").ToString
                        .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0).Item("GNum").ToString
                        Call Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        ' Here the text goes to Activation_FrmBL1 as its second argument, the
                        ' name, with the code argument left empty.
                        Call Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' CheckType is only ever set False, when the Stock_C match has Type "1".
                    Dim CheckType As Boolean = True
                    ' Serials must match exactly. When neither serial matches, the text is tried
                    ' as a Color in Stock_C, and that row's Code is then looked up in Stock_A.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([Serial1] = '" & SqlValue & "' Or [Serial2] = '" & SqlValue & "')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & SqlValue & "'", "Stock_C", DS)
                        If DS.Tables("Stock_C").Rows.Count > 0 Then
                            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0).Item("Code").ToString, "'", "''") & "'", "Stock_A", DS)
                            If DS.Tables("Stock_C").Rows(0).Item("Type").ToString = "1" Then CheckType = False
                        End If
                    End If
                    ' Unlike the code and name searches, any number of matches is accepted here,
                    ' and the first row is used.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock

                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' The type follows whichever serial was entered. An item reached through
                        ' Stock_C matches neither serial, so it falls back to the DefType default.
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        ElseIf TextValue = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("DefType").ToString = True Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                        If Users_ACC_T_VAT <> 0 Then
                            .Item(11, Row).Value = Users_ACC_T_VAT
                        Else
                            .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                        End If
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                        .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameE").ToString
                        .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0).Item("GNum").ToString
                        Call Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        ' Both search texts are empty here, so only the row's group and index are
                        ' passed on.
                        Call Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' A type change is checked against the item whose code is already in column 2;
                    ' without a code, the text is written as typed by the final Else.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' For example, with Type1 "A", Type2 "B" and DefType true, typing "C"
                        ' stores "A". An unknown type is never kept.
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("DefType").ToString = True Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                        End If
                        ' Price and balance are both tied to the type, so both are read again
                        ' after column 9 changes.
                        .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value)
                        End If
                        Call Sum_Qty(Col, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 15 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 Then
                    .Item(Col, Row).Value = TextValue
                    ' For "3*4", Val reads 3 and stops at the star, and the text after the star
                    ' gives 4. Column 8 becomes 12, rounded to Users_Digits places.
                    .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                Else
                    ' Any other column, or a case above whose conditions fail, is written exactly
                    ' as typed.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                If Col = 2 And TextValue <> "" Then
                    ' As in DG1, a code search fills the row only on exactly one match, and other
                    ' counts open Activation_FrmAL1.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & SqlValue & "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' An account whose NoName converts to true is rejected with a message and
                        ' leaves the row untouched.
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = True Then
                            MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            ' Currency columns 6 to 8 are filled only when the account's currency
                            ' differs from the form's SMoney. For an account in the form's own
                            ' currency, they keep their previous values.
                            If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                ' This query reads into the same DS while ACC_A is still loaded,
                                ' so both tables are cleared together afterwards.
                                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                End If
                            End If
                            ' SumNumbers runs after the account and currency cells are set, so
                            ' totals use the new row values.
                            Call SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        Call Activation_FrmAL1(TextValue, "", Row)
                    End If
                    DS.Clear()

                ElseIf Col = 3 And TextValue <> "" Then
                    ' The name is matched as a substring, so a short fragment often matches
                    ' several accounts and opens Activation_FrmAL1 instead.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & SqlValue & "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = True Then
                            MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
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
                    ' An exact currency match refreshes columns 6 to 8 and the totals; an unknown
                    ' currency leaves the cell as it was.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlValue & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        Call SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    .Item(Col, Row).Value = TextValue
                End If
            End With

        End If
        ' Leaves before the handler label, so a successful check does not run the cleanup twice.
        Exit Sub
Check_Wafa_Err:
        ' The error is not reported. Cells written before the failure keep their new values, and
        ' only DS is reset.
        DS.Clear()
    End Sub
End Class
