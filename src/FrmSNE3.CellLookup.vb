Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmSNE3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles text typed into one cell of grid DG1, DG2 or DG3 (Index 1, 2 or 3; any other Index
    ''' does nothing). Col picks the rule: 0 warehouse, 1 group, 2 code, 3 name, 4 serial, 9 unit
    ''' type, 12 a quantity expression. Any other column, or empty text, is written into the cell as
    ''' typed.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' A statement that raises an error ends the method through the handler at the end, which
        ' clears DS and shows the error. A failed lookup can therefore leave a row only partly
        ' filled.
        On Error GoTo Check_Wafa_Error
        ' Doubling single quotes lets the typed text sit inside a SQL string literal. For example,
        ' Chef's becomes Chef''s.
        Dim SqlValue As String = Replace(TextValue, "'", "''")
        ' The three grid blocks are copies of one another, so a rule changed in one block has to
        ' be changed in the other two as well. The only difference between them is grid 1's
        ' default quantity of 1.
        If Index = 1 Then
            ' Inside this block every bare .Item(column, row) reads or writes a DG1 cell by column
            ' index. The column numbers used here are fixed positions that have to match the
            ' grid's layout.
            With DG1
                ' The warehouse name must match a Stock_V name exactly. If it doesn't, this method
                ' writes nothing to the cell.
                If Col = 0 And TextValue <> "" Then
                    ' The next line reads DS.Tables("Stock_V"), so it relies on this call leaving
                    ' a table of that name in DS. If no such table exists, Tables returns Nothing,
                    ' .Rows raises an error and control passes to the error handler.
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & "'", "Stock_V", DS)
                    ' Any match count above zero accepts the name. The cell keeps the text as
                    ' typed, not the spelling stored in Stock_V.
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    ' DS is shared by every lookup in this method. DataSet.Clear removes the rows
                    ' of all its tables, so the next query's Rows.Count reflects only that query's
                    ' own results.
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' A group typed on a row with no code is checked by exact name against
                    ' Stock_W. An unknown group leaves the cell as it was and the typed text is
                    ' dropped.
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' Appending "" turns a Nothing cell value into an empty string before Replace
                    ' runs on it.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value & "", "'", "''") & "'", "Stock_A", DS)
                    ' If the row's code is no longer in Stock_A, the group cell keeps whatever it
                    ' held and the typed text is discarded.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' The typed group is ignored here. Once a row has a code, column 1 is
                        ' reset to that item's SGroup, so the group can't be edited away from the
                        ' item's own group.
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    End If
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    ' The code is matched as a substring, so a partial code works. Unlike name and
                    ' serial, this lookup also runs when the row already has a code, so retyping
                    ' the code replaces the item.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & SqlValue & "%'", "Stock_A", DS)
                    ' The row is filled only on exactly one match. Zero matches and several
                    ' matches both go to the picker below.
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        ' The user's own warehouse is only a default. A warehouse already chosen
                        ' on the row is kept.
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        ' On a match, columns 0 to 4, 6 to 10 are all written. Column 5 is never
                        ' touched on this path.
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        ' Column 2 gets the full stored code, not the typed fragment. For example,
                        ' typing 12 when A120 is the only code containing it stores A120.
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' DefType is read as text and converted to Boolean. "True" or a non-zero
                        ' number selects Type1 and Serial1; anything else, an empty one too, selects
                        ' Type2 and Serial2.
                        If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        ' Mensure and Color are copied as text. ToString turns a DBNull field into
                        ' an empty string instead of raising an error.
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        ' In grid 1 only, a blank or zero quantity becomes 1. Grids 2 and 3 leave
                        ' column 8 as it is.
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        ' The price reads the unit type from column 9, so it must come after
                        ' column 9 is set. Sum_Qty is then called only once code, type, quantity
                        ' and price are in place.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        ' Sum_Qty receives the grid, the column that triggered the lookup, and the
                        ' row.
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        ' DS is emptied before the picker opens and again afterwards. No rows from
                        ' this lookup remain in DS on either path.
                        DS.Clear()
                        ' The typed code goes in the picker's code slot, with the row's current
                        ' group. The name slot is left empty.
                        Activation_FrmBL1(Index, TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' The search matches NameA or NameE as a substring and only runs while the row
                    ' has no code. Column 3 always receives NameA, even when the match came from
                    ' NameE.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([NameA] like '%" & SqlValue & "%' Or [NameE] like '%" & SqlValue & "%')", "Stock_A", DS)
                    ' The pattern has wildcards on both sides, so short text often hits several
                    ' items. For example, ab matches both Cable and Tab; that gives two rows and
                    ' sends the user to the picker instead.
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        ' This is the same warehouse default as on the code path. It only fills an
                        ' empty warehouse cell.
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
                        ' The default quantity rule applies here too, so a name match on a row
                        ' with a blank quantity starts at 1.
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' The typed name goes in the picker's name slot. The code slot is left
                        ' empty.
                        Activation_FrmBL1(Index, "", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' Serials are matched exactly, on either serial column. This lookup only runs
                    ' while the row has no code.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([Serial1] = '" & SqlValue & "' Or [Serial2] = '" & SqlValue & "')", "Stock_A", DS)
                    ' Even with exact matching, two items that share a serial still return two
                    ' rows, which go to the picker.
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' The unit type follows whichever serial was typed. If both serials equal
                        ' the text, Serial1 and Type1 win because they are tested first.
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        ElseIf TextValue = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        Else
                            ' This branch runs when the returned row's serial text doesn't equal
                            ' TextValue under Visual Basic's string comparison, even though the
                            ' query matched it. In that case the item's DefType chooses the type
                            ' and serial pair.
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
                        ' The quantity also defaults to 1 here, after the serial has fixed the
                        ' unit type.
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        ' The unit type chosen from the serial feeds the price. The same item can
                        ' therefore be priced differently depending on which of its serials was
                        ' typed.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' The picker gets neither code nor name, so the typed serial is not passed
                        ' on.
                        Activation_FrmBL1(Index, "", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' Changing the unit type requires a code on the row. With no code, the typed
                    ' type falls through to the final Else and is stored unchecked.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value & "", "'", "''") & "'", "Stock_A", DS)
                    ' If the code isn't found, column 9 keeps its old value and the typed text is
                    ' dropped.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' The typed type must equal Type1 or Type2 exactly; anything else is
                        ' replaced by the default type. For example, with Type1 Box, Type2 Piece
                        ' and DefType true, typing Pack stores Box.
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        Else
                            If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            End If
                        End If
                        ' The price is recalculated for whatever type now sits in column 9. Column
                        ' 4 is not changed, so it may still hold the serial that belongs to the
                        ' other type.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        ' Sum_Qty is called only when the code was found. An unknown code leaves
                        ' the price and the totals untouched.
                        Call Sum_Qty(Index, Col, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 12 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 Then
                    ' The expression text itself stays in column 12.
                    .Item(Col, Row).Value = TextValue
                    ' Val reads the leading number and stops at the star. The part after the first
                    ' star gives the second factor. With Users_Digits = 2, "1.25*3" gives 3.75,
                    ' "2*3*4" gives 6 (only two factors count), and "*5" gives 0.
                    .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                Else
                    ' This also covers empty text, so clearing a cell always just stores "". It
                    ' also covers a name or serial typed on a row that already has a code: the
                    ' text is stored with no lookup.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        ElseIf Index = 2 Then
            ' Grid 2 follows the same rules as grid 1, except that no default quantity of 1 is
            ' set.
            With DG2
                ' In grid 2 the warehouse check works as in grid 1: exact name, typed spelling
                ' kept, and no change for an unknown name.
                If Col = 0 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' The code comes from the row, not from the typed text, so this query depends
                    ' on column 2 already holding a valid code.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value & "", "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    End If
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & SqlValue & "%'", "Stock_A", DS)
                    ' A matched row in grid 2 keeps its existing quantity, which may be blank or
                    ' zero.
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
                        ' The price depends on column 9, which is set just above. Column 8 is not
                        ' touched, so Sum_Qty works with whatever quantity the row already holds.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' This method does not read the row again after the picker returns.
                        ' Whatever the picker does to the row is not checked here.
                        Activation_FrmBL1(Index, TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' Searching by name requires an empty code cell. Once a code is present,
                    ' typing in column 3 only overwrites the displayed name text and leaves the
                    ' code, price and quantity untouched.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([NameA] like '%" & SqlValue & "%' Or [NameE] like '%" & SqlValue & "%')", "Stock_A", DS)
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
                        Activation_FrmBL1(Index, "", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' This is the same exact match on either serial column as in grid 1. The
                    ' lookup is skipped once the row has a code.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([Serial1] = '" & SqlValue & "' Or [Serial2] = '" & SqlValue & "')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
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
                        Activation_FrmBL1(Index, "", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' Unit type changes in grid 2 re-read the item by exact code. An unknown code
                    ' leaves column 9 as it was.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value & "", "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        Else
                            If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            End If
                        End If
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 12 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 Then
                    .Item(Col, Row).Value = TextValue
                    ' Math.Round rounds halves to the even digit by default. With Users_Digits =
                    ' 0, 1.5*3 gives 4.5, which becomes 4, while 2.5*3 gives 7.5, which becomes 8.
                    ' Unlike the lookup paths, Sum_Qty is not called after this quantity is set.
                    .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                Else
                    ' This branch also stores column 9 text when the row has no code, and column
                    ' 12 text when the quantity is already non-zero.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        ElseIf Index = 3 Then
            ' Grid 3 follows the same rules as grid 2, also without the default quantity of 1.
            With DG3
                If Col = 0 And TextValue <> "" Then
                    ' The name goes in through SqlValue, so a warehouse named Main's Store is
                    ' searched as Main''s Store in the SQL text.
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value & "", "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    End If
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    ' SqlValue doubles only single quotes. A % or _ in the typed code therefore
                    ' still acts as a LIKE wildcard in this pattern.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & SqlValue & "%'", "Stock_A", DS)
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
                        ' Get_UPrice receives the stored code now in column 2, not the fragment
                        ' the user typed.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' On zero or several code matches, grid 3 hands over to the same picker
                        ' call as the other grids, with the grid index 3 and the row.
                        Activation_FrmBL1(Index, TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' Grid 3's name search likewise runs only while the code cell is empty, and it
                    ' fills the row only on a single match.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([NameA] like '%" & SqlValue & "%' Or [NameE] like '%" & SqlValue & "%')", "Stock_A", DS)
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
                        Activation_FrmBL1(Index, "", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([Serial1] = '" & SqlValue & "' Or [Serial2] = '" & SqlValue & "')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' The typed serial decides the type here as in the other grids. When both
                        ' serials equal the text, the Serial1 pair is taken.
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
                        ' Any error raised inside Sum_Qty that Sum_Qty does not handle itself also
                        ' lands in this method's handler, because an active On Error handler
                        ' covers called procedures.
                        Call Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' An unmatched or ambiguous serial opens the picker with empty code and
                        ' name slots, so the user searches again from the row's group.
                        Activation_FrmBL1(Index, "", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 12 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 Then
                    .Item(Col, Row).Value = TextValue
                    ' Val skips spaces, so 4 * 2 gives 8 just as 4*2 does. 10*0.5 gives 5, since
                    ' Val always reads a period as the decimal separator.
                    .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                Else
                    ' In grid 3 this is also where clearing any cell ends up. Empty text never
                    ' triggers a lookup in any grid.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        End If
        ' Exit Sub keeps a normal run from falling into the handler, which would clear DS and show
        ' an error message box even though nothing failed.
        Exit Sub
Check_Wafa_Error:
        ' DS may still hold rows from the query that was running when the error occurred. Clearing
        ' here keeps them out of the next lookup's row count.
        DS.Clear()
        ' Err.Description carries the message of the error that jumped here, and STitle is the box
        ' caption. After the message the method ends, and any cells written before the error stay
        ' in the grid.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

End Class
