' Edits, saves and prints a stock transfer card: a Stock_F header plus lines in the grid DG, each
' moving one item from the stock in column 0 to the stock in column 10. Fill_Card loads the header
' and calls Ref to rebuild the grid. Typed keys open the floating Text1 or ACombo1 editor through
' pEditGrid and Activation_Item, and PSetCellValue passes the text to Check_Wafa, which looks the
' item up in Stock_A and fills the line. SS_Save writes each line as two Stock_G rows, source then
' destination, and Ref and CmdPrint read them back in pairs. NumRec, the shared DS, dano and
' bDoNotEdit carry state between these steps.
Imports System.Data.OleDb
Imports System.ComponentModel
Public Class FrmSNA4
    ''' <summary>
    ''' Last search text. It is kept between CmdFind clicks so the input box offers it again.
    ''' </summary>
    Dim SFind As String
    ''' <summary>
    ''' Form-wide counter that several methods reuse for loop indices and dialog results, so its
    ''' value does not survive from one call to the next.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer
    ''' <summary>
    ''' Sequence number of the card, shown in the title and saved to [NumB]. It is 0 until Fill_Card
    ''' reads one or allocates one.
    ''' </summary>
    Dim NumB As Integer
    ''' <summary>
    ''' [Number] of the Stock_F header being edited. 0 means the card has not been saved yet, and
    ''' SS_Save then creates the header and sets this field.
    ''' </summary>
    Dim NumRec As Integer
    ''' <summary>
    ''' One DataSet reused by every query here. Each method clears it after use, so rows from one
    ''' lookup do not stay behind for the next.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Ok carries the result of Is_Older and S_Save back to callers. Send holds the card's posted
    ''' state, and dano gates SumNumbers.
    ''' </summary>
    Dim Ok, Send, dano As Boolean
    ''' <summary>
    ''' Hidden list boxes used only as string lists. Read_Records fills them with the grid's field
    ''' names, captions and column widths.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' True while the floating Text1 or ACombo1 editor is open. DG_CellClick uses it to commit the
    ''' pending edit.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' The cell that opened the current floating editor, captured by Activation_Item. The edit is
    ''' committed to this cell even after the current cell has moved.
    ''' </summary>
    Dim LastCol, LastRow As Integer
    ''' <summary>
    ''' Makes a value fit inside a single-quoted SQL literal by doubling its quotes; on MySQL it
    ''' first doubles backslashes. On MySQL the text a\b'c becomes a\\b''c, and Nothing gives an
    ''' empty string. The caller still adds the surrounding quotes.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Dim S As String = If(Value Is Nothing, "", Value.ToString)
        If DatabaseType = DatabaseTypes.MySql Then S = S.Replace("\", "\\")
        Return S.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Loads the column settings, then stretches the form to the main window and moves every
    ''' control by the amount the form grew. ScrollW and ScrollH first hold the old size and then
    ''' the difference. A form that goes from 800 to 1200 wide gives ScrollW 400, so the grid widens
    ''' by 400 and the right-hand buttons move right by 400.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Dim ScrollW, ScrollH As Integer
        Get_Fields()
        Me.Top = 20 : Me.Left = 20
        ScrollW = Me.Width : ScrollH = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
        ScrollH = Me.Height - ScrollH : ScrollW = Me.Width - ScrollW
        GroupBox2.Width = GroupBox2.Width + ScrollW
        GroupBox3.Width = GroupBox3.Width + ScrollW : GroupBox3.Top = GroupBox3.Top + ScrollH
        Label3.Left = Label3.Left + ScrollW : NumInv.Left = NumInv.Left + ScrollW
        DG.Width = DG.Width + ScrollW : DG.Height = DG.Height + ScrollH
        CmdRef.Top = CmdRef.Top + ScrollH
        CmdFields.Top = CmdFields.Top + ScrollH
        CmdXls.Top = CmdXls.Top + ScrollH
        CmdXls1.Top = CmdXls1.Top + ScrollH
        CmdQty.Top = CmdQty.Top + ScrollH : CmdFind.Top = CmdFind.Top + ScrollH : CmdDel.Top = CmdDel.Top + ScrollH
        CmdPast.Top = CmdPast.Top + ScrollH : CmdCut.Top = CmdCut.Top + ScrollH : CmdCopy.Top = CmdCopy.Top + ScrollH
        CmdInsert.Top = CmdInsert.Top + ScrollH
        CmdRef.Left = CmdRef.Left + ScrollW
        CmdXls.Left = CmdXls.Left + ScrollW
        CmdXls1.Left = CmdXls1.Left + ScrollW
        CmdQty.Left = CmdQty.Left + ScrollW : CmdFind.Left = CmdFind.Left + ScrollW : CmdDel.Left = CmdDel.Left + ScrollW
        CmdPast.Left = CmdPast.Left + ScrollW : CmdCut.Left = CmdCut.Left + ScrollW : CmdCopy.Left = CmdCopy.Left + ScrollW
        CmdInsert.Left = CmdInsert.Left + ScrollW
        CmdFields.Left = CmdFields.Left + ScrollW
        SumNum.Top = SumNum.Top + ScrollH : SumLines.Top = SumLines.Top + ScrollH
        Label19.Left = Label19.Left + ScrollW : Note.Width = Note.Width + ScrollW
        CmdPrint.Top = CmdPrint.Top + ScrollH : CmdNew.Top = CmdNew.Top + ScrollH
        CmdSave.Top = CmdSave.Top + ScrollH : CmdExit.Top = CmdExit.Top + ScrollH
        CmdPrint.Left = CmdPrint.Left + ScrollW : CmdSave.Left = CmdSave.Left + ScrollW
        CmdNew.Left = CmdNew.Left + ScrollW
    End Sub
    ''' <summary>
    ''' Applies the stored widths through CCel_Size and hides columns kept only as data: 5, 6, 7, 12
    ''' and 13 always, column 4 when Users_Check(8) is False, and column 11 when Users_Check(16) is
    ''' False. Hidden columns still hold values that SS_Save writes. CmdFind and CmdXls skip them.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        Dim T As DataGridView
        With DG
            ' CCel_Size receives DG through the local T, which is then copied back to DG.
            T = DG : CCel_Size(T, Width_List) : DG = T
            .Columns(5).Visible = False : .Columns(6).Visible = False : .Columns(7).Visible = False
            .Columns(12).Visible = False : .Columns(13).Visible = False
            If Users_Check(8) = False Then .Columns(4).Visible = False
            If Users_Check(16) = False Then .Columns(11).Visible = False
        End With
    End Sub
    ''' <summary>
    ''' Clears the four lists before Read_Records refills them with selector 21, the same value
    ''' CmdFields places in T_NumRec. This way a reload does not append to the old entries.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Read_Records("", Field_List, Caption1_List, Caption2_List, Width_List, 21)
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the stored lines of card NumRec. Captions for columns 0 to 13 come
    ''' from Caption2_List, every row is removed, and each pair of Stock_G rows becomes one grid
    ''' line, followed by fifty blank rows. With NumRec 0 the query finds nothing, and the grid ends
    ''' as fifty blank rows.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim S As Integer = -1, C, R As Integer
        With DG
            For C = 0 To 13
                .Columns(C).HeaderText = Caption2_List.Items(C)
            Next C
            ' Removing index 0 once per original row empties the grid. The loop bound is fixed
            ' when the loop starts, so the shrinking row count does not cut the loop short.
            For R = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next R
        End With
        DG_Size()
        Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", "Stock_G", DS)
        ' Stock_G rows are ordered by [Num] and come in the pairs SS_Save writes: a source row
        ' followed by its destination row. With four stored rows, R visits 0 and 2 because of the
        ' extra increment below, giving two grid lines.
        For R = 0 To DS.Tables("Stock_G").Rows.Count - 1
            DG.RowCount = DG.RowCount + 1
            S = S + 1
            DG.Rows(S).HeaderCell.Value = (S + 1).ToString
            DG(0, S).Value = DS.Tables("Stock_G").Rows(R)("Stock").ToString
            DG(1, S).Value = DS.Tables("Stock_G").Rows(R)("SGroup").ToString
            DG(2, S).Value = DS.Tables("Stock_G").Rows(R)("Code").ToString
            DG(3, S).Value = DS.Tables("Stock_G").Rows(R)("Name").ToString
            DG(4, S).Value = DS.Tables("Stock_G").Rows(R)("BarCode").ToString
            DG(5, S).Value = DS.Tables("Stock_G").Rows(R)("Serial").ToString
            DG(6, S).Value = DS.Tables("Stock_G").Rows(R)("Mensure").ToString
            DG(7, S).Value = DS.Tables("Stock_G").Rows(R)("Color").ToString
            DG(8, S).Value = DS.Tables("Stock_G").Rows(R)("Qty").ToString
            DG(9, S).Value = DS.Tables("Stock_G").Rows(R)("Type").ToString
            ' The destination stock is taken from the second row of the pair.
            DG(10, S).Value = DS.Tables("Stock_G").Rows(R + 1)("Stock").ToString
            DG(11, S).Value = DS.Tables("Stock_G").Rows(R)("Note").ToString
            ' Dates are shown as yyyy/MM/dd. SS_Save reads them back with CDate.
            DG(12, S).Value = Format(CDate(DS.Tables("Stock_G").Rows(R)("Date1").ToString), "yyyy/MM/dd")
            DG(13, S).Value = Format(CDate(DS.Tables("Stock_G").Rows(R)("Date2").ToString), "yyyy/MM/dd")
            DG(14, S).Value = DS.Tables("Stock_G").Rows(R)("UPrice").ToString
            DG(15, S).Value = DS.Tables("Stock_G").Rows(R)("Total").ToString
            ' Skips the destination row, so the next pass starts at the source row of the next
            ' pair.
            R = R + 1
        Next R
        ' The blank rows give room to type new lines below the loaded ones.
        DG.RowCount = DG.RowCount + 50
        DS.Tables("Stock_G").Clear()
    End Sub
    ''' <summary>
    ''' Applies text committed from a floating editor to cell (Col, Row), choosing what to do by
    ''' column. Names in columns 0 and 1 are kept only when Stock_V or Stock_W has them. A code,
    ''' name or serial in column 2, 3 or 4 is looked up in Stock_A, and the whole line is filled
    ''' when exactly one item matches. A type in column 9 is checked against the item's two types.
    ''' Text that fits none of these cases, including empty text, is stored as typed. When a lookup
    ''' in column 0 or 1 fails, the cell keeps its old value.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Col = 0 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(TextValue) & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then .Item(0, Row).Value = TextValue
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(TextValue) & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count > 0 Then .Item(1, Row).Value = TextValue
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, Row).Value) & "'", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count > 0 Then .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                ' Code search is a substring match, so typing 12 also matches A123. Only a single
                ' hit fills the line; otherwise the picker opens, filtered by the typed text.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & SqlText(TextValue) & "%'", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count = 1 Then
                    ' Defaults for a filled line: the source and destination stocks fall back to
                    ' Users_Stock, and a zero quantity becomes 1. The price comes from Get_UPrice
                    ' for the chosen type, and the total is quantity times price rounded to
                    ' Users_Digits. For example, 2 × 7.125 with 2 digits gives 14.25.
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    ' DefType decides which of the item's two type and serial pairs is used. When
                    ' it reads as true, Type1 and Serial1 are used.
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
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                    .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money, True)
                    .Item(15, Row).Value = Math.Round((Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value)), Users_Digits)
                    SumNumbers()
                Else
                    ' DS is emptied before the picker runs, because Activation_FrmBL1 reads
                    ' Stock_A into the same DataSet.
                    DS.Clear()
                    Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                ' Name search matches NameA or NameE by substring, but the line always shows
                ' NameA.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where ([NameA] like '%" & SqlText(TextValue) & "%' Or [NameE] like '%" & SqlText(TextValue) & "%')", "Stock_A", DS)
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
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                    .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money, True)
                    .Item(15, Row).Value = Math.Round((Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value)), Users_Digits)
                    SumNumbers()
                Else
                    DS.Clear()
                    Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                ' Serial search is exact, and the type follows whichever serial matched. DefType
                ' decides only when neither serial compares equal as text.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where ([Serial1] = '" & SqlText(TextValue) & "' Or [Serial2] = '" & SqlText(TextValue) & "')", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count = 1 Then
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0)("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    If TextValue = DS.Tables("Stock_A").Rows(0)("Serial1").ToString Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                    ElseIf TextValue = DS.Tables("Stock_A").Rows(0)("Serial2").ToString Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                    Else
                        If DS.Tables("Stock_A").Rows(0)("DefType").ToString = True Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0)("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0)("Serial2").ToString
                        End If
                    End If
                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0)("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0)("Color").ToString
                    If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                    .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money, True)
                    .Item(15, Row).Value = Math.Round((Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value)), Users_Digits)
                    SumNumbers()
                Else
                    DS.Clear()
                    ' No text filter is passed to the picker here; only the line's group goes
                    ' along.
                    Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, Row).Value) & "'", "Stock_A", DS)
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
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                    .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money, True)
                    .Item(15, Row).Value = Math.Round((Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value)), Users_Digits)
                    SumNumbers()
                End If
                DS.Clear()
            ElseIf Col = 11 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 Then
                .Item(Col, Row).Value = TextValue
                .Item(8, Row).Value = Math.Round((Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1))), Users_Digits)
            Else
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever floating editor is visible to the given cell, normally LastCol and
    ''' LastRow, then hides the editor and clears bDoNotEdit. A quantity in column 8 is stored as a
    ''' number, and the line total and sums are recomputed at once; every other column goes through
    ''' Check_Wafa. Text1 is tested first, so if both editors were visible only Text1 would be
    ''' committed.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col = 8 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    .Item(15, Row).Value = Math.Round((Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value)), Users_Digits)
                    SumNumbers()
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
        End With
        bDoNotEdit = False
    End Sub
    ''' <summary>
    ''' Opens a floating editor over the current cell: A = 1 shows the ACombo1 list and A = 2 shows
    ''' the Text1 box. It records the cell in LastCol and LastRow and sets bDoNotEdit, so that a
    ''' later commit goes to this cell.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim R As New Rectangle, Acell As DataGridViewCell
        bDoNotEdit = True : LastRow = DG.CurrentCell.RowIndex : LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            Acell = DG.CurrentCell : R = DG.GetCellDisplayRectangle(Acell.ColumnIndex, Acell.RowIndex, True)
            ' Length limits per column. A column not listed here keeps whatever MaxLength the
            ' combo had before.
            If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Or LastCol = 10 Then
                ACombo1.MaxLength = 50
            ElseIf LastCol = 5 Then
                ACombo1.MaxLength = 30
            ElseIf LastCol = 9 Then
                ACombo1.MaxLength = 10
            End If
            ' Left mirrors the cell rectangle across the grid. For a grid 600 wide at DG.Left 10,
            ' and a cell 80 wide at R.Left 100, the editor's left edge is 600 - 80 - 100 + 10 =
            ' 430.
            ACombo1.Size = DG.CurrentCell.Size : ACombo1.Left = DG.Width - R.Width - R.Left + DG.Left
            ACombo1.Top = R.Top + DG.Top : ACombo1.BackColor = DG.CurrentCell.Style.BackColor : ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True : ACombo1.Focus()
        ElseIf A = 2 Then
            Acell = DG.CurrentCell : R = DG.GetCellDisplayRectangle(Acell.ColumnIndex, Acell.RowIndex, True)
            If LastCol = 2 Then
                Text1.MaxLength = 20
            ElseIf LastCol = 3 Or LastCol = 11 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 4 Then
                Text1.MaxLength = 30
            Else
                ' Any other column, such as quantity or price, is limited to 12 characters.
                Text1.MaxLength = 12
            End If
            Text1.Size = DG.CurrentCell.Size : Text1.Left = DG.Width - R.Width - R.Left + DG.Left
            Text1.Top = R.Top + DG.Top : Text1.BackColor = DG.CurrentCell.Style.BackColor : Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True : Text1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Opens the FrmBLA1 item picker with the code, name and group filters placed in tCode, tName
    ''' and tGroup. The chosen items are written into consecutive lines starting at the current row.
    ''' Without Users_CheckL(11) the method returns at once and the line stays unfilled. The Row
    ''' argument is replaced by the current row in both result branches, so callers that pass 0
    ''' still fill the current line.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(11) = False Then Exit Sub
        Dim Q As FrmBLA1, R As DataGridViewRow, C As Integer
        Q = New FrmBLA1
        tCode = ttCode : tName = ttName : tGroup = ttGroup
        i = Q.ShowDialog(Me)
        ' A result of 6 (DialogResult.Yes) takes every Stock_A record marked [SSelect] = 'X', in
        ' code order. A result of 1 (DialogResult.OK) takes the rows selected in the picker's own
        ' grid.
        If i = 6 Then
            Row = DG.CurrentRow.Index
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)
            For C = 1 To DS.Tables("Stock_A").Rows.Count
                With DG
                    If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(C - 1)("SGroup").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(C - 1)("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(C - 1)("NameA").ToString
                    If DS.Tables("Stock_A").Rows(C - 1)("DefType").ToString = True Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(C - 1)("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(C - 1)("Serial1").ToString
                    Else
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(C - 1)("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(C - 1)("Serial2").ToString
                    End If
                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(C - 1)("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(C - 1)("Color").ToString
                    If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                    .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money, True)
                    .Item(15, Row).Value = Math.Round((Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value)), Users_Digits)
                    SumNumbers()
                    ' A row is inserted only between items, so three items fill the current row
                    ' plus two rows inserted below it. The current cell moves along, so the next
                    ' pass writes there.
                    If C < DS.Tables("Stock_A").Rows.Count Then
                        Row = Row + 1 : .Rows.Insert(Row) : .CurrentCell = .Rows(Row).Cells(.CurrentCell.ColumnIndex)
                    End If
                    ' Lets the grid repaint while many items are being written.
                    Application.DoEvents()
                End With
            Next C
            DS.Clear()
        ElseIf i = 1 Then
            ' i counts the picker rows processed, so no row is inserted after the last one. Column
            ' 0 of the picker grid holds the Stock_A [Number].
            i = 0 : Row = DG.CurrentRow.Index
            For Each R In Q.DG.SelectedRows
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & Q.DG(0, R.Index).Value, "Stock_A", DS)
                i = i + 1
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    With DG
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
                        If .Item(10, Row).Value = "" Then .Item(10, Row).Value = Users_Stock
                        .Item(14, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money, True)
                        .Item(15, Row).Value = Math.Round((Val(.Item(8, Row).Value) * Val(.Item(14, Row).Value)), Users_Digits)
                        SumNumbers()
                        If i < Q.DG.SelectedRows.Count Then
                            Row = Row + 1 : .Rows.Insert(Row) : .CurrentCell = .Rows(Row).Cells(.CurrentCell.ColumnIndex)
                        End If
                        Application.DoEvents()
                    End With
                End If
                DS.Clear()
            Next
        End If
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Starts editing the current cell from a key. Enter and Escape are ignored, F2 opens the
    ''' editor holding the cell's current value, and any other character opens an empty editor and
    ''' replays the key into it. Columns 0, 1, 9 and 10 use ACombo1, filled with stocks, groups or
    ''' the item's types; the other columns use Text1.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Asc(KeyCode) = 13 Or Asc(KeyCode) = 27 Then
            Exit Sub
        ElseIf Asc(KeyCode) = 113 And bF2Edit Then
            If Col = 0 Then
                Read_Stock(ACombo1) : Activation_Item(1) : ACombo1.Text = DG(Col, Row).Value
            ElseIf Col = 1 Then
                Read_Group(ACombo1) : Activation_Item(1) : ACombo1.Text = DG(Col, Row).Value
            ElseIf Col = 9 Then
                Read_Type(ACombo1, DG(2, Row).Value) : Activation_Item(1) : ACombo1.Text = DG(Col, Row).Value
            ElseIf Col = 10 Then
                Read_Stock(ACombo1) : Activation_Item(1) : ACombo1.Text = DG(Col, Row).Value
            Else
                Activation_Item(2) : Text1.Text = DG(Col, Row).Value
            End If
            Exit Sub
        End If
        ' SendKeys queues the key so it arrives after the editor has focus. The keystroke that
        ' started the edit thus becomes the editor's first character, after passing through
        ' SendKeys_Text.
        If Col = 0 Then
            Read_Stock(ACombo1) : Activation_Item(1) : ACombo1.Text = ""
            SendKeys.Send(SendKeys_Text(KeyCode))
        ElseIf Col = 1 Then
            Read_Group(ACombo1) : Activation_Item(1) : ACombo1.Text = ""
            SendKeys.Send(SendKeys_Text(KeyCode))
        ElseIf Col = 4 And Asc(KeyCode) = 22 Then
            Activation_Item(2) : Text1.Text = ""
            SendKeys.Send(KeyCode) : SendKeys.Send("{End}")
        ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
            Activation_Item(2)
            Text1.Text = KeyCode : Text1.SelectionStart = Text1.Text.Length
        ElseIf Col = 9 Then
            Read_Type(ACombo1, DG(2, Row).Value) : Activation_Item(1) : ACombo1.Text = ""
            SendKeys.Send(SendKeys_Text(KeyCode))
        ElseIf Col = 10 Then
            Read_Stock(ACombo1) : Activation_Item(1) : ACombo1.Text = ""
            SendKeys.Send(SendKeys_Text(KeyCode))
        Else
            Activation_Item(2) : Text1.Text = ""
            SendKeys.Send(SendKeys_Text(KeyCode)) : SendKeys.Send("{End}")
        End If
    End Sub
    ''' <summary>
    ''' Resets the header controls and loads header NumRec from Stock_F. When no header exists, it
    ''' takes a new card number from Read_NumB_Stock_F and titles the card as new. Majed then sets
    ''' the button states, and dano is set so sums may run. With MR True the grid is always reloaded
    ''' through Ref; otherwise it is reloaded only when Users_Check(24) is False.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        SDate.Value = Now().Date
        ' Send is cleared so a new card starts unposted. dano stays False while the header loads,
        ' so nothing triggers a sum.
        Send = False : dano = False : NumB = 0
        NumInv.Text = "" : SP.Checked = False : Note.Text = "" : Audit.Checked = False
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString : NumInv.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            SDate.Value = CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString)
            Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString
            SP.Checked = CBool(DS.Tables("Stock_F").Rows(0)("SP").ToString)
            Audit.Checked = CBool(DS.Tables("Stock_F").Rows(0)("Audit").ToString)
            Send = CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString)
            Me.Text = "مناقلة المواد / " & DS.Tables("Stock_F").Rows(0)("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0)("NumB").ToString
        Else
            Read_NumB_Stock_F("مناقلة", NumB, NumInv.Text)
            Me.Text = "مناقلة المواد / " & Users_UserName & " - جديد - " & NumB
        End If
        DS.Clear() : Majed() : dano = True
        ' When called from CmdNew with MR = Not Users_Check(24), both tests give the same result.
        ' The grid is cleared when Users_Check(24) is False. When it is True, the grid keeps its
        ' lines, and they would be saved under the new card.
        If MR = True Then Ref() : SumNumbers() : Exit Sub
        If Users_Check(24) = False Then Ref() : SumNumbers()
    End Sub
    ''' <summary>
    ''' Sets Ok to show whether NumInv may be used. Ok is True when no transfer header has that
    ''' NumInv or when the first match is this card, and False when another header has it. For
    ''' NumInv 15 held by header 42, editing card 42 gives True and a new card (NumRec 0) gives
    ''' False. The same query runs on whichever of the three providers DatabaseType selects, and
    ''' only the first matching row is read.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = 'مناقلة' And [NumInv] = '" & SqlText(NumInv.Text) & "'"
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            If GDR.HasRows = False Then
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
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows = False Then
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
            MySQLCmd.CommandText = "Select Number from Stock_F Where NoInv = 'مناقلة' And NumInv = '" & SqlText(NumInv.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
            If MyDR.HasRows = False Then
                Ok = True
            Else
                If MyDR("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()
        End If
    End Sub
    ''' <summary>
    ''' Writes the card. RemoveTransferItemsBalance runs for NumRec before any line is written, and
    ''' a new header is created when NumRec is 0. Every grid line with a code is then stored, and
    ''' the header is updated last. A code not yet in Stock_A is added, along with its Stock_V and
    ''' Stock_W names when they are missing. Each line gives one Add_Moving_Items call and two
    ''' Stock_G rows that share quantity, price and total.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' NumP numbers the Stock_G rows from 1 and rises by two per line. Three lines give Num 1
        ' to 6: odd numbers for source rows and even numbers for destination rows. Ref and
        ' CmdPrint rely on this pairing.
        NumP = 1 : RemoveTransferItemsBalance(NumRec)
        Dim SDate1, SDate2, SCode1 As String, i As Integer
        If NumRec = 0 Then
            Read_NumB_Stock_F("مناقلة", NumB, "")
            ' Add_Rec_Empty returns the new header's [Number], which every later insert and the
            ' final update use.
            NumRec = Add_Rec_Empty(13, "Stock_F")
        End If
        With DG
            For i = 0 To .RowCount - 1
                If .Item(2, i).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, i).Value) & "'", "Stock_A", DS)
                    ' For an unknown code, the line's source stock and group names are registered
                    ' if absent. A Stock_A record is then built from the line with the user's
                    ' currency and read back, so its [Number] can go into [NumCode].
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        DS.Tables("Stock_A").Clear()
                        Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(.Item(0, i).Value) & "'", "Stock_V", DS)
                        If DS.Tables("Stock_V").Rows.Count = 0 Then
                            SCode1 = Read_SCode_Stock("Stock_V") : T_NumRec = Add_Rec_Empty(17, "Stock_V")
                            Data_UpDate("Stock_V", "[Code] = '" & SCode1 & "', [Name] = '" & SqlText(.Item(0, i).Value) & "'", " Where [Number] = " & T_NumRec)
                        End If
                        DS.Tables("Stock_V").Clear()
                        Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(.Item(1, i).Value) & "'", "Stock_W", DS)
                        If DS.Tables("Stock_W").Rows.Count = 0 Then
                            SCode1 = Read_SCode_Stock("Stock_W") : T_NumRec = Add_Rec_Empty(17, "Stock_W")
                            Data_UpDate("Stock_W", "[Code] = '" & SCode1 & "', [Name] = '" & SqlText(.Item(1, i).Value) & "'", " Where [Number] = " & T_NumRec)
                        Else
                            SCode1 = DS.Tables("Stock_W").Rows(0)("Code").ToString
                            T_NumRec = DS.Tables("Stock_W").Rows(0)("Number").ToString
                        End If
                        DS.Tables("Stock_W").Clear()
                        tNumInv = Add_Rec_Empty(1, "Stock_A")
                        Data_UpDate("Stock_A", "[Code] = '" & SqlText(.Item(2, i).Value) & "', " & "[NameA] = '" & SqlText(.Item(3, i).Value) & "', " & _
                                    "[SGroup] = '" & SqlText(.Item(1, i).Value) & "', " & "[Mensure] = '" & SqlText(.Item(6, i).Value) & "', " & _
                                    "[Color] = '" & SqlText(.Item(7, i).Value) & "', " & "[Money] = '" & Users_Money & "', " & _
                                    "[RMoney] = '" & Users_RmzMoney & "', " & "[Type1] = '" & SqlText(.Item(9, i).Value) & "', " & _
                                    "[Serial1] = '" & SqlText(.Item(4, i).Value) & "'", " Where [Number] = " & tNumInv)
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(.Item(2, i).Value) & "'", "Stock_A", DS)
                    End If
                    ' Empty dates fall back to the card date. Both dates are written in the S_Date
                    ' format.
                    If .Item(12, i).Value = "" Then SDate1 = Format(SDate.Value, S_Date) Else SDate1 = Format(CDate(.Item(12, i).Value), S_Date)
                    If .Item(13, i).Value = "" Then SDate2 = Format(SDate.Value, S_Date) Else SDate2 = Format(CDate(.Item(13, i).Value), S_Date)
                    ' Unless the group is *, the saved name is the item's master NameA, which
                    ' replaces what the line shows.
                    If .Item(1, i).Value <> "*" Then .Item(3, i).Value = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                    ' Arguments in order: posted flag, code, source stock, destination stock,
                    ' measure, colour, type, quantity.
                    Add_Moving_Items(Send, CStr(.Item(2, i).Value), CStr(.Item(0, i).Value), CStr(.Item(10, i).Value), _
                                      CStr(.Item(6, i).Value), CStr(.Item(7, i).Value), CStr(.Item(9, i).Value), _
                                      Val(.Item(8, i).Value))
                    ' First row of the pair: the source stock from column 0, with an empty
                    ' [TypeE].
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], " & _
                                "[Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], " & _
                                "[Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                                "" & NumRec & ", " & NumP & ", '" & SqlText(.Item(0, i).Value) & "', '" & SqlText(.Item(1, i).Value) & "', " & _
                                "" & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" & SqlText(.Item(2, i).Value) & "', '" & _
                                SqlText(.Item(3, i).Value) & "', '" & SqlText(.Item(5, i).Value) & "', '" & SqlText(.Item(4, i).Value) & "', '" & _
                                SqlText(.Item(11, i).Value) & "', '" & SqlText(.Item(6, i).Value) & "', '" & SqlText(.Item(7, i).Value) & "', '" & _
                                SDate1 & "', '" & SDate2 & "', '" & SqlText(.Item(9, i).Value) & "', '', 0, 0, " & _
                                "" & Val(.Item(8, i).Value) & ", " & Val(.Item(14, i).Value) & ", " & Val(.Item(15, i).Value) & ", " & _
                                "0, 0, " & Change_To_String(False) & "")
                    NumP = NumP + 1
                    ' Second row of the pair: the destination stock from column 10, marked with
                    ' 'X' in [TypeE].
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], " & _
                                "[Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], " & _
                                "[Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                                "" & NumRec & ", " & NumP & ", '" & SqlText(.Item(10, i).Value) & "', '" & SqlText(.Item(1, i).Value) & "', " & _
                                "" & DS.Tables("Stock_A").Rows(0)("Number").ToString & ", '" & SqlText(.Item(2, i).Value) & "', '" & _
                                SqlText(.Item(3, i).Value) & "', '" & SqlText(.Item(5, i).Value) & "', '" & SqlText(.Item(4, i).Value) & "', '" & _
                                SqlText(.Item(11, i).Value) & "', '" & SqlText(.Item(6, i).Value) & "', '" & SqlText(.Item(7, i).Value) & "', '" & _
                                SDate1 & "', '" & SDate2 & "', '" & SqlText(.Item(9, i).Value) & "', 'X', 0, 0, " & _
                                "" & Val(.Item(8, i).Value) & ", " & Val(.Item(14, i).Value) & ", " & Val(.Item(15, i).Value) & ", " & _
                                "0, 0, " & Change_To_String(False) & "")
                    DS.Tables("Stock_A").Clear()
                    NumP = NumP + 1
                End If
            Next i
        End With
        ' [SSend] gets one of two literals depending on Send, and [SSendE] gets the To_English
        ' form of the same literal.
        If Send Then SCode1 = "مرحل" Else SCode1 = "غير مرحل"
        ' [Total] stores the summed quantity from SumNum, not an amount of money. The fixed
        ' [NoInv] text written here is what Is_Older filters on.
        Data_UpDate("Stock_F", "[NumB] = " & NumB & ", " & "[CodeInv] = 7, " & "[Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                    "[NumInv] = '" & SqlText(NumInv.Text) & "', " & "[NoInv] = 'مناقلة', " & "[NoInvE] = 'Transfers Of Items', " & _
                    "[Total] = " & Val(SumNum.Text) & ", " & "[Note] = '" & SqlText(Note.Text) & "', " & "[Audit] = " & Change_To_String(Audit.Checked) & ", " & _
                    "[SP] = " & Change_To_String(SP.Checked) & ", " & "[Send] = " & Change_To_String(Send) & ", " & _
                    "[SSend] = '" & SCode1 & "', " & "[SSendE] = '" & To_English(SCode1) & "', " & _
                    "[UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now().Date, S_Date) & "'", _
                    " Where [Number] = " & NumRec)
        Majed() : Me.Cursor = Cursors.Default
        Me.Text = "مناقلة المواد / " & Users_UserName & " - " & NumB
    End Sub
    ''' <summary>
    ''' Validates and saves the card between Open_Net and Close_Net. An empty NumInv is always
    ''' accepted; otherwise Is_Older decides. Posting is settled next. Without Users_Check(12), an
    ''' unposted card triggers a question only when Users_Check(37) is True, and otherwise stays
    ''' unposted. With Users_Check(12) the card is always posted. Ok ends False on Cancel or on a
    ''' duplicate number, which tells CmdNew and CmdExit not to go on.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        Open_Net() : SumNumbers()
        ' SumNumbers runs first so that SumNum is current when SS_Save writes it to [Total].
        If Trim(NumInv.Text) = "" Then Ok = True Else Is_Older()
        If Ok = True Then
            If Users_Check(12) = False And Send = False Then
                If Users_Check(37) = True Then
                    i = MsgBox("هل تريد ترحيل البطاقة ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
                Else
                    i = MsgBoxResult.No
                End If
                If i = MsgBoxResult.Cancel Then Ok = False : Close_Net() : Exit Sub
                If i = MsgBoxResult.Yes Then Send = True Else Send = False
            ElseIf Users_Check(12) = True Then
                Send = True
            End If
            If Ok = True Then
                SS_Save() : Majed()
                ' With IsRef the grid is reloaded from the stored pairs. It then shows the lines
                ' as saved, with master names, followed by fifty blank rows.
                Is_Save(16) = True : NumInv.Focus() : If IsRef = True Then Ref()
            End If
        Else
            MsgBox("رقم البطاقة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
            ' In the duplicate case the number is replaced by a fresh one and the card is left
            ' unsaved, so the user saves again.
            Read_NumB_Stock_F("مناقلة", NumB, NumInv.Text) : NumInv.Focus() : Ok = False
        End If
        Close_Net()
    End Sub
    ''' <summary>
    ''' Sets which commands are enabled, from the user's rights and the card state. Print stays off
    ''' while NumRec is 0, because there is no stored card to print yet.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(16) = True And Val(Users_ACC_T_Num3) > 0 Then
            ' With a limit of N days, editing closes N − 1 days after the card date. For a card
            ' dated the 10th and N = 3, A is the 12th, so Save is disabled from the 13th. Users
            ' with Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) are exempt.
            Dim A As Date : A = SDate.Value : A = DateAdd("D", Val(Users_ACC_T_Num3) - 1, A)
            If Now().Date > A Then New_Edit(16) = False
        End If
        CmdSave.Enabled = New_Edit(16)
        Audit.Enabled = Users_CheckL(100) : CmdNew.Enabled = Users_CheckL(93)
        CmdPrint.Enabled = Users_CheckL(95)
        SP.Visible = Users_CheckL(96)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
        If NumRec = 0 Then CmdPrint.Enabled = False
    End Sub
    ''' <summary>
    ''' Recomputes SumNum as the total of column 8 over all rows and SumLines as the count of rows
    ''' with a code, and renumbers the row headers from 1. Two coded lines with quantities 2 and
    ''' 3.5, plus a blank row, give SumNum 5.5 and SumLines 2. When dano is False the method returns
    ''' at once, and dano is held False during the loop. A call made while a sum is running, or
    ''' while Fill_Card is loading, therefore does nothing.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        If dano = False Then Exit Sub
        dano = False : SumNum.Text = 0 : SumLines.Text = 0
        With DG
            If .RowCount > 0 Then
                For i As Integer = 0 To .RowCount - 1
                    SumNum.Text = Val(SumNum.Text) + Val(.Item(8, i).Value)
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                    If .Item(2, i).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                Next i
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
            End If
        End With
        dano = True
    End Sub
    ''' <summary>
    ''' Inserts a blank row below the current one and moves to it in the same column. An empty grid
    ''' gets row 0 instead.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        With DG
            If .RowCount = 0 Then .Rows.Insert(0) : .CurrentCell = .Rows(0).Cells(0) : Exit Sub
            .Rows.Insert(.CurrentRow.Index + 1) : .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(.CurrentCell.ColumnIndex)
        End With
    End Sub
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy_SN4(DG, SDate)
    End Sub
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        If Cmd_Cut_SN4(DG, SDate) = True Then SumNumbers()
    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_SN4(DG, True) = True Then SumNumbers()
    End Sub
    ''' <summary>
    ''' Deletes the current row after the user confirms, then refreshes the sums.
    ''' </summary>
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index) : SumNumbers() : DG.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Searches the displayed text for SFind, starting just right of the current cell and going row
    ''' by row to the end, skipping hidden columns. The first hit becomes the current cell, so
    ''' repeated clicks step through the matches. The search does not wrap back to the top.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim S, i, j As Integer
        If DG.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            S = DG.CurrentCell.ColumnIndex + 1
            With DG
                For i = .CurrentRow.Index To .RowCount - 1
                    For j = S To .ColumnCount - 1
                        If .Columns(j).Visible = False Then Continue For
                        ' InStr returns a position, or 0 when the text is absent. Storing it in
                        ' the Boolean Ok turns any hit into True.
                        Ok = InStr(CStr(.Rows(i).Cells(j).FormattedValue), SFind)
                        If Ok Then .CurrentCell = .Rows(i).Cells(j) : .Rows(i).Cells(j).Selected = True : DG.Focus() : Exit Sub
                    Next j
                    ' Rows after the first are searched from column 0.
                    S = 0 : Application.DoEvents()
                Next i
            End With
        End If
    End Sub
    ''' <summary>
    ''' Multiplies every nonzero quantity by a whole-number factor and recomputes each total. The
    ''' field j is an Integer, so the input is rounded: a factor of 3 turns a quantity of 2 into 6,
    ''' and 2.5 rounds to 2. A factor of 0, or text that is not a number, leaves the grid unchanged.
    ''' </summary>
    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        Dim i As Integer
        With DG
            If .RowCount > 0 Then
                j = Val(InputBox(LMessage(23), STitle, "1"))
                If j <> 0 Then
                    For i = 0 To .RowCount - 1
                        If Val(.Item(8, i).Value) <> 0 Then
                            .Item(8, i).Value = Val(.Item(8, i).Value) * j
                            .Item(15, i).Value = Math.Round((Val(.Item(8, i).Value) * Val(.Item(14, i).Value)), Users_Digits)
                        End If
                    Next i
                    SumNumbers()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Imports rows from the FrmExcelA dialog below the current row, or from row 0 when the grid is
    ''' empty. Import columns are laid onto the visible grid columns only, in order. With columns 5,
    ''' 6 and 7 hidden and column 4 shown, import columns 0 to 4 fill grid columns 0 to 4, and
    ''' import column 5 fills grid column 8. The mapping therefore changes with the column rights
    ''' that DG_Size applies.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim Q As FrmExcelA, I1, j1 As Integer
        Q = New FrmExcelA
        If Q.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            If DG.RowCount = 0 Then i = 0 Else i = DG.CurrentRow.Index
            For I1 = 0 To Q.DG.RowCount - 1
                ' In an empty grid the first row goes to index 0 and i stays 0, so the next row is
                ' inserted at index 1.
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                Else
                    i = i + 1 : DG.Rows.Insert(i)
                End If
                j = 0
                For j1 = 0 To DG.ColumnCount - 1
                    If DG.Columns(j1).Visible Then
                        DG(j1, i).Value = Q.DG(j, I1).Value.ToString : j = j + 1
                    End If
                Next j1
                Application.DoEvents()
            Next I1
            SumNumbers() : Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Hands the grid itself to the ExpExcelA form for export.
    ''' </summary>
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ExpExcelA.DG = DG : ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Opens the field settings form with T_NumRec set to 21, the value Get_Fields reads. When
    ''' PassGo reports a change, it reapplies widths, hidden columns and captions.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        Dim i As Integer
        T_NumRec = 21 : FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields() : DG_Size()
            For i = 0 To 13 : DG.Columns(i).HeaderText = Caption2_List.Items(i) : Next i
        End If
    End Sub
    ''' <summary>
    ''' Sorts the lines by name, then removes rows from the top while their name is empty or
    ''' Nothing, stopping at the first named row. Fifty blank rows are then added back for entry.
    ''' SS_Save numbers the rows in grid order, so the next save keeps the sorted order.
    ''' </summary>
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        Dim i As Integer
        DG.Sort(Me.DG.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        With DG
            For i = 0 To .RowCount - 1
                If .Item(3, 0).Value = "" Or .Item(3, 0).Value Is Nothing Then .Rows.RemoveAt(0) Else Exit For
            Next i
            .RowCount = .RowCount + 50
        End With
        SumNumbers()
    End Sub
    ''' <summary>
    ''' Prints the stored card. The local Report.mdb in the startup folder is emptied and refilled
    ''' with the header, the lines and the report constants. The Stock_F_G query is then read and
    ''' passed to Print_Crystal with report 63. The lines printed are those saved for NumRec, not
    ''' unsaved grid edits, while the header values come from the controls.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim Rs As New ADODB.Recordset, i As Integer
        Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", "Stock_G", DS)
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [Stock_F]") : dbTemp.Execute("Delete * From [Stock_G]")
        dbTemp.Execute("Delete * From [Constants]")
        Open_Rec(dbTemp, Rs, "Select * From [Stock_F]") : Rs.AddNew()
        Rs.Fields("Number").Value = NumRec : Rs.Fields("Date").Value = SDate.Value : Rs.Fields("NumB").Value = NumB
        Rs.Fields("NumInv").Value = NumInv.Text : Rs.Fields("Total").Value = SumNum.Text : Rs.Fields("Note").Value = Note.Text
        Rs.Update()
        Open_Rec(dbTemp, Rs, "Select * From [Stock_G]")
        For i = 0 To DS.Tables("Stock_G").Rows.Count - 1
            ' Lines are read as the stored pairs. i visits 0, 2, 4 because of the increment below,
            ' so the report lines get Num 1, 3, 5, and each pair's destination stock goes into the
            ' report's [BarCode] field.
            Rs.AddNew() : Rs.Fields("Num").Value = i + 1 : Rs.Fields("Number").Value = NumRec
            Rs.Fields("Stock").Value = DS.Tables("Stock_G").Rows(i)("Stock").ToString
            Rs.Fields("SGroup").Value = DS.Tables("Stock_G").Rows(i)("SGroup").ToString
            Rs.Fields("Code").Value = DS.Tables("Stock_G").Rows(i)("Code").ToString
            Rs.Fields("Name").Value = DS.Tables("Stock_G").Rows(i)("Name").ToString
            Rs.Fields("Serial").Value = DS.Tables("Stock_G").Rows(i)("Serial").ToString
            Rs.Fields("BarCode").Value = DS.Tables("Stock_G").Rows(i + 1)("Stock").ToString
            Rs.Fields("Note").Value = DS.Tables("Stock_G").Rows(i)("Note").ToString
            Rs.Fields("Mensure").Value = DS.Tables("Stock_G").Rows(i)("Mensure").ToString
            Rs.Fields("Color").Value = DS.Tables("Stock_G").Rows(i)("Color").ToString
            Rs.Fields("Date1").Value = DS.Tables("Stock_G").Rows(i)("Date1").ToString
            Rs.Fields("Date2").Value = DS.Tables("Stock_G").Rows(i)("Date2").ToString
            Rs.Fields("Type").Value = DS.Tables("Stock_G").Rows(i)("Type").ToString
            Rs.Fields("TypeE").Value = DS.Tables("Stock_G").Rows(i)("TypeE").ToString
            Rs.Fields("Qty").Value = DS.Tables("Stock_G").Rows(i)("Qty").ToString
            Rs.Fields("UPrice").Value = DS.Tables("Stock_G").Rows(i)("UPrice").ToString
            Rs.Fields("Total").Value = DS.Tables("Stock_G").Rows(i)("Total").ToString
            Rs.Update()
            i = i + 1
        Next i
        Open_Rec(dbTemp, Rs, "Select * From [Constants]") : Rs.AddNew()
        Rs.Fields("Number").Value = NumRec
        Rs.Fields("Title1").Value = Users_Title1 : Rs.Fields("Title2").Value = Users_Title2
        Rs.Fields("Title3").Value = Users_Title3 : Rs.Fields("Digits").Value = Users_Digits
        Rs.Update() : Rs.Close() : dbTemp.Close()
        DS.Clear() : ReportCon.Open()
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Stock_F_G]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_F_G") : ReportCon.Close()
        ClassReportA.Print_Crystal(DataReportSet, 63, False) : DataReportSet.Clear()
    End Sub
    ''' <summary>
    ''' Offers to save when saving is allowed and Users_Check(0) is True. Cancel stops here, and a
    ''' failed save leaves Ok False so the card is kept. Otherwise the card is reset as new, with
    ''' NumRec 0 and editing enabled again. T_NumRec is borrowed to hold the answer, so its previous
    ''' value is lost.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then Call S_Save(False)
        End If
        If Ok = True Then
            New_Edit(16) = True : NumRec = 0 : Fill_Card(Not Users_Check(24)) : NumInv.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub
    ''' <summary>
    ''' Closes the form. When saving is allowed and Users_Check(3) is True, it first offers to save.
    ''' The form stays open on Cancel, or when S_Save leaves Ok False.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim i As Integer
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            i = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If i = MsgBoxResult.Cancel Then Exit Sub
            Ok = True : Me.Cursor = Cursors.WaitCursor
            If i = MsgBoxResult.Yes Then Call S_Save(False)
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' F10, F9 and F12 trigger Save, New and Exit by focusing the button and sending Enter. Save
    ''' and New are triggered only while their buttons are enabled.
    ''' </summary>
    Private Sub FrmSNA4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub
    ''' <summary>
    ''' NumRec comes from the shared T_NumRec, set by whatever opened the form, with 0 meaning a new
    ''' card. Auto_Size runs first because it loads the column captions that Ref needs inside
    ''' Fill_Card.
    ''' </summary>
    Private Sub FrmSNA4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dano = False : NumRec = T_NumRec : SFind = "" : Auto_Size() : Fill_Card(True)
    End Sub
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    ''' <summary>
    ''' Enter moves focus on and seeds the first line's source stock, group and destination stock
    ''' with the user's defaults when those cells are empty.
    ''' </summary>
    Private Sub SDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            With DG
                If .Item(0, 0).Value = "" Then .Item(0, 0).Value = Users_Stock
                If .Item(1, 0).Value = "" Then .Item(1, 0).Value = Users_Group
                If .Item(10, 0).Value = "" Then .Item(10, 0).Value = Users_Stock
            End With
        End If
    End Sub
    ''' <summary>
    ''' Enter commits the edit, and CCell then gives the next column to visit. A result of -1 means
    ''' the row is done: the cursor moves to column CCell(DG, -1) of the next row. That row inherits
    ''' a blank source stock from the row above, and a blank destination only when Users_Group is
    ''' not empty. Escape drops the edit without committing it. Up and Down commit the edit before
    ''' moving.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow) : DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG(0, DG.CurrentRow.Index).Value : gStr1 = DG(10, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(0, DG.CurrentRow.Index).Value = "" Then DG(0, DG.CurrentRow.Index).Value = gStr
                    If DG(10, DG.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG(10, DG.CurrentRow.Index).Value = gStr1
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Keys.Up
                Call PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Handles Enter and Escape the same way as Text1_KeyDown. Up and Down are not handled here.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow) : DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG(0, DG.CurrentRow.Index).Value : gStr1 = DG(10, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(0, DG.CurrentRow.Index).Value = "" Then DG(0, DG.CurrentRow.Index).Value = gStr
                    If DG(10, DG.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG(10, DG.CurrentRow.Index).Value = gStr1
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Grid shortcuts: F2 edits the current value and F3 copies the value from the cell above. F4
    ''' opens the list or picker for the column. F5 to F7 copy, cut and paste lines, F8 removes the
    ''' current row without asking, and Enter moves to the next cell.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            bF2Edit = True
            Call pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
            DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1) : Activation_Item(1) : ACombo1.Text = DG(0, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo1) : Activation_Item(1) : ACombo1.Text = DG(1, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
            ' Row 0 is passed, but Activation_FrmBL1 writes at the current row anyway.
            Call Activation_FrmBL1(DG(2, DG.CurrentRow.Index).Value, "", DG(1, DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
            Call Activation_FrmBL1("", DG(3, DG.CurrentRow.Index).Value, DG(1, DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
            Call Activation_FrmBL1("", "", DG(1, DG.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG(2, DG.CurrentRow.Index).Value) : Activation_Item(1) : ACombo1.Text = DG(9, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 10 Then
            Read_Stock(ACombo1) : Activation_Item(1) : ACombo1.Text = DG(10, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F5 Then
            Cmd_Copy_SN4(DG, SDate)
        ElseIf e.KeyCode = Keys.F6 Then
            If Cmd_Cut_SN4(DG, SDate) = True Then SumNumbers()
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_SN4(DG, False) = True Then SumNumbers()
        ElseIf e.KeyCode = Keys.F8 Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index) : SumNumbers()
        ElseIf e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops the grid's own Enter handling and keeps Enter from reaching
            ' DG_KeyPress. Navigation then follows CCell, as in Text1_KeyDown.
            e.SuppressKeyPress = True : i = CCell(DG, DG.CurrentCell.ColumnIndex)
            If i = -1 Then
                gStr = DG(0, DG.CurrentRow.Index).Value : gStr1 = DG(10, DG.CurrentRow.Index).Value
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                If DG(0, DG.CurrentRow.Index).Value = "" Then DG(0, DG.CurrentRow.Index).Value = gStr
                If DG(10, DG.CurrentRow.Index).Value = "" And Users_Group <> "" Then DG(10, DG.CurrentRow.Index).Value = gStr1
            Else
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            End If
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking opens the same list or picker as F4 does for that column.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1) : Activation_Item(1) : ACombo1.Text = DG(0, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Read_Group(ACombo1) : Activation_Item(1) : ACombo1.Text = DG(1, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Call Activation_FrmBL1(DG(2, DG.CurrentRow.Index).Value, "", DG(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Call Activation_FrmBL1("", DG(3, DG.CurrentRow.Index).Value, DG(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Call Activation_FrmBL1("", "", DG(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG(2, DG.CurrentRow.Index).Value) : Activation_Item(1) : ACombo1.Text = DG(9, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 10 Then
            Read_Stock(ACombo1) : Activation_Item(1) : ACombo1.Text = DG(10, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Clicking while an editor is open commits its text to the cell that opened it, not to the
    ''' clicked cell.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' Every typed character starts an edit through pEditGrid. F2 reaches pEditGrid separately,
    ''' from DG_KeyDown.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Sets the base row colour and the alternating white rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Chartreuse
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' A right-click on a line that has a code shows PopMnu. It also stores the item's Stock_A
    ''' [Number] in T_NumRec and the line's code and group in tCode and tGroup. Rows without a code
    ''' produce no menu.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG(2, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(DG(2, DG.CurrentRow.Index).Value) & "'"
                GDR = GSQLCmd.ExecuteReader() : GDR.Read()
                If GDR.HasRows Then T_NumRec = GDR("Number")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(DG(2, DG.CurrentRow.Index).Value) & "'"
                AccessDR = AccessCmd.ExecuteReader() : AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR("Number")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM Stock_A Where Code = '" & SqlText(DG(2, DG.CurrentRow.Index).Value) & "'"
                MyDR = MySQLCmd.ExecuteReader() : MyDR.Read()
                If MyDR.HasRows Then T_NumRec = MyDR("Number")
                MyDR.Close()
            End If
            tCode = DG(2, DG.CurrentRow.Index).Value : tGroup = DG(1, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Blocks apostrophes in the note and in both floating editors.
    ''' </summary>
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Note.KeyPress, Text1.KeyPress, ACombo1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    ''' <summary>
    ''' NumInv accepts only backspace (8), the minus sign (45) and the digits 0 to 9 (48 to 57).
    ''' </summary>
    Private Sub NumB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumInv.KeyPress
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then e.Handled = False Else e.Handled = True
    End Sub
    ''' <summary>
    ''' Opens FrmBNA1 modeless when Users_Check(10) is True and modal otherwise. Before that it
    ''' resets Is_Save(3) and GSearch(1) and sets New_Edit(3) from Users_CheckL(12).
    ''' </summary>
    Private Sub Edit_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit_E.Click
        On Error Resume Next
        Dim Q As FrmBNA1 : Q = New FrmBNA1
        Is_Save(3) = False : GSearch(1) = "" : New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) = True Then Call Q.Show(Me) Else Call Q.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Opens FrmBAA44 the same way Edit_E_Click opens its form, after clearing tMensure and tColor.
    ''' </summary>
    Private Sub Move_E_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Move_E.Click
        Dim Q As FrmBAA44 : Q = New FrmBAA44
        tMensure = "" : tColor = ""
        If Users_Check(10) = True Then Call Q.Show(Me) Else Call Q.ShowDialog(Me)
    End Sub
End Class
