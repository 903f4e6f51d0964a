' Supports an accounting-voucher form by resizing it, filling its entry grid `DG` from the `ACC_E`
' lines of voucher `NumRec`, and running a floating-editor cycle over grid cells. `Auto_Size` and
' `Ref` depend on `Get_Fields` having filled the field, width and caption lists. `Activation_Item`
' lays `ACombo1`, `Text1` or `TDate` over the current cell, records `LastRow`/`LastCol` and sets
' `bDoNotEdit`. `PSetCellValue` then commits whichever editor is visible, hides it and clears
' `bDoNotEdit`. Validation in `Check_Wafa` looks entries up in `ACC_A`, `ACC_B`, `ACC_Y` or
' `Stock_F` through the shared dataset `DS`, which each branch clears after use.
Imports MySql.Data.MySqlClient
Imports Microsoft.Win32

Partial Public Class FrmQNA2
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        ' Any failing statement is skipped, so a missing control or list entry leaves the rest of
        ' the layout running.
        On Error Resume Next
        Dim Top2 As Integer
        ' The lists are reloaded before anything is measured, so later column sizing and captions
        ' use fresh entries.
        Call Get_Fields()

        Top = 20 : Left = 20
        ' The old grid width and form height are kept so every control can be shifted by the
        ' change rather than placed absolutely. A second call at the same parent size therefore
        ' gives deltas of zero and moves nothing.
        Dim SJ As Integer = DG.Width
        Top2 = Height

        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        DG.Width = Me.Width - 40
        ' Example: grid 700 wide, form set to 1000 gives a grid of 960, so SJ is 260.
        SJ = DG.Width - SJ
        Top2 = Height - Top2

        ' Controls on this band move by the full width change, so they keep their distance from
        ' the right edge.
        GroupBox1.Width = Width - 40 : Label1.Left = Label1.Left + SJ : NumB.Left = NumB.Left + SJ
        Label5.Left = Label5.Left + SJ : SMoney.Left = SMoney.Left + SJ
        Label3.Left = Label3.Left + SJ : CodeD.Left = CodeD.Left + SJ : NameD.Left = NameD.Left + SJ

        ' These middle controls move by half the change, so they stay roughly centred. SJ / 2 is a
        ' Double and the Integer sum is rounded to even, so SJ 101 on Left 300 gives 350.5, which
        ' becomes 350.
        Label2.Left = Label2.Left + SJ / 2 : SNumRec.Left = SNumRec.Left + SJ / 2 : Label4.Left = Label4.Left + SJ / 2
        RMoney.Left = RMoney.Left + SJ / 2 : SolM.Left = SolM.Left + SJ / 2

        ' The grid absorbs all the extra height, and every control below it drops by the same
        ' Top2.
        DG.Height = DG.Height + Top2
        CmdXls.Top = CmdXls.Top + Top2 : CmdXls1.Top = CmdXls1.Top + Top2 : CmdFields.Top = CmdFields.Top + Top2 : CmdFind.Top = CmdFind.Top + Top2

        CmdDel.Top = CmdDel.Top + Top2
        CmdPast.Top = CmdPast.Top + Top2 : CmdCut.Top = CmdCut.Top + Top2 : CmdCopy.Top = CmdCopy.Top + Top2
        CmdInsert.Top = CmdInsert.Top + Top2

        CmdXls.Left = CmdXls.Left + SJ : CmdXls1.Left = CmdXls1.Left + SJ : CmdFind.Left = CmdFind.Left + SJ : CmdDel.Left = CmdDel.Left + SJ
        CmdPast.Left = CmdPast.Left + SJ : CmdCut.Left = CmdCut.Left + SJ : CmdCopy.Left = CmdCopy.Left + SJ : CmdInsert.Left = CmdInsert.Left + SJ
        CmdFields.Left = CmdFields.Left + SJ

        Maden.Top = Maden.Top + Top2 : Daen.Top = Daen.Top + Top2 : Betwen.Top = Betwen.Top + Top2
        GroupBox3.Top = GroupBox3.Top + Top2 : GroupBox3.Width = Width - 40 : Label24.Left = Label24.Left + SJ
        Note.Width = Note.Width + SJ
        CmdPrint.Top = CmdPrint.Top + Top2 : CmdNew.Top = CmdNew.Top + Top2 : CmdSave.Top = CmdSave.Top + Top2
        CmdMaster.Top = CmdMaster.Top + Top2 : CmdExit.Top = CmdExit.Top + Top2

        CmdPrint.Left = CmdPrint.Left + SJ : CmdNew.Left = CmdNew.Left + SJ : CmdSave.Left = CmdSave.Left + SJ
        CmdMaster.Left = CmdMaster.Left + SJ

    End Sub
    Private Sub DG_Size()

        On Error Resume Next
        With DG
            ' Column widths come from Width_List, which `Get_Fields` fills.
            Call CCel_Size(DG, Width_List)
            'Column  Size 
            If Users_Check(13) = False Then .Columns(5).Visible = False
            If Users_Check(13) = False Then .Columns(6).Visible = False
            If Users_Check(14) = False Then .Columns(8).Visible = False
            If Users_Check(30) = False Then .Columns(12).Visible = False
            If Users_Check(30) = False Then .Columns(13).Visible = False
            If Users_Check(31) = False Then .Columns(14).Visible = False
            .Columns(7).Visible = False
        End With
    End Sub
    Private Sub Get_Fields()
        On Error Resume Next
        ' All four lists are cleared first, so they hold only what `Read_Records` adds. `Ref`
        ' reads Caption2_List items 0 to 14 as the headers of the grid's 15 columns.
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Dim STRSQL As String = ""
        Call Read_Records(STRSQL, Field_List, Caption1_List, Caption2_List, Width_List, 8)
    End Sub
    Private Sub Ref()
        On Error Resume Next
        ' R starts at -1 and is incremented before use, so it equals the zero-based index of both
        ' the new grid row and the DS row read.
        Dim R As Integer = -1
        Dim J As Integer
        Dim I As Integer

        With DG
            ' Errors here are still skipped by Resume Next, so a short caption list leaves later
            ' headers as they were.
            For J = 0 To 14
                .Columns(J).HeaderText = Caption2_List.Items(J)
            Next J
            ' From here any error jumps to Ref_Err, which clears DS and shows the error text.
            On Error GoTo Ref_Err

            ' Removing index 0 RowCount times empties the grid, because the count is fixed when
            ' the loop starts.
            For I = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next I
            Call DG_Size()
            ' Lines of the voucher come back in [Num] order, so grid row order follows that
            ' column.
            Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumRec & " Order By [Num]", "ACC_E", DS)

            For I = 1 To DS.Tables("ACC_E").Rows.Count
                .RowCount = .RowCount + 1 : R += 1

                .Rows.Item(R).HeaderCell.Value = (R + 1).ToString
                .Item(0, R).Value = DS.Tables("ACC_E").Rows(R)("Daen").ToString
                .Item(1, R).Value = DS.Tables("ACC_E").Rows(R)("Maden").ToString
                .Item(2, R).Value = DS.Tables("ACC_E").Rows(R)("Code").ToString
                .Item(3, R).Value = DS.Tables("ACC_E").Rows(R)("Name").ToString
                .Item(4, R).Value = DS.Tables("ACC_E").Rows(R)("Note").ToString
                ' Currency and rate appear only when a line's currency differs from the voucher's
                ' SMoney. A same-currency line shows blanks, matching what `Check_Wafa` writes.
                If DS.Tables("ACC_E").Rows(R)("Money").ToString <> SMoney.Text Then
                    .Item(5, R).Value = DS.Tables("ACC_E").Rows(R)("Money").ToString
                    .Item(6, R).Value = DS.Tables("ACC_E").Rows(R)("SolM").ToString
                Else
                    .Item(5, R).Value = "" : .Item(6, R).Value = ""
                End If
                ' Column 7 gets a fixed label only when NumDoc is non-zero, while column 11 still
                ' shows the raw NumDoc.
                If Val(DS.Tables("ACC_E").Rows(R)("NumDoc").ToString) <> 0 Then
                    .Item(7, R).Value = "فواتير مواد"
                Else
                    .Item(7, R).Value = ""
                End If
                .Item(8, R).Value = DS.Tables("ACC_E").Rows(R)("SNumDoc").ToString
                .Item(9, R).Value = DS.Tables("ACC_E").Rows(R)("RMoney").ToString

                .Item(10, R).Value = DS.Tables("ACC_E").Rows(R)("NumInv").ToString
                .Item(11, R).Value = DS.Tables("ACC_E").Rows(R)("NumDoc").ToString

                .Item(12, R).Value = DS.Tables("ACC_E").Rows(R)("CCode").ToString
                .Item(13, R).Value = DS.Tables("ACC_E").Rows(R)("Customer").ToString
                ' A date is shown only when it differs from the voucher date SDate, so lines on
                ' the voucher date keep a blank column 14.
                If CDate(DS.Tables("ACC_E").Rows(R)("Date").ToString) <> SDate.Value Then
                    .Item(14, R).Value = Format(CDate(DS.Tables("ACC_E").Rows(R)("Date").ToString), "yyyy/MM/dd")
                End If
            Next I
            ' Fifty empty rows are added after the loaded lines so the user can type new lines
            ' straight away.
            .RowCount = .RowCount + 50
            ' DS is shared with `Check_Wafa` and other lookups, so it is emptied once the rows are
            ' copied.
            DS.Clear()
        End With
        Exit Sub
