' Handles in-place editing of two grids: DG1 rows hold stock items and DG2 rows hold accounts with
' a currency, a rate and amounts. Activation_Item places a floating TextBox or ComboBox over the
' current cell, records LastRow and LastCol, and sets bDoNotEdit. PSetCellValue later reads
' whichever editor is visible, writes numeric columns directly, sends other columns to Check_Wafa,
' then hides the editor and clears bDoNotEdit. Check_Wafa checks the typed text against database
' tables loaded through Read_To_DataSet into the shared DataSet DS, fills related columns and
' recalculates with Sum_Qty or SumNumbers. When a search does not find exactly one row, it opens a
' lookup dialog instead.
Partial Public Class FrmBNE3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index picks the grid (1 for DG1, 2 for DG2) and Col picks the rule. Any error skips only the
    ''' failing statement because of On Error Resume Next. Each lookup ends with DS.Clear(), so the
    ''' next query starts with empty tables. Single quotes in the typed text are doubled so they
    ''' stay inside the SQL string literal.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' A store name is accepted only if a Stock_V row has exactly that Name. Otherwise
                ' the cell keeps its old value and nothing is reported.
                If Col = 0 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(CStr(.Item(2, Row).Value), "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    End If
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    ' The code search is a substring match. Typing "12" finds both "120" and
                    ' "312", and that count of 2 sends control to the lookup dialog instead of
                    ' filling the row.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
                        ' An empty store cell defaults to Users_Stock; a store already chosen is
                        ' kept.
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' DefType, read as the text "True" or "False", picks which pair fills the
                        ' row: Type1/Serial1 or Type2/Serial2.
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        ' Val of an empty cell is 0, so a new row gets quantity 1, while a
                        ' quantity already entered is kept.
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        ' The price is computed only after column 9 is set, because Get_UPrice
                        ' takes that type along with the header's SCode, TSale, SolM and SMoney.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        Sum_Qty(Col, Row)
                    Else
                        ' With zero or several matches, the shared DS is emptied and the lookup
                        ' dialog gets the typed text as its code filter plus the row's group.
                        DS.Clear()
                        Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' A row matches when either NameA or NameE contains the text. The cell is
                    ' still filled from NameA.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or [NameE] like '%" & Replace(TextValue, "'", "''") & "%')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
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
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        ' The dialog gets the typed text as its name filter instead of its code
                        ' filter.
                        Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' A row matches when either serial column contains the text, but the cell is
                    ' refilled from the serial chosen by DefType.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where ([Serial1] like '%" & Replace(TextValue, "'", "''") & "%' Or [Serial2] like '%" & Replace(TextValue, "'", "''") & "%')", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 1 Then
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
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        ' Both filters are passed empty, so the typed serial is not carried into
                        ' the dialog.
                        Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(CStr(.Item(2, Row).Value), "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        Else
                            If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            End If
                        End If
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                        Sum_Qty(Col, Row)
                    End If
                    DS.Clear()
                Else
                    ' All other columns, and any column with empty text, are written exactly as
                    ' typed.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                ' An account code goes through the same single-match substring search as item
                ' codes.
                If Col = 2 And TextValue <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' NoName marks a main account. It is refused with a message and the row is
                        ' left untouched.
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                            MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            ' Currency columns 6–8 are refreshed from ACC_Y only when the
                            ' account's currency differs from the form's SMoney. Otherwise they
                            ' keep whatever they held.
                            If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                End If
                            End If
                            SumNumbers(2, False)
                        End If
                    Else
                        ' With zero or several matches, the account lookup dialog opens with the
                        ' typed text as its code filter.
                        DS.Clear()
                        Activation_FrmAL1(TextValue, "", Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" Then
                    ' Same flow as the code branch above, but the substring match is on the
                    ' account name.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                            MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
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
                    ' The currency must match a Money value exactly. The rate and RMoney columns
                    ' then come from that ACC_Y row. An unknown currency leaves the cell
                    ' unchanged.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Commits the floating editor's text into cell (Col, Row). A visible TextBox is checked before
    ''' the ComboBox, and either way bDoNotEdit is reset for that grid.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible = True Then
                    ' Columns 8, 10 and 11 are numeric. Val stores "abc" as 0 and "3.5x" as 3.5,
                    ' and Sum_Qty then updates the totals.
                    If Col = 8 Or Col = 10 Or Col = 11 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                    Else
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf ACombo1.Visible = True Then
                    Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible = True Then
                    ' Columns 0 and 1 are the two amount sides. Both are zeroed first, so a row
                    ' carries an amount on only the side just edited.
                    If Col < 2 Then
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' Typing "=" asks for the balancing amount. SumNumbers runs first so
                        ' Betwen holds the current difference, and that difference becomes the
                        ' entry.
                        If Text2.Text = "=" Then
                            SumNumbers(2, False)
                            ' With no currency, no account, or the form's own currency, the
                            ' difference is used as it is, rounded to Users_Digits places.
                            If .Item(6, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(6, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                If Users_Check(33) Then 'هذه الحدود تحسب بالقسمة وليس بالضرب
                                    ' With Betwen 150, SolM 1 and a row rate of 3.75, dividing
                                    ' gives 40. The multiplying branch below would give 562.5.
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(7, Row).Value), Users_Digits)
                                Else
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) * Val(.Item(7, Row).Value), Users_Digits)
                                End If
                            End If
                        End If
                        ' The result goes through Val and SumNumbers runs again, so the totals
                        ' include this row.
                        .Item(Col, Row).Value = Val(Text2.Text)
                        SumNumbers(2, False)
                    ElseIf Col = 7 Then
                        ' A new rate is taken only when the row has a currency and the value is
                        ' nonzero. Otherwise the old rate stays.
                        If .Item(6, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                            .Item(Col, Row).Value = Val(Text2.Text)
                            SumNumbers(2, False)
                        End If
                    Else
                        Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                ElseIf ACombo2.Visible = True Then
                    Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
                ' Cleared whichever editor was visible, ending the edit that Activation_Item
                ' began.
                bDoNotEdit = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' A selects the editor: 1 for the ComboBox, 2 for the TextBox. bDoNotEdit stays True until
    ''' PSetCellValue clears it. The current cell is saved in LastRow and LastCol.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                Dim Cell As DataGridViewCell = DG1.CurrentCell, Rect As Rectangle
                ' The displayed rectangle is relative to the grid. Adding the grid's Left and Top
                ' places the editor correctly only when the editor and grid share a parent.
                Rect = DG1.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' Columns not listed here keep the MaxLength left by the previous edit.
                If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                    ACombo1.MaxLength = 50
                ElseIf LastCol = 4 Or LastCol = 5 Then
                    ACombo1.MaxLength = 30
                ElseIf LastCol = 9 Then
                    ACombo1.MaxLength = 10
                End If
                ' Size comes from the whole cell, while the position uses the visible part of the
                ' cell.
                ACombo1.Size = DG1.CurrentCell.Size
                ACombo1.Left = Rect.Left + DG1.Left
                ACombo1.Top = Rect.Top + DG1.Top
                ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            ElseIf A = 2 Then
                Dim Cell As DataGridViewCell = DG1.CurrentCell, Rect As Rectangle
                Rect = DG1.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                If LastCol = 2 Then
                    Text1.MaxLength = 20
                ElseIf LastCol = 3 Or LastCol = 12 Then
                    Text1.MaxLength = 50
                ElseIf LastCol = 4 Then
                    Text1.MaxLength = 30
                Else
                    ' Every column not named above gets a 12-character limit, which covers the
                    ' numeric columns.
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG1.CurrentCell.Size
                Text1.Left = Rect.Left + DG1.Left
                Text1.Top = Rect.Top + DG1.Top
                Text1.BackColor = DG1.CurrentCell.Style.BackColor
                Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                Dim Cell As DataGridViewCell = DG2.CurrentCell, Rect As Rectangle
                Rect = DG2.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' Only column 6 sets a limit. Other columns keep the previous MaxLength.
                If LastCol = 6 Then
                    ACombo2.MaxLength = 25
                End If
                ACombo2.Size = DG2.CurrentCell.Size
                ACombo2.Left = Rect.Left + DG2.Left
                ACombo2.Top = Rect.Top + DG2.Top
                ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                ACombo2.Visible = True
                ACombo2.Focus()
            ElseIf A = 2 Then
                Dim Cell As DataGridViewCell = DG2.CurrentCell, Rect As Rectangle
                Rect = DG2.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' Column 4 allows the longest text (255 characters) and the code column the
                ' shortest (9).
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
                Text2.Left = Rect.Left + DG2.Left
                Text2.Top = Rect.Top + DG2.Top
                Text2.BackColor = DG2.CurrentCell.Style.BackColor
                Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                Text2.Visible = True
                Text2.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the account lookup only when Users_CheckL(1) is true. Filters are passed through the
    ''' shared tCode and tName before ShowDialog.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim FrmALE1 As New FrmALE1
            tCode = ttCode
            tName = ttName
            i = FrmALE1.ShowDialog(Me)
            ' Results 6 and 1 are DialogResult.Yes and OK. The Row argument is replaced by DG2's
            ' current row.
            If i = 6 Or i = 1 Then
                Row = DG2.CurrentRow.Index
                ' The chosen account is reloaded by the Number in the first column of the dialog's
                ' selected row.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & FrmALE1.DG(0, FrmALE1.DG.CurrentRow.Index).Value, "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' Unlike Check_Wafa, a main account chosen here is ignored without a message.
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        DG2.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        DG2.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG2.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                DG2.Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                DG2.Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            End If
                            ' Only ACC_Y is cleared here. DS.Clear() below empties the remaining
                            ' tables.
                            DS.Tables("ACC_Y").Clear()
                        End If
                    End If
                End If
                DS.Clear()
                ' Totals are recalculated after any accepted dialog result, even when no account
                ' was written.
                SumNumbers(2, False)
            End If
            FrmALE1.Dispose()
        End If
    End Sub
End Class
