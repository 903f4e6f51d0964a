' Lets a user edit the form's two grids through editors laid over the current cell: a key press in
' a cell reaches pEditGrid, which loads any list the column needs and calls Activation_Item to
' size, place and focus a combo box or text box on that cell. PSetCellValue later reads whichever
' editor is visible, stores its text in the cell, recalculates, and hides the editor. Index 1
' always pairs DG1 with Text1 and ACombo1, and index 2 pairs DG2 with Text2 and ACombo2.
' bDoNotEdit is set while an editor is open and cleared once its value is written back.
' Activation_FrmAL1 and Activation_FrmBL1 open picker dialogs and fill grid rows from database
' lookups. Every method runs under On Error Resume Next, so a failing statement is skipped and the
' next one still runs.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class FrmSNE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the open editor's text into cell (Col, Row) of the grid chosen by Index, then hides
    ''' that editor; only the visible editor is read, and Text1 or Text2 is checked before the
    ''' combo.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        If Index = 1 Then

            With DG1

                If Text1.Visible = True Then

                    ' Columns 8 and 10 to 14 of DG1 are stored as numbers through Val; every other
                    ' column's text is passed to Check_Wafa with the column and row.
                    If Col = 8 Or (Col >= 10 And Col <= 14) Then
                        If Users_EmpChk(94) = True And Col = 8 And Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                            If Val(Text1.Text) > .Item(18, Row).Value Then
                                MsgBox("The required quantity is more than available in warehouse", MsgBoxStyle.Exclamation, STitle)
                                Text1.Text = .Item(Col, Row).Value
                            End If
                        End If

                        ' Val keeps only a leading number, so "12abc" is stored as 12 and "abc" as
                        ' 0.
                        .Item(Col, Row).Value = Val(Text1.Text)
                        ' Totals are recalculated before the price check so that Sum_Qty sees the
                        ' new value.
                        Sum_Qty(Col, Row)
                        ' The minimum price check runs only after edits to columns 10, 12 or 13.
                        ' It compares column 12 with Sale01 when the row's unit in column 9 equals
                        ' Type1, or with Sale11 when it equals Type2. Example: Type1 "Box", Sale01
                        ' 10, column 9 "Box" and column 12 at 8 gives the message, sets column 12
                        ' to 10 and totals the row again.
                        If Users_Check(Enum_Check.Warning_Lower_Price) = True And (Col = 10 Or Col = 12 Or Col = 13) And Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False Then
                            ' Apostrophes in the item code are doubled so the code can sit inside
                            ' a SQL string literal; concatenating with "" turns Nothing into an
                            ' empty code.
                            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value & "", "'", "''") & "'", "Stock_A", DS)
                            If DS.Tables("Stock_A").Rows.Count > 0 Then
                                Dim bMin1 As Boolean = False
                                Dim bMin2 As Boolean = False
                                bMin1 = (DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = .Item(9, Row).Value And Val(DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString) > Val(.Item(12, Row).Value))
                                bMin2 = (DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = .Item(9, Row).Value And Val(DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString) > Val(.Item(12, Row).Value))
                                ' bMin1 is tested first, so when the row's unit matches both Type1
                                ' and Type2, the Sale01 floor wins.
                                If bMin1 Then
                                    MsgBox("Entrance unit price lower than the price allowed", MsgBoxStyle.Exclamation, STitle)
                                    .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString
                                    Sum_Qty(Col, Row)
                                ElseIf bMin2 Then
                                    MsgBox("Entrance unit price lower than the price allowed", MsgBoxStyle.Exclamation, STitle)
                                    .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString
                                    Sum_Qty(Col, Row)
                                End If
                            End If
                            ' Clearing DS empties every table it holds, so the next lookup into
                            ' "Stock_A" starts without rows left from this one.
                            DS.Clear()
                        End If
                    Else
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf ACombo1.Visible = True Then
                    Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
                ' Reset even when neither editor was visible, so a call always ends the editing
                ' state.
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible = True Then
                    ' Editing column 0 or 1 first zeroes both, so after the write only the edited
                    ' column holds an amount.
                    If Col < 2 Then
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' Typing "=" fills in the amount shown in Betwen after SumNumbers
                        ' refreshes it. It is used as is when column 6 or 2 is empty or column 6
                        ' equals SMoney. Otherwise it is scaled by SolM and column 7, dividing
                        ' when Users_Check(33) is set and multiplying when it is not. Example:
                        ' Betwen 100, SolM 1, column 7 at 4 and Users_Digits 2 gives 25 or 400.
                        If Text2.Text = "=" Then
                            SumNumbers(2, False)
                            If .Item(6, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(6, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            ElseIf Users_Check(33) = True Then
                                Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(7, Row).Value), Users_Digits)
                            Else
                                Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) * Val(.Item(7, Row).Value), Users_Digits)
                            End If
                        End If
                        .Item(Col, Row).Value = Val(Text2.Text)
                        SumNumbers(2, False)
                    Else
                        ' Column 7 takes a value only when column 6 is filled and the typed text
                        ' is a nonzero number; typing 0 or "abc" leaves the old value and just
                        ' closes the editor.
                        If Col = 7 Then
                            If .Item(6, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                                .Item(Col, Row).Value = Val(Text2.Text)
                                SumNumbers(2, False)
                            End If
                        Else
                            ' DG2 columns other than 0, 1 and 7 go through Check_Wafa with index
                            ' 2.
                            Check_Wafa(2, Text2.Text, Col, Row)
                        End If
                    End If
                    Text2.Visible = False
                ElseIf ACombo2.Visible = True Then
                    Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
                bDoNotEdit = False
            End With
        End If
    End Sub

    ' True only while a grid's KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Opens an editor on DG1 or DG2 for the key in KeyCode. Combo columns load their list first.
    ''' Activation_Item runs before any text is set or sent, because it gives the editor focus and
    ''' the keys sent later must land in it.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            ' DG1 columns 18 and above, which include the balance column, never open an editor.
            If Col >= 18 Then
                Exit Sub
            End If
            ' Return and Escape never open an editor; they are left to the grid.
            If Asc(KeyCode) <> Keys.Return And Asc(KeyCode) <> Keys.Escape Then
                ' F2 (code Keys.F2 with bF2Edit set) opens the editor holding the cell's current
                ' value. Any other key, a typed q too, opens it empty.
                If Asc(KeyCode) = Keys.F2 And bF2Edit Then
                    ' DG1 columns 0, 1 and 9 use ACombo1, filled by Read_Stock, Read_Group or
                    ' Read_Type. Read_Type gets the row's code from column 2, so its list follows
                    ' that item. All other columns use Text1.
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_Group(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1.Item(Col, Row).Value
                    End If
                ElseIf Col = 0 Then
                    ' For a typed key, the combo is cleared and the key is sent again through
                    ' SendKeys_Text, so it becomes the first character in the focused editor.
                    Read_Stock(ACombo1)
                    Activation_Item(1, 1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 1 Then
                    Read_Group(ACombo1)
                    Activation_Item(1, 1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                    Activation_Item(1, 2)
                    Text1.Text = ""
                    SendKeys.Send(KeyCode)
                    SendKeys.Send("{End}")
                ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                    ' Any other key in column 4 is written straight into Text1 and the caret is
                    ' moved after it, with nothing sent through SendKeys.
                    Activation_Item(1, 2)
                    Text1.Text = KeyCode
                    Text1.SelectionStart = Text1.Text.Length
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG1.Item(2, Row).Value)
                    Activation_Item(1, 1)
                    ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                Else
                    ' Remaining DG1 columns open an empty Text1, send the key, then {End} so the
                    ' caret sits after it.
                    Activation_Item(1, 2)
                    Text1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        ElseIf Index = 2 Then
            ' DG2 has no column limit; column 6 uses ACombo2 loaded by Read_SMoney, and every
            ' other column uses Text2.
            If Asc(KeyCode) <> Keys.Return And Asc(KeyCode) <> Keys.Escape Then
                If Asc(KeyCode) = Keys.F2 And bF2Edit Then
                    If Col = 6 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' Sent in both F2 branches so the caret lands after the value just loaded.
                    SendKeys.Send("{End}")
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
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lays an editor over the current cell of DG1 (Index 1) or DG2 (Index 2): A = 1 picks the
    ''' combo box and A = 2 the text box. LastRow and LastCol record the cell being edited.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        ' Set before anything else and cleared only by PSetCellValue, so it stays true for as long
        ' as the editor is open.
        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex

            If A = 1 Then
                With DG1
                    Dim r1 As DataGridViewCell = .CurrentCell
                    ' The cell rectangle is relative to the grid, so the grid's Left and Top are
                    ' added below to place the editor in the coordinates of the grid's container.
                    Dim rect As System.Drawing.Rectangle = .GetCellDisplayRectangle(r1.ColumnIndex, r1.RowIndex, True)
                    ' MaxLength is set only for the listed columns; for any other column ACombo1
                    ' keeps the limit from its last use.
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                        ACombo1.MaxLength = 50
                    ElseIf LastCol = 5 Then
                        ACombo1.MaxLength = 30
                    ElseIf LastCol = 9 Then
                        ACombo1.MaxLength = 10
                    End If
                    ' Copying the cell's size and colours makes the editor cover the cell and look
                    ' like it.
                    ACombo1.Size = .CurrentCell.Size
                    ACombo1.Left = rect.Left + DG1.Left
                    ACombo1.Top = rect.Top + DG1.Top
                    ACombo1.BackColor = .CurrentCell.Style.BackColor
                    ACombo1.ForeColor = .CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ' Focus must move here because pEditGrid sends the typed key with SendKeys
                    ' right after this call.
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then
                With DG1
                    Dim r1 As DataGridViewCell = .CurrentCell
                    Dim rect As System.Drawing.Rectangle = .GetCellDisplayRectangle(r1.ColumnIndex, r1.RowIndex, True)
                    ' Text1 limits: column 2 takes 20 characters, columns 3 and 15 take 50, column
                    ' 4 takes 30, and every other column takes 12.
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
                    Text1.Left = rect.Left + DG1.Left
                    Text1.Top = rect.Top + DG1.Top
                    Text1.BackColor = .CurrentCell.Style.BackColor
                    Text1.ForeColor = .CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG2
                    Dim r1 As DataGridViewCell = .CurrentCell
                    Dim rect As System.Drawing.Rectangle = .GetCellDisplayRectangle(r1.ColumnIndex, r1.RowIndex, True)
                    ' ACombo2 gets a limit only for column 6, the one column pEditGrid opens it
                    ' for.
                    If LastCol = 6 Then
                        ACombo2.MaxLength = 25
                    End If
                    ACombo2.Size = .CurrentCell.Size
                    ACombo2.Left = rect.Left + DG2.Left
                    ACombo2.Top = rect.Top + DG2.Top
                    ACombo2.BackColor = .CurrentCell.Style.BackColor
                    ACombo2.ForeColor = .CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            ElseIf A = 2 Then
                With DG2
                    Dim r1 As DataGridViewCell = .CurrentCell
                    Dim rect As System.Drawing.Rectangle = .GetCellDisplayRectangle(r1.ColumnIndex, r1.RowIndex, True)
                    ' Text2 limits: column 4 takes 255 characters, column 2 takes 9, column 3
                    ' takes 50, column 5 takes 15, and any other column takes 12.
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
                    Text2.Size = .CurrentCell.Size
                    Text2.Left = rect.Left + DG2.Left
                    Text2.Top = rect.Top + DG2.Top
                    Text2.BackColor = .CurrentCell.Style.BackColor
                    Text2.ForeColor = .CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick an account in FrmALE1 and copies its code, name and currency data into
    ''' the current DG2 row. It does nothing when Users_CheckL(1) is off.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = False Then
            Exit Sub
        End If
        Dim Temp As New FrmALE1()
        ' The arguments are stored in the form fields tCode and tName before the dialog is shown;
        ' the dialog result goes into the field i.
        tCode = ttCode
        tName = ttName
        i = Temp.ShowDialog(Me)
        ' Both Yes and OK accept the choice. The Row argument is replaced by DG2's current row.
        If i = vbYes Or i = vbOK Then
            Row = DG2.CurrentRow.Index
            ' The Number from column 0 of the dialog's current row is put into the query without
            ' quotes.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & Temp.DG(0, Temp.DG.CurrentRow.Index).Value, "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' A row whose NoName reads True is skipped, and the grid row stays as it was.
                If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = False Then
                    DG2.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                    DG2.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    ' Columns 6 to 8 change only when the account's currency differs from SMoney;
                    ' with the same currency they keep their values.
                    If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            DG2.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            DG2.Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                            DG2.Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                        DS.Tables("ACC_Y").Clear()
                    End If
                End If
            End If
            ' DS is emptied before SumNumbers recalculates, so later lookups into these tables
            ' start fresh.
            DS.Clear()
            SumNumbers(2, False)
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' whatever the result.
        Temp.Dispose()
    End Sub

    ''' <summary>
    ''' Lets the user pick items in FrmBLE1, then fills DG1 rows starting at the current row. With
    ''' Yes, every Stock_A row marked SSelect = 'X' is added in Code order. With OK, each row
    ''' selected in the dialog is looked up by Number. It does nothing when Users_CheckL(11) is off.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(11) = False Then
            Exit Sub
        End If
        Dim Temp As New FrmBLE1()
        tCode = ttCode
        tName = ttName
        tGroup = ttGroup
        i = Temp.ShowDialog(Me)
        Dim j As Integer

        If i = vbYes Then
            Row = DG1.CurrentRow.Index
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [SSelect] = 'X' Order By [Code]", "Stock_A", DS)
            ' Table rows are read at j - 1, and a row is inserted only while j is below the count,
            ' so the last item adds no empty row. Three items fill the current row and two
            ' inserted ones; zero items change nothing.
            For j = 1 To DS.Tables("Stock_A").Rows.Count
                ' Column 0 is filled with Users_Stock only when empty, so a store already chosen
                ' is kept; inserted rows start empty and always get it.
                If DG1.Item(0, Row).Value = "" Then
                    DG1.Item(0, Row).Value = Users_Stock
                End If
                DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("SGroup").ToString
                DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Code").ToString
                DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("NameA").ToString
                ' DefType decides whether the item's first or second unit and serial go into
                ' columns 9 and 4.
                If DS.Tables("Stock_A").Rows(j - 1).Item("DefType").ToString = True Then
                    DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Type1").ToString
                    DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Serial1").ToString
                Else
                    DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Type2").ToString
                    DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Serial2").ToString
                End If
                DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Mensure").ToString
                DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Color").ToString
                DG1.Item(10, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("NH").ToString
                ' A nonzero Users_ACC_T_VAT overrides each item's own VAT.
                If Users_ACC_T_VAT <> 0 Then
                    DG1.Item(11, Row).Value = Users_ACC_T_VAT
                Else
                    DG1.Item(11, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("VAT").ToString
                End If
                ' Runs after columns 2 and 9 are set, because Get_UPrice reads the code and unit
                ' from them, along with SCode, TSale, SolM and SMoney.
                DG1.Item(12, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, SCode.Text, DG1.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                    ' The balance in column 18 is filled only when Users_CheckL(Enum_CheckL.Balance_Stock) is set. The
                    ' quantity check in PSetCellValue compares against this column.
                    DG1.Item(18, Row).Value = Read_Balance(DG1.Item(2, Row).Value, DG1.Item(0, Row).Value, DG1.Item(9, Row).Value)
                End If
                DG1.Item(19, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("NameE").ToString
                DG1.Item(20, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("GNum").ToString
                Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                If j < DS.Tables("Stock_A").Rows.Count Then
                    Row = Row + 1
                    DG1.Rows.Insert(Row)
                    ' The current cell moves to the inserted row, keeping its column, so the next
                    ' item's Sum_Qty call uses that row's column index.
                    DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                End If
                ' DoEvents lets the grid repaint while a long list is added.
                Application.DoEvents()
            Next j
            DS.Clear()
        ElseIf i = vbOK Then
            ' i is reused here to count processed selections and decides when to insert. It grows
            ' even when a lookup finds nothing: with three selected and the second missing, the
            ' first fills and inserts, the second does nothing, and the third fills the inserted
            ' row without inserting again.
            i = 0
            Row = DG1.CurrentRow.Index
            Dim DR As DataGridViewRow
            ' Loop  through the DataGridView 
            For Each DR In Temp.DG.SelectedRows
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Number] = " & Temp.DG(0, DR.Index).Value, "Stock_A", DS)
                i = i + 1
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    If DG1.Item(0, Row).Value = "" Then
                        DG1.Item(0, Row).Value = Users_Stock
                    End If
                    DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                    DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                    DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString = True Then
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                    Else
                        DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                        DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                    End If
                    DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                    DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                    DG1.Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                    If Users_ACC_T_VAT <> 0 Then
                        DG1.Item(11, Row).Value = Users_ACC_T_VAT
                    Else
                        DG1.Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                    End If
                    DG1.Item(12, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, SCode.Text, DG1.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True)
                    If Users_CheckL(Enum_CheckL.Balance_Stock) = True Then
                        DG1.Item(18, Row).Value = Read_Balance(DG1.Item(2, Row).Value, DG1.Item(0, Row).Value, DG1.Item(9, Row).Value)
                    End If
                    DG1.Item(19, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameE").ToString
                    DG1.Item(20, Row).Value = DS.Tables("Stock_A").Rows(0).Item("GNum").ToString
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    If i < Temp.DG.SelectedRows.Count Then
                        Row = Row + 1
                        DG1.Rows.Insert(Row)
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    Application.DoEvents()
                End If
                ' DS is cleared after each selection so the next lookup's row 0 is its own result.
                DS.Clear()
            Next DR
        End If
        Temp.Dispose()
    End Sub

End Class