Ref_Err:
        DS.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
    ''' <summary>
    ''' Handles the value typed into a cell by column: 2 and 3 are account code and name, 5 is
    ''' currency, 8 is invoice number, and 12 and 13 are customer code and name. Any other column,
    ''' or an empty value in any column, is stored as typed.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Col = 2 And TextValue <> "" Then
                ' LIKE with % on both sides matches the text anywhere in the code. Example: "12"
                ' matches both 120 and 312, which is two rows, so the picker opens instead of
                ' auto-filling.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' Accounts whose NoName flag is True are refused with a message, and the row's
                    ' cells stay as they were.
                    If CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) = True Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        ' When the account's currency differs from the voucher currency, columns
                        ' 5, 6 and 9 are filled from ACC_Y. A same-currency account clears those
                        ' cells.
                        If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0)("Money").ToString.Replace("'", "''") & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                .Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                .Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                            End If
                        Else
                            .Item(5, Row).Value = "" : .Item(6, Row).Value = "" : .Item(9, Row).Value = ""
                        End If
                        ' Totals are recomputed because the row's currency and rate may have
                        ' changed.
                        Call SumNumbers(False)
                    End If
                Else
                    DS.Clear()
                    ' With zero or several matches, DS is cleared and the typed text goes to the
                    ' picker in the code slot. The name branch below passes it in the name slot.
                    Call Activation_FrmAL1(TextValue, "", Row)
                End If

                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & TextValue.Replace("'", "''") & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) = True Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0)("Money").ToString.Replace("'", "''") & "'", "ACC_Y", DS)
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
                ' Currency uses an exact match, unlike the LIKE searches, and an unknown currency
                ' leaves the row unchanged.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & TextValue.Replace("'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                    .Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                    Call SumNumbers(False)
                End If
                DS.Clear()
            ElseIf Col = 8 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & TextValue.Replace("'", "''") & "%'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count = 1 Then
                    ' The invoice number goes in column 8 and the stock document's Number in
                    ' column 11, the same columns `Ref` fills from SNumDoc and NumDoc.
                    .Item(8, Row).Value = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
                    .Item(11, Row).Value = DS.Tables("Stock_F").Rows(0)("Number").ToString
                Else
                    DS.Clear()
                    Call Activation_FrmSL1(TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 12 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_B").Rows(0)("NoName").ToString) = True Then
                        MsgBox("الزبون الذي أدخلته مرفوض ، لأنه زبون رئيسي", MsgBoxStyle.Exclamation, STitle)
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
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & TextValue.Replace("'", "''") & "%'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_B").Rows(0)("NoName").ToString) = True Then
                        MsgBox("الزبون الذي أدخلته مرفوض ، لأنه زبون رئيسي", MsgBoxStyle.Exclamation, STitle)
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
                ' An empty value in columns 2, 3, 5, 8, 12 or 13 also lands here, blanking the
                ' cell without any lookup.
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                ' Columns 0 and 1 hold the two amount sides, and both are zeroed first so a line
                ' carries its amount on one side only.
                If Col < 2 Then
                    .Item(0, Row).Value = 0 : .Item(1, Row).Value = 0
                    ' Typing "=" fills in the balancing amount taken from Betwen after totals are
                    ' recomputed.
                    If Text1.Text = "=" Then
                        Call SumNumbers(False)
                        If .Item(5, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(5, Row).Value = SMoney.Text Then
                            Text1.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                        Else
                            ' For a foreign-currency line, `Users_Check(33)` picks how the row
                            ' rate in column 6 is applied. Example: Betwen 100, SolM 1 and row
                            ' rate 4 give 25 when dividing and 400 when multiplying, rounded to
                            ' `Users_Digits`.
                            If Users_Check(33) Then
                                Text1.Text = Math.Round((Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(6, Row).Value)), Users_Digits)
                            Else
                                Text1.Text = Math.Round((Val(Betwen.Text) * Val(SolM.Text) * Val(.Item(6, Row).Value)), Users_Digits)
                            End If
                        End If
                    End If
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Call SumNumbers(False)
                ElseIf Col = 6 Then
                    ' The line continuation makes this a single-line If, so both the assignment
                    ' and `SumNumbers` run only when the row has a currency and the typed rate is
                    ' non-zero. A zero rate is ignored.
                    If .Item(5, Row).Value <> "" And Val(Text1.Text) <> 0 Then _
                    .Item(Col, Row).Value = Val(Text1.Text) : Call SumNumbers(False)
                Else
                    Call Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible Then
                ' Dates are stored as yyyy/MM/dd text, the same format `Ref` writes.
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible Then
                Call Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If

            ' Clearing the flag set by `Activation_Item` marks the edit cycle as finished.
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' A selects the overlay editor: 1 is the combo box, 2 is the text box and 3 is the date
    ''' picker. Each is sized and coloured like the current cell and then focused.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        ' The cell's position is recorded so the caller can later commit the editor to the same
        ' row and column.
        LastRow = DG.CurrentCell.RowIndex : LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG
                Dim B As DataGridViewCell = .CurrentCell
                Dim CellRect As Rectangle = .GetCellDisplayRectangle(B.ColumnIndex, B.RowIndex, True)
                If LastCol = 5 Then
                    ACombo1.MaxLength = 25
                ElseIf LastCol = 7 Then
                    ACombo1.MaxLength = 15
                End If
                ACombo1.Size = .CurrentCell.Size
                ' The left edge mirrors the cell's position inside the grid. Example: grid width
                ' 900, cell left 100 and width 80, grid left 20 give 900 - 80 - 100 + 20 = 740.
                ACombo1.Left = .Width - CellRect.Width - CellRect.Left + .Left
                ACombo1.Top = CellRect.Top + .Top

                ACombo1.BackColor = .CurrentCell.Style.BackColor
                ACombo1.ForeColor = .CurrentCell.Style.ForeColor
                ACombo1.Visible = True : ACombo1.Focus()

            End With
        ElseIf A = 2 Then
            With DG
                Dim C As DataGridViewCell = .CurrentCell
                Dim CellRect As Rectangle = .GetCellDisplayRectangle(C.ColumnIndex, C.RowIndex, True)
                ' Each text column gets its own length limit. Columns not listed, including the
                ' amount and rate columns, are limited to 12 characters.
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
                Text1.Size = .CurrentCell.Size
                Text1.Left = .Width - CellRect.Width - CellRect.Left + .Left
                Text1.Top = CellRect.Top + .Top

                Text1.BackColor = .CurrentCell.Style.BackColor
                Text1.ForeColor = .CurrentCell.Style.ForeColor
                Text1.Visible = True : Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG
                Dim D As DataGridViewCell = .CurrentCell
                Dim CellRect As Rectangle = .GetCellDisplayRectangle(D.ColumnIndex, D.RowIndex, True)
                TDate.Size = .CurrentCell.Size
                TDate.Left = .Width - CellRect.Width - CellRect.Left + .Left
                TDate.Top = CellRect.Top + .Top

                TDate.BackColor = .CurrentCell.Style.BackColor
                TDate.ForeColor = .CurrentCell.Style.ForeColor
                TDate.Visible = True : TDate.Focus()
            End With
        End If
    End Sub
End Class
