' Lays out a voucher-entry form against the main window, fills its grid from the ACC_E rows of the
' current voucher, and runs in-place cell editing. Auto_Size calls Get_Fields first, so the
' caption and width lists are loaded before Ref reads headers and DG_Size reads widths.
' Activation_Item places one floating editor (Text1, ACombo1 or TDate) over the current cell and
' sets bDoNotEdit, LastRow and LastCol. PSetCellValue later writes that editor's value back,
' sending lookup columns through Check_Wafa, which queries ACC_A, ACC_Y, Stock_F or ACC_B and then
' recalculates totals or opens a picker. Every query goes through the shared DS dataset, which is
' cleared after use.
Partial Public Class FrmQNE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Measures the grid width and form height, resizes the form, and then moves controls by the
    ''' growth. For example, if DG grows from 800 to 1200 wide, C is 400: right-edge controls move
    ''' 400 right, middle labels move 200, and bottom controls and buttons move down by D. Because
    ''' of On Error Resume Next, a failing line is skipped and layout continues.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Dim C As Integer, D As Integer
        Call Get_Fields()
        Top = 20 : Left = 20
        C = DG.Width
        D = Height
        ' The form takes the main window's tool strip width and height, less a 40-pixel margin.
        Width = FrmMain.ToolStrip1.Width - 40 : Height = FrmMain.Height - 40
        ' After the resize, C and D change from old sizes into width and height deltas.
        DG.Width = Width - 40 : C = DG.Width - C : D = Height - D
        GroupBox1.Width = Width - 40 : Label6.Left = Label6.Left + C
        ' C / 2 is a Double, so these controls move half as far as the right-edge ones. An odd C
        ' gives a .5 that is rounded when assigned to Left.
        SDate.Left = SDate.Left + C : Audit.Left = Audit.Left + C : SP.Left = SP.Left + C : Label2.Left = Label2.Left + C / 2
        SNumRec.Left = SNumRec.Left + C / 2 : Label4.Left = Label4.Left + C / 2 : RMoney.Left = RMoney.Left + C / 2
        SolM.Left = SolM.Left + C / 2 : Balance.Left = Balance.Left + C : DG.Height = DG.Height + D
        CmdXls.Top = CmdXls.Top + D : CmdXls1.Top = CmdXls1.Top + D : CmdFields.Top = CmdFields.Top + D : CmdFind.Top = CmdFind.Top + D : CmdDel.Top = CmdDel.Top + D
        CmdPast.Top = CmdPast.Top + D : CmdCut.Top = CmdCut.Top + D : CmdCopy.Top = CmdCopy.Top + D : CmdInsert.Top = CmdInsert.Top + D : CmdXls.Left = CmdXls.Left + C
        CmdXls1.Left = CmdXls1.Left + C : CmdFind.Left = CmdFind.Left + C : CmdDel.Left = CmdDel.Left + C : CmdPast.Left = CmdPast.Left + C : CmdCut.Left = CmdCut.Left + C
        CmdCopy.Left = CmdCopy.Left + C : CmdInsert.Left = CmdInsert.Left + C : CmdFields.Left = CmdFields.Left + C : Maden.Top = Maden.Top + D : Daen.Top = Daen.Top + D
        Betwen.Top = Betwen.Top + D : GroupBox3.Top = GroupBox3.Top + D : GroupBox3.Width = Width - 40 : Note.Width = Note.Width + C : CmdPrint.Top = CmdPrint.Top + D
        CmdNew.Top = CmdNew.Top + D : CmdSave.Top = CmdSave.Top + D : CmdMaster.Top = CmdMaster.Top + D : CmdExit.Top = CmdExit.Top + D : CmdPrint.Left = CmdPrint.Left + C
        CmdNew.Left = CmdNew.Left + C : CmdSave.Left = CmdSave.Left + C : CmdMaster.Left = CmdMaster.Left + C
    End Sub
    ''' <summary>
    ''' Applies the column widths in Width_List through CCel_Size. It then hides permission-gated
    ''' columns for each Users_Check flag that is False. Column 7 is always hidden; Ref writes only
    ''' an "Invoices" marker there.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            CCel_Size(DG, Width_List)
            If Users_Check(13) = False Then .Columns(5).Visible = 0
            If Users_Check(13) = False Then .Columns(6).Visible = 0
            If Users_Check(14) = False Then .Columns(8).Visible = 0
            If Users_Check(30) = False Then .Columns(12).Visible = 0
            If Users_Check(30) = False Then .Columns(13).Visible = 0
            If Users_Check(31) = False Then .Columns(14).Visible = 0
            .Columns(7).Visible = False
        End With
    End Sub
    ''' <summary>
    ''' Clears all four lists first, so repeated calls through Auto_Size do not append duplicate
    ''' entries. Read_Records then fills them, taking an empty string and 108 as given.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Dim D As String
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        D = ""
        Call Read_Records(D, Field_List, Caption1_List, Caption2_List, Width_List, 108)
    End Sub
    ''' <summary>
    ''' Rebuilds the grid for voucher NumRec. Headers 0 to 14 come from Caption2_List, so Get_Fields
    ''' must have run; a missing caption is skipped by Resume Next. From the header loop on, errors
    ''' jump to Ref_Err.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim Lrow As Integer, X As Integer, Y As Integer, H As Integer
        ' Starts at -1 so the first increment gives 0. Lrow indexes both the grid row and the
        ' DataTable row, and H only counts iterations.
        Lrow = -1
        With DG
            For X = 0 To 14
                .Columns(X).HeaderText = Caption2_List.Items.Item(X)
            Next
            On Error GoTo Ref_Err
            ' The row count is taken once at loop start, and row 0 is removed that many times,
            ' which empties the grid whatever its size.
            For Y = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next : DG_Size()
            ' ---------Read ACC_E Table....
            Call Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumRec & " Order By [Num]", "ACC_E", DS)
            For H = 1 To DS.Tables("ACC_E").Rows.Count
                .RowCount = .RowCount + 1
                Lrow = Lrow + 1
                .Rows(Lrow).HeaderCell.Value = (Lrow + 1).ToString
                .Item(0, Lrow).Value = DS.Tables("ACC_E").Rows(Lrow)("Daen").ToString
                .Item(1, Lrow).Value = DS.Tables("ACC_E").Rows(Lrow)("Maden").ToString
                .Item(2, Lrow).Value = DS.Tables("ACC_E").Rows(Lrow)("Code").ToString
                .Item(3, Lrow).Value = DS.Tables("ACC_E").Rows(Lrow)("Name").ToString
                .Item(4, Lrow).Value = DS.Tables("ACC_E").Rows(Lrow)("Note").ToString
                ' A line in the voucher's own currency (SMoney) shows blank currency and rate
                ' cells. Only foreign-currency lines show them, the same rule Check_Wafa applies
                ' when an account is picked.
                If DS.Tables("ACC_E").Rows(Lrow)("Money").ToString <> SMoney.Text Then
                    .Item(5, Lrow).Value = DS.Tables("ACC_E").Rows(Lrow)("Money").ToString
                    .Item(6, Lrow).Value = DS.Tables("ACC_E").Rows(Lrow)("SolM").ToString
                Else
                    .Item(5, Lrow).Value = "" : .Item(6, Lrow).Value = ""
                End If
                ' Any NumDoc whose Val is non-zero sets the hidden marker column. The raw NumDoc
                ' still goes to column 11.
                If Val(DS.Tables("ACC_E").Rows(Lrow)("NumDoc").ToString) <> 0 Then
                    .Item(7, Lrow).Value = "Invoices"
                Else
                    .Item(7, Lrow).Value = ""
                End If
                .Item(8, Lrow).Value = DS.Tables("ACC_E").Rows(Lrow)("SNumDoc").ToString
                .Item(9, Lrow).Value = DS.Tables("ACC_E").Rows(Lrow)("RMoney").ToString
                .Item(10, Lrow).Value = DS.Tables("ACC_E").Rows(Lrow)("NumInv").ToString
                .Item(11, Lrow).Value = DS.Tables("ACC_E").Rows(Lrow)("NumDoc").ToString
                .Item(12, Lrow).Value = DS.Tables("ACC_E").Rows(Lrow)("CCode").ToString
                .Item(13, Lrow).Value = DS.Tables("ACC_E").Rows(Lrow)("Customer").ToString
                ' Column 14 is filled only when the line's date differs from the header date
                ' SDate; otherwise it stays blank. It uses the same dd/MM/yyyy format as
                ' PSetCellValue.
                If CDate(DS.Tables("ACC_E").Rows(Lrow)("Date").ToString) <> SDate.Value Then .Item(14, Lrow).Value = Format(CDate(DS.Tables("ACC_E").Rows(Lrow)("Date").ToString), "dd/MM/yyyy")
            Next
            ' Appends 50 empty rows after the loaded lines for new entries.
            .RowCount = .RowCount + 50
            DS.Clear()
        End With
        Exit Sub
