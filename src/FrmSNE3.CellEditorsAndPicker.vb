' Runs in-cell editing and item picking for three parallel grids, DG1 to DG3, each paired with its
' own text box and combo overlay; the Index argument of every routine picks the set.
' Activation_Item sets bDoNotEdit, records LastRow and LastCol and lays one editor over the
' current cell. PSetCellValue later writes that editor's text back into the grid, hides it and
' clears bDoNotEdit, so the flag stays True from the first call until the second.
' Activation_FrmBL1 opens FrmBLE1 modally and turns its result into one or more filled grid rows,
' taking item data from the Stock_A table through DS and pricing each row with Get_UPrice. Every
' routine runs under On Error Resume Next, so a failing statement is skipped and the following
' ones still run.
Partial Public Class FrmSNE3
    Inherits System.Windows.Forms.Form

#Region "Function"

    ''' <summary>
    ''' Col and Row name the cell to update, and whichever overlay is visible picks the path. The
    ''' text box on columns 8, 10 and 11 goes through Val and Sum_Qty. The text box on any other
    ''' column, and the combo on any column, hand the raw text to Check_Wafa together with the grid
    ''' number, not the grid itself.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        ' A failed write does not stop the method, so the editor is still hidden and bDoNotEdit is
        ' still reset further down, and the grid is not left in the editing state.
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' The text box is tested before the combo, so if both were visible only the text
                ' box value would be saved and the combo would stay on screen.
                If Text1.Visible = True Then
                    ' Val reads the leading number and stops at the first character it can't use:
                    ' "12.5kg" gives 12.5, while "" or "abc" gives 0. These three columns
                    ' therefore always receive a number, never text.
                    If Col = 8 Or Col = 10 Or Col = 11 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        ' Sum_Qty runs after the new number is already in the cell, so anything it
                        ' adds up sees the edited value.
                        Sum_Qty(Index, Col, Row)
                    Else
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                Else
                    If ACombo1.Visible = True Then
                        Check_Wafa(1, ACombo1.Text, Col, Row)
                        ACombo1.Visible = False
                    End If
                End If
                ' Reset whether or not an editor was visible, which ends the state that
                ' Activation_Item began.
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            ' Same steps for the second grid, with Text2 and ACombo2.
            With DG2
                If Text2.Visible = True Then
                    If Col = 8 Or Col = 10 Or Col = 11 Then
                        .Item(Col, Row).Value = Val(Text2.Text)
                        Sum_Qty(Index, Col, Row)
                    Else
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
            End With
        ElseIf Index = 3 Then
            ' Same steps for the third grid, with Text3 and ACombo3.
            With DG3
                If Text3.Visible = True Then
                    If Col = 8 Or Col = 10 Or Col = 11 Then
                        .Item(Col, Row).Value = Val(Text3.Text)
                        Sum_Qty(Index, Col, Row)
                    Else
                        Check_Wafa(3, Text3.Text, Col, Row)
                    End If
                    Text3.Visible = False
                Else
                    If ACombo3.Visible = True Then
                        Check_Wafa(3, ACombo3.Text, Col, Row)
                        ACombo3.Visible = False
                    End If
                End If
                bDoNotEdit = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' A picks the editor: 1 for the combo and 2 for the text box. Any other value only sets
    ''' bDoNotEdit, LastRow and LastCol and shows nothing. The flag then stays True until
    ''' PSetCellValue runs.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        ' Set before anything else. When the grid has no current cell, the reads of CurrentCell
        ' below fail and are skipped, so the flag is still True and LastRow and LastCol keep the
        ' values from the previous edit.
        bDoNotEdit = True
        If Index = 1 Then
            With DG1
                LastRow = .CurrentCell.RowIndex
                LastCol = .CurrentCell.ColumnIndex
                If A = 1 Then
                    Dim b As DataGridViewCell = .CurrentCell
                    ' The rectangle is in the grid's client coordinates. Passing True clips it to
                    ' the visible area, so for a partly scrolled-off cell the position comes from
                    ' the visible part, while the Size set below is the whole cell.
                    Dim Rec As Rectangle = .GetCellDisplayRectangle(b.ColumnIndex, b.RowIndex, True)
                    ' Combo limits by column: 50 for columns 0, 1, 6 and 7, 30 for column 5 and 10
                    ' for column 9. Any other column keeps whatever MaxLength the combo had from
                    ' its previous use.
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                        ACombo1.MaxLength = 50
                    Else
                        If LastCol = 5 Then
                            ACombo1.MaxLength = 30
                        Else
                            If LastCol = 9 Then
                                ACombo1.MaxLength = 10
                            End If
                        End If
                    End If
                    ACombo1.Size = .CurrentCell.Size
                    ' Adding the grid's own Left and Top moves the rectangle from grid coordinates
                    ' to those of the grid's container. For example, a cell at 120,40 in a grid
                    ' placed at 10,60 puts the combo at 130,100.
                    ACombo1.Left = Rec.Left + .Left
                    ACombo1.Top = Rec.Top + .Top
                    ' Only colors set directly on the cell's own Style are copied; colors the cell
                    ' inherits from its column, row or grid are not read here.
                    ACombo1.BackColor = .CurrentCell.Style.BackColor
                    ACombo1.ForeColor = .CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ' Focus sends the user's typing into the overlay rather than into the grid
                    ' cell underneath.
                    ACombo1.Focus()
                ElseIf A = 2 Then
                    Dim b As DataGridViewCell = .CurrentCell
                    Dim Rec As Rectangle = .GetCellDisplayRectangle(b.ColumnIndex, b.RowIndex, True)
                    ' Text box limits: 20 for column 2, 50 for columns 3 and 12, 30 for column 4,
                    ' and 12 for every other column. That includes the numeric columns 8, 10 and
                    ' 11, which PSetCellValue passes through Val.
                    If LastCol = 2 Then
                        Text1.MaxLength = 20
                    Else
                        If LastCol = 3 Or LastCol = 12 Then
                            Text1.MaxLength = 50
                        Else
                            If LastCol = 4 Then
                                Text1.MaxLength = 30
                            Else
                                Text1.MaxLength = 12
                            End If
                        End If
                    End If
                    Text1.Size = .CurrentCell.Size
                    Text1.Left = Rec.Left + .Left
                    Text1.Top = Rec.Top + .Top
                    Text1.BackColor = .CurrentCell.Style.BackColor
                    Text1.ForeColor = .CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End If
            End With
        ElseIf Index = 2 Then
            ' Same steps for the second grid, with ACombo2 and Text2 and the same column limits.
            With DG2
                LastRow = .CurrentCell.RowIndex
                LastCol = .CurrentCell.ColumnIndex
                If A = 1 Then
                    Dim b As DataGridViewCell = .CurrentCell
                    Dim Rec As Rectangle = .GetCellDisplayRectangle(b.ColumnIndex, b.RowIndex, True)
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                        ACombo2.MaxLength = 50
                    Else
                        If LastCol = 5 Then
                            ACombo2.MaxLength = 30
                        Else
                            If LastCol = 9 Then
                                ACombo2.MaxLength = 10
                            End If
                        End If
                    End If
                    ACombo2.Size = .CurrentCell.Size
                    ACombo2.Left = Rec.Left + .Left
                    ACombo2.Top = Rec.Top + .Top
                    ACombo2.BackColor = .CurrentCell.Style.BackColor
                    ACombo2.ForeColor = .CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                ElseIf A = 2 Then
                    Dim b As DataGridViewCell = .CurrentCell
                    Dim Rec As Rectangle = .GetCellDisplayRectangle(b.ColumnIndex, b.RowIndex, True)
                    If LastCol = 2 Then
                        Text2.MaxLength = 20
                    Else
                        If LastCol = 3 Or LastCol = 12 Then
                            Text2.MaxLength = 50
                        Else
                            If LastCol = 4 Then
                                Text2.MaxLength = 30
                            Else
                                Text2.MaxLength = 12
                            End If
                        End If
                    End If
                    Text2.Size = .CurrentCell.Size
                    Text2.Left = Rec.Left + .Left
                    Text2.Top = Rec.Top + .Top
                    Text2.BackColor = .CurrentCell.Style.BackColor
                    Text2.ForeColor = .CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End If
            End With
        ElseIf Index = 3 Then
            ' Same steps for the third grid, with ACombo3 and Text3 and the same column limits.
            With DG3
                LastRow = .CurrentCell.RowIndex
                LastCol = .CurrentCell.ColumnIndex
                If A = 1 Then
                    Dim b As DataGridViewCell = .CurrentCell
                    Dim Rec As Rectangle = .GetCellDisplayRectangle(b.ColumnIndex, b.RowIndex, True)
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                        ACombo3.MaxLength = 50
                    Else
                        If LastCol = 5 Then
                            ACombo3.MaxLength = 30
                        Else
                            If LastCol = 9 Then
                                ACombo3.MaxLength = 10
                            End If
                        End If
                    End If
                    ACombo3.Size = .CurrentCell.Size
                    ACombo3.Left = Rec.Left + .Left
                    ACombo3.Top = Rec.Top + .Top
                    ACombo3.BackColor = .CurrentCell.Style.BackColor
                    ACombo3.ForeColor = .CurrentCell.Style.ForeColor
                    ACombo3.Visible = True
                    ACombo3.Focus()
                ElseIf A = 2 Then
                    Dim b As DataGridViewCell = .CurrentCell
                    Dim Rec As Rectangle = .GetCellDisplayRectangle(b.ColumnIndex, b.RowIndex, True)
                    If LastCol = 2 Then
                        Text3.MaxLength = 20
                    Else
                        If LastCol = 3 Or LastCol = 12 Then
                            Text3.MaxLength = 50
                        Else
                            If LastCol = 4 Then
                                Text3.MaxLength = 30
                            Else
                                Text3.MaxLength = 12
                            End If
                        End If
                    End If
                    Text3.Size = .CurrentCell.Size
                    Text3.Left = Rec.Left + .Left
                    Text3.Top = Rec.Top + .Top
                    Text3.BackColor = .CurrentCell.Style.BackColor
                    Text3.ForeColor = .CurrentCell.Style.ForeColor
                    Text3.Visible = True
                    Text3.Focus()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless Users_CheckL(11) is True. ttCode, ttName and ttGroup are copied into
    ''' tCode, tName and tGroup before the dialog opens. The Row argument is overwritten with the
    ''' grid's current row once the dialog returns, so the passed value survives only if that read
    ''' fails.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal Index As Integer, ByVal ttCode As String, ByVal ttName As String, _
                                  ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(11) = True Then
            Dim NewForm As New FrmBLE1
            tCode = ttCode
            tName = ttName
            tGroup = ttGroup
            ' i is not declared here. It first holds the dialog result and is later reused as a
            ' counter. The result is compared with vbYes (6) and vbOK (1), which equal
            ' DialogResult.Yes and DialogResult.OK. Any other result, such as Cancel, fills
            ' nothing.
            i = NewForm.ShowDialog(Me)
            Dim j As Integer
            ' Yes path: every Stock_A record whose SSelect is 'X' is added, in Code order.
            If i = vbYes Then
                If Index = 1 Then
                    Row = DG1.CurrentRow.Index()
                ElseIf Index = 2 Then
                    Row = DG2.CurrentRow.Index()
                ElseIf Index = 3 Then
                    Row = DG3.CurrentRow.Index()
                End If
                ' The loop below reads this query's result from DS.Tables("Stock_A"). j counts
                ' from 1, so each record is read at j - 1.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)
                ' When no record matches, the body never runs and the grid is unchanged. Each
                ' record fills the current row; for every record but the last, a blank row is
                ' inserted just below and made current. So three records starting at row 4 fill
                ' rows 4, 5 and 6, inserting at 5 and then at 6.
                For j = 1 To DS.Tables("Stock_A").Rows.Count
                    If Index = 1 Then
                        ' A freshly inserted row's cell holds Nothing, which VB compares as equal
                        ' to "". So inserted rows also get Users_Stock, while a stock value
                        ' already in the row is kept.
                        If DG1.Item(0, Row).Value = "" Then
                            DG1.Item(0, Row).Value = Users_Stock
                        End If
                        DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("SGroup").ToString()
                        DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Code").ToString()
                        DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("NameA").ToString()
                        ' DefType is converted from its string form to Boolean. True takes Type1
                        ' and Serial1; False, or an empty one, takes Type2 and Serial2.
                        If Field_Bool(DS.Tables("Stock_A").Rows(j - 1).Item("DefType").ToString()) Then
                            DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Type1").ToString()
                            DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Serial1").ToString()
                        Else
                            DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Type2").ToString()
                            DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Serial2").ToString()
                        End If
                        DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Mensure").ToString()
                        DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Color").ToString()
                        ' Column 10 is priced only after columns 2 and 9 are written, because
                        ' Get_UPrice is given the code and type just set, along with TSale.Text,
                        ' Users_SolM and Users_Money.
                        DG1.Item(10, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, "", DG1.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        ' Sum_Qty gets the current cell's column rather than a fixed column, and
                        ' runs once for each filled row.
                        Sum_Qty(Index, DG1.CurrentCell.ColumnIndex, Row)
                        ' Comparing j with the record count skips the insert after the last
                        ' record, so no empty row is left trailing.
                        If j < DS.Tables("Stock_A").Rows.Count Then
                            Row += 1
                            DG1.Rows.Insert(Row)
                            ' Moving CurrentCell keeps the same column and makes the inserted row
                            ' the target of the next pass.
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                    ElseIf Index = 2 Then
                        If DG2.Item(0, Row).Value = "" Then
                            DG2.Item(0, Row).Value = Users_Stock
                        End If
                        DG2.Item(1, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("SGroup").ToString()
                        DG2.Item(2, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Code").ToString()
                        DG2.Item(3, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("NameA").ToString()
                        If Field_Bool(DS.Tables("Stock_A").Rows(j - 1).Item("DefType").ToString()) Then
                            DG2.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Type1").ToString()
                            DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Serial1").ToString()
                        Else
                            DG2.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Type2").ToString()
                            DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Serial2").ToString()
                        End If
                        DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Mensure").ToString()
                        DG2.Item(7, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Color").ToString()
                        DG2.Item(10, Row).Value = Get_UPrice(DG2.Item(2, Row).Value, "", DG2.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Sum_Qty(Index, DG2.CurrentCell.ColumnIndex, Row)
                        If j < DS.Tables("Stock_A").Rows.Count Then
                            Row += 1
                            DG2.Rows.Insert(Row)
                            DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)
                        End If
                    ElseIf Index = 3 Then
                        If DG3.Item(0, Row).Value = "" Then
                            DG3.Item(0, Row).Value = Users_Stock
                        End If
                        DG3.Item(1, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("SGroup").ToString()
                        DG3.Item(2, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Code").ToString()
                        DG3.Item(3, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("NameA").ToString()
                        If Field_Bool(DS.Tables("Stock_A").Rows(j - 1).Item("DefType").ToString()) Then
                            DG3.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Type1").ToString()
                            DG3.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Serial1").ToString()
                        Else
                            DG3.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Type2").ToString()
                            DG3.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Serial2").ToString()
                        End If
                        DG3.Item(6, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Mensure").ToString()
                        DG3.Item(7, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Color").ToString()
                        DG3.Item(10, Row).Value = Get_UPrice(DG3.Item(2, Row).Value, "", DG3.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                        Sum_Qty(Index, DG3.CurrentCell.ColumnIndex, Row)
                        If j < DS.Tables("Stock_A").Rows.Count Then
                            Row += 1
                            DG3.Rows.Insert(Row)
                            DG3.CurrentCell = DG3.Rows(Row).Cells(DG3.CurrentCell.ColumnIndex)
                        End If
                    End If
                    ' DoEvents lets the form repaint between records during a long fill, but it
                    ' also lets other queued events run while the loop is still midway.
                    Application.DoEvents()
                Next
                ' Clear removes the rows of every table in DS once the fill is done.
                DS.Clear()
            Else
                ' OK path: only the rows the user selected in the dialog's DG are added.
                If i = vbOK Then
                    ' i restarts at 0 and counts the selections handled, including any whose
                    ' record is not found.
                    i = 0
                    If Index = 1 Then
                        Row = DG1.CurrentRow.Index()
                    ElseIf Index = 2 Then
                        Row = DG2.CurrentRow.Index()
                    ElseIf Index = 3 Then
                        Row = DG3.CurrentRow.Index()
                    End If
                    ' Each selected row's column 0 value is joined into the query text as the
                    ' Number to match, so there is one query per selection.
                    For Each DGR As DataGridViewRow In NewForm.DG.SelectedRows
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & NewForm.DG.Item(0, DGR.Index).Value, "Stock_A", DS)
                        i += 1
                        ' A Number with no Stock_A record is skipped: nothing is written and no
                        ' row is inserted, but i has already advanced.
                        If DS.Tables("Stock_A").Rows.Count > 0 Then
                            If Index = 1 Then
                                If DG1.Item(0, Row).Value = "" Then
                                    DG1.Item(0, Row).Value = Users_Stock
                                End If
                                DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString()
                                DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString()
                                DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString()
                                If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString()) Then
                                    DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString()
                                    DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString()
                                Else
                                    DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString()
                                    DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString()
                                End If
                                DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString()
                                DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString()
                                DG1.Item(10, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, "", DG1.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                                Sum_Qty(Index, DG1.CurrentCell.ColumnIndex, Row)
                                ' i is compared with the selection count, so inserting stops after
                                ' the last selection. For example, two selections starting at row
                                ' 2 fill rows 2 and 3, with only one insert.
                                If i < NewForm.DG.SelectedRows.Count Then
                                    Row += 1
                                    DG1.Rows.Insert(Row)
                                    DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                                End If
                            ElseIf Index = 2 Then
                                If DG2.Item(0, Row).Value = "" Then
                                    DG2.Item(0, Row).Value = Users_Stock
                                End If
                                DG2.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString()
                                DG2.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString()
                                DG2.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString()
                                If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString()) Then
                                    DG2.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString()
                                    DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString()
                                Else
                                    DG2.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString()
                                    DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString()
                                End If
                                DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString()
                                DG2.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString()
                                DG2.Item(10, Row).Value = Get_UPrice(DG2.Item(2, Row).Value, "", DG2.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                                Sum_Qty(Index, DG2.CurrentCell.ColumnIndex, Row)
                                If i < NewForm.DG.SelectedRows.Count Then
                                    Row += 1
                                    DG2.Rows.Insert(Row)
                                    DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)
                                End If
                            ElseIf Index = 3 Then
                                If DG3.Item(0, Row).Value = "" Then
                                    DG3.Item(0, Row).Value = Users_Stock
                                End If
                                DG3.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString()
                                DG3.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString()
                                DG3.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString()
                                If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString()) Then
                                    DG3.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString()
                                    DG3.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString()
                                Else
                                    DG3.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString()
                                    DG3.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString()
                                End If
                                DG3.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString()
                                DG3.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString()
                                DG3.Item(10, Row).Value = Get_UPrice(DG3.Item(2, Row).Value, "", DG3.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)
                                Sum_Qty(Index, DG3.CurrentCell.ColumnIndex, Row)
                                If i < NewForm.DG.SelectedRows.Count Then
                                    Row += 1
                                    DG3.Rows.Insert(Row)
                                    DG3.CurrentCell = DG3.Rows(Row).Cells(DG3.CurrentCell.ColumnIndex)
                                End If
                            End If
                            ' DoEvents runs only for selections that were found, letting the form
                            ' repaint between them.
                            Application.DoEvents()
                        End If
                        ' Cleared on every pass, found or not, so rows read for this selection do
                        ' not stay in DS for the next query.
                        DS.Clear()
                    Next
                End If
            End If
            ' A form shown with ShowDialog is not disposed when it closes. Disposing it here,
            ' after either path, comes only after its DG has been read above.
            NewForm.Dispose()
        End If
    End Sub

#End Region

End Class
