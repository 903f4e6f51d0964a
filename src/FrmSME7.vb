''' <summary>
''' Lets the user enter a batch of purchase, purchase-return or expenses invoices, one invoice per
''' row of DG, each against its own account, plus one header account shared by all rows. SNoInv,
''' copied from tNoInv on load, picks the caption, the default header account, the visible columns,
''' the posting pattern and the report. Keys and clicks on DG open one of three overlay editors over
''' the current cell. PSetCellValue writes the editor's value back, mostly through Check_Wafa's
''' lookups, and SumNumbers refreshes the totals. Saving goes S_Save, then SS_Save, which creates or
''' reuses linked Stock_L and ACC_D records per row and posts ACC_E lines through Add_Rec.
''' </summary>
Public Class FrmSME7

    ''' <summary>
    ''' Invoice type, set once from tNoInv on load and compared against "Purchase Invoice",
    ''' "Purchase Return" and "Expenses Invoice"; it is also written to NoInvE and used in the Where
    ''' NoInvE filters for the combo lists.
    ''' </summary>
    Private SNoInv As String
    ''' <summary>
    ''' Scratch DataSet reused by most lookups in the form; each reader clears it, or the table it
    ''' used, once it has taken the values it needs.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Ok carries the outcome of a save through S_Save, SS_Save, CmdNew and CmdExit; Send decides
    ''' whether Add_Rec also calls Make_HR and which status string is written, and stays set between
    ''' saves until Fill_Card resets it; Oky marks, per row in SS_Save, that the row is to be
    ''' written.
    ''' </summary>
    Private Ok, Send, Oky As Boolean
    ''' <summary>
    ''' True while an overlay editor is open for LastCol/LastRow; DG_CellClick uses it to commit
    ''' that editor, and PSetCellValue and the Escape handlers clear it.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Stock_L record number of the row being saved; SS_Save reads it from column 16 or creates it,
    ''' and CmdNew resets it to 0.
    ''' </summary>
    Private NumRec As Integer
    Private NumQ, I, J, E_NumCode, LastCol, LastRow, NumB, ACC_D_NumB As Integer
    ''' <summary>
    ''' Stretches the form to the toolstrip width and main form height, each less 40, then moves the
    ''' right- and bottom-side controls by the growth. W and H hold the old size first and then the
    ''' difference: a form 800 wide set to 1200 gives W = 400, so DG widens by 400 and the totals
    ''' and buttons shift 400 to the right.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Me.Top = 20
        Me.Left = 20
        Dim W, H As Integer
        W = Me.Width
        H = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        H = Me.Height - H
        W = Me.Width - W
        Me.GroupBox4.Width = Me.GroupBox4.Width + W
        Me.Label15.Left = Me.Label15.Left + W
        Me.E_Name.Left = Me.E_Name.Left + W
        Me.DG.Width = Me.DG.Width + W
        Me.DG.Height = Me.DG.Height + H
        Me.Total.Top = Me.Total.Top + H
        Me.SumNum.Top = Me.SumNum.Top + H
        Me.Total.Left = Me.Total.Left + W
        Me.SumNum.Left = Me.SumNum.Left + W
        Me.CmdPrint.Top = Me.CmdPrint.Top + H
        Me.CmdNew.Top = Me.CmdNew.Top + H
        Me.CmdSave.Top = Me.CmdSave.Top + H
        Me.CmdExit.Top = Me.CmdExit.Top + H
        Me.CmdPrint.Left = Me.CmdPrint.Left + W
        Me.CmdSave.Left = Me.CmdSave.Left + W
        Me.CmdNew.Left = Me.CmdNew.Left + W
    End Sub
    ''' <summary>
    ''' Fixed column widths. Columns 4 and 5, written to Customer and SalesMan on save, are shown
    ''' only for expenses invoices, and columns 7 to 9 only when Users_Check(17) is true. Column 12
    ''' takes whatever width is left, and columns 15 to 17 are not touched here.
    ''' </summary>
    Private Sub DG_Size()
        With Me.DG
            .Columns(0).Width = 90
            .Columns(1).Width = 70
            .Columns(2).Width = 150
            .Columns(3).Width = 70

            If SNoInv = "Expenses Invoice" Then
                .Columns(4).Width = 100
                .Columns(5).Width = 100
            Else
                .Columns(4).Visible = False
                .Columns(5).Visible = False
            End If
            .Columns(6).Width = 70

            If Users_Check(17) Then
                .Columns(7).Width = 55
                .Columns(8).Width = 60
                .Columns(9).Width = 70
            Else
                .Columns(7).Visible = False
                .Columns(8).Visible = False
                .Columns(9).Visible = False
            End If
            .Columns(10).Width = 100
            .Columns(11).Width = 55
            .Columns(13).Width = 80
            .Columns(14).Width = 45
            .Columns(12).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ''' <summary>
    ''' Empties the grid and gives it 100 blank rows, then reapplies the column layout. Removing
    ''' index 0 once per row, with the count taken before the loop starts, deletes the rows from the
    ''' top down.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim I As Integer
        With Me.DG
            For I = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next
            ' The grid is unbound, so raising RowCount adds blank editable rows, which SS_Save
            ' later scans in full.
            .RowCount += 100
            Call DG_Size()
        End With
    End Sub
    ''' <summary>
    ''' Takes text committed from an overlay editor for column Col of row Row and writes the result
    ''' into the grid. It looks up accounts for columns 1 and 2, checks the invoice number against
    ''' Stock_L for column 3 and resolves the currency for column 10; any other column gets the text
    ''' as it is. Empty text in columns 1, 2, 3, 10 or 13 falls through to the last branch and
    ''' blanks the cell.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Dim NumBB As Byte
        Dim LExit As Boolean
        With Me.DG
            ' The code is matched with LIKE, quotes doubled. Exactly one hit fills the row, while
            ' no hit or several hits open the account picker with the text as its code filter; the
            ' typed text itself is never written to the cell.
            If Col = 1 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '" & Replace(TextValue, "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' NoName is read as text and converted to Boolean; True marks a main account,
                    ' which is refused, and the row is left as it was.
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                    Else
                        ' Column 17 keeps the account's Number, which SS_Save passes to Add_Rec
                        ' and writes to Stock_L as NumCode.
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        .Item(17, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                        ' Columns 10, 11 and 15 get the Money, SolM and RMoney of the account's
                        ' currency from ACC_Y, and keep their old values when ACC_Y has no such
                        ' row.
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            .Item(11, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                            .Item(15, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                        Call SumNumbers()
                    End If
                Else
                    ' DS is emptied before the picker runs, so Activation_FrmAL1 starts from an
                    ' empty ACC_A table.
                    DS.Clear()
                    Call Activation_FrmAL1(TextValue, "", Row)
                End If
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                ' Names are found by substring, so "ban" matches every name containing it; the row
                ' is filled only when exactly one name contains the text.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like @P0", "ACC_A", DS, "%" & TextValue & "%")
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        .Item(17, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            .Item(11, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                            .Item(15, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                        Call SumNumbers()
                    End If
                Else
                    DS.Clear()
                    Call Activation_FrmAL1("", TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" Then
                ' Column 3 holds the invoice number; a number already stored in Stock_L.NumInv
                ' brings up the question below.
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] = @P0", "Stock_L", DS, TextValue)
                If DS.Tables("Stock_L").Rows.Count > 0 Then
                    ' Answering No leaves the cell with its previous value.
                    If MsgBox("The Invoice No. Was Type Earlier !" & vbCr & "Add A Character For It ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
                        ' NumBB starts at 64 and is raised before each probe, so the suffixes
                        ' tried are A, B, C and so on. For example, if 1001 and 1001A exist, the
                        ' loop stops at 1001B, and that value goes into the cell.
                        NumBB = 64
                        LExit = True
                        While LExit
                            DS.Clear()
                            NumBB += 1
                            Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] = @P0", "Stock_L", DS, TextValue & Chr(NumBB))
                            If DS.Tables("Stock_L").Rows.Count = 0 Then
                                LExit = False
                            End If
                        End While
                        TextValue = TextValue + Chr(NumBB)
                        .Item(Col, Row).Value = TextValue
                    End If
                    DG.Focus()
                Else
                    .Item(Col, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf Col = 10 And TextValue <> "" Then
                ' A currency code not found in ACC_Y leaves columns 10, 11 and 15 unchanged.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = @P0", "ACC_Y", DS, TextValue)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(11, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    .Item(15, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    Call SumNumbers()
                End If
                DS.Clear()
            ElseIf Col = 13 And TextValue <> "" Then
                'Method Of Pay
                If TextValue = " Cheques" Or TextValue = "Cash" Or TextValue = "Bank" Then
                    .Item(13, Row).Value = TextValue
                Else
                    .Item(Col, Row).Value = TextValue
                End If
            Else
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    ''' <summary>
    ''' Writes the value of whichever overlay editor is visible into cell (Col, Row), which the
    ''' callers take from LastCol/LastRow, then hides the editor and clears bDoNotEdit. Text1 values
    ''' in columns 6 to 9 are stored as numbers and recompute column 9. Column 11 takes only a
    ''' nonzero rate on a row that already has a currency. Other Text1 columns and every ACombo1
    ''' value go through Check_Wafa.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With Me.DG
            If Text1.Visible Then
                If Col >= 6 And Col <= 9 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    ' Column 8 is recomputed only when column 7 itself is edited. For example, 200
                    ' in column 6 and 5 in column 7 give round(200 * 5 / 100) = 10 in column 8 and
                    ' 210 in column 9, rounded to Users_Digits.
                    If Col = 7 Then .Item(8, Row).Value = Math.Round(Val(.Item(6, Row).Value) * Val(.Item(7, Row).Value) / 100, Users_Digits)
                    ' With column 7 at 0, column 9 copies column 6 and column 8 keeps what it
                    ' held; SS_Save then treats column 6 as already including column 8.
                    If Val(.Item(7, Row).Value) = 0 Then
                        .Item(9, Row).Value = Val(.Item(6, Row).Value)
                    Else
                        .Item(9, Row).Value = Math.Round(Val(.Item(6, Row).Value) + Val(.Item(8, Row).Value), Users_Digits)
                    End If
                    Call SumNumbers()
                ElseIf Col = 11 Then
                    If .Item(10, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Call SumNumbers()
                    End If
                Else
                    Call Check_Wafa(Text1.Text, Col, Row)
                End If
                Me.Text1.Visible = False
            ElseIf TDate.Visible = True Then
                ' The date is stored as dd/MM/yyyy text; SS_Save reads it back into CardG_Date1
                ' and writes it with S_Date.
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                Me.TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Call Check_Wafa(ACombo1.Text, Col, Row)
                Me.ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Places an overlay editor exactly over the current cell and focuses it: A = 1 uses ACombo1, 2
    ''' uses Text1 and 3 uses TDate, and any other value only sets the flag and records the cell.
    ''' bDoNotEdit and LastRow/LastCol are set first, so the key handlers and DG_CellClick can later
    ''' commit to this cell even after the cursor has moved.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            Dim ACol As DataGridViewCell = DG.CurrentCell
            ' GetCellDisplayRectangle is measured from the grid's corner, so DG.Left and DG.Top
            ' are added to place the editor in the grid's container.
            Dim AR As Rectangle = DG.GetCellDisplayRectangle(ACol.ColumnIndex, ACol.RowIndex, True)
            ' The combo's length limit depends on the column; a column not listed keeps whatever
            ' MaxLength was set last.
            If LastCol = 4 Then
                ACombo1.MaxLength = 255
            ElseIf LastCol = 5 Then
                ACombo1.MaxLength = 50
            ElseIf LastCol = 10 Then
                ACombo1.MaxLength = 25
            ElseIf LastCol = 13 Then
                ACombo1.MaxLength = 20
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ACombo1.Left = AR.Left + DG.Left
            ACombo1.Top = AR.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            Dim ACol As DataGridViewCell = DG.CurrentCell
            Dim AR As Rectangle = DG.GetCellDisplayRectangle(ACol.ColumnIndex, ACol.RowIndex, True)
            ' Text1 accepts 9 characters for the code, 50 for the name, 15 for the invoice number
            ' and 255 for the note; every other column, the numeric ones included, gets 12.
            If LastCol = 1 Then
                Text1.MaxLength = 9
            ElseIf LastCol = 2 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 3 Then
                Text1.MaxLength = 15
            ElseIf LastCol = 12 Then
                Text1.MaxLength = 255
            Else
                Text1.MaxLength = 12
            End If
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = AR.Left + DG.Left
            Text1.Top = AR.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        ElseIf A = 3 Then
            Dim ACol As DataGridViewCell = DG.CurrentCell
            Dim AR As Rectangle = DG.GetCellDisplayRectangle(ACol.ColumnIndex, ACol.RowIndex, True)
            TDate.Size = DG.CurrentCell.Size
            TDate.Left = AR.Left + DG.Left
            TDate.Top = AR.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor
            TDate.Visible = True
            TDate.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Opens the account picker FrmALE1, passing the search text through the shared tCode and
    ''' tName, and fills the chosen accounts into the grid from the current row downward; nothing
    ''' happens without Users_CheckL(1). The Row argument is not used, because both result paths
    ''' restart from DG.CurrentRow.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim X As New FrmALE1
            Dim ARow As DataGridViewRow
            tCode = ttCode
            tName = ttName
            I = X.ShowDialog(Me)
            ' 6 is DialogResult.Yes: the accounts used are those flagged SSelect = 'X' in ACC_A,
            ' taken in code order.
            If I = 6 Then
                Row = DG.CurrentRow.Index
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", DS)
                For I = 1 To DS.Tables("ACC_A").Rows.Count
                    ' Main accounts are skipped without moving Row.
                    If DS.Tables("ACC_A").Rows(I - 1).Item("NoName").ToString = False Then
                        DG.Item(1, Row).Value = DS.Tables("ACC_A").Rows(I - 1).Item("Code").ToString
                        DG.Item(2, Row).Value = DS.Tables("ACC_A").Rows(I - 1).Item("Name").ToString
                        DG.Item(17, Row).Value = DS.Tables("ACC_A").Rows(I - 1).Item("Number").ToString
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(I - 1).Item("Money").ToString & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            DG.Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            DG.Item(11, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                            DG.Item(15, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                        DS.Tables("ACC_Y").Clear()
                        ' A grid row is inserted below after each account except the last, and the
                        ' current cell follows it. With three accounts and the cursor on row 4,
                        ' rows 4, 5 and 6 are filled, and the old row 5 moves down to 7.
                        If I < DS.Tables("ACC_A").Rows.Count Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                    End If
                    ' DoEvents lets pending window messages, repaints included, run between
                    ' accounts.
                    System.Windows.Forms.Application.DoEvents()
                Next
                DS.Clear()
                Call SumNumbers()
            ElseIf I = 1 Then
                I = 0
                Row = DG.CurrentRow.Index
                For Each ARow In X.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & X.DG.Item(0, ARow.Index).Value, "ACC_A", DS)
                    I = I + 1
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = False Then
                            DG.Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            DG.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            DG.Item(17, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG.Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                DG.Item(11, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                DG.Item(15, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            End If
                            DS.Tables("ACC_Y").Clear()
                            If I < X.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG.Rows.Insert(Row)
                                DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                        End If
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    DS.Clear()
                    ' Totals are refreshed after each selected account, not once at the end.
                    Call SumNumbers()
                Next
            End If
            X.Dispose()
        End If
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Starts editing cell (Col, Row) from a key; Enter (13) and Escape (27) are ignored. F2
    ''' arrives as character 113 with bF2Edit set and opens the column's editor holding the current
    ''' value. Any other character opens the editor empty and replays that character into it with
    ''' SendKeys, so typing starts a new value. Column 0 uses the date picker, columns 4, 5, 10 and
    ''' 13 the combo, and column 14 toggles in place; the rest use Text1.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With Me.DG
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 113 And bF2Edit Then
                    If Col = 0 Then
                        Call Activation_Item(3)
                        ' An empty date cell starts from SDate.
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = SDate.Value
                        Else
                            TDate.Value = .Item(Col, Row).Value
                        End If
                    ElseIf Col = 4 Then
                        ' The list offers the Customer values already stored in Stock_L for this
                        ' invoice type; column 5 does the same with SalesMan.
                        Read_Text_Where(ACombo1, "Stock_L", "Customer", " Where NoInvE = '" & SNoInv & "'")
                        Call Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col = 5 Then
                        Read_Text_Where(ACombo1, "Stock_L", "SalesMan", " Where NoInvE = '" & SNoInv & "'")
                        Call Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col = 10 Then
                        Read_SMoney(ACombo1)
                        Call Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col = 13 Then
                        'Method Of Pay
                        Read_MOfPay(ACombo1)
                        Call Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col = 14 Then
                        ' Column 14 holds a Boolean, so F2 flips it instead of opening an editor.
                        If .Item(Col, Row).Value Then
                            .Item(Col, Row).Value = False
                        Else
                            .Item(Col, Row).Value = True
                        End If
                    Else
                        Call Activation_Item(2)
                        Text1.Text = .Item(Col, Row).Value
                    End If
                    ' {End} puts the caret after the preloaded text in the text box or combo.
                    If Col <> 0 And Col <> 14 Then
                        System.Windows.Forms.SendKeys.Send("{End}")
                    End If
                Else
                    If Col = 0 Then
                        Call Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = SDate.Value
                        Else
                            TDate.Value = .Item(Col, Row).Value
                        End If
                    ElseIf Col = 4 Then
                        Read_Text_Where(ACombo1, "Stock_L", "Customer", " Where NoInvE = '" & SNoInv & "'")
                        Call Activation_Item(1)
                        ACombo1.Text = ""
                        ' Activation_Item runs first so the editor is visible and focused when
                        ' SendKeys replays the typed key into it.
                        System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 5 Then
                        Read_Text_Where(ACombo1, "Stock_L", "SalesMan", " Where NoInvE = '" & SNoInv & "'")
                        Call Activation_Item(1)
                        ACombo1.Text = ""
                        System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 10 Then
                        Read_SMoney(ACombo1)
                        Call Activation_Item(1)
                        ACombo1.Text = ""
                        System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 13 Then
                        'Method Of Pay
                        Read_MOfPay(ACombo1)
                        Call Activation_Item(1)
                        ACombo1.Text = ""
                        System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))
                    ElseIf Col = 14 Then
                        If .Item(Col, Row).Value Then
                            .Item(Col, Row).Value = False
                        Else
                            .Item(Col, Row).Value = True
                        End If
                    Else
                        Call Activation_Item(2)
                        Text1.Text = ""
                        System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))
                        System.Windows.Forms.SendKeys.Send("{End}")
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Resets the form for a new batch. SNoInv sets the caption, the header-account caption and the
    ''' default header code from the matching Users_Code value, and Send goes back to False; then
    ''' button states, a fresh 100-row grid and zero totals follow. Setting E_Code.Text fires
    ''' E_Code_TextChanged, which fills E_Name and E_NumCode. For a type outside the three listed,
    ''' the caption prefix and Send are left as they were.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        If SNoInv = "Purchase Invoice" Then
            Me.Text = "Purchase Invoices / "
            GroupBox4.Text = " Purchase Account "
            E_Code.Text = Users_Code5
            Send = False
        ElseIf SNoInv = "Purchase Return" Then
            Me.Text = "Purchase Return Invoices / "
            GroupBox4.Text = " Purchase Return Account "
            E_Code.Text = Users_Code6
            Send = False
        ElseIf SNoInv = "Expenses Invoice" Then
            Me.Text = "Expenses Invoices / "
            GroupBox4.Text = " Expenses Account "
            E_Code.Text = Users_Code15
            Send = False
        End If
        Me.Text = Me.Text + Users_UserName + " - New"
        Call Majed()
        Call Ref()
        Call SumNumbers()
    End Sub
    ''' <summary>
    ''' Inserts one ACC_E line for entry NumQ at position NumP, with the CardG_* currency, rate and
    ''' date and gStr as the note. TF = True puts Amount in Maden and 0 in Daen, and False does the
    ''' reverse. With Send set, Make_HR is also called for the account, and a negative result shows
    ''' the credit-limit warning. The caller must set NumQ, NumP, gStr and the CardG_* values before
    ''' each call.
    ''' </summary>
    Private Sub Add_Rec(ByVal Amount As Double, ByVal SCode As String, ByVal SName As String, ByVal NumCode As Integer, ByVal TF As Boolean)
        ' A failing statement is skipped and the next one runs; the first error is raised again at the
        ' end, for SS_Save to keep it.
        On Error GoTo Rec_Err
        Dim sErr As String = ""
        If TF Then
            Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & NumP & ", @P0, @P1, " & CardG_SolM & ", " & NumCode & ", @P2, @P3, " & Amount & ", 0, '" & gStr & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & Format(CardG_Date1, S_Date) & "'", CardG_Money, CardG_RMoney, SCode, SName)
            If Send Then
                If Make_HR(Amount, CardG_SolM, CardG_Money, True, SCode, NumQ, CardG_Date1) < 0 Then MsgBox("The account " & SCode & " - " & SName & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
            End If
        Else
            Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & NumP & ", @P0, @P1, " & CardG_SolM & ", " & NumCode & ", @P2, @P3, " & Amount & ", 0, '" & gStr & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & Format(CardG_Date1, S_Date) & "'", CardG_Money, CardG_RMoney, SCode, SName)
            If Send Then
                If Make_HR(Amount, CardG_SolM, CardG_Money, False, SCode, NumQ, CardG_Date1) < 0 Then MsgBox("The account " & SCode & " - " & SName & " exceeded credit limit", MsgBoxStyle.Exclamation, STitle)
            End If
        End If
        On Error GoTo 0
        If sErr <> "" Then Err.Raise(vbObjectError + 1, , sErr)
        Exit Sub
Rec_Err:
        If sErr = "" Then sErr = Err.Description
        Resume Next
    End Sub
    ''' <summary>
    ''' Writes each filled grid row as one invoice. A row with a Stock_L number in column 16 is an
    ''' existing invoice: its Stock_L record gives NumB and the linked ACC_D number, and
    ''' RemoveAccountsBalance runs before it is posted again. Any other row counts only with a code
    ''' and a nonzero net; it gets new Stock_L and ACC_D records, and its number is stored in column
    ''' 16, so saving again updates it instead of adding another.
    ''' </summary>
    Private Sub SS_Save()
        ' A failing statement is skipped and the save goes on with the next one. The first error
        ' is shown at the end and Ok turns False, so S_Save does not mark the invoices saved.
        On Error GoTo Save_Err
        Dim sErr As String = ""
        Dim SAudit As Boolean
        Dim SSend As String = ""
        Dim SSendE As String = ""
        Dim SNegative As String = ""
        Dim Discount As Double = 0
        Dim SP As Boolean

        Me.Cursor = Cursors.WaitCursor
        Call Open_Net()
        With Me.DG
            For I = 0 To .RowCount - 1
                Oky = 0
                NumQ = 0
                ' 17 - 1 is column 16, where a saved row keeps its Stock_L number.
                NumRec = Val(.Item(17 - 1, I).Value)
                If NumRec <> 0 Then
                    Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & NumRec, "Stock_L", DS)
                    NumB = DS.Tables("Stock_L").Rows(0).Item("NumB").ToString
                    NumQ = DS.Tables("Stock_L").Rows(0).Item("NumRec").ToString
                    Call RemoveAccountsBalance(NumRec, NumQ, ACC_D_NumB, 0)
                    DS.Tables("Stock_L").Clear()
                    Oky = 1
                Else
                    ' 2 - 1 and 10 - 1 are columns 1 and 9: a new row needs an account code and a
                    ' nonzero net to be saved.
                    If .Item(2 - 1, I).Value <> "" And Val(.Item(10 - 1, I).Value) <> 0 Then
                        If NumRec = 0 Then
                            Call Read_NumB_Stock_L(SNoInv, NumB, "")
                            ' Add_Rec_Empty returns the Number of the record it creates, which
                            ' becomes NumRec here and NumQ below.
                            NumRec = Add_Rec_Empty(14, "Stock_L")
                        End If
                        If NumQ = 0 Then
                            Call Read_NumB_ACC_D(SNoInv, ACC_D_NumB, SNegative)
                            NumQ = Add_Rec_Empty(12, "ACC_D")
                        End If
                        .Item(17 - 1, I).Value = NumRec
                        Oky = 1
                    End If
                End If
                If Oky Then
                    ' A row without a currency takes Users_Money1, Users_SolM1 and
                    ' Users_RmzMoney1, and a row without a date takes SDate.
                    If .Item(10, I).Value = "" Then
                        .Item(10, I).Value = Users_Money1
                        .Item(11, I).Value = Users_SolM1
                        .Item(15, I).Value = Users_RmzMoney1
                    End If
                    If .Item(0, I).Value = "" Then .Item(0, I).Value = Format(SDate.Value, "dd/MM/yyyy")
                    ' SAudit is True when column 13 has a value, and is written to Stock_L.Audit.
                    If .Item(13, I).Value = "" Then SAudit = False Else SAudit = True
                    ' These shared values feed every Add_Rec call for this row: gStr becomes the
                    ' line note, and the CardG_* values give the currency, rate and date.
                    gStr = SNoInv
                    SP = .Item(14, I).Value
                    CardG_Money = .Item(10, I).Value
                    CardG_SolM = Val(.Item(11, I).Value)
                    CardG_RMoney = .Item(15, I).Value
                    CardG_Date1 = .Item(0, I).Value
                    If SNoInv = "Purchase Invoice" Then
                        ' With no header account resolved, the default code is written back to
                        ' E_Code, whose TextChanged lookup refreshes E_Name and E_NumCode before
                        ' Add_Rec reads them.
                        If E_NumCode = 0 Then E_Code.Text = Users_Code5
                        If Val(.Item(7, I).Value) = 0 Then 'Discount
                            If SP = False Then
                                NumP = 1 : Add_Rec(Math.Round(Val(.Item(6, I).Value) - Val(.Item(8, I).Value), Users_Digits), E_Code.Text, E_Name.Text, E_NumCode, True)
                            Else
                                NumP = 1 : Add_Rec(Math.Round(Val(.Item(6, I).Value) - Val(.Item(8, I).Value), Users_Digits), Users_Code9, Users_Name9, Users_NumCode9, True)
                            End If
                        Else
                            If SP = False Then
                                NumP = 1 : Add_Rec(Val(.Item(6, I).Value), E_Code.Text, E_Name.Text, E_NumCode, True)
                            Else
                                NumP = 1 : Add_Rec(Val(.Item(6, I).Value), Users_Code9, Users_Name9, Users_NumCode9, True)
                            End If
                        End If
                        If Val(.Item(8, I).Value) <> 0 Then 'VAT
                            NumP = 2 : Add_Rec(Val(.Item(8, I).Value), Users_Code12, Users_Name12, Users_NumCode12, True)
                        End If
                        NumP = 3 : Add_Rec(Val(.Item(9, I).Value), .Item(1, I).Value, .Item(2, I).Value, Val(.Item(17, I).Value), False)
                    ElseIf SNoInv = "Purchase Return" Then
                        If E_NumCode = 0 Then E_Code.Text = Users_Code6
                        'RPurchase Amount
                        NumP = 1 : Add_Rec(Val(.Item(9, I).Value), .Item(1, I).Value, .Item(2, I).Value, Val(.Item(17, I).Value), True)
                        If Val(.Item(8, I).Value) <> 0 Then 'VAT
                            NumP = 2 : Add_Rec(Val(.Item(8, I).Value), Users_Code12, Users_Name12, Users_NumCode12, False)
                        End If
                        'Purchase Return Amount
                        If Val(.Item(7, I).Value) = 0 Then
                            If SP = False Then
                                NumP = 3 : Add_Rec(Math.Round(Val(.Item(6, I).Value) - Val(.Item(8, I).Value), Users_Digits), E_Code.Text, E_Name.Text, E_NumCode, False)
                            Else
                                NumP = 3 : Add_Rec(Math.Round(Val(.Item(6, I).Value) - Val(.Item(8, I).Value), Users_Digits), Users_Code9, Users_Name9, Users_NumCode9, False)
                            End If
                        Else
                            If SP = False Then
                                NumP = 3 : Add_Rec(Val(.Item(6, I).Value), E_Code.Text, E_Name.Text, E_NumCode, False)
                            Else
                                NumP = 3 : Add_Rec(Val(.Item(6, I).Value), Users_Code9, Users_Name9, Users_NumCode9, False)
                            End If
                        End If
                    ElseIf SNoInv = "Expenses Invoice" Then
                        If E_NumCode = 0 Then E_Code.Text = Users_Code15
                        If Val(.Item(7, I).Value) = 0 Then 'Discount
                            NumP = 1 : Add_Rec(Math.Round(Val(.Item(6, I).Value) - Val(.Item(8, I).Value), Users_Digits), E_Code.Text, E_Name.Text, E_NumCode, True)
                        Else
                            NumP = 1 : Add_Rec(Val(.Item(6, I).Value), E_Code.Text, E_Name.Text, E_NumCode, True)
                        End If
                        If Val(.Item(8, I).Value) <> 0 Then 'VAT
                            NumP = 2 : Add_Rec(Val(.Item(8, I).Value), Users_Code12, Users_Name12, Users_NumCode12, True)
                        End If
                        NumP = 3 : Add_Rec(Val(.Item(9, I).Value), .Item(1, I).Value, .Item(2, I).Value, Val(.Item(17, I).Value), False)
                    End If
                    ' Send picks one of two fixed status strings for SSend, and its To_English
                    ' form goes to SSendE.
                    If Send Then
                        SSend = "مرحل"
                    Else
                        SSend = "غير مرحل"
                    End If
                    ' The ACC_D record NumQ gets column 9 as both Maden and Daen, the invoice
                    ' number from column 3 as NumRec and the Stock_L number as NumInv. Together
                    ' with Stock_L.NumRec = NumQ below, this links the two records both ways, and
                    ' the next save finds NumQ through that link.
                    Data_Command("UPDATE [ACC_D] SET [NumB] = " & ACC_D_NumB & ", " & "[Date] = '" & Format(CardG_Date1, S_Date) & "', " & "[NumRec] = @P0, " & "[NumInv] = " & NumRec & ", [Code] = 9, " & "[NoInvE] = '" & SNoInv & "', " & "[NoInv] = '" & To_Arabic(SNoInv) & "', " & "[Maden] = " & Val(.Item(9, I).Value) & ", " & "[Daen] = " & Val(.Item(9, I).Value) & ", " & "[Money] = @P1, " & "[RMoney] = @P2, " & "[SolM] = " & CardG_SolM & ", " & "[Note] = @P3, " & "[SP] = " & Change_To_String(SP) & ", " & "[Send] = " & Change_To_String(Send) & ", " & "[SSend] = '" & SSend & "', " & "[SSendE] = '" & To_English(SSend) & "', " & "[UserName] = @P4, " & "[LastDate] = '" & Format(Now.Date, S_Date) & "'" & " Where [Number] = " & NumQ, .Item(3, I).Value & "", CardG_Money, CardG_RMoney, .Item(12, I).Value & "", Users_UserName).ExecuteNonQuery()
                    ' Stock_L record NumRec gets column 3 as NumInv, 6 as Total, 7 as Discount, 8
                    ' as SolH, 9 as SolNet, 1 and 2 as Code and Name, 17 as NumCode, 13 as CCode,
                    ' 4 as Customer, 5 as SalesMan and 12 as Note.
                    Data_Command("UPDATE [Stock_L] SET [NumB] = " & NumB & ", " & "[Date] = '" & Format(CardG_Date1, S_Date) & "', " & "[NumInv] = @P0, " & "[NumRec] = " & NumQ & ", " & "[NoInvE] = '" & SNoInv & "', " & "[NoInv] = '" & To_Arabic(SNoInv) & "', " & "[SolNet] = " & Val(.Item(9, I).Value) & ", " & "[SolH] = " & Val(.Item(8, I).Value) & ", " & "[Discount] = " & Val(.Item(7, I).Value) & ", " & "[Total] = " & Val(.Item(6, I).Value) & ", " & "[Money] = @P1, " & "[RMoney] = @P2, " & "[SolM] = " & CardG_SolM & ", " & "[NumCode] = " & Val(.Item(17, I).Value) & ", " & "[Code] = @P3, " & "[Name] = @P4, " & "[CCode] = @P5, " & "[Customer] = @P6, " & "[Note] = @P7, " & "[SalesMan] = @P8, " & "[SP] = " & Change_To_String(SP) & ", " & "[Send] = " & Change_To_String(Send) & ", " & "[Audit] = " & Change_To_String(SAudit) & ", " & "[SSend] = '" & SSend & "', " & "[SSendE] = '" & To_English(SSend) & "', " & "[UserName] = @P9, " & "[LastDate] = '" & Format(Now.Date, S_Date) & "'" & " Where [Number] = " & NumRec, .Item(3, I).Value & "", CardG_Money, CardG_RMoney, .Item(1, I).Value & "", .Item(2, I).Value & "", .Item(13, I).Value & "", .Item(4, I).Value & "", .Item(12, I).Value & "", .Item(5, I).Value & "", Users_UserName).ExecuteNonQuery()
                End If
            Next
        End With
        Call Close_Net()
        Me.Cursor = Cursors.Default
        On Error GoTo 0
        If sErr <> "" Then MsgBox(sErr, MsgBoxStyle.Critical, STitle) : Ok = False
        Exit Sub
Save_Err:
        If sErr = "" Then sErr = Err.Description
        Resume Next
    End Sub
    ''' <summary>
    ''' Settles Send, then saves and refreshes the buttons. If Users_Check(12) is false and Send is
    ''' still False, the user is asked whether to confirm when Users_Check(37) allows it, and
    ''' otherwise the answer counts as No; Cancel stops with Ok = False. In any other case Send is
    ''' forced True, and once True it holds for later saves until Fill_Card. Is_Save(13) is set only
    ''' when SS_Save left Ok True.
    ''' </summary>
    Private Sub S_Save()
        Ok = True
        If Not Users_Check(12) And Not Send Then
            If Users_Check(37) Then
                I = MsgBox("Do you want to confirm invoices ?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            Else
                I = MsgBoxResult.No
            End If
            If I = MsgBoxResult.Cancel Then
                Ok = False
                Exit Sub
            ElseIf I = MsgBoxResult.Yes Then
                Send = True
            Else
                Send = False
            End If
        Else
            Send = True
        End If
        If Ok Then
            Call SS_Save()
            Call Majed()
            If Ok Then Is_Save(13) = True
            DG.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Enables each button and menu item from the user's rights; CmdSave follows New_Edit(13),
    ''' which CmdNew sets to True.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        Me.CmdSave.Enabled = New_Edit(13)
        Me.CmdNew.Enabled = Users_CheckL(123)
        Me.CmdPrint.Enabled = Users_CheckL(125)
        Me.EditAC.Enabled = Users_CheckL(2)
        Me.MoveAC.Enabled = Users_CheckL(153)
    End Sub
    ''' <summary>
    ''' Counts the rows that have an account code into SumNum and adds their column 9, converted by
    ''' their rate, into Total, rounded to Users_Digits; each row also gets its 1-based number in
    ''' its header. A row with a zero or missing rate first takes the user's default currency and
    ''' rate. With Users_Check(33) the net is multiplied by the rate, otherwise divided: 210 at rate
    ''' 3.75 gives 787.5 or 56.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim I As Integer
        Dim USP As Double = 0
        SumNum.Text = 0 : Total.Text = 0
        ' An empty grid leaves both totals at 0.
        If DG.RowCount <= 0 Then Exit Sub
        With Me.DG
            For I = 0 To .RowCount - 1
                If .Item(0 + 1, I).Value <> "" Then
                    USP = Val(.Item(11, I).Value)
                    If USP = 0 Then
                        USP = Users_SolM1
                        .Item(10, I).Value = Users_Money1
                        .Item(11, I).Value = Users_SolM1
                        .Item(15, I).Value = Users_RmzMoney1
                    End If
                    If Users_Check(33) Then
                        Total.Text = Val(Total.Text) + (Val(.Item(9, I).Value) * USP)
                    Else
                        Total.Text = Val(Total.Text) + (Val(.Item(9, I).Value) / USP)
                    End If
                    SumNum.Text = Val(SumNum.Text) + 1
                End If
                .Rows(I).HeaderCell.Value = (I + 1).ToString()
            Next
            Total.Text = Math.Round(Val(Total.Text), Users_Digits)
        End With
    End Sub
    ''' <summary>
    ''' Prints only the saved rows. It builds a Where clause from the Stock_L numbers in column 16,
    ''' for example " Where Number = 12 OR Number = 15", loads those records and hands them to
    ''' ClassReportE.Print_Crystal as report 169 for purchase invoices and returns, 170 for expenses
    ''' and 171 otherwise. Rows never saved hold 0 there and are left out; with none, nothing
    ''' prints. The shared gStr is overwritten.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim I As Integer
        gStr = ""
        With Me.DG
            For I = 0 To .RowCount - 1
                If Val(.Item(16, I).Value) <> 0 Then
                    If gStr = "" Then
                        gStr = " Where Number = " & Val(.Item(16, I).Value)
                    Else
                        gStr = gStr + " OR Number = " & Val(.Item(16, I).Value)
                    End If
                End If
            Next
            If gStr = "" Then Exit Sub
            Read_To_DataSet("SELECT * FROM Stock_L" & gStr, "Stock_L", DS)
            If SNoInv = "Purchase Invoice" Or SNoInv = "Purchase Return" Then
                ClassReportE.Print_Crystal(DS, 169, True)
                DS.Clear()
            ElseIf SNoInv = "Expenses Invoice" Then
                ClassReportE.Print_Crystal(DS, 170, True)
                DS.Clear()
            Else
                ClassReportE.Print_Crystal(DS, 171, True)
                DS.Clear()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Starts a new batch. When CmdSave is enabled and Users_Check(0) is set, LMessage(18) offers
    ''' Yes, No or Cancel, with the answer held in the shared T_NumRec. Cancel keeps the current
    ''' batch, Yes saves first and a failed save (Ok False) also keeps it, and No discards it.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then Call S_Save()
        End If
        If Ok Then
            New_Edit(13) = True
            NumRec = 0
            Call Fill_Card()
            DG.Focus()
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' F10 also reaches this through FrmSME7_KeyDown.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub
    ''' <summary>
    ''' Closes the form, first offering to save through LMessage(17) when CmdSave is enabled and
    ''' Users_Check(3) is set; Cancel keeps the form open, and so does a save that leaves Ok False.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) Then
            I = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If I = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If I = MsgBoxResult.Yes Then Call S_Save()
                Me.Cursor = Cursors.Default
                If Ok Then Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' F10 and F9 act as the Save and New buttons only while those are enabled, and F12 acts as
    ''' Exit; the button is focused and sent Enter, so its Click handler runs.
    ''' </summary>
    Private Sub FrmSME7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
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
    ''' tNoInv must be set before the form loads, since everything here reads SNoInv; Fill_Card
    ''' builds the grid before Auto_Size resizes it.
    ''' </summary>
    Private Sub FrmSME7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SNoInv = tNoInv
        SDate.Value = Now.Date
        Call Fill_Card()
        Call Auto_Size()
    End Sub
    ''' <summary>
    ''' Resolves the header account from an exact code, accepting only accounts whose NoName is
    ''' False, written as the text 'False' for SQL Server and as a bare False otherwise. A miss or
    ''' an empty code clears E_Name and E_NumCode. Setting E_Name fires E_Name_TextChanged, which
    ''' then does nothing because E_Code is filled.
    ''' </summary>
    Private Sub E_Code_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles E_Code.TextChanged
        On Error Resume Next
        If E_Code.Text <> "" Then  'Code
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = @P0 And [NoName] = 'False'", "ACC_A", DS, E_Code.Text)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = @P0 And [NoName] = False", "ACC_A", DS, E_Code.Text)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                E_Name.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                E_NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
            Else
                E_Name.Text = "" : E_NumCode = 0
            End If
            DS.Clear()
        Else
            E_Name.Text = "" : E_NumCode = 0
        End If
    End Sub
    ''' <summary>
    ''' Resolves the header account from an exact name, but only while E_Code is empty. On a hit it
    ''' sets E_Code, whose own handler looks the account up again by code and rewrites E_Name.
    ''' </summary>
    Private Sub E_Name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles E_Name.TextChanged
        On Error Resume Next
        If E_Name.Text <> "" And E_Code.Text = "" Then  'Name
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = @P0 And [NoName] = 'False'", "ACC_A", DS, E_Name.Text)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = @P0 And [NoName] = False", "ACC_A", DS, E_Name.Text)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                E_NumCode = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                E_Code.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                E_NumCode = 0
            End If
            DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Enter moves to the next control. F4 opens the account picker seeded through tCode and tName,
    ''' and on OK (1) or Yes (6) copies column 1 of the picker's current row into E_Code, which
    ''' starts the lookup.
    ''' </summary>
    Private Sub E_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles E_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim X As New FrmALE1
            tCode = E_Code.Text
            tName = E_Name.Text
            I = X.ShowDialog(Me)
            If I = 1 Or I = 6 Then E_Code.Text = X.DG.Item(1, X.DG.CurrentRow.Index).Value
            X.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Same keys and picker as E_Code_KeyDown; the chosen code also goes into E_Code, which then
    ''' rewrites E_Name.
    ''' </summary>
    Private Sub E_Name_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles E_Name.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim X As New FrmALE1
            tCode = E_Code.Text
            tName = E_Name.Text
            I = X.ShowDialog(Me)
            If I = 1 Or I = 6 Then E_Code.Text = X.DG.Item(1, X.DG.CurrentRow.Index).Value
            X.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Keys for the Text1 overlay: Enter (13) commits to LastCol/LastRow and moves on, Escape (27)
    ''' closes it without writing, and Up (38) and Down (40) commit and then move the grid cursor.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case 13
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' When CCell returns -1 for the current column, the cursor goes to the next row at
                ' column CCell(DG, -1), and an empty date there is copied from the row just left,
                ' held in gStr in between; otherwise it moves to the column CCell returned in the
                ' same row.
                I = CCell(DG, DG.CurrentCell.ColumnIndex)
                If I = -1 Then
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(I)
                End If
            Case 27
                bDoNotEdit = False
                Me.Text1.Visible = False
                DG.Focus()
            Case 38
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case 40
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Enter and Escape work as in Text1_KeyDown; arrow keys are left to the combo.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case 13
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                I = CCell(DG, DG.CurrentCell.ColumnIndex)
                If I = -1 Then
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(I)
                End If
            Case 27
                bDoNotEdit = False
                Me.ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Enter and Escape work as in Text1_KeyDown for the date picker; arrow keys stay with the
    ''' picker.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case 13
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                I = CCell(DG, DG.CurrentCell.ColumnIndex)
                If I = -1 Then
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(I)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Me.TDate.Visible = False
                DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Grid commands, active only while the grid has rows. F2 edits the current value, and F3
    ''' copies the cell above into the current cell from the second row on. F4 opens the picker or
    ''' list for columns 0, 1, 2, 4, 5, 10 and 13, and Enter moves on as the overlay editors do.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With Me.DG
            If .RowCount > 0 Then
                If e.KeyCode = Keys.F2 Then
                    bF2Edit = True
                    Call pEditGrid(Chr(e.KeyCode), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                    bF2Edit = False
                ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then
                    .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index - 1).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 0 Then
                    Call Activation_Item(3)
                    If .Item(0, .CurrentRow.Index).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = .Item(0, .CurrentRow.Index).Value
                    End If
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 1 Then
                    ' The 0 passed as Row is not used; Activation_FrmAL1 fills from the current
                    ' row.
                    Call Activation_FrmAL1(.Item(1, .CurrentRow.Index).Value, "", 0)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 2 Then
                    Call Activation_FrmAL1("", .Item(2, .CurrentRow.Index).Value, 0)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 4 Then
                    Read_Text_Where(ACombo1, "Stock_L", "Customer", " Where NoInvE = '" & SNoInv & "'")
                    Call Activation_Item(1)
                    ACombo1.Text = .Item(4, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 5 Then
                    Read_Text_Where(ACombo1, "Stock_L", "SalesMan", " Where NoInvE = '" & SNoInv & "'")
                    Call Activation_Item(1)
                    ACombo1.Text = .Item(5, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 10 Then
                    Read_SMoney(ACombo1)
                    Call Activation_Item(1)
                    ACombo1.Text = .Item(10, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 13 Then
                    Read_MOfPay(ACombo1)
                    Call Activation_Item(1)
                    ACombo1.Text = .Item(13, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.Enter Then
                    ' SuppressKeyPress stops the grid's own Enter move and the KeyPress that would
                    ' otherwise reach pEditGrid.
                    e.SuppressKeyPress = True
                    I = CCell(DG, DG.CurrentCell.ColumnIndex)
                    If I = -1 Then
                        gStr = DG.Item(0, DG.CurrentRow.Index).Value
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then DG.Item(0, DG.CurrentRow.Index).Value = gStr
                    Else
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(I)
                    End If
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' A double-click opens the same editor or picker as F4 for the current cell, and toggles
    ''' column 14.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        With Me.DG
            If .CurrentCell.ColumnIndex = 0 Then
                Call Activation_Item(3)
                If .Item(0, .CurrentRow.Index).Value = "" Then
                    TDate.Value = SDate.Value
                Else
                    TDate.Value = .Item(0, .CurrentRow.Index).Value
                End If
            ElseIf .CurrentCell.ColumnIndex = 1 Then
                Call Activation_FrmAL1(.Item(1, .CurrentRow.Index).Value, "", 0)
            ElseIf .CurrentCell.ColumnIndex = 2 Then
                Call Activation_FrmAL1("", .Item(2, .CurrentRow.Index).Value, 0)
            ElseIf .CurrentCell.ColumnIndex = 4 Then
                Read_Text_Where(ACombo1, "Stock_L", "Customer", " Where NoInvE = '" & SNoInv & "'")
                Call Activation_Item(1)
                ACombo1.Text = .Item(4, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 5 Then
                Read_Text_Where(ACombo1, "Stock_L", "SalesMan", " Where NoInvE = '" & SNoInv & "'")
                Call Activation_Item(1)
                ACombo1.Text = .Item(5, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 10 Then
                Read_SMoney(ACombo1)
                Call Activation_Item(1)
                ACombo1.Text = .Item(10, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 13 Then
                Read_MOfPay(ACombo1)
                Call Activation_Item(1)
                ACombo1.Text = .Item(13, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 14 Then
                If .Item(14, .CurrentRow.Index).Value Then
                    .Item(14, .CurrentRow.Index).Value = False
                Else
                    .Item(14, .CurrentRow.Index).Value = True
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Clicking while an editor is open commits it to the cell it was opened on, not to the cell
    ''' clicked.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then Call PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' Typed characters reach pEditGrid with bF2Edit False, so they start a new value in the
    ''' current cell.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        With Me.DG
            Call pEditGrid(e.KeyChar, .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
        End With
    End Sub
    ''' <summary>
    ''' Sets the grid-wide row colours on every formatting event: light blue rows alternating with
    ''' white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' A right-click on a row with an account code shows PopMnu, then looks up that code's ACC_A
    ''' Number into the shared T_NumRec and puts the code into tCode. The lookup uses the command
    ''' and reader objects of whichever provider DatabaseType names. Show returns at once, so the
    ''' lookup runs while the menu is open.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.Item(0 + 1, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & DG.Item(1, DG.CurrentRow.Index).Value & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then T_NumRec = GDR("Number")
                Call GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & DG.Item(1, DG.CurrentRow.Index).Value & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR("Number")
                Call AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & DG.Item(1, DG.CurrentRow.Index).Value & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then T_NumRec = MyDR("Number")
                MyDR.Close()
            End If
            tCode = DG.Item(1, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Shared KeyPress handler for Text1, ACombo1, E_Code and E_Name: a typed single quote is
    ''' discarded before it reaches the box.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress, E_Code.KeyPress, E_Name.KeyPress
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmANE1 after clearing the shared tCodeR, Is_Save(0) and GSearch(0) and setting
    ''' New_Edit(0) from Users_CheckL(2); it opens modeless when Users_Check(10) is set and modal
    ''' otherwise.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim X As New FrmANE1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) Then
            X.Show(Me)
        Else
            X.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmAAE2, modeless or modal under the same Users_Check(10) rule as EditAC_Click.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim X As New FrmAAE2
        If Users_Check(10) Then
            X.Show(Me)
        Else
            X.ShowDialog(Me)
        End If
    End Sub
End Class
