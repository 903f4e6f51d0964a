' Moves values between the two grids and their overlay editors. Ref reloads a grid from the
' database. Activation_Item places Text1/ACombo1 or Text2/ACombo2 over the current cell and
' records LastCol/LastRow. PSetCellValue later writes the editor's text back to that cell, routing
' DG2's account and currency columns through Check_Wafa. pEditGrid is the keystroke entry point:
' it picks the editor by column and seeds it with the cell value or the typed key. Account choices
' end in ACC_A and ACC_Y lookups that fill DG2 columns 2, 3 and 6 to 8, then SumNumbers(2, False);
' every query shares the form's DS, and its tables are cleared after use.
Partial Public Class FrmSNA6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 1 reloads DG1 from Stock_M, filtered by NumRec; Index 2 reloads DG2 from ACC_E,
    ''' filtered by NumQ. Both are ordered by Num. tRowC starts at -1 and serves as both the new
    ''' grid row and the dataset row; the two stay aligned because the grid is emptied first.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        Dim tRowC As Integer = -1
        If Index = 1 Then
            With DG1
                Dim J, C, N As Integer

                ' The five DG1 headers come from the first five items of Caption2_List.
                For J = 0 To 4
                    .Columns(J).HeaderText = Caption2_List.Items(J)
                Next

                ' The loop bound is read once, so RemoveAt(0) runs once per row that existed
                ' before the loop.
                For C = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next

                Call DG_Size(1)
                Call Read_To_DataSet("SELECT * FROM [Stock_M] Where [Number] = " & NumRec & " Order By [Num]", "Stock_M", DS)
                For N = 1 To DS.Tables("Stock_M").Rows.Count
                    .RowCount += 1
                    tRowC = tRowC + 1
                    ' Row headers are numbered from 1.
                    .Rows(tRowC).HeaderCell.Value = (tRowC + 1).ToString
                    .Item(0, tRowC).Value = DS.Tables("Stock_M").Rows(tRowC).Item("Name").ToString
                    .Item(1, tRowC).Value = DS.Tables("Stock_M").Rows(tRowC).Item("Qty").ToString
                    .Item(2, tRowC).Value = DS.Tables("Stock_M").Rows(tRowC).Item("UPrice").ToString
                    .Item(3, tRowC).Value = DS.Tables("Stock_M").Rows(tRowC).Item("Note").ToString
                    .Item(4, tRowC).Value = DS.Tables("Stock_M").Rows(tRowC).Item("Total").ToString
                Next
                ' Fifty blank rows follow the loaded lines for new entries.
                .RowCount += 50
                ' Clearing the table leaves the shared DS table empty for its next use.
                DS.Tables("Stock_M").Clear()
            End With
        ElseIf Index = 2 Then
            With DG2
                Dim C, P As Integer

                For C = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next

                Call DG_Size(2)
                Call Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)
                For P = 1 To DS.Tables("ACC_E").Rows.Count
                    .RowCount += 1
                    tRowC = tRowC + 1
                    .Item(0, tRowC).Value = DS.Tables("ACC_E").Rows(tRowC).Item("Maden").ToString
                    .Item(1, tRowC).Value = DS.Tables("ACC_E").Rows(tRowC).Item("Daen").ToString
                    .Item(2, tRowC).Value = DS.Tables("ACC_E").Rows(tRowC).Item("Code").ToString
                    .Item(3, tRowC).Value = DS.Tables("ACC_E").Rows(tRowC).Item("Name").ToString
                    .Item(4, tRowC).Value = DS.Tables("ACC_E").Rows(tRowC).Item("Note").ToString
                    .Item(5, tRowC).Value = DS.Tables("ACC_E").Rows(tRowC).Item("SNumDoc").ToString
                    ' Currency and rate (columns 6 and 7) are shown only for lines in a currency
                    ' other than SMoney; column 8 is filled either way.
                    If DS.Tables("ACC_E").Rows(tRowC).Item("Money").ToString <> SMoney.Text Then
                        .Item(6, tRowC).Value = DS.Tables("ACC_E").Rows(tRowC).Item("Money").ToString
                        .Item(7, tRowC).Value = DS.Tables("ACC_E").Rows(tRowC).Item("SolM").ToString
                    Else
                        .Item(6, tRowC).Value = ""
                        .Item(7, tRowC).Value = ""
                    End If
                    .Item(8, tRowC).Value = DS.Tables("ACC_E").Rows(tRowC).Item("RMoney").ToString
                    .Item(9, tRowC).Value = DS.Tables("ACC_E").Rows(tRowC).Item("NumDoc").ToString
                    .Item(10, tRowC).Value = DS.Tables("ACC_E").Rows(tRowC).Item("NumInv").ToString
                Next
                .RowCount += 50
                DS.Tables("ACC_E").Clear()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Validates a value entered into DG2; Index 1 does nothing. Values in columns 2 and 3 are
    ''' matched with LIKE '%value%' on code or name. Exactly one hit is taken; zero or several hits
    ''' open the picker seeded with the value. Example: typing 12 when codes 112 and 120 exist gives
    ''' two hits and opens FrmALA1. Column 6 needs an exact ACC_Y currency.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 2 Then
            With DG2
                If Col = 2 And TextValue <> "" Then
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' An account whose NoName is True is refused with a message, and the row
                        ' is left unchanged.
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = True Then
                            MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            ' Currency, rate and RMoney are copied only when the account's
                            ' currency differs from SMoney. Otherwise columns 6 to 8 are
                            ' cleared.
                            If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                ' ACC_Y is loaded into the same DS while ACC_A is still there, and
                                ' the rate and RMoney come from its first row. If the currency is
                                ' not found, columns 6 to 8 keep their old values.
                                Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                End If
                            Else
                                .Item(6, Row).Value = ""
                                .Item(7, Row).Value = ""
                                .Item(8, Row).Value = ""
                            End If
                            Call SumNumbers(2, False)
                        End If
                    Else
                        ' The table is cleared before the picker opens, because the picker's
                        ' handler runs its own ACC_A query into DS.
                        DS.Clear()
                        Activation_FrmAL1(TextValue, "", Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" Then
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = True Then
                            MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                End If
                            Else
                                .Item(6, Row).Value = ""
                                .Item(7, Row).Value = ""
                                .Item(8, Row).Value = ""
                            End If
                            Call SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        Activation_FrmAL1("", TextValue, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 6 And TextValue <> "" Then
                    ' An unknown currency leaves the cell and the totals untouched.
                    Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        Call SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    ' Other columns, such as the note in column 4, store the text as typed.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Writes whichever overlay editor is visible to cell (Col, Row), normally LastCol/LastRow from
    ''' Activation_Item, then hides it and clears bDoNotEdit. If neither editor is visible, nothing
    ''' is written.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible Then
                    ' DG1 text cells receive Val of the text, so non-numeric input stores 0.
                    ' Sum_Qty then works from that cell.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Call Sum_Qty(Col, Row)
                    Text1.Visible = False
                ElseIf ACombo1.Visible Then
                    .Item(Col, Row).Value = ACombo1.Text
                    ACombo1.Visible = False
                End If
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible Then
                    ' Columns 0 and 1 are both zeroed before the write, so a line keeps an amount
                    ' only in the column just edited.
                    If Col < 2 Then
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' Typing = takes the amount from Betwen after SumNumbers(2) has run with
                        ' this line at zero. Betwen is used as is when the line has no currency,
                        ' no account or SMoney's currency. Otherwise it is converted: Betwen 50,
                        ' SolM 1 and rate 2 give 25 when Users_Check(33) is True (divide) and 100
                        ' otherwise (multiply).
                        If Text2.Text = "=" Then
                            Call SumNumbers(2, False)
                            If (.Item(6, Row).Value = "") Or (.Item(2, Row).Value = "") Or (.Item(6, Row).Value = SMoney.Text) Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                If Users_Check(33) = True Then
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(7, Row).Value), Users_Digits)
                                Else
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) * Val(.Item(7, Row).Value), Users_Digits)
                                End If
                            End If
                        End If
                        .Item(Col, Row).Value = Val(Text2.Text)
                        Call SumNumbers(2, False)
                    ElseIf Col = 7 Then
                        ' A rate is accepted only when the line has a currency and the value is
                        ' nonzero; otherwise the text is dropped and the old rate stays.
                        If .Item(6, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                            .Item(Col, Row).Value = Val(Text2.Text)
                            Call SumNumbers(2, False)
                        End If
                    Else
                        Check_Wafa(2, Text2.Text, Col, Row)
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
    ''' Opens an overlay editor on the current cell of DG1 (Index 1) or DG2 (Index 2); A = 1 uses
    ''' the combo and A = 2 the text box. bDoNotEdit and LastRow/LastCol are set first, so a later
    ''' click or key commits to this cell.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex : LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG1.CurrentCell
                    ' GetCellDisplayRectangle is relative to the grid, so DG1.Left and DG1.Top are
                    ' added to place the editor in the grid's container coordinates.
                    Dim Rec As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 0 Then ACombo1.MaxLength = 75
                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = Rec.Left + DG1.Left
                    ACombo1.Top = Rec.Top + DG1.Top
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then
                With DG1.CurrentCell
                    Dim Rec As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    Text1.Size = DG1.CurrentCell.Size
                    Text1.Left = Rec.Left + DG1.Left
                    Text1.Top = Rec.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex : LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG2.CurrentCell
                    Dim Rec As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' For DG2's combo, MaxLength is 255 for column 4 and 25 for column 6; other
                    ' columns keep the last value set.
                    If LastCol = 4 Then
                        ACombo2.MaxLength = 255
                    ElseIf LastCol = 6 Then
                        ACombo2.MaxLength = 25
                    End If
                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = Rec.Left + DG2.Left
                    ACombo2.Top = Rec.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            ElseIf A = 2 Then
                With DG2.CurrentCell
                    Dim Rec As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Text lengths are 9 for the code, 50 for the name, 15 for column 5 and 12 for
                    ' every other column, amounts included.
                    If LastCol = 2 Then
                        Text2.MaxLength = 9
                    ElseIf LastCol = 3 Then
                        Text2.MaxLength = 50
                    ElseIf LastCol = 5 Then
                        Text2.MaxLength = 15
                    Else
                        Text2.MaxLength = 12
                    End If
                    Text2.Size = DG2.CurrentCell.Size
                    Text2.Left = Rec.Left + DG2.Left
                    Text2.Top = Rec.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the FrmALA1 picker. On Yes (6) or OK (1) it loads the chosen account by Number from
    ''' the picker's column 0 into DG2. The target row is DG2's current row, whatever Row was
    ''' passed. An account whose NoName is True is skipped without a message, and SumNumbers(2)
    ''' still runs.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = True Then
            Dim FrmB As FrmALA1 = New FrmALA1
            tCode = ttCode
            tName = ttName
            i = FrmB.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                Row = DG2.CurrentRow.Index
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & FrmB.DG.Item(0, FrmB.DG.CurrentRow.Index).Value, "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString <> True Then
                        DG2.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        DG2.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                            Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG2.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                DG2.Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                DG2.Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            End If
                            DS.Tables("ACC_Y").Clear()
                        Else
                            DG2.Item(6, Row).Value = ""
                            DG2.Item(7, Row).Value = ""
                            DG2.Item(8, Row).Value = ""
                        End If
                    End If
                End If
                DS.Clear()
                Call SumNumbers(2, False)
            End If
            FrmB.Dispose()
        End If
    End Sub

    ' True only while a grid's KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Starts editing from a grid key; Enter (13) and Escape (27) are ignored. On F2, the editor
    ''' opens holding the cell value, and End puts the caret after it. Any other character opens an
    ''' empty editor and resends the key through SendKeys_Text, so it becomes the first typed
    ''' character. DG1 uses the item combo only in column 0; DG2 uses the notes combo in column 4,
    ''' the currency combo in column 6 and the text box elsewhere.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            If (Asc(KeyCode) <> 13) And (Asc(KeyCode) <> 27) Then
                ' F2 (code 113 with bF2Edit set) opens the editor holding the cell's current value.
                If Asc(KeyCode) = 113 And bF2Edit Then
                    If Col = 0 Then
                        Call Read_Text(ACombo1, "Stock_M", "Name")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    Else
                        Call Activation_Item(1, 2)
                        Text1.Text = DG1.Item(Col, Row).Value
                    End If
                    SendKeys.Send("{End}")
                Else
                    ' Activation_Item has already focused the editor, so the key sent by SendKeys
                    ' lands in it and not in the grid.
                    If Col = 0 Then
                        Call Read_Text(ACombo1, "Stock_M", "Name")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    Else
                        Call Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            If (Asc(KeyCode) <> 13) And (Asc(KeyCode) <> 27) Then
                If Asc(KeyCode) = 113 And bF2Edit Then
                    If Col = 4 Then
                        Call Read_Text(ACombo2, "ACC_X", "Note")
                        Call Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 6 Then
                        Call Read_SMoney(ACombo2)
                        Call Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    Else
                        Call Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    SendKeys.Send("{End}")
                Else
                    If Col = 4 Then
                        Call Read_Text(ACombo2, "ACC_X", "Note")
                        Call Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 6 Then
                        Call Read_SMoney(ACombo2)
                        Call Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    Else
                        Call Activation_Item(2, 2)
                        Text2.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub
End Class
