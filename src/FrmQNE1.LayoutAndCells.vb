' Lays out and fills the grid of an accounting entry form and edits its cells through floating
' editor controls. Get_Fields loads the field, width and caption lists that DG_Size and Ref read.
' Ref rebuilds the grid from the ACC_D row and its ACC_E lines for NumRec. Editing starts in
' Activation_Item, which saves LastRow and LastCol, sets bDoNotEdit and places a text box, combo
' box or date picker over the current cell. PSetCellValue later writes that editor's value back,
' sending lookups through Check_Wafa, and clears bDoNotEdit. The shared DS dataset is cleared
' after each read.
Partial Public Class FrmQNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fits the form to the main window and moves every control by the change in size. Get_Fields
    ''' runs first, and with On Error Resume Next any failing step is skipped rather than stopping
    ''' the layout.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        ' InW and InH hold the grid width and form height before resizing, so WDiff and HDiff are
        ' how far controls must move. E.g. a grid growing from 600 to 900 gives WDiff 300:
        ' right-hand controls move 300 and the middle ones 150.
        Dim WDiff, HDiff, InW, InH As Integer
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        InW = DG.Width
        InH = Me.Height
        ' The form takes the main window's toolbar width and height less 40 pixels, and the grid
        ' is kept 40 pixels narrower than the form.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        DG.Width = Me.Width - 40

        WDiff = DG.Width - InW
        HDiff = Me.Height - InH

        GroupBox1.Width = Me.Width - 40
        Label6.Left = Label6.Left + WDiff
        SDate.Left = SDate.Left + WDiff
        Audit.Left = Audit.Left + WDiff
        SP.Left = SP.Left + WDiff
        ' Controls in the middle band move by half of WDiff so they keep their place between the
        ' edges; the Double result of WDiff / 2 is rounded back to an Integer when it is assigned
        ' to Left.
        Label2.Left = Label2.Left + (WDiff / 2)
        SNumRec.Left = SNumRec.Left + (WDiff / 2)
        Label4.Left = Label4.Left + (WDiff / 2)
        RMoney.Left = RMoney.Left + (WDiff / 2)
        SolM.Left = SolM.Left + (WDiff / 2)

        ' The grid takes all the extra height, so the buttons and the Maden, Daen and Betwen
        ' fields below it move down by HDiff.
        DG.Height = DG.Height + HDiff
        CmdXls.Top = CmdXls.Top + HDiff
        CmdXls1.Top = CmdXls1.Top + HDiff
        CmdFields.Top = CmdFields.Top + HDiff
        CmdFind.Top = CmdFind.Top + HDiff
        CmdDel.Top = CmdDel.Top + HDiff
        CmdPast.Top = CmdPast.Top + HDiff
        CmdCut.Top = CmdCut.Top + HDiff
        CmdCopy.Top = CmdCopy.Top + HDiff
        CmdInsert.Top = CmdInsert.Top + HDiff
        CmdXls.Left = CmdXls.Left + WDiff
        CmdXls1.Left = CmdXls1.Left + WDiff
        CmdFind.Left = CmdFind.Left + WDiff
        CmdDel.Left = CmdDel.Left + WDiff
        CmdPast.Left = CmdPast.Left + WDiff
        CmdCut.Left = CmdCut.Left + WDiff
        CmdCopy.Left = CmdCopy.Left + WDiff
        CmdInsert.Left = CmdInsert.Left + WDiff
        CmdFields.Left = CmdFields.Left + WDiff
        Maden.Top = Maden.Top + HDiff
        Daen.Top = Daen.Top + HDiff
        Betwen.Top = Betwen.Top + HDiff

        ' The lower group box is handled the same way: it moves down by HDiff, its buttons also
        ' shift right by WDiff, and Note stretches with the width.
        GroupBox3.Top = GroupBox3.Top + HDiff
        GroupBox3.Width = Me.Width - 40
        Note.Width = Note.Width + WDiff
        CmdPrint.Top = CmdPrint.Top + HDiff
        CmdNew.Top = CmdNew.Top + HDiff
        CmdSave.Top = CmdSave.Top + HDiff
        CmdMaster.Top = CmdMaster.Top + HDiff
        CmdRef.Top = CmdRef.Top + HDiff
        CmdExit.Top = CmdExit.Top + HDiff
        CmdPrint.Left = CmdPrint.Left + WDiff
        CmdNew.Left = CmdNew.Left + WDiff
        CmdSave.Left = CmdSave.Left + WDiff
        CmdMaster.Left = CmdMaster.Left + WDiff
        CmdRef.Left = CmdRef.Left + WDiff


    End Sub
    ''' <summary>
    ''' Applies column widths from Width_List through CCel_Size, then hides columns according to
    ''' Users_Check flags. Column 7 is always hidden; Ref fills it with the Invoices marker when a
    ''' line has a document number.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            CCel_Size(DG, Width_List)
            If Users_Check(13) = False Then .Columns(5).Visible = False
            If Users_Check(13) = False Then .Columns(6).Visible = False
            If Users_Check(14) = False Then .Columns(8).Visible = False
            If Users_Check(30) = False Then .Columns(12).Visible = False
            If Users_Check(30) = False Then .Columns(13).Visible = False
            If Users_Check(31) = False Then .Columns(14).Visible = False
            .Columns(7).Visible = False
        End With
    End Sub

    ''' <summary>
    ''' The four lists are cleared before Read_Records refills them, so repeated calls do not append
    ''' a second copy of each entry.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Dim Filter As String = ""
        Read_Records(Filter, Field_List, Caption1_List, Caption2_List, Width_List, 106)
    End Sub

    ''' <summary>
    ''' Rebuilds the grid for entry NumRec. The ACC_D header account becomes a row placed first when
    ''' its Maden is positive and again last when its Daen is positive, with the ACC_E lines between
    ''' them in Num order. E.g. header Maden 100 and three lines, starting from an empty grid, give
    ''' rows 1 to 4 and then 50 blank rows, RowCount 54.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim I, EI, J As Integer
        Dim RowI As Integer = -1
        Dim BeRow As Integer = -1
        With DG
            ' Headers come from Caption2_List, so Get_Fields must already have filled it with at
            ' least 15 captions.
            For I = 0 To 14
                .Columns.Item(I).HeaderText = Caption2_List.Items(I)
            Next

            ' The loop bound is fixed at the starting row count and row 0 is removed on each pass,
            ' which empties the grid from the top.
            For I = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            ' Column widths and visibility are reapplied once the rows are gone.
            DG_Size()

            '--------------------------------------------
            On Error GoTo Ref_Err
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumRec, "ACC_D", DS)
            Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumRec & " Order By [Num]", "ACC_E", DS)

            ' A NumRec of zero or less skips the header row. The condition uses And, so the code
            ' check and the amount check are both evaluated.
            If NumRec > 0 Then

                If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" _
                    And Val(DS.Tables("ACC_D").Rows(0).Item("Maden").ToString) > 0 Then
                    .RowCount = .RowCount + 1
                    RowI = RowI + 1
                    .Rows(RowI).HeaderCell.Value = (RowI + 1).ToString
                    .Item(0, RowI).Value = DS.Tables("ACC_D").Rows(0).Item("Maden").ToString
                    .Item(1, RowI).Value = DS.Tables("ACC_D").Rows(0).Item("Daen").ToString
                    .Item(2, RowI).Value = DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString
                    .Item(3, RowI).Value = DS.Tables("ACC_D").Rows(0).Item("NameD").ToString
                    .Item(4, RowI).Value = DS.Tables("ACC_D").Rows(0).Item("Note").ToString
                    .Item(9, RowI).Value = DS.Tables("ACC_D").Rows(0).Item("RMoney").ToString
                End If
            End If


            ' RowI counts grid rows and BeRow counts ACC_E rows; they differ by one when the
            ' header row was placed first.
            For I = 1 To DS.Tables("ACC_E").Rows.Count
                .RowCount = .RowCount + 1
                RowI = RowI + 1
                BeRow = BeRow + 1

                .Rows(RowI).HeaderCell.Value = (RowI + 1).ToString
                .Item(0, RowI).Value = DS.Tables("ACC_E").Rows(BeRow).Item("Maden").ToString
                .Item(1, RowI).Value = DS.Tables("ACC_E").Rows(BeRow).Item("Daen").ToString
                .Item(2, RowI).Value = DS.Tables("ACC_E").Rows(BeRow).Item("Code").ToString
                .Item(3, RowI).Value = DS.Tables("ACC_E").Rows(BeRow).Item("Name").ToString
                .Item(4, RowI).Value = DS.Tables("ACC_E").Rows(BeRow).Item("Note").ToString
                ' Currency and rate are shown only when the line's currency differs from the
                ' form's SMoney, so lines in the form currency leave columns 5 and 6 blank.
                If DS.Tables("ACC_E").Rows(BeRow).Item("Money").ToString <> SMoney.Text Then
                    .Item(5, RowI).Value = DS.Tables("ACC_E").Rows(BeRow).Item("Money").ToString
                    .Item(6, RowI).Value = DS.Tables("ACC_E").Rows(BeRow).Item("SolM").ToString
                Else
                    .Item(5, RowI).Value = ""
                    .Item(6, RowI).Value = ""
                End If
                ' A nonzero NumDoc marks the line with Invoices in the hidden column 7.
                If Val(DS.Tables("ACC_E").Rows(BeRow).Item("NumDoc").ToString) <> 0 Then
                    .Item(7, RowI).Value = "Invoices"
                Else
                    .Item(7, RowI).Value = ""
                End If
                .Item(8, RowI).Value = DS.Tables("ACC_E").Rows(BeRow).Item("SNumDoc").ToString
                .Item(9, RowI).Value = DS.Tables("ACC_E").Rows(BeRow).Item("RMoney").ToString
                .Item(10, RowI).Value = DS.Tables("ACC_E").Rows(BeRow).Item("NumInv").ToString
                .Item(11, RowI).Value = DS.Tables("ACC_E").Rows(BeRow).Item("NumDoc").ToString
                .Item(12, RowI).Value = DS.Tables("ACC_E").Rows(BeRow).Item("CCode").ToString
                .Item(13, RowI).Value = DS.Tables("ACC_E").Rows(BeRow).Item("Customer").ToString
                ' The date column stays empty when the line's date equals the form date SDate.
                If CDate(DS.Tables("ACC_E").Rows(BeRow).Item("Date").ToString) <> SDate.Value Then
                    .Item(14, RowI).Value = Format(CDate(DS.Tables("ACC_E").Rows(BeRow).Item("Date").ToString), "dd/MM/yyyy")
                End If

            Next
            If NumRec > 0 Then

                If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" _
                    And Val(DS.Tables("ACC_D").Rows(0).Item("Daen").ToString) > 0 Then
                    .RowCount = .RowCount + 1
                    RowI = RowI + 1
                    .Rows(RowI).HeaderCell.Value = (RowI + 1).ToString
                    .Item(0, RowI).Value = DS.Tables("ACC_D").Rows(0).Item("Maden").ToString
                    .Item(1, RowI).Value = DS.Tables("ACC_D").Rows(0).Item("Daen").ToString
                    .Item(2, RowI).Value = DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString
                    .Item(3, RowI).Value = DS.Tables("ACC_D").Rows(0).Item("NameD").ToString
                    .Item(4, RowI).Value = DS.Tables("ACC_D").Rows(0).Item("Note").ToString
                    .Item(9, RowI).Value = DS.Tables("ACC_D").Rows(0).Item("RMoney").ToString
                End If
            End If


            ' Fifty empty rows are appended so new lines can be typed below the loaded ones.
            .RowCount = .RowCount + 50

        End With
        ' DS is cleared on both the normal and the error exit, so the next read starts from empty
        ' tables.
        DS.Clear()
        Exit Sub
