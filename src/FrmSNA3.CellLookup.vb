' Completes or checks one edited cell in one of three grids, DG1, DG2 or DG3, picked by Index. The
' typed text is looked up through Read_To_DataSet in Stock_V, Stock_W or Stock_A, and each lookup
' is read back from the shared DataSet DS, which is cleared again before the next lookup. When a
' code, name or serial search finds exactly one Stock_A row, that row fills the grid row's group,
' code, name, serial, type, Mensure and Color columns. Column 10 is then priced with Get_UPrice,
' and Sum_Qty runs last. When the search finds no row or several, Activation_FrmBL1 is called
' instead. Other columns take the text unchanged, except column 12, which can derive column 8 from
' a product.
Partial Public Class FrmSNA3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Col and Row address the edited cell in DataGridView item order, column first. Index values
    ''' other than 1, 2 or 3 match no branch, so nothing is written. An empty TextValue fails every
    ''' lookup condition and falls to the plain write in the Else branch, so clearing a cell never
    ''' queries the database.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' If a statement fails, the method leaves through the handler at the end, which clears
        ' DS and shows the error. A failed lookup therefore stops the method, and the row can
        ' end up only partly filled.
        On Error GoTo Check_Wafa_Error
        ' Single quotes are doubled so the text can sit inside the quoted SQL literals below. For
        ' example, O'Neil becomes O''Neil. The code cell read from column 2 is escaped the same
        ' way wherever it is used.
        Dim SqlValue As String = Replace(TextValue, "'", "''")

        If Index = 1 Then
            ' Column roles in the row: 0 and 1 are checked against the Stock_V and Stock_W name
            ' lists. Columns 2, 3, 4, 6, 7 and 9 take Stock_A's Code, NameA, serial, Mensure,
            ' Color and type, 10 takes the Get_UPrice result, and 8 is numeric.
            With DG1
                ' Column 0 keeps the text only if Stock_V has a row whose Name equals it. If there
                ' is no such row, nothing is written and the cell keeps whatever value it already
                ' had.
                If Col = 0 And TextValue <> "" Then
                    Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & Chr(39), "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    ' After this clear, DS holds no rows for the next lookup. Every branch reads
                    ' Rows.Count and Rows(0) from whatever rows the named table holds, so leftover
                    ' rows would change both the count and the first row.
                    DS.Clear()

                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    Call Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & Chr(39), "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()

                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' Once a code is present, column 1 ignores the typed text and is reset to the
                    ' SGroup of the Stock_A row whose Code equals column 2 exactly. The group
                    ' therefore always follows the item.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = " & Chr(39) & Replace(.Item(2, Row).Value, "'", "''") & Chr(39), "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    End If
                    DS.Clear()

                ElseIf Col = 2 And TextValue <> "" Then
                    ' The code search matches any code that contains the text anywhere. For
                    ' example, typing 12 matches both A12 and 120, which gives two rows and sends
                    ' the edit to Activation_FrmBL1 instead of filling the row.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & SqlValue & "%'", "Stock_A", DS)
                    ' Only an exact single match fills the row. Zero rows and several rows are
                    ' treated alike by the Else branch.
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        ' Column 0 falls back to Users_Stock only when it is blank, so a choice
                        ' already made in column 0 is kept.
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        ' The full stored Code replaces the partial text that was typed. In the
                        ' example above, 12 would be written back as A12 if it were the only
                        ' match.
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' DefType's text is used as a Boolean, an empty one as False. True selects
                        ' Type1 and Serial1, otherwise Type2 and Serial2. The type and serial always
                        ' come from the same pair.
                        If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        ' Val turns a blank or non-numeric value into 0. Such a value becomes 1,
                        ' while any nonzero value already in column 8 is kept.
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        ' This call must come after columns 2 and 9 are filled, because it reads
                        ' both of them. Moving it above the type assignment would price the type
                        ' left over from the previous item. TSale.Text and the Users_ values are
                        ' passed through unchanged.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        ' Sum_Qty runs last, after column 10 holds the new price, and receives the
                        ' same Index, Col and Row.
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        ' DS is emptied before control passes to Activation_FrmBL1, so no rows
                        ' from this failed search remain in it during that call.
                        DS.Clear()
                        ' The code text goes in the second argument and the name argument is left
                        ' empty. The current column 1 value is passed along with the row.
                        Call Activation_FrmBL1(Index, TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    ' This clear runs on both paths, after the fill and after Activation_FrmBL1.
                    DS.Clear()

                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then ' Code Empty
                    ' The text is matched as a substring of either NameA or NameE, but column 3
                    ' always receives NameA. A name typed in the NameE form is therefore replaced
                    ' by its NameA form.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where (" & "[NameA] like '%" & SqlValue & "%' Or [NameE] like '%" & SqlValue & "%')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' On the name path, the typed text moves to the third argument and the
                        ' second is empty, the reverse of the code path.
                        Call Activation_FrmBL1(Index, "", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' Serials are matched exactly against both serial columns at once. If the
                    ' serial is shared by two items, the count is 2, and the row is not filled.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where (" & "[Serial1] = " & Chr(39) & SqlValue & Chr(39) & " Or [Serial2] = " & Chr(39) & SqlValue & Chr(39) & ")", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' The matched serial decides the pair. A match on Serial1 writes Type1 and
                        ' Serial1, and a match on Serial2 writes Type2 and Serial2, whatever
                        ' DefType says.
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        ElseIf TextValue = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        Else
                            ' This is reached only when the database matched but neither VB string
                            ' comparison equals the text. In that case the default pair from
                            ' DefType is used.
                            If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                                .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                                .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                            End If
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' Both search arguments are empty on the serial path, so only the current
                        ' group and the row reach Activation_FrmBL1.
                        Call Activation_FrmBL1(Index, "", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = " & Chr(39) & Replace(.Item(2, Row).Value, "'", "''") & Chr(39), "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' A typed type is accepted only if it equals Type1 or Type2 of the item in
                        ' column 2. For example, if Type1 is Box and Type2 is Piece, then Box is
                        ' kept, and any other text is replaced by the default type.
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        Else
                            If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            End If
                        End If
                        ' A type change re-prices the row, since Get_UPrice receives the new
                        ' column 9. Sum_Qty then runs again with the new price.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 12 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 Then
                    .Item(Col, Row).Value = TextValue
                    ' Val reads digits up to the star, and the text after the star supplies the
                    ' other factor. For example, 3*4 gives 3 × 4 = 12, and 2.5*4 gives 10, rounded
                    ' to Users_Digits places. Only the first star splits the text.
                    .Item(8, Row).Value = Math.Round((Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1))), Users_Digits)

                Else
                    ' This is the plain write for every other column and for the unmet conditions
                    ' above. The text is stored without any lookup, pricing or Sum_Qty.
                    .Item(Col, Row).Value = TextValue

                End If
            End With

        ElseIf Index = 2 Then
            ' DG2 follows the DG1 rules column for column. The one difference is that the code,
            ' name and serial fills leave column 8 as it is instead of defaulting it to 1.
            With DG2
                If Col = 0 And TextValue <> "" Then
                    ' Column 0 again accepts only names found in Stock_V, and it is left untouched
                    ' on no match.
                    Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & Chr(39), "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    DS.Clear()

                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' The group name is validated against Stock_W only while DG2's code cell is
                    ' empty.
                    Call Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & Chr(39), "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()

                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' With a code present, DG2's group is taken from the item's SGroup, not from
                    ' the typed text.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = " & Chr(39) & Replace(.Item(2, Row).Value, "'", "''") & Chr(39), "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    End If
                    DS.Clear()

                ElseIf Col = 2 And TextValue <> "" Then
                    ' The code substring search needs exactly one match, as in DG1.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & SqlValue & "%'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        ' Column 8 is not defaulted on this grid, so Get_UPrice and Sum_Qty see
                        ' whatever value column 8 already holds.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' As in DG1, the code text is the second argument when the search does not
                        ' yield exactly one row.
                        Call Activation_FrmBL1(Index, TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then ' Code Empty
                    ' The name search looks in NameA and NameE, and the row is filled with NameA.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where (" & "[NameA] like '%" & SqlValue & "%' Or [NameE] like '%" & SqlValue & "%')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' The name text goes in the third argument.
                        Call Activation_FrmBL1(Index, "", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' The exact serial search is over Serial1 or Serial2, and a serial shared by
                    ' two items yields two rows and no fill.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where (" & "[Serial1] = " & Chr(39) & SqlValue & Chr(39) & " Or [Serial2] = " & Chr(39) & SqlValue & Chr(39) & ")", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' The matched serial picks the type and serial pair, and DefType decides
                        ' only when neither comparison matches.
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        ElseIf TextValue = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        Else
                            If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                                .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                                .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                            End If
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' The serial path passes empty search strings.
                        Call Activation_FrmBL1(Index, "", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' The type edit is checked against the item in DG2's column 2.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = " & Chr(39) & Replace(.Item(2, Row).Value, "'", "''") & Chr(39), "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' A type that is not one of the item's two types is replaced by the
                        ' DefType default.
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        Else
                            If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            End If
                        End If
                        ' Re-pricing after a type change uses the new column 9.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 12 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 Then
                    .Item(Col, Row).Value = TextValue
                    ' This is the same product as in DG1. For example, 5*2 stores 10.
                    .Item(8, Row).Value = Math.Round((Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1))), Users_Digits)

                Else
                    ' All other DG2 edits are stored unchanged.
                    .Item(Col, Row).Value = TextValue

                End If
            End With

        ElseIf Index = 3 Then
            ' DG3 repeats DG2's rules, including the absence of a column 8 default on the fill
            ' paths.
            With DG3
                If Col = 0 And TextValue <> "" Then
                    ' Stock_V must contain the exact name, or column 0 is left as it was.
                    Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & Chr(39), "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    DS.Clear()

                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' The Stock_W check applies only while no code is set.
                    Call Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & Chr(39), "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()

                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' The item's SGroup overrides the typed group once a code exists.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = " & Chr(39) & Replace(.Item(2, Row).Value, "'", "''") & Chr(39), "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    End If
                    DS.Clear()

                ElseIf Col = 2 And TextValue <> "" Then
                    ' The contains-search on Code needs exactly one match to fill DG3's row.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & SqlValue & "%'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        ' Pricing reads the freshly written columns 2 and 9, then Sum_Qty gets
                        ' Index 3.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' No single code match sends the code text to Activation_FrmBL1.
                        Call Activation_FrmBL1(Index, TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' The name search over NameA or NameE runs only when DG3's code cell is empty.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where (" & "[NameA] like '%" & SqlValue & "%' Or [NameE] like '%" & SqlValue & "%')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' No single name match sends the name text as the third argument.
                        Call Activation_FrmBL1(Index, "", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' The exact serial search is over both serial columns, and exactly one row is
                    ' required.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where (" & "[Serial1] = " & Chr(39) & SqlValue & Chr(39) & " Or [Serial2] = " & Chr(39) & SqlValue & Chr(39) & ")", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' The matched serial chooses the pair, and the DefType fallback covers the
                        ' case where neither comparison matches.
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        ElseIf TextValue = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        Else
                            If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                                .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                                .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                            End If
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' The serial path passes empty search strings and the current group.
                        Call Activation_FrmBL1(Index, "", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' The type check uses the item in DG3's column 2.
                    Call Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = " & Chr(39) & Replace(.Item(2, Row).Value, "'", "''") & Chr(39), "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' A type is kept only if it equals Type1 or Type2, and otherwise it is
                        ' replaced by the default type.
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        Else
                            If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            End If
                        End If
                        ' A changed type is re-priced before Sum_Qty.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    End If
                    DS.Clear()

                ElseIf Col = 12 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 Then
                    .Item(Col, Row).Value = TextValue
                    ' Column 8 receives the rounded product of the numbers on each side of the
                    ' first star.
                    .Item(8, Row).Value = Math.Round((Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1))), Users_Digits)

                Else
                    ' Every remaining DG3 edit is stored unchanged.
                    .Item(Col, Row).Value = TextValue

                End If
            End With

        End If
        ' Exit Sub keeps the normal path from falling into the handler below.
        Exit Sub
Check_Wafa_Error:
        ' The handler clears DS so a lookup interrupted by the error leaves no rows for the next
        ' call.
        DS.Clear()
        ' The error text is shown with STitle as the caption, and then the method ends without
        ' retrying.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

End Class