' The DS.Clear here runs only when an error jumps out of the loop. Rows filled before the error
' stay in the grid.
Ref_Err:
        DS.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
    ''' <summary>
    ''' Routes an edited value by column. Code and name columns match with LIKE '%text%', and only
    ''' exactly one match is accepted; zero or several matches open a picker with the text in the
    ''' code or name slot. Typing "12" when accounts 12 and 112 exist opens the picker. A match
    ''' flagged NoName is refused with a message and leaves the row unchanged.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Col = 2 And TextValue <> "" Then
                ' Doubling single quotes keeps text such as a'b inside the SQL string literal.
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) = True Then
                        MsgBox("The account you entered is unacceptable, because it is a main account", 48 + 0, STitle)
                    Else
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        ' Only an account in a currency other than the voucher's fills
                        ' currency, rate and RMoney from ACC_Y; any other clears them.
                        If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                            ' ACC_Y is loaded into the same DS while the ACC_A row is still held
                            ' there, so both tables coexist until DS.Clear.
                            Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0)("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                .Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                .Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                            End If
                        Else
                            .Item(5, Row).Value = "" : .Item(6, Row).Value = "" : .Item(9, Row).Value = ""
                        End If
                        ' Totals are recalculated after the account and currency cells change, so
                        ' Betwen reflects the new line.
                        Call SumNumbers(False)
                    End If
                Else
                    ' DS is emptied before the picker is opened, and cleared again afterwards on
                    ' every path.
                    DS.Clear()
                    Call Activation_FrmAL1(TextValue, "", Row)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" Then
                ' Works the same as the code column, except the search runs on Name and the text
                ' is passed as the picker's name argument.
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) = True Then
                        MsgBox("The account you entered is unacceptable, because it is a main account", 48 + 0, STitle)
                    Else
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                            Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0)("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                .Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                .Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                            End If
                        Else
                            .Item(5, Row).Value = "" : .Item(6, Row).Value = "" : .Item(9, Row).Value = ""
                        End If
                        Call SumNumbers(False)
                    End If
                Else
                    DS.Clear()
                    Call Activation_FrmAL1("", TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 5 And TextValue <> "" Then
                ' Currency uses an exact match, not LIKE. An unknown currency writes nothing, so
                ' the typed text is dropped and the cell keeps its earlier value.
                Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                    .Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                    Call SumNumbers(False)
                End If
                DS.Clear()
            ElseIf Col = 8 And TextValue <> "" Then
                ' A single invoice match fills column 8 with NumInv and column 11 with the
                ' invoice's Number. Column 11 is the slot Ref fills from NumDoc.
                Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count = 1 Then
                    .Item(8, Row).Value = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
                    .Item(11, Row).Value = DS.Tables("Stock_F").Rows(0)("Number").ToString
                Else
                    DS.Clear()
                    Call Activation_FrmSL1(TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 12 And TextValue <> "" Then
                ' Customers come from ACC_B and follow the account rules, but they carry no
                ' currency fields.
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_B").Rows(0)("NoName").ToString) = True Then
                        MsgBox("The customer you entered is unacceptable, because it is a main customer", 48 + 0, STitle)
                    Else
                        .Item(12, Row).Value = DS.Tables("ACC_B").Rows(0)("Code").ToString
                        .Item(13, Row).Value = DS.Tables("ACC_B").Rows(0)("Name").ToString
                    End If
                Else
                    DS.Clear()
                    Call Activation_FrmAL5(TextValue, "", Row)
                End If
                DS.Clear()
            ElseIf Col = 13 And TextValue <> "" Then
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_B").Rows(0)("NoName").ToString) = True Then
                        MsgBox("The customer you entered is unacceptable, because it is a main customer", 48 + 0, STitle)
                    Else
                        .Item(12, Row).Value = DS.Tables("ACC_B").Rows(0)("Code").ToString
                        .Item(13, Row).Value = DS.Tables("ACC_B").Rows(0)("Name").ToString
                    End If
                Else
                    DS.Clear()
                    Call Activation_FrmAL5("", TextValue, Row)
                End If
                DS.Clear()
            Else
                ' Other columns, and any column with empty text, take the raw text, so clearing a
                ' code cell writes "" without a lookup.
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits whichever editor is visible, checked in the order Text1, TDate, ACombo1, and then
    ''' hides it. bDoNotEdit is reset at the end even if no editor was visible.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col < 2 Then
                    ' Columns 0 and 1 are both zeroed first, so the line keeps only the side just
                    ' typed.
                    .Item(0, Row).Value = 0 : .Item(1, Row).Value = 0
                    ' "=" fills the balancing amount from Betwen after a fresh sum. With Betwen
                    ' 150, a header SolM of 1 and a row rate of 3.75, flag 33 gives 150*1/3.75 =
                    ' 40; otherwise it gives 562.5. In the voucher's own currency the result is
                    ' just 150, rounded to Users_Digits.
                    If Text1.Text = "=" Then
                        Call SumNumbers(False)
                        ' Or evaluates every operand. An empty cell value (Nothing) compares equal
                        ' to "" in this comparison, so a row with no currency or no account takes
                        ' the plain-Betwen branch.
                        If .Item(5, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(5, Row).Value = SMoney.Text Then
                            Text1.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                        Else
                            If Users_Check(33) = True Then
                                Text1.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(6, Row).Value), Users_Digits)
                            Else
                                Text1.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) * Val(.Item(6, Row).Value), Users_Digits)
                            End If
                        End If
                    End If
                    .Item(Col, Row).Value = Val(Text1.Text) : Call SumNumbers(False)
                ElseIf Col = 6 Then
                    ' A rate is accepted only on a line that has a currency and only when it is
                    ' non-zero; any other input is dropped.
                    If .Item(5, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text) : Call SumNumbers(False)
                    End If
                Else
                    Call Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Call Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' Releases the guard set by Activation_Item, so grid editing can resume.
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' A picks the editor: 1 for the combo, 2 for the text box, 3 for the date picker. Any other
    ''' value only sets the guard and LastRow/LastCol. The editor is placed at the cell's display
    ''' rectangle offset by the grid's position, takes the cell's colours and gets focus.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex : LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then                       ' ComboBox Column
            With DG.CurrentCell
                Dim ActiveCellRectangle As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Only columns 5 and 7 set a combo limit; any other column keeps whatever
                ' MaxLength was last set.
                If LastCol = 5 Then ACombo1.MaxLength = 25
                If LastCol = 7 Then ACombo1.MaxLength = 15
                ACombo1.Size = DG.CurrentCell.Size : ACombo1.Left = ActiveCellRectangle.Left + DG.Left : ACombo1.Top = ActiveCellRectangle.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor : ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor : ACombo1.Visible = True : ACombo1.Focus()
            End With
        ElseIf A = 2 Then                 ' TextBox Column
            With DG.CurrentCell
                Dim ActiveCellRectangle1 As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Per-column text limits. The default of 12 covers the amount and rate columns,
                ' which are not listed here.
                If LastCol = 4 Then
                    Text1.MaxLength = 255
                ElseIf LastCol = 2 Then
                    Text1.MaxLength = 9
                ElseIf LastCol = 3 Then
                    Text1.MaxLength = 50
                ElseIf LastCol = 8 Then
                    Text1.MaxLength = 15
                ElseIf LastCol = 12 Then
                    Text1.MaxLength = 20
                ElseIf LastCol = 13 Then
                    Text1.MaxLength = 255
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG.CurrentCell.Size : Text1.Left = ActiveCellRectangle1.Left + DG.Left : Text1.Top = ActiveCellRectangle1.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor : Text1.ForeColor = DG.CurrentCell.Style.ForeColor : Text1.Visible = True : Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG.CurrentCell
                Dim ActiveCellRectangle1 As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                TDate.Size = DG.CurrentCell.Size : TDate.Left = ActiveCellRectangle1.Left + DG.Left
                TDate.Top = ActiveCellRectangle1.Top + DG.Top
                TDate.BackColor = DG.CurrentCell.Style.BackColor : TDate.ForeColor = DG.CurrentCell.Style.ForeColor : TDate.Visible = True : TDate.Focus()
            End With
        End If
    End Sub
End Class
