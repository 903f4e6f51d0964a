' Loads the saved lines of one record into DG and turns each value typed into a cell editor into
' filled item lines. Ref empties DG, refills it from Stock_G for NumRec and leaves 50 empty rows
' below. Activation_Item places ACombo1 or Text1 over the current cell and sets bDoNotEdit.
' PSetCellValue later reads whichever editor is visible, stores numbers directly or passes the
' text to Check_Wafa, hides the editor and clears bDoNotEdit. Check_Wafa looks the text up in the
' stock tables and fills the row's code, names, unit, serial, VAT, price and balance columns, or
' hands over to Activation_FrmBL1 when a code, name or serial search gives no usable match.
Partial Public Class FrmSNA5
    Inherits System.Windows.Forms.Form

    Private Sub Ref()
        ' On Error Resume Next makes any failing statement, such as a Date1 or Date2 value CDate
        ' cannot read, skip to the next one, so a row can be left partly filled instead of the
        ' load stopping.
        On Error Resume Next
        Dim ChildRow As Integer = -1, RNum As Integer, I As Integer
        With DG
            ' Only columns 0 to 17 get captions from Caption2_List; columns 18 to 20, filled
            ' below, keep the header they already have.
            For I = 0 To 17
                .Columns(I).HeaderText = Caption2_List.Items(I)
            Next
            ' RowCount is read once when the loop starts and each pass removes the first row, so
            ' the loop empties DG whatever its size; always removing index 0 avoids skipping rows
            ' as the indexes shift.
            For I = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            DG_Size()
            ' Only lines of record NumRec whose TypeE is empty are loaded, in Num order, so the
            ' grid order follows the stored Num values.
            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '' Order By [Num]", "Stock_G", DS)
            ' ChildRow starts at -1 and rises with each pass, so it is both the new grid row index
            ' and the matching Stock_G row index; they line up only because DG was emptied first.
            ' For example, three stored lines fill grid rows 0 to 2, with row headers 1 to 3.
            For RNum = 1 To DS.Tables("Stock_G").Rows.Count
                .RowCount = .RowCount + 1
                ChildRow += 1
                .Rows.Item(ChildRow).HeaderCell.Value = (ChildRow + 1).ToString()
                .Item(0, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("Stock").ToString
                .Item(1, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("SGroup").ToString
                .Item(2, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("Code").ToString
                .Item(3, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("Name").ToString
                .Item(4, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("BarCode").ToString
                .Item(5, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("Serial").ToString
                .Item(6, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("Mensure").ToString
                .Item(7, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("Color").ToString
                .Item(8, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("Qty").ToString
                .Item(9, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("Type").ToString
                .Item(10, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("Discount").ToString
                .Item(11, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("VAT").ToString
                .Item(12, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("UPrice").ToString
                .Item(13, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("Total").ToString
                .Item(14, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("TVAT").ToString
                .Item(15, ChildRow).Value = DS.Tables("Stock_G").Rows(ChildRow).Item("Note").ToString
                ' Both dates go through CDate and are shown as yyyy/MM/dd, so every loaded date
                ' has the same four-digit-year form whatever form it was stored in.
                .Item(16, ChildRow).Value = Format(CDate(DS.Tables("Stock_G").Rows(ChildRow).Item("Date1").ToString), "yyyy/MM/dd")
                .Item(17, ChildRow).Value = Format(CDate(DS.Tables("Stock_G").Rows(ChildRow).Item("Date2").ToString), "yyyy/MM/dd")
                ' The balance in column 18 is filled here only when Users_EmpChk(94) is true;
                ' otherwise that cell stays empty.
                If Users_EmpChk(94) Then
                    .Item(18, ChildRow).Value = Read_Balance(.Item(2, ChildRow).Value,
                                                             .Item(0, ChildRow).Value,
                                                             .Item(9, ChildRow).Value)
                End If
                ' Read_NameE gets the row's code together with cells 19 and 20; for typed entries
                ' Check_Wafa fills the same two cells from NameE and GNum.
                Read_NameE(.Item(2, ChildRow).Value, .Item(19, ChildRow).Value,
                                   .Item(20, ChildRow).Value)
            Next
            ' Fifty empty rows follow the saved lines for new entries, so with three saved lines
            ' RowCount ends at 53.
            .RowCount = .RowCount + 50
            ' Clearing the Stock_G table leaves DS ready for the next load of this record.
            DS.Tables("Stock_G").Clear()
        End With
    End Sub

    ''' <summary>
    ''' Handles text committed for column Col of row Row. Stock (0) and group (1) text is kept only
    ''' if it exists in Stock_V or Stock_W. Code (2), name (3) and serial (4) start an item search.
    ''' Unit (9) is checked against the item's two units, and note (15) can carry a quantity
    ''' formula. Any other column, and any empty text, is stored as typed, so an empty entry clears
    ''' the cell.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Dim ChkV As Boolean
        With DG
            If Col = 0 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_V", DS)
                ' If no stock matches, the cell keeps its old value and the typed text is dropped.
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                    If Users_CheckL(Enum_CheckL.Balance_Stock) Then
                        .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value,
                                                            .Item(0, Row).Value,
                                                            .Item(9, Row).Value)
                    End If
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & Replace(TextValue, "'", "''") & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count > 0 Then
                    .Item(1, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                End If
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                ' The code search is a substring LIKE match, so typing 12 also finds codes such as
                ' 112 and 120.
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "Stock_A", DS)
                ' Only exactly one match fills the row. With two or more matches, or none, the
                ' picker opens with the typed text as its code filter so the user chooses.
                If DS.Tables("Stock_A").Rows.Count = 1 Then
                    If .Item(0, Row).Value = "" Then
                        ' An empty stock cell defaults to Users_Stock so the balance lookup below
                        ' has a stock to use.
                        .Item(0, Row).Value = Users_Stock
                    End If
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    ' DefType picks which unit and serial pair becomes the row's default:
                    ' Type1/Serial1 when true, Type2/Serial2 when false or empty.
                    If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                    Else
                        .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                        .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                    End If
                    .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                    .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                    ' A blank or zero quantity becomes 1; a quantity already entered is kept.
                    If Val(.Item(8, Row).Value) = 0 Then
                        .Item(8, Row).Value = 1
                    End If
                    .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                    ' A nonzero Users_ACC_T_VAT overrides the item's own VAT on every line filled
                    ' this way.
                    If Users_ACC_T_VAT <> 0 Then
                        .Item(11, Row).Value = Users_ACC_T_VAT
                    Else
                        .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                    End If
                    ' The unit price depends on the code and unit set just above plus SCode,
                    ' TSale, SolM and SMoney, so those must be in place before this call; the
                    ' balance and Sum_Qty then run on the completed row.
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text,
                                                      .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    If Users_CheckL(Enum_CheckL.Balance_Stock) Then
                        .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value,
                                                            .Item(0, Row).Value,
                                                            .Item(9, Row).Value)
                    End If
                    .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameE").ToString
                    .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0).Item("GNum").ToString
                    Sum_Qty(Col, Row)
                Else
                    ' DS is cleared before the picker opens, so no Stock_A rows from this search
                    ' remain while Activation_FrmBL1 runs its own queries.
                    DS.Clear()
                    Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where (" & _
                                "[NameA] like '%" & Replace(TextValue, "'", "''") & "%' Or " & _
                                "[NameE] like '%" & Replace(TextValue, "'", "''") & "%')", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count = 1 Then
                    If .Item(0, Row).Value = "" Then
                        .Item(0, Row).Value = Users_Stock
                    End If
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
                    If Val(.Item(8, Row).Value) = 0 Then
                        .Item(8, Row).Value = 1
                    End If
                    .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                    If Users_ACC_T_VAT <> 0 Then
                        .Item(11, Row).Value = Users_ACC_T_VAT
                    Else
                        .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                    End If
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text,
                                                      .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    If Users_CheckL(Enum_CheckL.Balance_Stock) Then
                        .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value,
                                                            .Item(0, Row).Value,
                                                            .Item(9, Row).Value)
                    End If
                    .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameE").ToString
                    .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0).Item("GNum").ToString
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                ChkV = True
                Read_To_DataSet("SELECT * FROM [Stock_A] Where (" & _
                                "[Serial1] = '" & Replace(TextValue, "'", "''") & "' Or " & _
                                "[Serial2] = '" & Replace(TextValue, "'", "''") & "')", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count = 0 Then
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Replace(TextValue, "'", "''") & "'", "Stock_C", DS)
                    If DS.Tables("Stock_C").Rows.Count > 0 Then
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(0).Item("Code").ToString, "'", "''") & "'", "Stock_A", DS)
                        If DS.Tables("Stock_C").Rows(0).Item("Type").ToString = "1" Then
                            ChkV = False
                        End If
                    End If
                End If
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If .Item(0, Row).Value = "" Then
                        .Item(0, Row).Value = Users_Stock
                    End If
                    .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                    .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    ' The unit follows the serial that matched: Serial1 gives Type1 and Serial2
                    ' gives Type2. When the item came through Stock_C, neither serial equals the
                    ' text, so the DefType default is used.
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
                    If Val(.Item(8, Row).Value) = 0 Then
                        .Item(8, Row).Value = 1
                    End If
                    .Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                    If Users_ACC_T_VAT <> 0 Then
                        .Item(11, Row).Value = Users_ACC_T_VAT
                    Else
                        .Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                    End If
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text,
                                                      .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    If Users_CheckL(Enum_CheckL.Balance_Stock) Then
                        .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value,
                                                            .Item(0, Row).Value,
                                                            .Item(9, Row).Value)
                    End If
                    .Item(19, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameE").ToString
                    .Item(20, Row).Value = DS.Tables("Stock_A").Rows(0).Item("GNum").ToString
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    ' With no item found, the picker opens with empty code and name filters and
                    ' only the row's group.
                    Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    ' A unit that is neither Type1 nor Type2 is replaced by the default. For
                    ' example, with Type1 Box, Type2 Piece and DefType true, typing Dozen stores
                    ' Box. The price is then looked up again for the resulting unit.
                    If TextValue = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString _
                        Or TextValue = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                        .Item(9, Row).Value = TextValue
                    Else
                        If Field_Bool(DS.Tables("Stock_A").Rows(0).Item("DefType").ToString) Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                        End If
                    End If
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text,
                                                      .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    If Users_CheckL(Enum_CheckL.Balance_Stock) Then
                        .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value,
                                                            .Item(0, Row).Value,
                                                            .Item(9, Row).Value)
                    End If
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()
            ElseIf Col = 15 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 Then
                .Item(Col, Row).Value = TextValue
                .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
            Else
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub

    ''' <summary>
    ''' Commits the open cell editor, and Text1 is used when both editors are visible. Columns 8 and
    ''' 10 to 14 store Val of the text, so text that is not a number becomes 0, and Sum_Qty runs.
    ''' Every other column goes through Check_Wafa. The editor is then hidden, and bDoNotEdit, set
    ''' by Activation_Item, is cleared even when no editor was visible.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col = 8 Or (Col >= 10 And Col <= 14) Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                    ' The price floor check runs only for columns 10, 12 and 13. It needs the
                    ' lower-price warning to be on, the user to lack Can_Sell_Price_Less_BuyPrice,
                    ' and NoInv to hold the fixed label compared here. Column 12 is read after
                    ' Sum_Qty, so the check sees whatever unit price that leaves.
                    If Users_Check(Enum_Check.Warning_Lower_Price) And (Col = 10 Or Col = 12 Or Col = 13) _
                        And Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And NoInv.Text = "عرض سعر" Then
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", "Stock_A", DS)
                        If DS.Tables("Stock_A").Rows.Count > 0 Then
                            ' The floor depends on the row's unit: Sale01 when the unit equals
                            ' Type1, Sale11 when it equals Type2. With Type1 selected, a Sale01 of
                            ' 10 and a unit price of 8, the message is shown, column 12 is reset
                            ' to 10 and Sum_Qty runs again.
                            If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = .Item(9, Row).Value _
                                And Val(DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString) > Val(.Item(12, Row).Value) Then
                                MsgBox("السعر الإفرادي المدخل أقل من السعر المسموح به", vbExclamation, STitle)
                                .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString
                                Sum_Qty(Col, Row)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = .Item(9, Row).Value _
                                And Val(DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString) > Val(.Item(12, Row).Value) Then
                                MsgBox("السعر الإفرادي المدخل أقل من السعر المسموح به", vbExclamation, STitle)
                                .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString
                                Sum_Qty(Col, Row)
                            End If
                        End If
                        DS.Clear()
                    End If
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
    ''' Places an editor over DG's current cell: A = 1 uses ACombo1 and A = 2 uses Text1, while any
    ''' other value only records LastRow and LastCol. bDoNotEdit stays true until PSetCellValue
    ''' commits the edit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        With DG
            bDoNotEdit = True
            LastRow = .CurrentCell.RowIndex
            LastCol = .CurrentCell.ColumnIndex
            If A = 1 Then
                Dim iRect As Rectangle
                With .CurrentCell()
                    iRect = .DataGridView.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                End With
                ' MaxLength is set by column; for a column with no case here, ACombo1 keeps the
                ' length left from its previous use.
                If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                    ACombo1.MaxLength = 50
                ElseIf LastCol = 5 Then
                    ACombo1.MaxLength = 30
                ElseIf LastCol = 9 Then
                    ACombo1.MaxLength = 10
                End If
                ACombo1.Size = .CurrentCell.Size
                ' Left is measured from DG's right edge, mirroring the cell's display rectangle.
                ' With DG 800 wide at Left 10 and a cell at x 100 that is 120 wide, the editor's
                ' Left is 800 - 120 - 100 + 10 = 590. Left and Top are offset by DG's position
                ' because the rectangle is relative to DG.
                ACombo1.Left = (.Width - iRect.Width - iRect.Left) + .Left
                ACombo1.Top = iRect.Top + .Top
                ACombo1.BackColor = .CurrentCell.Style.BackColor
                ACombo1.ForeColor = .CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            ElseIf A = 2 Then
                Dim iRect As Rectangle
                With .CurrentCell()
                    iRect = .DataGridView.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                End With
                ' Text1 allows 20 characters for codes, 50 for names and notes, 30 for serials and
                ' 12 for every other column.
                If LastCol = 2 Then
                    Text1.MaxLength = 20
                ElseIf LastCol = 3 Or LastCol = 15 Then
                    Text1.MaxLength = 50
                ElseIf LastCol = 4 Then
                    Text1.MaxLength = 30
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = .CurrentCell.Size
                Text1.Left = (.Width - iRect.Width - iRect.Left) + .Left
                Text1.Top = iRect.Top + .Top
                Text1.BackColor = .CurrentCell.Style.BackColor
                Text1.ForeColor = .CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End If
        End With
    End Sub
End Class
