' Fills two grids from the database and edits their cells through floating editors: DG1 with rows
' of Stock_M and DG2 with rows of ACC_E, each loaded by Ref and padded with blank rows. A key on a
' cell reaches pEditGrid, which fills a list if needed and calls Activation_Item to lay a combo or
' text box over the cell. PSetCellValue later writes the editor's value back and, on DG2, passes
' codes, names and currencies to Check_Wafa, which may open the account picker through
' Activation_FrmAL1. The methods share the DS dataset, clearing it after use, and the bDoNotEdit
' flag, set True when an editor opens and False when it is committed. Every method runs under On
' Error Resume Next, so a failing statement is skipped rather than ending the method.
Partial Public Class FrmSNE6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds grid Index 1 (DG1) or 2 (DG2): clears all rows, reads the records whose Number
    ''' matches NumRec or NumQ in Num order, copies one record per row, then appends 50 empty rows
    ''' for new input. Any other Index does nothing.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        ' RowA starts at -1 and is raised before each use, so it runs 0, 1, 2… in step with both
        ' the grid row and the DataTable row index.
        Dim RowA As Integer = -1
        Dim I, J, JJ, K, KK As Integer
        Dim Grid As DataGridView
        If Index = 1 Then
            Grid = DG1
            ' Headers for the five DG1 columns come from the first five entries of Caption2_List.
            For J = 0 To 4
                Grid.Columns.Item(J).HeaderText = Caption2_List.Items.Item(J)
            Next
            ' The upper bound is evaluated once, so the loop runs the original row count times,
            ' and removing row 0 on each pass empties the grid.
            For J = 0 To Grid.RowCount - 1
                Grid.Rows.RemoveAt(0)
            Next
            DG_Size(1)
            ' NumRec is concatenated as a bare number, so it must hold a numeric value for the
            ' query to parse.
            Read_To_DataSet("SELECT * FROM [" & "Stock_M" & "] Where [Number] = " & NumRec & " Order By [Num]", "Stock_M", DS)
            For I = 1 To DS.Tables("Stock_M").Rows.Count
                Grid.RowCount += 1
                RowA = RowA + 1
                ' Row headers are 1-based; with three stored lines they read 1, 2, 3, and the grid
                ' ends with 53 rows after the padding below.
                Grid.Rows.Item(RowA).HeaderCell.Value = (RowA + 1).ToString
                Grid.Item(0, RowA).Value = DS.Tables("Stock_M").Rows(RowA)("Name").ToString
                Grid.Item(1, RowA).Value = DS.Tables("Stock_M").Rows(RowA)("Qty").ToString
                Grid.Item(2, RowA).Value = DS.Tables("Stock_M").Rows(RowA)("UPrice").ToString
                Grid.Item(3, RowA).Value = DS.Tables("Stock_M").Rows(RowA)("Note").ToString
                Grid.Item(4, RowA).Value = DS.Tables("Stock_M").Rows(RowA)("Total").ToString
            Next
            Grid.RowCount += 50
            ' Clearing the table keeps the shared DS from carrying these rows into the next read
            ' of Stock_M.
            DS.Tables("Stock_M").Clear()
            Grid = Nothing
        ElseIf Index = 2 Then
            With DG2
                For J = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next
                DG_Size(2)
                Read_To_DataSet("SELECT * FROM [" & "ACC_E" & "] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)
                For I = 1 To DS.Tables("ACC_E").Rows.Count
                    .RowCount += 1
                    RowA = RowA + 1
                    .Item(0, RowA).Value = DS.Tables("ACC_E").Rows(RowA)("Maden").ToString
                    .Item(1, RowA).Value = DS.Tables("ACC_E").Rows(RowA)("Daen").ToString
                    .Item(2, RowA).Value = DS.Tables("ACC_E").Rows(RowA)("Code").ToString
                    .Item(3, RowA).Value = DS.Tables("ACC_E").Rows(RowA)("Name").ToString
                    .Item(4, RowA).Value = DS.Tables("ACC_E").Rows(RowA)("Note").ToString
                    .Item(5, RowA).Value = DS.Tables("ACC_E").Rows(RowA)("SNumDoc").ToString
                    ' Currency and column 7 are shown only when the entry's currency differs from
                    ' SMoney.Text; entries in that currency show blanks, while RMoney in column 8
                    ' is copied either way.
                    If DS.Tables("ACC_E").Rows(RowA)("Money").ToString <> SMoney.Text Then
                        .Item(6, RowA).Value = DS.Tables("ACC_E").Rows(RowA)("Money").ToString
                        .Item(7, RowA).Value = DS.Tables("ACC_E").Rows(RowA)("SolM").ToString
                    Else
                        .Item(6, RowA).Value = ""
                        .Item(7, RowA).Value = ""
                    End If
                    .Item(8, RowA).Value = DS.Tables("ACC_E").Rows(RowA)("RMoney").ToString
                    .Item(9, RowA).Value = DS.Tables("ACC_E").Rows(RowA)("NumDoc").ToString
                    .Item(10, RowA).Value = DS.Tables("ACC_E").Rows(RowA)("NumInv").ToString

                Next
                .RowCount += 50
                DS.Tables("ACC_E").Clear()
            End With

        End If
    End Sub

    ''' <summary>
    ''' Resolves a value typed into DG2 at (Col, Row): column 2 is matched against account codes,
    ''' column 3 against names, column 6 against currencies, and any other column gets the text as
    ''' typed. It acts only for Index 2, and an empty text in columns 2, 3 or 6 falls through to the
    ''' plain write.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG2
            If Index = 2 Then
                If Col = 2 And TextValue <> "" Then
                    ' Partial match with LIKE '%…%', with single quotes doubled so the typed text
                    ' stays inside the literal; typing 12 matches codes 12, 120 and 512.
                    Read_To_DataSet("SELECT * FROM [" & "ACC_A" & "] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                    ' Only a single match is accepted directly; zero or several matches go to the
                    ' lookup dialog instead.
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' NoName's text is converted to Boolean; for a main account only the
                        ' message appears and the cell keeps its old code and name.
                        If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                            MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                            ' Currency, rate and column 8 are filled only for an account in
                            ' another currency. For a same-currency account those cells are
                            ' cleared.
                            If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                                ' If the account's currency is not found in ACC_Y, columns 6 to 8
                                ' keep whatever they held.
                                Read_To_DataSet("SELECT * FROM [" & "ACC_Y" & "] Where [Money] = '" & DS.Tables("ACC_A").Rows(0)("Money").ToString & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                                End If
                            Else
                                .Item(6, Row).Value = ""
                                .Item(7, Row).Value = ""
                                .Item(8, Row).Value = ""
                            End If
                            ' Totals are recomputed because the row's currency may have changed.
                            SumNumbers(2, False)
                        End If
                    Else
                        ' DS is cleared before the dialog so Activation_FrmAL1's read into ACC_A
                        ' starts from an empty table.
                        DS.Clear()
                        ' The typed text is passed as the search code, with an empty name.
                        Activation_FrmAL1(TextValue, "", Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" Then
                    ' Same flow as the code column, but matching on account name and passing the
                    ' text as the name when the dialog is needed.
                    Read_To_DataSet("SELECT * FROM [" & "ACC_A" & "] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                            MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                            If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                                Read_To_DataSet("SELECT * FROM [" & "ACC_Y" & "] Where [Money] = '" & DS.Tables("ACC_A").Rows(0)("Money").ToString & "'", "ACC_Y", DS)
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                                End If
                            Else
                                .Item(6, Row).Value = ""
                                .Item(7, Row).Value = ""
                                .Item(8, Row).Value = ""
                            End If
                            SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        Activation_FrmAL1("", TextValue, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 6 And TextValue <> "" Then
                    ' Currency is matched exactly, not with LIKE; an unknown currency leaves the
                    ' row unchanged and totals are not recomputed.
                    Read_To_DataSet("SELECT * FROM [" & "ACC_Y" & "] Where [Money] = '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                        SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    ' Columns without a lookup take the text unchanged.
                    .Item(Col, Row).Value = TextValue
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Commits whichever floating editor is visible for grid Index into the cell at (Col, Row),
    ''' hides it and resets bDoNotEdit. If no editor is visible, nothing is written but the flag is
    ''' still reset.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible Then
                    ' Val turns the text into a number, so non-numeric input stores 0; Sum_Qty
                    ' then recalculates from the changed cell.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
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
                    ' Both of columns 0 and 1 are zeroed first, so a row carries an amount in only
                    ' one of them.
                    If Col < 2 Then
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' Typing = fills in a computed amount: SumNumbers refreshes Betwen, whose
                        ' value is used as is when the row has no currency, no code, or the
                        ' SMoney.Text currency.
                        If Text2.Text = "=" Then
                            SumNumbers(2, False)
                            If .Item(6, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(6, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                ' Otherwise Users_Check(33) chooses dividing or multiplying by the
                                ' row's column 7 value. With Betwen 100, SolM 1 and column 7 at 4,
                                ' dividing gives 25 and multiplying gives 400, rounded to
                                ' Users_Digits places.
                                If Users_Check(33) Then
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(7, Row).Value), Users_Digits)
                                Else
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) * Val(.Item(7, Row).Value), Users_Digits)
                                End If
                            End If
                        End If
                        ' Because the = branch replaced Text2.Text with the computed figure, Val
                        ' stores that number rather than 0.
                        .Item(Col, Row).Value = Val(Text2.Text)
                        SumNumbers(2, False)
                    ElseIf Col = 7 Then
                        ' Column 7 accepts only a non-zero value on a row that already has a
                        ' currency; otherwise the entry is dropped.
                        If .Item(6, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                            .Item(Col, Row).Value = Val(Text2.Text)
                            SumNumbers(2, False)
                        End If
                    Else
                        ' All other text-box columns go through Check_Wafa for lookup or a plain
                        ' write.
                        Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                ElseIf ACombo2.Visible Then
                    Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
                bDoNotEdit = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Lays an editor over the current cell of grid Index: A = 1 uses the combo box, A = 2 the text
    ''' box. It records LastRow and LastCol, sets bDoNotEdit until PSetCellValue clears it, and
    ''' gives the editor the cell's size, position and colours before showing and focusing it.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next

        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                With Me.DG1.CurrentCell
                    ' GetCellDisplayRectangle is relative to the grid, so adding the grid's Left
                    ' and Top places the editor in the coordinates of the grid's container.
                    Dim XRec As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Only column 0 sets a limit; for other columns ACombo1 keeps whatever
                    ' MaxLength it last had.
                    If LastCol = 0 Then
                        ACombo1.MaxLength = 75
                    End If
                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = XRec.Left + DG1.Left
                    ACombo1.Top = XRec.Top + DG1.Top
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then
                With Me.DG1.CurrentCell
                    Dim XRec As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Text1's MaxLength is not set here, so it keeps whatever value it already
                    ' has.
                    Text1.Size = DG1.CurrentCell.Size
                    Text1.Left = XRec.Left + DG1.Left
                    Text1.Top = XRec.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG2.CurrentCell
                    Dim XRec As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' 255 characters for the note column 4 and 25 for the currency column 6; other
                    ' columns keep the last limit.
                    If LastCol = 4 Then
                        ACombo2.MaxLength = 255
                    ElseIf LastCol = 6 Then
                        ACombo2.MaxLength = 25
                    End If
                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = XRec.Left + DG2.Left
                    ACombo2.Top = XRec.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            ElseIf A = 2 Then
                With DG2.CurrentCell
                    Dim XRec As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Text box limits: 9 for the code, 50 for the name, 15 for column 5, and 12
                    ' for any other column, the amount columns included.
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
                    Text2.Left = XRec.Left + DG2.Left
                    Text2.Top = XRec.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' When Users_CheckL(1) allows it, lets the user pick an account in a modal FrmALE1, then
    ''' writes the chosen account's code, name and currency into DG2. The search values go through
    ''' tCode and tName, set before the dialog opens.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then

            Dim FrmAL1 As New FrmALE1
            tCode = ttCode
            tName = ttName
            i = FrmAL1.ShowDialog(Me)
            ' Only Yes or OK count as a choice; any other result leaves the row as it was.
            If i = DialogResult.Yes Or i = DialogResult.OK Then
                ' The Row argument is overwritten with DG2's current row, so the result lands on
                ' the row that has focus.
                Row = DG2.CurrentRow.Index
                ' The chosen Number is read from column 0 of the dialog grid's current row, which
                ' is why the dialog is read before it is disposed.
                Read_To_DataSet("SELECT * FROM [" & "ACC_A" & "] Where [Number] = " & FrmAL1.DG(0, FrmAL1.DG.CurrentRow.Index).Value, "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' A main account (NoName true) is skipped without a message here, unlike in
                    ' Check_Wafa.
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString = False Then
                        DG2.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        DG2.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                            Read_To_DataSet("SELECT * FROM [" & "ACC_Y" & "] Where [Money] = '" & DS.Tables("ACC_A").Rows(0)("Money").ToString & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG2.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                DG2.Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                DG2.Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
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
                SumNumbers(2, False)
            End If
            ' The dialog is disposed whether or not a choice was made.
            FrmAL1.Dispose()
        End If
    End Sub

    ' True only while a grid's KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Starts cell editing from a key on grid Index, ignoring Enter (13) and Escape (27). F2 opens
    ''' the editor with the cell's value and moves the caret to the end; any other key opens an
    ''' empty editor and replays that key into it, so typing on a cell begins its new value.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            If (Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27) Then
                ' F2 (code 113 with bF2Edit set) edits the cell's existing value. Any other key,
                ' a typed q too, starts an empty value.
                If Asc(KeyCode) = 113 And bF2Edit Then
                    ' Column 0 of DG1 is edited in a combo listing Name values from Stock_M; the
                    ' list is filled before the combo is shown.
                    If Col = 0 Then
                        Read_Text(ACombo1, "Stock_M", "Name")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1.Item(Col, Row).Value
                    End If
                    ' SendKeys goes to the focused control, which here is the editor
                    ' Activation_Item has just focused.
                    SendKeys.Send("{End}")
                Else
                    If Col = 0 Then
                        Read_Text(ACombo1, "Stock_M", "Name")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        ' SendKeys_Text turns the key into SendKeys form and replays it, so the
                        ' pressed character becomes the first one typed.
                        SendKeys.Send(SendKeys_Text(KeyCode))
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(SendKeys_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            If (Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27) Then
                If Asc(KeyCode) = 113 And bF2Edit Then
                    With DG2
                        ' On DG2, column 4 uses a combo filled from the ACC_X notes and column 6 a
                        ' combo filled by Read_SMoney; the other columns use Text2.
                        If Col = 4 Then
                            Read_Text(ACombo2, "ACC_X", "Note")
                            Activation_Item(2, 1)
                            ACombo2.Text = .Item(Col, Row).Value
                        ElseIf Col = 6 Then
                            Read_SMoney(ACombo2)
                            Activation_Item(2, 1)
                            ACombo2.Text = .Item(Col, Row).Value
                        Else
                            Activation_Item(2, 2)
                            Text2.Text = .Item(Col, Row).Value
                        End If
                    End With
                    SendKeys.Send("{End}")
                Else
                    With DG2
                        If Col = 4 Then
                            Read_Text(ACombo2, "ACC_X", "Note")
                            Activation_Item(2, 1)
                            ACombo2.Text = ""
                            SendKeys.Send(SendKeys_Text(KeyCode))
                        ElseIf Col = 6 Then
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
                    End With
                End If
            End If
        End If
    End Sub

End Class