Ref_Err:
        DS.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
    ''' <summary>
    ''' Validates and stores a value entered in one cell. Columns 2 and 3 are searched in ACC_A,
    ''' columns 12 and 13 in ACC_B and column 8 in Stock_F. Exactly one match fills the row; zero or
    ''' several matches pass the text and row to Activation_FrmAL1, Activation_FrmAL5 or
    ''' Activation_FrmSL1. Column 5 needs an exact ACC_Y currency. Empty text, or any other column,
    ''' is written as typed.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Dim I As Integer
        With DG
            If Col = 2 And TextValue <> "" Then
                ' Single quotes are doubled so the text stays inside the SQL literal. The %
                ' wildcards make this a substring match, so 12 can also match 312 and send the
                ' user to the selection list.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' Accounts flagged NoName are rejected with a message and the row's cells are
                    ' left unchanged.
                    If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) = True Then
                        MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        ' When the account's currency differs from the form's, its currency, rate
                        ' and RMoney are copied from ACC_Y into columns 5, 6 and 9; otherwise the
                        ' currency and rate are cleared.
                        If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> CStr(SMoney.Text) Then
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0).Item("Money").ToString.Replace("'", "''") & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                .Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                .Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            End If
                        Else
                            .Item(5, Row).Value = "" : .Item(6, Row).Value = ""
                        End If
                        SumNumbers(False)
                    End If
                Else
                    ' DS is cleared before the selection list opens and again after the branch, so
                    ' the ACC_A result does not stay in the shared dataset.
                    DS.Clear()
                    Activation_FrmAL1(TextValue, "", Row)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" Then
                ' Same steps as the code branch but matching on Name, and the text goes to the
                ' name argument of Activation_FrmAL1.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & TextValue.Replace("'", "''") & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) = True Then
                        MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> CStr(SMoney.Text) Then
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0).Item("Money").ToString.Replace("'", "''") & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                .Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                .Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            End If
                        Else
                            .Item(5, Row).Value = "" : .Item(6, Row).Value = ""
                        End If
                        SumNumbers(False)
                    End If
                Else
                    DS.Clear()
                    Activation_FrmAL1("", TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 5 And TextValue <> "" Then
                ' The currency must match exactly; an unknown currency leaves the row unchanged
                ' and opens no selection list.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & TextValue.Replace("'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(5, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    .Item(9, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    SumNumbers(False)
                End If
                DS.Clear()

            ElseIf Col = 8 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & TextValue.Replace("'", "''") & "%'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count = 1 Then
                    .Item(8, Row).Value = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                    ' The invoice's Number goes into column 11, the same column Ref fills from
                    ' NumDoc.
                    .Item(11, Row).Value = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
                Else
                    DS.Clear()
                    Activation_FrmSL1(TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 12 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    ' Customers flagged NoName are rejected the same way as main accounts.
                    If CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) = True Then
                        MsgBox("The customer you entered is unacceptable, because it is a main customer", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(12, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
                        .Item(13, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                    End If
                Else
                    DS.Clear()
                    Activation_FrmAL5(TextValue, "", Row)
                End If
                DS.Clear()
            ElseIf Col = 13 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & TextValue.Replace("'", "''") & "%'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) = True Then
                        MsgBox("The customer you entered is unacceptable, because it is a main customer", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(12, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
                        .Item(13, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                    End If
                Else
                    DS.Clear()
                    Activation_FrmAL5("", TextValue, Row)
                End If
                DS.Clear()
            Else
                ' Empty text reaches this line for every column, so clearing an editor clears the
                ' cell.
                .Item(Col, Row).Value = TextValue

            End If

        End With
    End Sub
    ''' <summary>
    ''' Writes the visible editor's value into cell (Col, Row) and hides that editor. Text1, TDate
    ''' and ACombo1 are checked in that order, and only the first visible one is used. bDoNotEdit is
    ''' cleared at the end whichever editor was open.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                ' Columns 0 and 1 hold Maden and Daen. Both are zeroed first, so the row keeps an
                ' amount in only the column just edited.
                If Col < 2 Then
                    .Item(0, Row).Value = 0
                    .Item(1, Row).Value = 0
                    ' Typing = fills in the Betwen value rounded to Users_Digits. For a row in
                    ' another currency the amount is converted with the form rate SolM and the row
                    ' rate in column 6, divided or multiplied depending on Users_Check(33). E.g.
                    ' Betwen 150, SolM 1, row rate 1.5: dividing gives 100, multiplying gives 225.
                    If Text1.Text = "=" Then
                        ' Both amounts are already zero here, so the totals recomputed now no
                        ' longer count this row's old amount.
                        Call SumNumbers(False)
                        If .Item(5, Row).Value = "" Or .Item(2, Row).Value = "" _
                            Or .Item(5, Row).Value = SMoney.Text Then
                            Text1.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                        Else
                            If Users_Check(33) = True Then
                                Text1.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(6, Row).Value), Users_Digits)
                            Else
                                Text1.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) * Val(.Item(6, Row).Value), Users_Digits)
                            End If
                        End If
                    End If
                    ' Val turns text that is not a number into 0, so such input stores a zero
                    ' amount.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Call SumNumbers(False)
                Else
                    ' A rate in column 6 is taken only when the row has a currency and the value
                    ' is nonzero; otherwise the old rate stays.
                    If Col = 6 Then
                        If .Item(5, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                            .Item(Col, Row).Value = Val(Text1.Text)
                            Call SumNumbers(False)
                        End If
                    Else
                        ' All other columns go through the lookups in Check_Wafa.
                        Check_Wafa(Text1.Text, Col, Row)
                    End If
                End If
                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                ' Dates are stored as dd/MM/yyyy text, the same format Ref writes into column 14.
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Opens an editor over the current cell: A = 1 the combo box, 2 the text box, 3 the date
    ''' picker; other values only save the cell position. LastRow and LastCol are saved and
    ''' bDoNotEdit stays True until PSetCellValue clears it.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        If A = 1 Then
            With DG.CurrentCell
                ' The cell rectangle is measured within the grid, so DG.Left and DG.Top are added
                ' to place the editor in form coordinates.
                Dim CRec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' MaxLength is set only for columns 5 and 7; in any other column the combo keeps
                ' the limit it was last given.
                If LastCol = 5 Then
                    ACombo1.MaxLength = 25
                ElseIf LastCol = 7 Then
                    ACombo1.MaxLength = 15
                End If
                ACombo1.Size = DG.CurrentCell.Size
                ACombo1.Left = CRec.Left + DG.Left
                ACombo1.Top = CRec.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell
                Dim CRec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Each column gets its own input limit, and any column not listed here, such as
                ' the amounts in 0 and 1 or the rate in 6, gets 12 characters.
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
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = CRec.Left + DG.Left
                Text1.Top = CRec.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG.CurrentCell
                Dim CRec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' The date picker takes the cell's size, position and colours in the same way as
                ' the other two editors, with no length limit.
                TDate.Size = DG.CurrentCell.Size
                TDate.Left = CRec.Left + DG.Left
                TDate.Top = CRec.Top + DG.Top
                TDate.BackColor = DG.CurrentCell.Style.BackColor
                TDate.ForeColor = DG.CurrentCell.Style.ForeColor
                TDate.Visible = True
                TDate.Focus()
            End With
        End If
    End Sub

End Class
