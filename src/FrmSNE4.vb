' Edits a stock transfer card: a header with card number, date, note and flags, plus a grid of
' item lines, each moving a quantity from the stock in column 0 to the stock in column 10.
' Fill_Card loads the header from Stock_F and calls Ref to load the lines from Stock_G, where each
' grid line is stored as two consecutive rows, source first and destination second. Typing in the
' grid opens an overlay TextBox or ComboBox through pEditGrid and Activation_Item. PSetCellValue
' and Check_Wafa then commit the value, look the item up in Stock_A and reprice the line. S_Save
' checks the card number for duplicates and decides the posted flag, and SS_Save rewrites the
' lines and the header. Shared fields such as DS, Ok, Send, dano and NumRec carry state between
' these steps.
Imports System.Data.OleDb
Imports System.ComponentModel
Imports ADODB
Public Class FrmSNE4
    ''' <summary>
    ''' Last search text entered in CmdFind, offered as the default the next time the prompt opens.
    ''' </summary>
    Dim SFind As String
    ''' <summary>
    ''' Scratch DataSet shared by every query in the form. Read_To_DataSet fills a table named after
    ''' the queried table, and callers clear it afterwards so rows from one lookup do not count in
    ''' the next one's row check.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Ok reports whether a save or a duplicate check succeeded, and lets CmdNew and CmdExit stop
    ''' when S_Save fails or is cancelled. Send is the card's posted state, loaded from Stock_F and
    ''' written back on save. dano guards SumNumbers: it is False while the card loads and while a
    ''' sum is running, so totals are only computed on a settled grid.
    ''' </summary>
    Dim Ok, Send, dano As Boolean
    ''' <summary>
    ''' Each variable gets its own ListBox from As New. They are never shown and serve as item lists
    ''' for the column layout read by Get_Fields, with Caption2_List giving header texts and
    ''' Width_List the widths.
    ''' </summary>
    Dim Width_List, Field_List, Caption1_List, Caption2_List As New ListBox
    ''' <summary>
    ''' True while an overlay editor sits over a cell. DG_CellClick uses it to commit the pending
    ''' edit before the grid moves on, and PSetCellValue or Escape resets it.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' LastCol and LastRow remember which cell the overlay editor belongs to, because the grid's
    ''' current cell may change before the edit is committed. NumRec is the Stock_F key of the open
    ''' card, 0 for a card not yet saved, and NumB is its sequence number.
    ''' </summary>
    Dim LastCol, LastRow, i, j, NumB, NumRec As Integer
    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal; for example it's
    ''' becomes it''s. Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function
    ''' <summary>
    ''' Stretches the form to the main window, then moves every control by the size change. Controls
    ''' on the right keep their distance from the right edge, and controls at the bottom keep their
    ''' distance from the bottom. The old size has to be captured before resizing, because WMove and
    ''' HMove are differences. On Error Resume Next skips a failing line and runs the rest.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        ' The column layout is loaded first so DG_Size later has widths to apply.
        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Dim OldWidth As Integer = Me.Width
        Dim OldHeight As Integer = Me.Height
        ' Width follows the main tool strip rather than the main form, and the 40-pixel reductions
        ' pair with Top and Left of 20 to leave a margin on each side.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        ' Growing from 800 to 1200 wide gives WMove 400, so the grid and group boxes widen by 400
        ' while right-side buttons and labels shift 400 to the right.
        Dim HMove As Integer = Me.Height - OldHeight
        Dim WMove As Integer = Me.Width - OldWidth
        GroupBox2.Width = GroupBox2.Width + WMove
        GroupBox3.Width = GroupBox3.Width + WMove
        GroupBox3.Top = GroupBox3.Top + HMove
        SP.Left = SP.Left + WMove
        Audit.Left = Audit.Left + WMove
        Label6.Left = Label6.Left + WMove
        SDate.Left = SDate.Left + WMove

        DG.Width = DG.Width + WMove
        DG.Height = DG.Height + HMove

        CmdRef.Top = CmdRef.Top + HMove
        CmdFields.Top = CmdFields.Top + HMove
        CmdXls.Top = CmdXls.Top + HMove
        CmdXls1.Top = CmdXls1.Top + HMove
        CmdQty.Top = CmdQty.Top + HMove

        CmdFind.Top = CmdFind.Top + HMove
        CmdDel.Top = CmdDel.Top + HMove
        CmdPast.Top = CmdPast.Top + HMove
        CmdCut.Top = CmdCut.Top + HMove
        CmdCopy.Top = CmdCopy.Top + HMove
        CmdInsert.Top = CmdInsert.Top + HMove

        CmdRef.Left = CmdRef.Left + WMove
        CmdXls.Left = CmdXls.Left + WMove
        CmdXls1.Left = CmdXls1.Left + WMove
        CmdQty.Left = CmdQty.Left + WMove

        CmdFind.Left = CmdFind.Left + WMove
        CmdDel.Left = CmdDel.Left + WMove
        CmdPast.Left = CmdPast.Left + WMove
        CmdCut.Left = CmdCut.Left + WMove
        CmdCopy.Left = CmdCopy.Left + WMove
        CmdInsert.Left = CmdInsert.Left + WMove
        CmdFields.Left = CmdFields.Left + WMove

        SumNum.Top = SumNum.Top + HMove
        SumLines.Top = SumLines.Top + HMove
        Note.Width = Note.Width + WMove

        CmdPrint.Top = CmdPrint.Top + HMove
        CmdNew.Top = CmdNew.Top + HMove
        CmdSave.Top = CmdSave.Top + HMove
        CmdExit.Top = CmdExit.Top + HMove
        CmdPrint.Left = CmdPrint.Left + WMove
        CmdSave.Left = CmdSave.Left + WMove
        CmdNew.Left = CmdNew.Left + WMove
    End Sub
    ''' <summary>
    ''' Applies the stored widths through CCel_Size, then hides columns regardless of those widths.
    ''' Columns 5, 6, 7, 12 and 13 are always hidden, and columns 4 and 11 are shown only when
    ''' Users_Check grants 8 and 16. CmdFind and CmdXls skip hidden columns, so this also shapes
    ''' searching and importing.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        CCel_Size(DG, Width_List)

        DG.Columns(5).Visible = False
        DG.Columns(6).Visible = False
        DG.Columns(7).Visible = False
        DG.Columns(12).Visible = False
        DG.Columns(13).Visible = False
        If Not Users_Check(8) Then DG.Columns(4).Visible = False
        If Not Users_Check(16) Then DG.Columns(11).Visible = False
    End Sub
    ''' <summary>
    ''' Clears and refills the four layout lists through Read_Records with 121, the same value
    ''' CmdFields puts in T_NumRec before opening the field editor. Clearing first keeps repeated
    ''' calls from appending duplicate entries.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Read_Records("", Field_List, Caption1_List, Caption2_List, Width_List, 121)
    End Sub
    ''' <summary>
    ''' Reloads the grid for card NumRec. Headers for columns 0 to 13 come from Caption2_List, the
    ''' grid is emptied, and Stock_G rows are read in Num order. SS_Save stores each line as a pair
    ''' of rows, source stock then destination stock, so the loop reads row K for the line, takes
    ''' column 10 from row K+1, and skips K+1 by adding 1 to K inside the loop. Rows with Num 1 to 4
    ''' therefore give two grid lines.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        ' J1 is the index of the last grid row written. It starts at -1 so the first line lands in
        ' row 0 and its header shows 1.
        Dim J1 As Integer = -1
        With DG
            For K As Integer = 0 To 13
                .Columns(K).HeaderText = Caption2_List.Items(K)
            Next
            ' The upper bound is fixed when the loop starts, so removing row 0 once per original
            ' row empties the grid.
            For K As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            DG_Size()

            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", "Stock_G", DS)
            For K As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
                .RowCount = .RowCount + 1
                J1 = J1 + 1
                .Rows.Item(J1).HeaderCell.Value = (J1 + 1).ToString
                .Item(0, J1).Value = DS.Tables("Stock_G").Rows(K).Item("Stock").ToString
                .Item(1, J1).Value = DS.Tables("Stock_G").Rows(K).Item("SGroup").ToString
                .Item(2, J1).Value = DS.Tables("Stock_G").Rows(K).Item("Code").ToString
                .Item(3, J1).Value = DS.Tables("Stock_G").Rows(K).Item("Name").ToString
                .Item(4, J1).Value = DS.Tables("Stock_G").Rows(K).Item("BarCode").ToString
                .Item(5, J1).Value = DS.Tables("Stock_G").Rows(K).Item("Serial").ToString
                .Item(6, J1).Value = DS.Tables("Stock_G").Rows(K).Item("Mensure").ToString
                .Item(7, J1).Value = DS.Tables("Stock_G").Rows(K).Item("Color").ToString
                .Item(8, J1).Value = DS.Tables("Stock_G").Rows(K).Item("Qty").ToString
                .Item(9, J1).Value = DS.Tables("Stock_G").Rows(K).Item("Type").ToString
                ' The destination stock comes from the second row of the pair.
                .Item(10, J1).Value = DS.Tables("Stock_G").Rows(K + 1).Item("Stock").ToString
                .Item(11, J1).Value = DS.Tables("Stock_G").Rows(K).Item("Note").ToString
                ' Both dates are shown as dd/MM/yyyy. Their columns are hidden by DG_Size, and
                ' SS_Save falls back to the card date when they are empty.
                .Item(12, J1).Value = Format(CDate(DS.Tables("Stock_G").Rows(K).Item("Date1").ToString), "dd/MM/yyyy")
                .Item(13, J1).Value = Format(CDate(DS.Tables("Stock_G").Rows(K).Item("Date2").ToString), "dd/MM/yyyy")
                .Item(14, J1).Value = DS.Tables("Stock_G").Rows(K).Item("UPrice").ToString
                .Item(15, J1).Value = DS.Tables("Stock_G").Rows(K).Item("Total").ToString
                K = K + 1
            Next K

            ' Fifty blank rows are appended so new lines can be typed without inserting rows
            ' first.
            .RowCount = .RowCount + 50
            DS.Tables("Stock_G").Clear()
        End With
    End Sub
    ''' <summary>
    ''' Commits a typed value into one cell and, where the column identifies an item, fills the rest
    ''' of the line from the catalog. Column 0 is accepted only if Stock_V has the name, and column
    ''' 1 only if Stock_W has it or the line's item supplies it. Columns 2, 3 and 4 search Stock_A
    ''' by code, name or serial. Columns not handled here, such as 10, and any empty value fall to
    ''' the final Else and are stored as typed, so an empty entry clears the cell.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' When Stock_V does not have the name, the cell keeps its previous value.
            If Col = 0 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(TextValue) & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf (Col = 1 And TextValue <> "") And .Item(2, Row).Value = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(TextValue) & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count > 0 Then
                    .Item(1, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf (Col = 1 And TextValue <> "") And .Item(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, Row).Value) & "'", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                End If
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                ' The code is matched as a substring, so typing 12 also finds 120 and A12. Only a
                ' single match fills the line. Zero or several matches open the picker through
                ' Activation_FrmBL1 with the text as the code filter.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & SqlText(TextValue) & "%'", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count = 1 Then
                    ' Blank source and destination stocks default to the user's stock.
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    ' DefType is read as text and converted to Boolean. True picks Type1 with
                    ' Serial1, and anything converting to False picks Type2 with Serial2.
                    If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                    Else
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                    End If
                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                    ' A zero or blank quantity becomes 1 so the line gets a usable total.
                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                    ' The unit price comes from Get_UPrice for the code and the chosen type, using
                    ' the user's price settings. Column 15 is then quantity times price rounded to
                    ' Users_Digits; 3 times 2.125 with 2 digits gives 6.38.
                    .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money, True)
                    .Item(15, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value), Users_Digits)
                    SumNumbers()
                Else
                    DS.Clear()
                    Call Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf (Col = 3 And TextValue <> "") And .Item(2, Row).Value = "" Then
                ' The name search runs only while the line has no code. It matches NameA or NameE
                ' as a substring and, like the code search, fills the line only on a single match.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where ([NameA] like '%" & SqlText(TextValue) & "%' Or [NameE] like '%" & SqlText(TextValue) & "%')", "Stock_A", DS)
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
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                    .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money, True)
                    .Item(15, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value), Users_Digits)
                    SumNumbers()
                Else
                    DS.Clear()
                    Call Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                ' The serial lookup is exact against either Serial1 or Serial2 and runs only while
                ' the line has no code.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where ([Serial1] = '" & SqlText(TextValue) & "' Or [Serial2] = '" & SqlText(TextValue) & "')", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count = 1 Then
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    ' The type follows whichever serial matched. The DefType fallback is used when
                    ' the typed text equals neither field under the comparison made here.
                    If TextValue = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                    ElseIf TextValue = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                    Else
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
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
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                    .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money, True)
                    .Item(15, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value), Users_Digits)
                    SumNumbers()
                Else
                    DS.Clear()
                    ' With zero or several serial matches, the picker opens with no code or name
                    ' filter, only the line's group.
                    Call Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf (Col = 9 And TextValue <> "") And .Item(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, Row).Value) & "'", "Stock_A", DS)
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
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                    .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money, True)
                    .Item(15, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value), Users_Digits)
                    SumNumbers()
                End If
                DS.Clear()
            ElseIf Col = 11 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 Then
                .Item(Col, Row).Value = TextValue
                .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
            Else
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever overlay editor is visible into the cell at Col and Row, then hides it. A
    ''' quantity in column 8 is stored as a number, the line total is recomputed and the sums
    ''' refreshed. Every other TextBox column, and every ComboBox column, goes through Check_Wafa.
    ''' With no editor visible, it only clears bDoNotEdit.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col = 8 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    .Item(15, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value), Users_Digits)
                    SumNumbers()
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Places an editor exactly over the current cell: 1 uses ACombo1 and 2 uses Text1. DG.Left and
    ''' DG.Top are added because the cell rectangle is relative to the grid. LastCol and LastRow are
    ''' recorded before focus moves, so the later commit targets this cell even if the grid's
    ''' current cell changes.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                Dim Rect As System.Drawing.Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Combo limits are 50 for columns 0, 1, 6, 7 and 10, 30 for column 5 and 10 for
                ' the type column. Any other column keeps the MaxLength left from the previous
                ' use.
                If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Or LastCol = 10 Then
                    ACombo1.MaxLength = 50
                ElseIf LastCol = 5 Then
                    ACombo1.MaxLength = 30
                ElseIf LastCol = 9 Then
                    ACombo1.MaxLength = 10
                End If
                ACombo1.Size = DG.CurrentCell.Size
                ACombo1.Left = Rect.Left + DG.Left
                ACombo1.Top = Rect.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell
                Dim Rect As System.Drawing.Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' TextBox limits are 20 for the code, 50 for the name and note, 30 for column 4,
                ' and 12 for everything else, including quantity.
                If LastCol = 2 Then
                    Text1.MaxLength = 20
                ElseIf LastCol = 3 Or LastCol = 11 Then
                    Text1.MaxLength = 50
                ElseIf LastCol = 4 Then
                    Text1.MaxLength = 30
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = Rect.Left + DG.Left
                Text1.Top = Rect.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens the FrmBLE1 item picker when Users_CheckL(11) allows it, passing the filters through
    ''' the shared tCode, tName and tGroup. Dialog result 6 (Yes) loads every Stock_A row marked
    ''' SSelect = 'X' in code order. Result 1 (OK) loads one item per row selected in the picker's
    ''' grid. In both cases the first item fills the current row and each further item gets a new
    ''' row inserted beneath it; other results change nothing.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(11) Then
            Dim TempForm As New FrmBLE1
            tCode = ttCode
            tName = ttName
            tGroup = ttGroup
            i = TempForm.ShowDialog(Me)
            If i = 6 Then
                With DG
                    ' The target row is always the grid's current row, read after the dialog
                    ' closes.
                    Row = .CurrentRow.Index
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)
                    ' With three marked items, the current row takes the first. A row is then
                    ' inserted below and made current for the second, and again for the third; no
                    ' row is inserted after the last.
                    For K As Integer = 1 To DS.Tables("Stock_A").Rows.Count
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("SGroup").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(K - 1).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Color").ToString
                        If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                        .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money, True)
                        .Item(15, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value), Users_Digits)
                        SumNumbers()
                        If K < DS.Tables("Stock_A").Rows.Count Then
                            Row = Row + 1
                            .Rows.Insert(Row)
                            .CurrentCell = .Rows(Row).Cells(.CurrentCell.ColumnIndex)
                        End If
                        ' DoEvents lets the grid repaint between items during a long fill.
                        Application.DoEvents()
                    Next
                    DS.Clear()
                End With
            ElseIf i = 1 Then
                ' i is reused as a count of processed picks so the last one can be detected
                ' against SelectedRows.Count.
                i = 0
                With DG
                    Row = .CurrentRow.Index
                    For Each r As DataGridViewRow In TempForm.DG.SelectedRows
                        ' Column 0 of the picker's grid holds the Stock_A Number used as the
                        ' lookup key.
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & TempForm.DG.Item(0, r.Index).Value, "Stock_A", DS)
                        i = i + 1

                        If DS.Tables("Stock_A").Rows.Count > 0 Then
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
                            If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                            .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money, True)
                            .Item(15, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value), Users_Digits)
                            SumNumbers()
                            If i < TempForm.DG.SelectedRows.Count Then
                                Row = Row + 1
                                .Rows.Insert(Row)
                                .CurrentCell = .Rows(Row).Cells(.CurrentCell.ColumnIndex)
                            End If
                            Application.DoEvents()
                        End If
                        DS.Clear()
                    Next
                End With
            End If
        End If
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Starts editing a cell in response to a key, ignoring Enter (13) and Escape (27). F2 opens
    ''' the editor holding the cell's current value. Any other key opens an empty editor and replays
    ''' the key into it, so the first character typed on the grid becomes the editor's first
    ''' character. Columns 0 and 10 get the stock list, 1 the group list and 9 the types of the
    ''' line's item; other columns use the TextBox.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            If Asc(KeyCode) = 113 And bF2Edit Then
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 1 Then
                    Read_Group(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 10 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
            Else
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 1 Then
                    Read_Group(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(KeyCode)
                    SendKeys.Send("{End}")
                ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                    Activation_Item(2)
                    Text1.Text = KeyCode
                    Text1.SelectionStart = Text1.Text.Length
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 10 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads card NumRec into the header controls, or prepares a new card when no Stock_F row
    ''' exists. dano stays False throughout so no totals run on a half-loaded card, and Majed then
    ''' sets button permissions. Lines are reloaded through Ref when MR is True. When MR is False
    ''' they are reloaded only if Users_Check(24) is off, so with that option on, CmdNew leaves the
    ''' previous lines on the grid for the new card.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        SDate.Value = Now.Date
        Send = False
        dano = False

        NumB = 0
        NumInv.Text = ""
        SP.Checked = False
        Note.Text = ""
        Audit.Checked = False

        Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)
        If (DS.Tables("Stock_F").Rows.Count > 0) Then
            ' NumB, SP, Audit and Send are stored as text and converted on assignment.
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            SDate.Value = CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString)
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            Me.Text = "Transfer Of Products / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' For a new card, Read_NumB_Stock_F supplies the next NumB and a suggested card number
            ' in NumInv.
            Read_NumB_Stock_F("مناقلة", NumB, NumInv.Text)
            Me.Text = "Transfer Of Products / " & Users_UserName & " - New - " & NumB
        End If
        DS.Clear()
        Majed()

        dano = True
        If MR Then
            Ref()
            SumNumbers()
        ElseIf Not Users_Check(24) Then
            Ref()
            SumNumbers()
        End If
    End Sub
    ''' <summary>
    ''' Sets Ok to True when NumInv is free for this card: either no transfer card uses it, or the
    ''' first one found has Number equal to NumRec. The same query runs through whichever connection
    ''' DatabaseType selects, and only the first matching row is read.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = 'مناقلة' And [NumInv] = '" & SqlText(NumInv.Text) & "'"
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If Not GDR.HasRows Then
                Ok = True
            Else
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = 'مناقلة' And [NumInv] = '" & SqlText(NumInv.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Not AccessDR.HasRows Then
                Ok = True
            Else
                If AccessDR("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySqlcmd.CommandText = "Select Number from Stock_F Where NoInv = 'مناقلة' And NumInv = '" & SqlText(NumInv.Text) & "'"
            MyDr = MySqlcmd.ExecuteReader
            MyDr.Read()
            If Not MyDr.HasRows Then
                Ok = True
            Else
                If MyDr("Number") = NumRec Then
                    Ok = True
                ElseIf MyDr("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDr.Close()
        End If
    End Sub
    ''' <summary>
    ''' Writes the card. RemoveTransferItemsBalance runs first for the existing NumRec. A new card
    ''' gets its NumB and an empty Stock_F row whose key becomes NumRec. Each grid line with a code
    ''' becomes two Stock_G rows numbered by NumP, source first and destination second, so line one
    ''' is Num 1 and 2 and line two is Num 3 and 4. Ref and CmdPrint read them back in that pairing.
    ''' The header row is updated last.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor

        NumP = 1
        RemoveTransferItemsBalance(NumRec)

        Dim S1, S2 As String
        If NumRec = 0 Then
            Read_NumB_Stock_F("مناقلة", NumB, "")
            NumRec = Add_Rec_Empty(13, "Stock_F")
        End If

        With DG
            For K As Integer = 0 To .RowCount - 1
                ' Rows without an item code are skipped, including the blank rows appended by Ref.
                If .Item(2, K).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, K).Value) & "'", "Stock_A", DS)
                    ' An unknown code creates a catalog item during the save. Its source stock and
                    ' group are first added to Stock_V and Stock_W if missing, each with a code
                    ' from Read_SCode_Stock. A Stock_A row is then filled from the line and read
                    ' back, so its Number is available for NumCode.
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        DS.Tables("Stock_A").Clear()

                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(.Item(0, K).Value) & "'", "Stock_V", DS)
                        If DS.Tables("Stock_V").Rows.Count = 0 Then
                            S1 = Read_SCode_Stock("Stock_V")
                            T_NumRec = Add_Rec_Empty(17, "Stock_V")
                            Data_UpDate("Stock_V", "[Code] = '" & S1 & "', [Name] = '" & SqlText(.Item(0, K).Value) & "'", " Where [Number] = " & T_NumRec)
                        End If
                        DS.Tables("Stock_V").Clear()

                        Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(.Item(1, K).Value) & "'", "Stock_W", DS)
                        If DS.Tables("Stock_W").Rows.Count = 0 Then
                            S1 = Read_SCode_Stock("Stock_W")
                            T_NumRec = Add_Rec_Empty(17, "Stock_W")
                            Data_UpDate("Stock_W", "[Code] = '" & S1 & "', [Name] = '" & SqlText(.Item(1, K).Value) & "'", " Where [Number] = " & T_NumRec)
                        Else
                            S1 = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
                            T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                        End If
                        DS.Tables("Stock_W").Clear()

                        ' tNumInv holds the key of the new Stock_A row so the update below targets
                        ' it.
                        tNumInv = Add_Rec_Empty(1, "Stock_A")
                        Data_UpDate("Stock_A", "[Code] = '" & SqlText(.Item(2, K).Value) & "', " & _
                                "[NameA] = '" & SqlText(.Item(3, K).Value) & "', " & _
                                "[SGroup] = '" & SqlText(.Item(1, K).Value) & "', " & _
                                "[Mensure] = '" & SqlText(.Item(6, K).Value) & "', " & _
                                "[Color] = '" & SqlText(.Item(7, K).Value) & "', " & _
                                "[Money] = '" & Users_Money & "', " & _
                                "[RMoney] = '" & Users_RmzMoney & "', " & _
                                "[Type1] = '" & SqlText(.Item(9, K).Value) & "', " & _
                                "[Serial1] = '" & SqlText(.Item(4, K).Value) & "'", " Where [Number] = " & tNumInv)

                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, K).Value) & "'", "Stock_A", DS)
                    End If
                    ' An empty line date falls back to the card date. Otherwise the cell text is
                    ' parsed with CDate and reformatted with S_Date for the query.
                    If .Item(12, K).Value = "" Then
                        S1 = Format(Me.SDate.Value, S_Date)
                    Else
                        S1 = Format(CDate(.Item(12, K).Value), S_Date)
                    End If
                    If .Item(13, K).Value = "" Then
                        S2 = Format(Me.SDate.Value, S_Date)
                    Else
                        S2 = Format(CDate(.Item(13, K).Value), S_Date)
                    End If
                    ' Unless the group is *, the saved name is replaced by the catalog's NameA.
                    If .Item(1, K).Value <> "*" Then .Item(3, K).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString

                    ' Add_Moving_Items receives the posted flag, the code, the source stock, the
                    ' destination stock, measure, color, type and quantity.
                    Add_Moving_Items(Send, .Item(2, K).Value, .Item(0, K).Value, .Item(10, K).Value, .Item(6, K).Value, .Item(7, K).Value, .Item(9, K).Value, Val(.Item(8, K).Value))
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", NumRec & ", " & NumP & ", '" & SqlText(.Item(0, K).Value) & "', '" & SqlText(.Item(1, K).Value) & "', " & _
                               DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & SqlText(.Item(2, K).Value) & "', '" & SqlText(.Item(3, K).Value) & "', '" & SqlText(.Item(5, K).Value) & "', '" & SqlText(.Item(4, K).Value) & "', '" & SqlText(.Item(11, K).Value) & "', '" & SqlText(.Item(6, K).Value) & "', '" & SqlText(.Item(7, K).Value) & "', '" & S1 & "', '" & S2 & "', '" & SqlText(.Item(9, K).Value) & "', '', 0, 0, " & Val(.Item(8, K).Value) & ", " & Val(.Item(14, K).Value) & ", " & Val(.Item(15, K).Value) & ", 0, 0, " & Change_To_String(False))
                    NumP = NumP + 1
                    ' The second row differs from the first only in Stock, taken from column 10,
                    ' and TypeE set to 'X'.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", NumRec & ", " & NumP & ", '" & SqlText(.Item(10, K).Value) & "', '" & SqlText(.Item(1, K).Value) & "', " & _
                               DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & SqlText(.Item(2, K).Value) & "', '" & SqlText(.Item(3, K).Value) & "', '" & SqlText(.Item(5, K).Value) & "', '" & SqlText(.Item(4, K).Value) & "', '" & SqlText(.Item(11, K).Value) & "', '" & SqlText(.Item(6, K).Value) & "', '" & SqlText(.Item(7, K).Value) & "', '" & S1 & "', '" & S2 & "', '" & SqlText(.Item(9, K).Value) & "', 'X', 0, 0, " & Val(.Item(8, K).Value) & ", " & Val(.Item(14, K).Value) & ", " & Val(.Item(15, K).Value) & ", 0, 0, " & Change_To_String(False))
                    DS.Tables("Stock_A").Clear()
                    NumP = NumP + 1
                End If
            Next
        End With

        ' SSend gets a label chosen by Send, and SSendE its To_English form.
        If Send Then
            S1 = "مرحل"
        Else
            S1 = "غير مرحل"
        End If

        ' CodeInv 7 and the fixed NoInv text mark this as a transfer card. Is_Older and
        ' Read_NumB_Stock_F look cards up by the same NoInv text.
        Data_UpDate("Stock_F", "[NumB] = " & NumB & ", " & _
                   "[CodeInv] = 7" & ", " & _
                   "[Date] = '" & Format(Me.SDate.Value, S_Date) & "', " & _
                   "[NumInv] = '" & SqlText(NumInv.Text) & "', " & _
                   "[NoInv] = 'مناقلة', " & _
                   "[NoInvE] = 'Transfers Of Items', " & _
                   "[Total] = " & Val(SumNum.Text) & ", " & _
                   "[Note] = '" & SqlText(Note.Text) & "', " & _
                   "[Audit] = " & Change_To_String(Audit.Checked) & ", " & _
                   "[SP] = " & Change_To_String(SP.Checked) & ", " & _
                   "[Send] = " & Change_To_String(Send) & ", " & _
                   "[SSend] = '" & S1 & "', " & _
                   "[SSendE] = '" & To_English(S1) & "', " & _
                   "[UserName] = '" & Users_UserName & "', " & _
                   "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
        Majed()
        Me.Cursor = Cursors.Default
        Me.Text = "Transfer Of Products / " & Users_UserName & " - " & NumB
    End Sub
    ''' <summary>
    ''' Saves the card between Open_Net and Close_Net, refreshing totals first so the header total
    ''' matches the grid. A blank card number skips the duplicate check. Without Users_Check(12), an
    ''' unposted card is posted only on a Yes, and the question is asked only when Users_Check(37)
    ''' is on; otherwise it stays unposted. With Users_Check(12), or once Send is already True, the
    ''' card is saved as posted without asking.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        Open_Net()
        SumNumbers()
        If Trim(NumInv.Text) = "" Then
            Ok = True
        Else
            Is_Older()
        End If
        If Ok Then
            If Not Users_Check(12) And Not Send Then
                If Users_Check(37) Then
                    i = MsgBox("Do you want to confirm card ?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
                Else
                    i = 7
                End If
                ' MsgBox returns 2 for Cancel, 6 for Yes and 7 for No. Cancel leaves Ok False, so
                ' CmdNew and CmdExit do not go on.
                If i = 2 Then
                    Ok = False
                    Close_Net()
                    Exit Sub
                ElseIf i = 6 Then
                    Send = True
                Else
                    Send = False
                End If
            Else
                Send = True
            End If
            If Ok Then
                SS_Save()
                Majed()
                Is_Save(16) = True
                NumInv.Focus()
                If IsRef Then Ref()
            End If
        Else
            ' On a duplicate number, a fresh number is fetched and Ok is set False. Nothing is
            ' written, and the user has to save again.
            MsgBox("Card number entry already exists, will be changed automatically, save again !", MsgBoxStyle.Exclamation, STitle)
            Read_NumB_Stock_F("مناقلة", NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
        End If
        Close_Net()
    End Sub
    ''' <summary>
    ''' Applies the permission and date rules to the form's controls; it runs after each load and
    ''' save.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        ' This is a day limit on editing. Unless Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) holds, a card older than
        ' Users_ACC_T_Num3 days cannot be saved. With a limit of 3 and a card dated the 1st, D is
        ' the 3rd, so from the 4th on Save is disabled.
        If Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And New_Edit(16) And Val(Users_ACC_T_Num3) > 0 Then
            Dim D As Date = SDate.Value
            D = DateAdd("D", Val(Users_ACC_T_Num3) - 1, D)
            If Now.Date > D Then New_Edit(16) = False
        End If
        ' Save follows New_Edit(16), which the date rule above may have turned off. The other
        ' buttons and menu items follow Users_CheckL, and Print stays disabled for a card never
        ' saved.
        CmdSave.Enabled = New_Edit(16)
        Audit.Enabled = Users_CheckL(100)
        CmdNew.Enabled = Users_CheckL(93)
        CmdPrint.Enabled = Users_CheckL(95)
        SP.Visible = Users_CheckL(96)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
        If NumRec = 0 Then CmdPrint.Enabled = False
    End Sub
    ''' <summary>
    ''' Recomputes SumNum as the sum of all quantities and SumLines as the count of rows with a
    ''' code, and renumbers every row header. Two coded lines with quantities 2 and 3.5 plus blank
    ''' rows give SumNum 5.5 and SumLines 2. The dano check makes the method a no-op while loading
    ''' and stops it re-entering itself, and dano is restored at the end.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        If dano Then
            dano = False
            Me.SumNum.Text = 0
            Me.SumLines.Text = 0
            If DG.RowCount > 0 Then
                With DG
                    For K As Integer = 0 To .RowCount - 1
                        Me.SumNum.Text = Val(Me.SumNum.Text) + Val(.Item(8, K).Value)
                        If .Item(2, K).Value <> "" Then Me.SumLines.Text = Val(Me.SumLines.Text) + 1
                        .Rows.Item(K).HeaderCell.Value = (K + 1).ToString
                    Next
                    Me.SumNum.Text = Math.Round(Val(Me.SumNum.Text), Users_Digits)
                End With
            End If
            dano = True
        End If
    End Sub
    ''' <summary>
    ''' Inserts an empty row below the current one and moves to it, keeping the column; an empty
    ''' grid gets its first row at 0.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG.RowCount = 0 Then
            DG.Rows.Insert(0)
            DG.CurrentCell = DG.Rows(0).Cells(0)
        Else
            DG.Rows.Insert(DG.CurrentRow.Index + 1)
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
        End If
    End Sub
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy_SN4(DG, SDate)
    End Sub
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        If Cmd_Cut_SN4(DG, SDate) Then SumNumbers()
    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_SN4(DG, True) Then SumNumbers()
    End Sub
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        ' Deletes the current row only after a Yes (6) to the confirmation.
        If (DG.RowCount = 0) Then Exit Sub
        If (MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = 6) Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SumNumbers()
            DG.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Searches forward for SFind in the formatted text of visible cells. The search starts one
    ''' column right of the current cell and continues row by row, and the first match becomes the
    ''' current, selected cell. Col is reset to 0 after each row so later rows are searched from
    ''' their start. Ok holds the InStr position, which converts to True when above 0. The search
    ''' does not wrap to the top.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim Col As Integer
        If DG.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            Col = DG.CurrentCell.ColumnIndex + 1
            For K As Integer = DG.CurrentRow.Index To DG.RowCount - 1
                For Col = Col To DG.ColumnCount - 1
                    If DG.Columns(Col).Visible = False Then Continue For
                    Ok = InStr(DG.Rows(K).Cells(Col).FormattedValue, SFind)
                    If Ok Then
                        DG.CurrentCell = DG.Rows(K).Cells(Col)
                        DG.Rows(K).Cells(Col).Selected = True
                        DG.Focus()
                        Exit Sub
                    End If
                Next
                Col = 0
                Application.DoEvents()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Multiplies every non-zero quantity by a whole factor and recomputes each total; factor 3
    ''' turns quantity 2 at price 1.5 into 6 with total 9. A zero or non-numeric entry gives 0 and
    ''' exits.
    ''' </summary>
    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        j = CInt(Val(InputBox(LMessage(23), STitle, "1")))
        If j = 0 Then Exit Sub
        Dim K As Integer
        With DG
            For K = 0 To .RowCount - 1
                If Val(.Item(8, K).Value) <> 0 Then
                    .Item(8, K).Value = Val(.Item(8, K).Value) * j
                    .Item(15, K).Value = Math.Round(Val(.Item(8, K).Value) * Val(.Item(14, K).Value), Users_Digits)
                End If
            Next
        End With
        SumNumbers()
    End Sub
    ''' <summary>
    ''' Imports rows from the FrmExcelE grid after the current row, one grid row per source row.
    ''' Source columns are copied in order onto visible grid columns only. With columns 4 to 7
    ''' hidden, source column 4 lands in grid column 8.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim R, C As Integer
        Dim TempForm As New FrmExcelE

        If TempForm.ShowDialog(Me) = DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' i tracks the last inserted row. With an empty grid, the first row goes to index 0
            ' and later rows follow at 1, 2 and so on.
            If DG.RowCount = 0 Then
                i = 0
            Else
                i = DG.CurrentRow.Index
            End If
            For R = 0 To TempForm.DG.RowCount - 1
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                Else
                    i = i + 1
                    DG.Rows.Insert(i)
                End If
                j = 0
                For C = 0 To DG.ColumnCount - 1
                    If DG.Columns(C).Visible Then
                        DG.Item(C, i).Value = TempForm.DG.Item(j, R).Value.ToString
                        j = j + 1
                    End If
                Next
                Application.DoEvents()
            Next
            SumNumbers()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Lets the user edit the column layout. When PassGo comes back set, the layout lists, widths,
    ''' hidden columns and headers are reapplied without reloading the lines.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        T_NumRec = 121
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            DG_Size()
            For K As Integer = 0 To 13
                DG.Columns(K).HeaderText = Caption2_List.Items(K)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Sorts the lines by name. Rows at the top with a blank name are then removed one at a time
    ''' until row 0 has a name, and blank rows further down stay. Finally 50 fresh blank rows are
    ''' appended and the sums recounted.
    ''' </summary>
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        DG.Sort(DG.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        Dim K As Integer
        For K = 0 To DG.RowCount - 1
            If DG.Item(3, 0).Value = "" Or DG.Item(3, 0).Value Is Nothing Then
                DG.Rows.RemoveAt(0)
            Else : Exit For
            End If
        Next
        DG.RowCount = DG.RowCount + 50

        SumNumbers()
    End Sub
    ''' <summary>
    ''' Prints the saved card, not the grid: the lines come from Stock_G, so unsaved edits are not
    ''' printed. The local Report\Report.mdb is emptied through ADODB and refilled with one header
    ''' row, the line rows and a Constants row. The Stock_F_G query is then read through ReportCon
    ''' and passed to ClassReportE.Print_Crystal with report 163.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim rs As New Recordset, K As Integer
        Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", "Stock_G", DS)
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb", "", "", -1)
        dbTemp.Execute("Delete * From [Stock_F]")
        dbTemp.Execute("Delete * From [Stock_G]")
        dbTemp.Execute("Delete * From [Constants]")

        Open_Rec(dbTemp, rs, "Select * From [Stock_F]")
        rs.AddNew()
        rs.Fields("Number").Value = NumRec
        rs.Fields("Date").Value = SDate.Value
        rs.Fields("NumB").Value = NumB
        rs.Fields("NumInv").Value = NumInv.Text
        rs.Fields("Total").Value = SumNum.Text
        rs.Fields("Note").Value = Note.Text
        rs.Update()

        Open_Rec(dbTemp, rs, "Select * From [Stock_G]")
        With DS.Tables("Stock_G")
            ' Uses the same pairing as Ref: K visits each source row, the destination stock from
            ' row K+1 goes into the BarCode field, and K skips the destination row. Num is K+1, so
            ' the lines are numbered 1, 3, 5 and so on.
            For K = 0 To .Rows.Count - 1
                rs.AddNew()
                rs.Fields("Num").Value = K + 1
                rs.Fields("Number").Value = NumRec
                rs.Fields("Stock").Value = .Rows(K).Item("Stock").ToString
                rs.Fields("SGroup").Value = .Rows(K).Item("SGroup").ToString
                rs.Fields("Code").Value = .Rows(K).Item("Code").ToString
                rs.Fields("Name").Value = .Rows(K).Item("Name").ToString
                rs.Fields("Serial").Value = .Rows(K).Item("Serial").ToString
                rs.Fields("BarCode").Value = .Rows(K + 1).Item("Stock").ToString
                rs.Fields("Note").Value = .Rows(K).Item("Note").ToString
                rs.Fields("Mensure").Value = .Rows(K).Item("Mensure").ToString
                rs.Fields("Color").Value = .Rows(K).Item("Color").ToString
                rs.Fields("Date1").Value = .Rows(K).Item("Date1").ToString
                rs.Fields("Date2").Value = .Rows(K).Item("Date2").ToString
                rs.Fields("Type").Value = .Rows(K).Item("Type").ToString
                rs.Fields("TypeE").Value = .Rows(K).Item("TypeE").ToString
                rs.Fields("Qty").Value = .Rows(K).Item("Qty").ToString
                rs.Fields("UPrice").Value = .Rows(K).Item("UPrice").ToString
                rs.Fields("Total").Value = .Rows(K).Item("Total").ToString
                rs.Update()
                K = K + 1
            Next
        End With

        Open_Rec(dbTemp, rs, "Select * From [Constants]")
        rs.AddNew()
        rs.Fields("Number").Value = NumRec
        rs.Fields("Title1").Value = Users_Title1
        rs.Fields("Title2").Value = Users_Title2
        rs.Fields("Title3").Value = Users_Title3
        rs.Fields("Digits").Value = Users_Digits
        rs.Update()

        rs.Close()
        dbTemp.Close()

        DS.Clear()
        ReportCon.Open()
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_F_G]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_F_G")
        ReportCon.Close()
        ClassReportE.Print_Crystal(DataReportSet, 163, False)
        DataReportSet.Clear()
    End Sub
    ''' <summary>
    ''' Starts a new card. When saving is possible and Users_Check(0) is on, Yes saves first, No
    ''' discards and Cancel stays. A failed or cancelled save leaves Ok False, and the current card
    ''' stays open.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = 2 Then
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor
                If T_NumRec = 6 Then S_Save(False)
            End If
        End If

        If Ok Then
            New_Edit(16) = True
            NumRec = 0
            Fill_Card(Not Users_Check(24))
            NumInv.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' Passing True makes S_Save reload the lines through Ref after a successful save, so the
        ' grid shows what was stored.
        S_Save(True)
    End Sub
    ''' <summary>
    ''' Closes the form, first offering to save under the same rule as CmdNew. The form closes after
    ''' No, or after Yes if the save succeeded.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) Then
            i = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If i = 2 Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If i = 6 Then S_Save(False)
                Me.Cursor = Cursors.Default
                If Ok Then Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' F10, F9 and F12 act as shortcuts by focusing a button and sending Enter to press it, so Save
    ''' and New respect their Enabled state.
    ''' </summary>
    Private Sub FrmSNE4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    ''' <summary>
    ''' NumRec is read from the shared T_NumRec set by whoever opens the form, and 0 opens a new
    ''' card. Sizing runs before Fill_Card so Ref finds the captions and widths already loaded.
    ''' </summary>
    Private Sub FrmSNE4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dano = False
        NumRec = T_NumRec
        SFind = ""
        Auto_Size()
        Fill_Card(True)
    End Sub
    Private Sub NumInv_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown
        If e.KeyCode = 13 Then SendKeys.Send("{TAB}")
    End Sub
    ''' <summary>
    ''' Enter on the date moves focus on and fills the first line's source stock, group and
    ''' destination stock with the user's defaults when they are blank.
    ''' </summary>
    Private Sub SDate_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 Then
            SendKeys.Send("{TAB}")
            If DG.Item(0, 0).Value = "" Then DG.Item(0, 0).Value = Users_Stock
            If DG.Item(1, 0).Value = "" Then DG.Item(1, 0).Value = Users_Group
            If DG.Item(10, 0).Value = "" Then DG.Item(10, 0).Value = Users_Stock
        End If
    End Sub
    ''' <summary>
    ''' Enter commits the edit and moves to the next column chosen by CCell. A result of -1 means
    ''' the row is finished, so the first column of the next row becomes current. That row's blank
    ''' source stock, and its destination stock when Users_Group is set, are copied from the row
    ''' just left. Up and Down commit and then replay the arrow on the grid, and Escape hides the
    ''' editor without committing.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    gStr1 = DG.Item(10, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                    If DG.Item(10, DG.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG.Item(10, DG.CurrentRow.Index).Value = gStr1
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Handles keys the same way as Text1_KeyDown, except there are no Up and Down cases, so those
    ''' keys are left to the ComboBox.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    gStr1 = DG.Item(10, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                    If DG.Item(10, DG.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG.Item(10, DG.CurrentRow.Index).Value = gStr1
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Keyboard commands on the grid. F2 edits the cell, F3 copies the value from the row above,
    ''' and F4 opens a list or the item picker for columns 0, 1, 2, 3, 4, 9 and 10. F5 to F7 copy,
    ''' cut and paste, and F8 deletes the current row without asking. Enter moves to the next column
    ''' as the editors do.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            bF2Edit = True
            pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
            DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(1, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG.Item(2, DG.CurrentRow.Index).Value, "", DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG.Item(3, DG.CurrentRow.Index).Value, DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG.Item(2, DG.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 10 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(10, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F5 Then
            Cmd_Copy_SN4(DG, SDate)
        ElseIf e.KeyCode = Keys.F6 Then
            If Cmd_Cut_SN4(DG, SDate) Then SumNumbers()
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_SN4(DG, False) Then SumNumbers()
        ElseIf e.KeyCode = Keys.F8 Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SumNumbers()
        ElseIf e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops the grid's own move down, so only the CCell navigation below
            ' applies.
            e.SuppressKeyPress = True
            i = CCell(DG, DG.CurrentCell.ColumnIndex)
            If i = -1 Then
                gStr = DG.Item(0, DG.CurrentRow.Index).Value
                gStr1 = DG.Item(10, DG.CurrentRow.Index).Value
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                If DG.Item(10, DG.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG.Item(10, DG.CurrentRow.Index).Value = gStr1
            Else
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Double-click opens the same editors and picker as F4 for the current cell's column.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(1, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG.Item(2, DG.CurrentRow.Index).Value, "", DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG.Item(3, DG.CurrentRow.Index).Value, DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG.Item(2, DG.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 10 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(10, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Clicking any cell while an editor is open commits that edit to the cell it was opened on,
    ''' through LastCol and LastRow.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then Call PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' Characters typed on the grid open an editor through pEditGrid, except Enter and Escape.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Sets Chartreuse for normal rows and white for alternating rows; it is raised for each
    ''' formatted cell, so the colours are set again each time.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Chartreuse
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' A right click on a line that has an item code shows PopMnu. It then stores that item's
    ''' Stock_A Number in T_NumRec, and the line's code and group in tCode and tGroup, as shared
    ''' values for the actions that follow.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Rows with no code exit before any lookup.
        If DG.Item(2, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(DG.Item(2, DG.CurrentRow.Index).Value) & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then T_NumRec = GDR("Number")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(DG.Item(2, DG.CurrentRow.Index).Value) & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR("Number")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = '" & SqlText(DG.Item(2, DG.CurrentRow.Index).Value) & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDr.HasRows Then T_NumRec = MyDR("Number")
                MyDR.Close()
            End If
            tCode = DG.Item(2, DG.CurrentRow.Index).Value
            tGroup = DG.Item(1, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Rejects the single quote in the cell editors and the note.
    ''' </summary>
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, _
                         Note.KeyPress, ACombo1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Card numbers accept only backspace (8), the minus sign (45) and the digits 0 to 9 (48 to
    ''' 57).
    ''' </summary>
    Private Sub NumB_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumInv.KeyPress
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else : e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmBNE1, modeless when Users_Check(10) is on and modal otherwise. It first resets the
    ''' shared Is_Save(3) and GSearch(1) and sets New_Edit(3) from Users_CheckL(12).
    ''' </summary>
    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim TempForm As New FrmBNE1

        Is_Save(3) = False
        GSearch(1) = ""
        New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) Then
            TempForm.Show(Me)
        Else : TempForm.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmBAE44 in the same way, with the shared tMensure and tColor cleared first.
    ''' </summary>
    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim TempForm As New FrmBAE44
        tMensure = ""
        tColor = ""
        If Users_Check(10) Then
            TempForm.Show(Me)
        Else : TempForm.ShowDialog(Me)
        End If
    End Sub
End Class
