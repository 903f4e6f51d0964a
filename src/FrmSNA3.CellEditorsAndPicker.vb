' Holds the in-place editors and the stock picker for the three item grids DG1, DG2 and DG3 on
' this form; Index 1, 2 or 3 picks the grid along with its own text box and combo box.
' Activation_Item lays a text box or combo box over the current cell, sets its length limit from
' the column, and sets bDoNotEdit. PSetCellValue then writes the editor's text back to the cell,
' hides the editor and clears bDoNotEdit. Activation_FrmBL1 opens the FrmBLA1 dialog and copies
' the chosen Stock_A records into consecutive grid rows, inserting rows as needed. All three
' methods share form-level state: LastRow, LastCol, i, DS and tCode/tName/tGroup.
Partial Public Class FrmSNA3
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Commits whichever overlay editor is showing for grid Index into cell (Col, Row). The text
    ''' box is checked first, so the combo is only read when the text box is hidden. Any Index other
    ''' than 1 to 3 does nothing, and bDoNotEdit stays set.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        ' With Resume Next, a failing write or call is skipped and the following lines still run,
        ' so the editor is still hidden and bDoNotEdit still reset.
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible Then
                    ' Columns 8, 10 and 11 take a number: Val("12.5x") stores 12.5 and Val("abc")
                    ' stores 0. Sum_Qty runs only after the numeric value is in the cell.
                    If Col = 8 Or Col = 10 Or Col = 11 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Index, Col, Row)
                    Else
                        ' Every other column is not written here; the raw text goes to Check_Wafa
                        ' along with the grid number and the cell position.
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    ' Hiding the editor after the commit means that on the next call the combo
                    ' branch is reached only if the combo was the editor opened.
                    Text1.Visible = False
                Else
                    If ACombo1.Visible Then
                        Check_Wafa(1, ACombo1.Text, Col, Row)
                        ACombo1.Visible = False
                    End If
                End If
                ' Undoes the bDoNotEdit = True set by Activation_Item, whichever editor, if any,
                ' was visible.
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible Then
                    ' Grid 2 follows the same column rules as grid 1, but uses Text2 and ACombo2.
                    If Col = 8 Or Col = 10 Or Col = 11 Then
                        .Item(Col, Row).Value = Val(Text2.Text)
                        Sum_Qty(Index, Col, Row)
                    Else
                        Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                Else
                    If ACombo2.Visible Then
                        Check_Wafa(2, ACombo2.Text, Col, Row)
                        ACombo2.Visible = False
                    End If
                End If
                bDoNotEdit = False
            End With
        ElseIf Index = 3 Then
            With DG3
                If Text3.Visible Then
                    ' Grid 3 follows the same column rules as grid 1, but uses Text3 and ACombo3.
                    If Col = 8 Or Col = 10 Or Col = 11 Then
                        .Item(Col, Row).Value = Val(Text3.Text)
                        Sum_Qty(Index, Col, Row)
                    Else
                        Check_Wafa(3, Text3.Text, Col, Row)
                    End If
                    Text3.Visible = False
                Else
                    If ACombo3.Visible Then
                        Check_Wafa(3, ACombo3.Text, Col, Row)
                        ACombo3.Visible = False
                    End If
                End If
                bDoNotEdit = False
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens an editor over the current cell of grid Index: A = 1 shows the combo box and A = 2
    ''' shows the text box. Any other A only sets bDoNotEdit and records LastRow and LastCol.
    ''' PSetCellValue is the matching call that closes the editor.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        ' Set before anything else so the flag is raised even if a later line fails under Resume
        ' Next.
        bDoNotEdit = True

        If Index = 1 Then
            ' The cell position is kept in form-level fields, and the MaxLength choice below reads
            ' LastCol.
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG1.CurrentCell
                    ' GetCellDisplayRectangle with True gives only the visible part of the cell,
                    ' relative to the grid. Adding DG1.Left and DG1.Top moves it into the
                    ' coordinates of the grid's container, where the editor is placed.
                    Dim rectangle As Drawing.Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Combo limits by column: 0, 1, 6 and 7 get 50, column 5 gets 30 and column 9
                    ' gets 10. Any other column keeps whatever MaxLength the combo had from its
                    ' previous use.
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then ACombo1.MaxLength = 50 Else If LastCol = 5 Then ACombo1.MaxLength = 30 Else If LastCol = 9 Then ACombo1.MaxLength = 10
                    ' The size comes from the whole cell, while the position comes from the
                    ' clipped display rectangle.
                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = rectangle.Left + DG1.Left
                    ACombo1.Top = rectangle.Top + DG1.Top
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ' Focus moves to the editor so that typing goes into it and not into the grid.
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then
                With DG1.CurrentCell
                    Dim rectangle As Drawing.Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Text box limits by column: column 2 gets 20, columns 3 and 12 get 50, column
                    ' 4 gets 30, and every other column, including the numeric 8, 10 and 11, gets
                    ' 12.
                    If LastCol = 2 Then Text1.MaxLength = 20 Else If LastCol = 3 Or LastCol = 12 Then Text1.MaxLength = 50 Else If LastCol = 4 Then Text1.MaxLength = 30 Else Text1.MaxLength = 12
                    Text1.Size = DG1.CurrentCell.Size
                    Text1.Left = rectangle.Left + DG1.Left
                    Text1.Top = rectangle.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With

            End If
        ElseIf Index = 2 Then
            ' Grid 2 uses the same limits and placement as grid 1.
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG2.CurrentCell
                    Dim rectangle As Drawing.Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then ACombo2.MaxLength = 50 Else If LastCol = 5 Then ACombo2.MaxLength = 30 Else If LastCol = 9 Then ACombo2.MaxLength = 10
                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = rectangle.Left + DG2.Left
                    ACombo2.Top = rectangle.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            ElseIf A = 2 Then
                With DG2.CurrentCell
                    Dim rectangle As Drawing.Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 2 Then Text2.MaxLength = 20 Else If LastCol = 3 Or LastCol = 12 Then Text2.MaxLength = 50 Else If LastCol = 4 Then Text2.MaxLength = 30 Else Text2.MaxLength = 12
                    Text2.Size = DG2.CurrentCell.Size
                    Text2.Left = rectangle.Left + DG2.Left
                    Text2.Top = rectangle.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End With
            End If
        ElseIf Index = 3 Then
            ' Only grid 3 measures the editor's X position from the grid's right edge; its Y
            ' position and both limit tables match grid 1.
            LastRow = DG3.CurrentCell.RowIndex
            LastCol = DG3.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG3.CurrentCell
                    Dim rectangle As Drawing.Rectangle = DG3.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then ACombo3.MaxLength = 50 Else If LastCol = 5 Then ACombo3.MaxLength = 30 Else If LastCol = 9 Then ACombo3.MaxLength = 10
                    ACombo3.Size = DG3.CurrentCell.Size
                    ' Example: with DG3.Width 600, rectangle.Width 80, rectangle.Left 100 and
                    ' DG3.Left 10, Left becomes 600 - 80 - 100 + 10 = 430.
                    ACombo3.Left = DG3.Width - rectangle.Width - rectangle.Left + DG3.Left
                    ACombo3.Top = rectangle.Top + DG3.Top
                    ACombo3.BackColor = DG3.CurrentCell.Style.BackColor
                    ACombo3.ForeColor = DG3.CurrentCell.Style.ForeColor
                    ACombo3.Visible = True
                    ACombo3.Focus()
                End With
            ElseIf A = 2 Then
                With DG3.CurrentCell
                    Dim rectangle As Drawing.Rectangle = DG3.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 2 Then Text3.MaxLength = 20 Else If LastCol = 3 Or LastCol = 12 Then Text3.MaxLength = 50 Else If LastCol = 4 Then Text3.MaxLength = 30 Else Text3.MaxLength = 12
                    Text3.Size = DG3.CurrentCell.Size
                    ' The text box gets the same right-measured X as the combo: grid width minus
                    ' cell width minus cell left, plus the grid's own Left.
                    Text3.Left = DG3.Width - rectangle.Width - rectangle.Left + DG3.Left
                    Text3.Top = rectangle.Top + DG3.Top
                    Text3.BackColor = DG3.CurrentCell.Style.BackColor
                    Text3.ForeColor = DG3.CurrentCell.Style.ForeColor
                    Text3.Visible = True
                    Text3.Focus()
                End With
            End If
        End If

    End Sub
    ''' <summary>
    ''' Lets the user pick stock items in FrmBLA1 and fills rows of grid Index from Stock_A,
    ''' starting at that grid's current row. The Row argument is replaced by the current row index
    ''' before use, so its passed value is not read.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal Index As Integer, ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next
        ' When Users_CheckL(11) is false, no dialog opens and the grids are left unchanged.
        If Users_CheckL(11) Then
            Dim OBJ As New FrmBLA1
            Dim iROW As Integer
            Dim rSelected As DataGridViewRow

            ' The code, name and group are stored in form-level fields before the dialog is shown.
            tCode = ttCode
            tName = ttName
            tGroup = ttGroup

            ' i is a form-level field. ShowDialog returns a DialogResult: 6 is Yes and 1 is OK.
            ' Any other result only leads to the Dispose below.
            i = OBJ.ShowDialog(Me)
            If i = 6 Then 'اختر

                If Index = 1 Then
                    Row = DG1.CurrentRow.Index
                ElseIf Index = 2 Then
                    Row = DG2.CurrentRow.Index
                ElseIf Index = 3 Then
                    Row = DG3.CurrentRow.Index
                End If

                ' The Yes path takes every Stock_A record marked with SSelect = 'X', in Code
                ' order, and ignores which rows are selected in the dialog.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)
                ' The loop counts from 1, so the data row is iROW - 1. With zero marked records
                ' the loop body never runs and only DS.Clear happens.
                For iROW = 1 To DS.Tables("Stock_A").Rows.Count

                    If Index = 1 Then
                        ' Column 0 is filled with Users_Stock only when it is blank, so a value
                        ' already there is kept.
                        If DG1.Item(0, Row).Value = "" Then DG1.Item(0, Row).Value = Users_Stock
                        DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("SGroup").ToString
                        DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Code").ToString
                        DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("NameA").ToString
                        ' The DefType text is converted to Boolean. "True" takes Type1 and
                        ' Serial1, and "False" or an empty one takes Type2 and Serial2.
                        If Field_Bool(DS.Tables("Stock_A").Rows(iROW - 1)("DefType").ToString) Then
                            DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Type1").ToString
                            DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Serial1").ToString
                        Else
                            DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Type2").ToString
                            DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Serial2").ToString
                        End If
                        DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Mensure").ToString
                        DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Color").ToString

                        ' The price reads columns 2 and 9, so it must come after the code and the
                        ' type have been written for this row.
                        DG1.Item(10, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, "", DG1.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)

                        ' Sum_Qty is passed the grid's current column, which stays the same column
                        ' as the current cell moves down to each new row.
                        Sum_Qty(Index, DG1.CurrentCell.ColumnIndex, Row)

                        ' Example: three marked records starting at row 5. Row 5 is filled, row 6
                        ' is inserted and filled, row 7 is inserted and filled, and no row is
                        ' inserted after the last record.
                        If iROW < DS.Tables("Stock_A").Rows.Count Then
                            Row = Row + 1
                            DG1.Rows.Insert(Row)
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If

                    ElseIf Index = 2 Then

                        ' Grid 2 gets the same field mapping and type choice as grid 1.
                        If DG2.Item(0, Row).Value = "" Then DG2.Item(0, Row).Value = Users_Stock
                        DG2.Item(1, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("SGroup").ToString
                        DG2.Item(2, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Code").ToString
                        DG2.Item(3, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("NameA").ToString
                        If Field_Bool(DS.Tables("Stock_A").Rows(iROW - 1)("DefType").ToString) Then
                            DG2.Item(9, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Type1").ToString
                            DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Serial1").ToString
                        Else
                            DG2.Item(9, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Type2").ToString
                            DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Serial2").ToString
                        End If
                        DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Mensure").ToString
                        DG2.Item(7, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Color").ToString

                        DG2.Item(10, Row).Value = Get_UPrice(DG2.Item(2, Row).Value, "", DG2.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)

                        ' Sum_Qty again uses the grid's current column, which follows the newly
                        ' inserted rows.
                        Sum_Qty(Index, DG2.CurrentCell.ColumnIndex, Row)

                        If iROW < DS.Tables("Stock_A").Rows.Count Then
                            Row = Row + 1
                            DG2.Rows.Insert(Row)
                            DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)
                        End If

                    ElseIf Index = 3 Then

                        ' Grid 3 gets the same field mapping and type choice as grid 1.
                        If DG3.Item(0, Row).Value = "" Then DG3.Item(0, Row).Value = Users_Stock
                        DG3.Item(1, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("SGroup").ToString
                        DG3.Item(2, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Code").ToString
                        DG3.Item(3, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("NameA").ToString
                        If Field_Bool(DS.Tables("Stock_A").Rows(iROW - 1)("DefType").ToString) Then
                            DG3.Item(9, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Type1").ToString
                            DG3.Item(4, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Serial1").ToString
                        Else
                            DG3.Item(9, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Type2").ToString
                            DG3.Item(4, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Serial2").ToString
                        End If
                        DG3.Item(6, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Mensure").ToString
                        DG3.Item(7, Row).Value = DS.Tables("Stock_A").Rows(iROW - 1)("Color").ToString

                        DG3.Item(10, Row).Value = Get_UPrice(DG3.Item(2, Row).Value, "", DG3.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)

                        Sum_Qty(Index, DG3.CurrentCell.ColumnIndex, Row)

                        If iROW < DS.Tables("Stock_A").Rows.Count Then
                            Row = Row + 1
                            DG3.Rows.Insert(Row)
                            DG3.CurrentCell = DG3.Rows(Row).Cells(DG3.CurrentCell.ColumnIndex)
                        End If

                    End If

                    ' Lets the form repaint and handle pending messages between records, so the
                    ' rows appear as they are filled.
                    System.Windows.Forms.Application.DoEvents()
                Next
                ' Clears every table in DS, so no Stock_A rows are left for the next read into it.
                DS.Clear()

            ElseIf i = 1 Then    '' OK
                ' i is reused here as a count of the dialog rows handled so far; it is no longer
                ' the dialog result.
                i = 0
                If Index = 1 Then
                    Row = DG1.CurrentRow.Index
                ElseIf Index = 2 Then
                    Row = DG2.CurrentRow.Index
                ElseIf Index = 3 Then
                    Row = DG3.CurrentRow.Index
                End If
                ' The OK path takes one Stock_A record for each row selected in the dialog's grid,
                ' looked up by the number in that row's first cell.
                For Each rSelected In OBJ.DG.SelectedRows
                    ' Val turns the cell into a number, so the query text holds only a numeric
                    ' literal. An empty or non-numeric cell becomes 0.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & Val(Convert.ToString(OBJ.DG.Item(0, rSelected.Index).Value)), "Stock_A", DS)
                    ' The count goes up before the existence check, so a selected row with no
                    ' matching record still counts toward the total.
                    i = i + 1
                    ' When no record matches, nothing is written and Row does not advance, so the
                    ' next match fills the same grid row.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then

                        If Index = 1 Then
                            If DG1.Item(0, Row).Value = "" Then DG1.Item(0, Row).Value = Users_Stock
                            DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                            DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                            DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                            If Field_Bool(DS.Tables("Stock_A").Rows(0)("DefType").ToString) Then
                                DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                                DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                            Else
                                DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                                DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                            End If
                            DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                            DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString

                            DG1.Item(10, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, "", DG1.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)

                            Sum_Qty(Index, DG1.CurrentCell.ColumnIndex, Row)

                            ' A new row is inserted only while selected entries remain. For
                            ' example, with 2 selected, i = 1 inserts a row and i = 2 does not.
                            If i < OBJ.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG1.Rows.Insert(Row)
                                DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                            End If


                        ElseIf Index = 2 Then
                            If DG2.Item(0, Row).Value = "" Then DG2.Item(0, Row).Value = Users_Stock
                            DG2.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                            DG2.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                            DG2.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                            If Field_Bool(DS.Tables("Stock_A").Rows(0)("DefType").ToString) Then
                                DG2.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                                DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                            Else
                                DG2.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                                DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                            End If

                            DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                            DG2.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString

                            DG2.Item(10, Row).Value = Get_UPrice(DG2.Item(2, Row).Value, "", DG2.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)

                            Sum_Qty(Index, DG2.CurrentCell.ColumnIndex, Row)

                            ' The insert check for grid 2 works the same way as for grid 1.
                            If i < OBJ.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG2.Rows.Insert(Row)
                                DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)
                            End If
                        ElseIf Index = 3 Then
                            If DG3.Item(0, Row).Value = "" Then DG3.Item(0, Row).Value = Users_Stock
                            DG3.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                            DG3.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                            DG3.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                            If Field_Bool(DS.Tables("Stock_A").Rows(0)("DefType").ToString) Then
                                DG3.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                                DG3.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                            Else
                                DG3.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                                DG3.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                            End If
                            DG3.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                            DG3.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString

                            DG3.Item(10, Row).Value = Get_UPrice(DG3.Item(2, Row).Value, "", DG3.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money, True)

                            Sum_Qty(Index, DG3.CurrentCell.ColumnIndex, Row)

                            ' The insert check for grid 3 works the same way as for grid 1.
                            If i < OBJ.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG3.Rows.Insert(Row)
                                DG3.CurrentCell = DG3.Rows(Row).Cells(DG3.CurrentCell.ColumnIndex)
                            End If

                        End If

                        System.Windows.Forms.Application.DoEvents()
                    End If
                    ' DS is cleared after each lookup so that Rows(0) on the next pass can only
                    ' come from that pass's query.
                    DS.Clear()
                Next

            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here
            ' on every result path.
            OBJ.Dispose()
        End If
    End Sub

End Class
