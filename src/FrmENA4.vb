''' <summary>
''' Edits and posts a wage table: one grid row per employee for a week or a month, read from Emp_B
''' and Emp_C and saved back with paired ACC_E lines under an ACC_D voucher. Load sets the period,
''' Auto_Size lays out the form, and Fill_Card loads the header, sets the SMos filter, then calls
''' Majed, Ref and SumNumbers. Keys open an overlay text box or combo over a cell; PSetCellValue
''' commits it, going through Check_Wafa and the picker in Activation_FrmEL1 for lookups. Methods
''' share the DS scratch set, the field i and module globals such as tCode and T_NumRec.
''' </summary>
Public Class FrmENA4
    ''' <summary>
    ''' Scratch DataSet shared by the form's queries; a method reads tables into it by name and
    ''' clears it afterwards, so a later query does not find stale rows in Rows(0).
    ''' </summary>
    Dim DS As DataSet = New DataSet
    ''' <summary>
    ''' Ok carries the result of S_Save to CmdExit and is also reused as the match flag in the find
    ''' routines. Send is the posted state of the voucher: read from ACC_D in Fill_Card, set in
    ''' S_Save, and when True SS_Save calls Make_HR and Make_HR_A.
    ''' </summary>
    Dim Ok, Send As Boolean
    ''' <summary>
    ''' Cell where the overlay editor was opened; PSetCellValue writes there even after the current
    ''' cell has moved, for example after a click elsewhere.
    ''' </summary>
    Dim LastCol, LastRow As Integer
    ''' <summary>
    ''' True while an overlay editor is open and not yet committed; DG_CellClick uses it to commit
    ''' before the click takes effect.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' SFind is the last search text, reused by F11. SMos is an SQL tail appended to the ACC_B
    ''' searches to limit rows by Mos for the period type. ACC_D_NumRec and ACC_D_NumB hold the
    ''' voucher numbering read in Fill_Card or from Read_NumB_ACC_D.
    ''' </summary>
    Dim SFind, SMos, ACC_D_NumRec As String
    ''' <summary>
    ''' NumRec is the Emp_B record number (0 for a new table) and NumQ the ACC_D voucher number (0
    ''' until the first save); NumCode1 and NumCode2 are the ACC_A numbers of the two accounts, 0
    ''' when unresolved. SMonth is 0 for a weekly table, otherwise the month. i and j are shared by
    ''' several methods, so a call that changes them, such as the picker, changes the caller's value
    ''' too.
    ''' </summary>
    Dim SMonth, SWeek, NumRec, i, j, NumCode1, NumCode2, NumQ, ACC_D_NumB As Integer

    ''' <summary>
    ''' Fits the form to the main window, then moves controls by how much the grid widened (OO) and
    ''' the form grew taller (tt). Example: a grid going from 800 to 1100 pixels gives OO = 300, so
    ''' the buttons move 300 to the right, Label3 and Text16 move 100, and Label2 and Month_Week
    ''' move 200. A control that fails is skipped by On Error Resume Next.
    ''' </summary>
    Private Sub Auto_Size()

        On Error Resume Next

        Dim OO, tt As Integer

        Me.Top = 20
        Me.Left = 20

        OO = DG.Width
        tt = Me.Height

        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        DG.Width = Me.Width - 40
        ' OO becomes the width gain; it is negative when the main window is smaller than the
        ' design size, which moves the controls left.
        OO = DG.Width - OO

        tt = Me.Height - tt

        GroupBox1.Width = Me.Width - 40

        Label1.Left = Label1.Left + OO
        SYear.Left = SYear.Left + OO

        Label4.Left = Label4.Left + OO
        Code1.Left = Code1.Left + OO
        Name1.Left = Name1.Left + OO

        Label7.Left = Label7.Left + OO
        Code2.Left = Code2.Left + OO
        Name2.Left = Name2.Left + OO

        ' The middle controls get a third and two thirds of the gain so they spread across the
        ' wider header; the fraction is rounded when assigned to the integer Left.
        Label3.Left = Label3.Left + (OO / 3)
        Text16.Left = Text16.Left + (OO / 3)

        Label2.Left = Label2.Left + (OO / 3 * 2)
        Month_Week.Left = Month_Week.Left + (OO / 3 * 2)

        ' The grid absorbs all the extra height, and the controls below it move down by the same
        ' tt.
        DG.Height = DG.Height + tt

        CmdXls.Top = CmdXls.Top + tt
        CmdXls1.Top = CmdXls1.Top + tt
        CmdFields.Top = CmdFields.Top + tt
        CmdFind.Top = CmdFind.Top + tt
        CmdDel.Top = CmdDel.Top + tt
        CmdPast.Top = CmdPast.Top + tt
        CmdCut.Top = CmdCut.Top + tt
        CmdCopy.Top = CmdCopy.Top + tt
        CmdInsert.Top = CmdInsert.Top + tt

        CmdXls.Left = CmdXls.Left + OO
        CmdXls1.Left = CmdXls1.Left + OO
        CmdFind.Left = CmdFind.Left + OO
        CmdDel.Left = CmdDel.Left + OO
        CmdPast.Left = CmdPast.Left + OO
        CmdCut.Left = CmdCut.Left + OO
        CmdCopy.Left = CmdCopy.Left + OO
        CmdInsert.Left = CmdInsert.Left + OO
        CmdFields.Left = CmdFields.Left + OO

        SQty.Top = SQty.Top + tt
        SSum.Top = SSum.Top + tt

        GroupBox3.Top = GroupBox3.Top + tt
        GroupBox3.Width = Me.Width - 40

        Label24.Left = Label24.Left + OO

        Note.Width = Note.Width + OO

        CmdPrint.Top = CmdPrint.Top + tt
        CmdSave.Top = CmdSave.Top + tt
        CmdMaster.Top = CmdMaster.Top + tt
        CmdExit.Top = CmdExit.Top + tt

        CmdPrint.Left = CmdPrint.Left + OO
        CmdSave.Left = CmdSave.Left + OO
        CmdMaster.Left = CmdMaster.Left + OO

    End Sub
    ''' <summary>
    ''' Fixed pixel widths for grid columns 0 to 8; column 9, the note, fills whatever width
    ''' remains. Ref calls this after clearing the rows.
    ''' </summary>
    Private Sub DG_Size()

        On Error Resume Next

        With DG
            .Columns(0).Width = 75
            .Columns(1).Width = 250
            .Columns(2).Width = 90
            .Columns(3).Width = 80
            .Columns(4).Width = 80
            .Columns(5).Width = 80
            .Columns(6).Width = 120
            .Columns(7).Width = 90
            .Columns(8).Width = 50
            .Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        End With

    End Sub
    ''' <summary>
    ''' Reloads the grid from Emp_C for NumRec. Columns map as 0 CCode, 1 Customer, 2 Rased1, 3
    ''' SRate, 4 SHour, 5 Extra, 6 Wages, 7 Money, 8 SolM, 9 Note, 10 RMoney, and the rest of the
    ''' form uses these indices. A new table (NumRec = 0) gets no stored lines, only the blank rows.
    ''' </summary>
    Private Sub Ref()

        On Error Resume Next

        Dim i As Integer

        With DG

            ' Removing row 0 RowCount times empties the grid; the loop bound is read once at the
            ' start, so removing from the front does not shorten the loop.
            For i = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next i

            DG_Size()

            ' Lines come back in NumP order, the sequence SS_Save assigns, so the saved order is
            ' kept.
            Read_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & NumRec & " Order By NumP", "Emp_C", DS)

            For i = 0 To DS.Tables("Emp_C").Rows.Count - 1

                ' Rows are added one at a time so row i exists before its cells are set; headers
                ' show 1-based numbers.
                .RowCount = .RowCount + 1
                .Rows(i).HeaderCell.Value = (i + 1).ToString

                .Item(0, i).Value = DS.Tables("Emp_C").Rows(i).Item("CCode").ToString
                .Item(1, i).Value = DS.Tables("Emp_C").Rows(i).Item("Customer").ToString
                .Item(2, i).Value = DS.Tables("Emp_C").Rows(i).Item("Rased1").ToString
                .Item(3, i).Value = DS.Tables("Emp_C").Rows(i).Item("SRate").ToString
                .Item(4, i).Value = DS.Tables("Emp_C").Rows(i).Item("SHour").ToString
                .Item(5, i).Value = DS.Tables("Emp_C").Rows(i).Item("Extra").ToString
                .Item(6, i).Value = DS.Tables("Emp_C").Rows(i).Item("Wages").ToString
                .Item(7, i).Value = DS.Tables("Emp_C").Rows(i).Item("Money").ToString
                .Item(8, i).Value = DS.Tables("Emp_C").Rows(i).Item("SolM").ToString
                .Item(9, i).Value = DS.Tables("Emp_C").Rows(i).Item("Note").ToString
                .Item(10, i).Value = DS.Tables("Emp_C").Rows(i).Item("RMoney").ToString

            Next i

        End With

        ' Fifty blank rows give room for new entries; SumNumbers and SS_Save skip rows with an
        ' empty code.
        DG.RowCount = DG.RowCount + 50
        DS.Clear()

    End Sub
    ''' <summary>
    ''' Commits text typed into a cell. In column 0 or 1 the text is matched as a substring of ACC_B
    ''' Code or Name, limited to Allow = 1 and the SMos filter. One match fills the employee's
    ''' columns from ACC_B, Employee and ACC_Y; zero or several matches open the picker with the
    ''' text as its search. Column 7 accepts only a currency found in ACC_Y. Any other column, and
    ''' empty text in 0, 1 or 7, stores the text unchanged.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)

        On Error Resume Next

        With DG

            If Col = 0 And TextValue <> "" Then

                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & SqlText(TextValue) & "%' And [Allow] = 1" & SMos, "ACC_B", DS)

                ' Exactly one row is required; a partial code such as 1 can match both 10 and 21,
                ' and then the picker opens instead.
                If DS.Tables("ACC_B").Rows.Count = 1 Then

                    .Item(0, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
                    .Item(1, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                    .Item(2, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString

                    Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & SqlText(.Item(0, Row).Value) & "'", "Employee", DS)

                    ' Rate in column 3 by Mos: 0 takes Salary as it is; 1 and 2 divide Salary by
                    ' working days (Text16) times hours per day (Phone2). Example: Salary 4160,
                    ' Text16 26 and Phone2 8 give 4160 / 208 = 20. When that product is 0 the
                    ' divisor is 48 for Mos 1 and 208 for Mos 2, so the same salary under Mos 2
                    ' still gives 20.
                    If DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 0 Then
                        .Item(3, Row).Value = Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString)
                    ElseIf DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 1 Then
                        If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString) <> 0 Then
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString)), Users_Digits)
                        Else
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / 48, Users_Digits)
                        End If
                    ElseIf DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 2 Then
                        If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString) <> 0 Then
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString)), Users_Digits)
                        Else
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / 208, Users_Digits)
                        End If
                    End If

                    ' Extra in column 5: with Text09 empty, Text08 is a fixed amount; otherwise
                    ' Text08 is per hour and is multiplied by the hours in column 4, e.g. 5 × 160
                    ' = 800.
                    If DS.Tables("Employee").Rows(0).Item("Text09").ToString = "" Then
                        .Item(5, Row).Value = Val(DS.Tables("Employee").Rows(0).Item("Text08").ToString)
                    Else
                        .Item(5, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Text08").ToString) * Val(.Item(4, Row).Value), Users_Digits)
                    End If

                    ' Wages = rate × hours + extra, e.g. 20 × 160 + 800 = 4000, rounded to
                    ' Users_Digits.
                    .Item(6, Row).Value = Math.Round(Val(.Item(3, Row).Value) * Val(.Item(4, Row).Value) + Val(.Item(5, Row).Value), Users_Digits)

                    ' The currency comes from the employee's ACC_B row; if ACC_Y has no such
                    ' currency, columns 7, 8 and 10 keep their earlier values.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(DS.Tables("ACC_B").Rows(0).Item("Money").ToString) & "'", "ACC_Y", DS)

                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    End If

                    SumNumbers()

                Else
                    ' DS is cleared and the current cell set to this row before the picker opens,
                    ' because Activation_FrmEL1 writes from DG.CurrentRow and not from Row.
                    DS.Clear()
                    .CurrentCell = .Rows(Row).Cells(Col)
                    Activation_FrmEL1(TextValue, "", Row)
                End If

                DS.Clear()

            ElseIf Col = 1 And TextValue <> "" Then

                ' Same steps as the code branch, but searching Name; the picker then receives the
                ' text as a name.
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & SqlText(TextValue) & "%' And [Allow] = 1" & SMos, "ACC_B", DS)

                If DS.Tables("ACC_B").Rows.Count = 1 Then

                    .Item(0, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
                    .Item(1, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                    .Item(2, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString

                    Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & SqlText(.Item(0, Row).Value) & "'", "Employee", DS)

                    If DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 0 Then
                        .Item(3, Row).Value = Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString)
                    ElseIf DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 1 Then
                        If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString) <> 0 Then
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString)), Users_Digits)
                        Else
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / 48, Users_Digits)
                        End If
                    ElseIf DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 2 Then
                        If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString) <> 0 Then
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString)), Users_Digits)
                        Else
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / 208, Users_Digits)
                        End If
                    End If

                    If DS.Tables("Employee").Rows(0).Item("Text09").ToString = "" Then
                        .Item(5, Row).Value = Val(DS.Tables("Employee").Rows(0).Item("Text08").ToString)
                    Else
                        .Item(5, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Text08").ToString) * Val(.Item(4, Row).Value), Users_Digits)
                    End If

                    .Item(6, Row).Value = Math.Round(Val(.Item(3, Row).Value) * Val(.Item(4, Row).Value) + Val(.Item(5, Row).Value), Users_Digits)

                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(DS.Tables("ACC_B").Rows(0).Item("Money").ToString) & "'", "ACC_Y", DS)

                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    End If

                    SumNumbers()

                Else
                    DS.Clear()
                    .CurrentCell = .Rows(Row).Cells(Col)
                    Activation_FrmEL1("", TextValue, Row)
                End If

                DS.Clear()

            ElseIf Col = 7 And TextValue <> "" Then

                ' Column 7 must name a currency exactly; a found one sets its rate and symbol and
                ' retotals, while an unknown one leaves the cell as it was.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(TextValue) & "'", "ACC_Y", DS)

                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    SumNumbers()
                End If
                DS.Clear()

            Else
                ' Plain columns such as the note take the text as it is, with no recalculation.
                .Item(Col, Row).Value = TextValue
            End If

        End With

    End Sub
    ''' <summary>
    ''' Writes the open overlay editor back to cell (Col, Row), normally LastCol and LastRow, then
    ''' hides it. Columns 2 to 6 are stored as numbers through Val, so "abc" becomes 0 and "12.5x"
    ''' becomes 12.5, and the wages are recomputed. Column 8, the rate, is taken only when column 7
    ''' has a currency and the value is not 0. Other columns, and anything from the combo, go
    ''' through Check_Wafa.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)

        On Error Resume Next

        With DG

            If Text1.Visible = True Then

                If Col >= 2 And Col <= 6 Then

                    ' Typing = in the rate column restores the Employee salary, but only for an
                    ' Employee row with Mos = 0; otherwise the old rate stays.
                    If Col = 3 And Text1.Text = "=" Then
                        Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & SqlText(.Item(0, Row).Value) & "' And [Mos]" & " = 0", "Employee", DS)
                        If DS.Tables("Employee").Rows.Count > 0 Then
                            .Item(3, Row).Value = Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString)
                        End If
                        DS.Clear()
                    Else
                        .Item(Col, Row).Value = Val(Text1.Text)
                    End If

                    ' Only column 6 is rederived here; an extra amount that was computed per hour
                    ' keeps its earlier value when the hours change.
                    .Item(6, Row).Value = Math.Round(Val(.Item(3, Row).Value) * Val(.Item(4, Row).Value) + Val(.Item(5, Row).Value), Users_Digits)

                    SumNumbers()

                ElseIf Col = 8 Then

                    If .Item(7, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        SumNumbers()
                    End If

                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If

                Text1.Visible = False
            ElseIf ACombo1.Visible Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If

            ' Cleared on every path so DG_CellClick stops committing; when neither editor is
            ' visible nothing is written.
            bDoNotEdit = False

        End With

    End Sub
    ''' <summary>
    ''' Opens an overlay editor on the current cell: A = 1 the currency combo, A = 2 the text box.
    ''' It records LastRow and LastCol so the commit lands on this cell, sizes and colors the editor
    ''' like the cell, and gives it focus.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)

        On Error Resume Next

        bDoNotEdit = True

        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        If A = 1 Then

            ' Display rectangle of the cell, clipped to its visible part.
            Dim Rect As Rectangle = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)

            If LastCol = 7 Then
                ACombo1.MaxLength = 25
            End If

            ACombo1.Size = DG.CurrentCell.Size
            ' The x position is mirrored across the grid width: a cell starting Rect.Left from one
            ' side is placed that far from the other side. Example: grid 1000 wide, cell 80 wide
            ' at Rect.Left 100 gives Left = 820 plus the grid's own Left.
            ACombo1.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
            ACombo1.Top = Rect.Top + DG.Top

            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor

            ACombo1.Visible = True
            ACombo1.Focus()

        ElseIf A = 2 Then

            Dim Rect As Rectangle = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)

            ' Length limits: 20 for the code, 255 for the name and the note, 12 for the numeric
            ' columns.
            If LastCol = 0 Then
                Text1.MaxLength = 20
            ElseIf LastCol = 1 Then
                Text1.MaxLength = 255
            ElseIf LastCol = 9 Then
                Text1.MaxLength = 255
            Else
                Text1.MaxLength = 12
            End If

            Text1.Size = DG.CurrentCell.Size
            Text1.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
            Text1.Top = Rect.Top + DG.Top

            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor

            Text1.Visible = True
            Text1.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Opens the FrmELA1 picker when Users_EmpChk(1) allows it, passing the search through the
    ''' shared tCode and tName and the Mos filter through gStr. Row is not used for writing: both
    ''' result branches restart from DG.CurrentRow. Result 6 takes every ACC_B row marked SSelect =
    ''' 'X', result 1 takes the rows selected in the picker's grid; each chosen employee fills the
    ''' current row and a new row is inserted below it for the next one.
    ''' </summary>
    Private Sub Activation_FrmEL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)

        On Error Resume Next

        If Users_EmpChk(1) Then

            Dim frm As New FrmELA1

            tCode = ttCode
            tName = ttName
            gStr = SMos

            ' The field i first holds the dialog result (6 Yes, 1 OK as DialogResult values) and
            ' is then reused as the loop counter.
            i = frm.ShowDialog(Me)

            If i = 6 Then

                Row = DG.CurrentRow.Index

                Read_To_DataSet("SELECT * FROM [ACC_B] Where [SSelect] = 'X' And [Allow] = 1" & SMos & " Order By [Code]", "ACC_B", DS)

                ' i runs from 1 so that i < Count is false on the last employee and no empty row
                ' is inserted after it; three marked employees fill the current row and two
                ' inserted rows.
                For i = 1 To DS.Tables("ACC_B").Rows.Count

                    DG.Item(0, Row).Value = DS.Tables("ACC_B").Rows(i - 1).Item("Code").ToString
                    DG.Item(1, Row).Value = DS.Tables("ACC_B").Rows(i - 1).Item("Name").ToString
                    DG.Item(2, Row).Value = DS.Tables("ACC_B").Rows(i - 1).Item("Rased").ToString

                    Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & SqlText(DG.Item(0, Row).Value) & "'", "Employee", DS)

                    If DS.Tables("ACC_B").Rows(i - 1).Item("Mos").ToString = 0 Then

                        DG.Item(3, Row).Value = Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString)

                    ElseIf DS.Tables("ACC_B").Rows(i - 1).Item("Mos").ToString = 1 Then

                        If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(i - 1).Item("Phone2").ToString) <> 0 Then
                            DG.Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(i - 1).Item("Phone2").ToString)), Users_Digits)
                        Else
                            DG.Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / 48, Users_Digits)
                        End If

                    ElseIf DS.Tables("ACC_B").Rows(i - 1).Item("Mos").ToString = 2 Then

                        If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(i - 1).Item("Phone2").ToString) <> 0 Then
                            DG.Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(i - 1).Item("Phone2").ToString)), Users_Digits)
                        Else
                            DG.Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / 208, Users_Digits)
                        End If

                    End If

                    If DS.Tables("Employee").Rows(0).Item("Text09").ToString = "" Then
                        DG.Item(5, Row).Value = Val(DS.Tables("Employee").Rows(0).Item("Text08").ToString)
                    Else
                        DG.Item(5, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Text08").ToString) * Val(DG.Item(4, Row).Value), Users_Digits)
                    End If

                    DG.Item(6, Row).Value = Math.Round(Val(DG.Item(3, Row).Value) * Val(DG.Item(4, Row).Value) + Val(DG.Item(5, Row).Value), Users_Digits)

                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(DS.Tables("ACC_B").Rows(i - 1).Item("Money").ToString) & "'", "ACC_Y", DS)

                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        DG.Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        DG.Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        DG.Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    End If

                    ' Only these two tables are cleared, not all of DS, so the ACC_B list the loop
                    ' walks survives while the next Employee and ACC_Y lookups start empty.
                    DS.Tables("ACC_Y").Clear()
                    DS.Tables("Employee").Clear()

                    If i < DS.Tables("ACC_B").Rows.Count Then
                        Row = Row + 1
                        DG.Rows.Insert(Row)
                        ' Moving the current cell to the new row keeps DG.CurrentRow in step with
                        ' Row.
                        DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                    End If

                    ' Lets the grid repaint between employees.
                    Application.DoEvents()

                Next i

                DS.Clear()
                SumNumbers()

            ElseIf i = 1 Then

                i = 0
                Row = DG.CurrentRow.Index

                ' Each selected picker row carries the ACC_B Number in its column 0; i counts the
                ' processed rows so no row is inserted after the last one.
                For Each gR2 As DataGridViewRow In frm.DG.SelectedRows

                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Number] = " & Val(frm.DG.Item(0, gR2.Index).Value), "ACC_B", DS)

                    i = i + 1
                    If DS.Tables("ACC_B").Rows.Count > 0 Then

                        DG.Item(0, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
                        DG.Item(1, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                        DG.Item(2, Row).Value = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString

                        Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & SqlText(DG.Item(0, Row).Value) & "'", "Employee", DS)

                        If DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 0 Then
                            DG.Item(3, Row).Value = Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString)
                        ElseIf DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 1 Then

                            If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString) <> 0 Then
                                DG.Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString)), Users_Digits)
                            Else
                                DG.Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / 48, Users_Digits)
                            End If

                        ElseIf DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 2 Then

                            If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString) <> 0 Then
                                DG.Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString)), Users_Digits)
                            Else
                                DG.Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / 208, Users_Digits)
                            End If
                        End If

                        If DS.Tables("Employee").Rows(0).Item("Text09").ToString = "" Then
                            DG.Item(5, Row).Value = Val(DS.Tables("Employee").Rows(0).Item("Text08").ToString)
                        Else
                            DG.Item(5, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Text08").ToString) * Val(DG.Item(4, Row).Value), Users_Digits)
                        End If

                        DG.Item(6, Row).Value = Math.Round(Val(DG.Item(3, Row).Value) * Val(DG.Item(4, Row).Value) + Val(DG.Item(5, Row).Value), Users_Digits)

                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(DS.Tables("ACC_B").Rows(0).Item("Money").ToString) & "'", "ACC_Y", DS)

                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            DG.Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            DG.Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                            DG.Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If

                        DS.Tables("ACC_Y").Clear()

                        If i < frm.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If

                        Application.DoEvents()

                    End If
                    ' Clearing the whole set is fine here because the selection comes from the
                    ' picker's grid, not from DS; totals are refreshed after each employee.
                    DS.Clear()
                    SumNumbers()
                Next

            End If
        End If

    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Starts editing in response to a key. Column 2 is never edited this way, and Enter (13) and
    ''' Escape (27) start nothing. F2 opens the editor with the cell's text and puts the caret at
    ''' the end. Any other key opens an empty editor and replays the key with SendKeys, so the first
    ''' typed character becomes its first character. Column 7 uses the currency combo, refilled by
    ''' Read_SMoney, and the other columns use the text box.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)

        On Error Resume Next

        If Col = 2 Then Exit Sub

        If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
            If Asc(KeyCode) = 113 And bF2Edit Then

                If Col = 7 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If

                SendKeys.Send("{End}")
            Else

                If Col = 7 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""

                    ' SendKeys goes to the focused control, so Activation_Item must have given the
                    ' editor focus before the key is replayed.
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
    ''' Fills the header and grid for NumRec. The two accounts default to the user settings; an
    ''' existing Emp_B record then replaces them along with the period, year, date, note and voucher
    ''' number NumQ. The period decides Text16 and SMos, so it is set before Ref and before any
    ''' lookup, and Majed runs after SDate, NumQ and NumRec are known because it reads them.
    ''' </summary>
    Private Sub Fill_Card()

        On Error Resume Next

        Name1.Text = Users_Text18
        ' Setting Code1 and Code2 raises their TextChanged handlers when the text changes, which
        ' look the code up in ACC_A and overwrite the name and NumCode1 or NumCode2; the same
        ' applies when the stored codes are set below.
        Code1.Text = Users_Text17
        Name2.Text = Users_Text20
        Code2.Text = Users_Text19

        Note.Text = ""
        Send = False


        SDate.Value = Now.Date
        ' Integer addition: with one of SWeek and SMonth at 0 this shows the other; the field is
        ' set again below from the period.
        Month_Week.Text = SWeek + SMonth
        NumQ = 0

        Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & NumRec, "Emp_B", DS)

        If DS.Tables("Emp_B").Rows.Count > 0 Then

            NumQ = DS.Tables("Emp_B").Rows(0).Item("NumRec1").ToString
            SWeek = DS.Tables("Emp_B").Rows(0).Item("SWeek").ToString
            SMonth = DS.Tables("Emp_B").Rows(0).Item("SMonth").ToString

            SYear.Text = DS.Tables("Emp_B").Rows(0).Item("SYear").ToString

            ' A table saved with a total of 0 shows today's date instead of its stored date.
            If Val(DS.Tables("Emp_B").Rows(0).Item("SSum").ToString) = 0 Then
                SDate.Value = Now.Date
            Else
                SDate.Value = DS.Tables("Emp_B").Rows(0).Item("Date").ToString
            End If

            NumCode1 = DS.Tables("Emp_B").Rows(0).Item("NumCode1").ToString
            Name1.Text = DS.Tables("Emp_B").Rows(0).Item("Name1").ToString
            Code1.Text = DS.Tables("Emp_B").Rows(0).Item("Code1").ToString

            NumCode2 = DS.Tables("Emp_B").Rows(0).Item("NumCode2").ToString
            Name2.Text = DS.Tables("Emp_B").Rows(0).Item("Name2").ToString
            Code2.Text = DS.Tables("Emp_B").Rows(0).Item("Code2").ToString

            Note.Text = DS.Tables("Emp_B").Rows(0).Item("Note").ToString

            ' A paid table (SPaid not 0) is locked, and Majed then disables Save.
            If Val(DS.Tables("Emp_B").Rows(0).Item("SPaid").ToString) <> 0 Then
                New_Edit(26) = False
            End If

            ' The voucher is read even when NumQ is 0, but its fields are used only when NumQ > 0;
            ' otherwise the table counts as not posted with empty numbering.
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D", DS)

            If NumQ > 0 Then
                Send = DS.Tables("ACC_D").Rows(0).Item("Send").ToString
                ACC_D_NumB = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
                ACC_D_NumRec = DS.Tables("ACC_D").Rows(0).Item("NumRec").ToString
            Else
                Send = False
                ACC_D_NumB = 0
                ACC_D_NumRec = ""
            End If

            Me.Text = "جدول ترحيل الأجور / " & DS.Tables("Emp_B").Rows(0).Item("UserName").ToString
        Else
            Me.Text = "جدول ترحيل الأجور / " & Users_UserName & " - جديد"
        End If


        ' Weekly table (SMonth 0): working days come from Users_Text16 and only Mos 0 and 1
        ' employees qualify. Monthly table: working days are the days in the month minus weekend
        ' days, e.g. 30 − 8 = 22, and Mos 0 and 2 qualify. SMos is appended to the ACC_B searches.
        If SMonth = 0 Then
            Text16.Text = Val(Users_Text16)
            Month_Week.Text = SWeek
            Label2.Text = "الأسبوع : "
            SMos = " And (Mos = 0 Or Mos = 1)"
        Else
            Month_Week.Text = SMonth

            CardG_Date1 = "01/" & SMonth & "/" & SYear.Text
            Text16.Text = Days_In_Month(CardG_Date1) - Sum_WeekEnd(CardG_Date1)
            Label2.Text = "الشهر : "
            SMos = " And (Mos = 0 Or Mos = 2)"
        End If

        DS.Clear()

        Majed()
        Ref()
        SumNumbers()

    End Sub
    ''' <summary>
    ''' Writes the table. Order matters: RemoveMasterVouchersBalance runs on NumQ before anything is
    ''' rewritten, the Emp_C lines for NumRec are deleted so a re-save does not duplicate them, and
    ''' the Emp_B and ACC_D records are created while NumRec or NumQ is still 0. Each grid row with
    ''' a known code then gives one Emp_C line and two ACC_E lines; finally the ACC_D and Emp_B
    ''' headers are updated and the grid is reloaded.
    ''' </summary>
    Private Sub SS_Save()

        ' A failing statement is skipped and the save goes on with the next one. The first error
        ' is raised again at the end, for S_Save to show it and keep Ok False.
        On Error GoTo Save_Err
        Dim sErr As String = ""

        Me.Cursor = Cursors.WaitCursor
        Dim Zi, vl As Double
        Dim ZM, ZR, EMN, SDate2 As String
        Dim r As Integer

        ZM = "" : ZR = "" : EMN = ""
        vl = 0

        i = 1

        RemoveMasterVouchersBalance(NumQ)

        NumP = 1
        Data_Delete("Emp_C", " Where [Number] = " & NumRec)

        If NumRec = 0 Then
            NumRec = Add_Rec_Empty(20, "Emp_B")
        End If

        If NumQ = 0 Then
            ' The voucher numbers are read before the empty ACC_D record is added; ACC_D_NumB and
            ' ACC_D_NumRec are then written into it by the update at the end.
            Read_NumB_ACC_D("ترحيل أجور", ACC_D_NumB, ACC_D_NumRec)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If

        With DG
            For r = 0 To .RowCount - 1
                If .Item(0, r).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(.Item(0, r).Value) & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        ' j keeps the ACC_B Number for the Emp_C and ACC_E rows; a code not found
                        ' in ACC_B skips the row entirely, so it is neither saved nor posted.
                        j = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                    Else
                        DS.Clear()
                        Continue For
                    End If

                    ' An empty or base currency is saved with the user's base currency, its rate
                    ' Users_SolM1 and its symbol, and the symbol is also written back into column
                    ' 10; other currencies use columns 7, 8 and 10 as they stand.
                    If .Item(7, r).Value = "" Or .Item(7, r).Value = Users_Money1 Then
                        vl = Users_SolM1
                        EMN = Users_Money1
                        ZM = Users_RmzMoney1
                        .Item(10, r).Value = ZM
                    Else
                        vl = .Item(8, r).Value
                        EMN = .Item(7, r).Value
                        ZM = .Item(10, r).Value
                    End If

                    ' A missing symbol is filled from ACC_Y by currency name.
                    If ZM = "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(EMN) & "'", "ACC_Y", DS)
                        ZM = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    End If

                    SDate2 = Format(SDate.Value, S_Date)
                    DS.Clear()

                    ' Only a posted table calls these: Make_HR with True for Code1 and False for
                    ' Code2, matching the two ACC_E lines below, and Make_HR_A for the employee's
                    ' own code.
                    If Send = True Then
                        Make_HR(Val(.Item(6, r).Value), vl, EMN, True, Code1.Text, NumQ, SDate.Value)
                        Make_HR(Val(.Item(6, r).Value), vl, EMN, False, Code2.Text, NumQ, SDate.Value)
                        Make_HR_A(Val(.Item(6, r).Value), vl, EMN, False, .Item(0, r).Value, NumQ, SDate.Value)
                    End If

                    ' Rased is read again at save time, so Rased2 records the value current when
                    ' saving, while Rased1 is the value shown in column 2.
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(.Item(0, r).Value) & "'", "ACC_B", DS)
                    Zi = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString
                    DS.Clear()

                    ' SPaid is written as 0; numeric columns go through Val, so a blank cell is
                    ' stored as 0.
                    Data_Insert("Emp_C", "[Number], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], [SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]", NumRec & ", " & NumP & ", '" & SqlText(EMN) & "', '" & SqlText(ZM) & "', " & vl & ", " & j & ", '" & SqlText(.Item(0, r).Value) & "', '" & SqlText(.Item(1, r).Value) & "', " & Val(.Item(3, r).Value) & ", " & Val(.Item(4, r).Value) & ", 0, " & Val(.Item(6, r).Value) & ", " & Val(.Item(5, r).Value) & ", " & Val(.Item(2, r).Value) & ", " & Zi & ", '" & SqlText(.Item(9, r).Value) & "'")

                    gStr1 = "أجور مستحقة / " & .Item(1, r).Value

                    ' First voucher line: Code1 with the wages in Maden and 0 in Daen. The second
                    ' line puts the same amount in Daen on Code2 and carries the employee in
                    ' NCustomer, CCode and Customer, so each saved employee adds a balanced pair.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & i & ", '" & SqlText(EMN) & "', '" & SqlText(ZM) & "', " & vl & ", " & NumCode1 & ", '" & SqlText(Code1.Text) & "', '" & SqlText(Name1.Text) & "', " & Val(.Item(6, r).Value) & ", 0, '" & SqlText(gStr1) & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & SDate2 & "'")

                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & i + 1 & ", '" & SqlText(EMN) & "', '" & SqlText(ZM) & "', " & vl & ", " & NumCode2 & ", '" & SqlText(Code2.Text) & "', '" & SqlText(Name2.Text) & "', 0, " & Val(.Item(6, r).Value) & ", '" & SqlText(gStr1) & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, " & j & ", '" & SqlText(.Item(0, r).Value) & "', '" & SqlText(.Item(1, r).Value) & "', '" & SDate2 & "'")

                    NumP = NumP + 1
                    i = i + 2
                End If
            Next r
        End With

        ' ZR is the status text stored with the voucher; its English form comes from To_English.
        If Send = True Then
            ZR = "مرحل"
        Else
            ZR = "غير مرحل"
        End If

        ' Maden and Daen of the header are both SSum, the base-currency total from SumNumbers, and
        ' the voucher is recorded in the base currency.
        Data_UpDate("ACC_D", "[NoInv] = 'ترحيل أجور', [NoInvE] = 'Credit Wages', [NumInv] = " & NumRec & ", [NumB] = " & ACC_D_NumB & ", [Code] = 11, [Date] = '" & Format(SDate.Value, S_Date) & "', [NumRec] = '" & SqlText(ACC_D_NumRec) & "', [Maden] = " & Val(SSum.Text) & ", [Daen] = " & Val(SSum.Text) & ", [Money] = '" & SqlText(Users_Money1) & "', [RMoney] = '" & SqlText(Users_RmzMoney1) & "', [SolM] = " & Users_SolM1 & ", [Note] = '" & SqlText(Note.Text) & "', [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SqlText(ZR) & "', [SSendE] = '" & SqlText(To_English(ZR)) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)

        ' The Emp_B header keeps the link to the voucher in NumRec1, which Fill_Card reads back as
        ' NumQ.
        Data_UpDate("Emp_B", "[SWeek] = " & SWeek & ", [SMonth] = " & SMonth & ", [NumRec1] = " & NumQ & ", [NoInv] = 'ترحيل أجور', [Date] = '" & Format(SDate.Value, S_Date) & "', [SYear] = " & Val(SYear.Text) & ", [SSum] = " & Val(SSum.Text) & ", [SQty] = " & Val(SQty.Text) & ", [NumCode1] = " & NumCode1 & ", [Code1] = '" & SqlText(Code1.Text) & "', [Name1] = '" & SqlText(Name1.Text) & "', [NumCode2] = " & NumCode2 & ", [Code2] = '" & SqlText(Code2.Text) & "', [Name2] = '" & SqlText(Name2.Text) & "', [Note] = '" & SqlText(Note.Text) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

        ' Reload so the grid shows what was saved, in NumP order, with the rows of unknown codes
        ' gone.
        Ref()

        Me.Cursor = Cursors.Default
        Me.Text = "جدول ترحيل الأجور / " & Users_UserName

        On Error GoTo 0
        If sErr <> "" Then Err.Raise(vbObjectError + 1, , sErr)
        Exit Sub
Save_Err:
        If sErr = "" Then sErr = Err.Description
        Resume Next
    End Sub
    ''' <summary>
    ''' Validates and saves. Both accounts must resolve (NumCode1 and NumCode2 not 0) or the save
    ''' stops with Ok False. It then decides Send: a table not yet posted, without Users_Check(12),
    ''' asks Yes/No/Cancel when Users_Check(37) is on and otherwise stays unposted, and Cancel
    ''' aborts; a table already posted, or with Users_Check(12), is posted. Close_Net runs on every
    ''' exit after Open_Net.
    ''' </summary>
    Private Sub S_Save()

        On Error Resume Next

        Open_Net()

        ' Totals are refreshed first because SS_Save writes SSum and SQty into the headers.
        SumNumbers()

        If NumCode1 = 0 Then
            MsgBox("لا تستطيع الحفظ والترحيل دون إدخال حساب الأجور", 48, STitle)
            Code1.Focus()
            Ok = False
        ElseIf NumCode2 = 0 Then
            MsgBox("لا تستطيع الحفظ والترحيل دون إدخال حساب الأجور المستحقة", 48, STitle)
            Code2.Focus()
            Ok = False
        Else
            Ok = True

            If Users_Check(12) = False And Send = False Then

                If Users_Check(37) = True Then
                    ' 35 is Yes/No/Cancel with a question icon; the result is 6 for Yes, 7 for No
                    ' and 2 for Cancel.
                    i = MsgBox("هل تريد ترحيل الجدول ؟", 35, STitle)

                Else
                    ' 7 stands for No, so without the prompt the table is saved unposted.
                    i = 7
                End If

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

            If Ok = True Then
                ' Clearing first lets Err.Number reflect only the error SS_Save raises again at
                ' its end.
                Err.Clear()
                SS_Save()
                If Err.Number <> 0 Then
                    Ok = False
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    Close_Net()
                    Exit Sub
                End If
                ' Majed re-evaluates the buttons now that NumQ and NumRec are set, so Print and
                ' Master become available after a first save.
                Majed()

                Is_Save(26) = True
                DG.Focus()

            End If
        End If

        Close_Net()

    End Sub
    ''' <summary>
    ''' Sets which actions are available. Without the Users_CheckL permission, an editable table
    ''' becomes read-only once today is past SDate plus Users_ACC_T_Num3 − 1 days; with 3 days and
    ''' SDate on a Monday the last editable day is Wednesday. Print needs a saved table (NumRec) and
    ''' Master a voucher (NumQ), overriding the permissions set just before.
    ''' </summary>
    Private Sub Majed()

        On Error Resume Next

        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(26) = True And Val(Users_ACC_T_Num3) > 0 Then
            Dim MajedDate As Date = SDate.Value
            MajedDate = DateAdd("D", Val(Users_ACC_T_Num3) - 1, MajedDate)

            If Date.Now.Date > MajedDate Then
                New_Edit(26) = False
            End If
        End If

        CmdSave.Enabled = New_Edit(26)
        CmdPrint.Enabled = Users_EmpChk(35)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)

        EditAC.Enabled = Users_EmpChk(2)
        MoveAC.Enabled = Users_EmpChk(11)

        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False

    End Sub
    ''' <summary>
    ''' Counts rows with a code into SQty and totals their wages into SSum in the base currency.
    ''' Each row's rate is Users_SolM1 when its currency is empty or the base one, otherwise column
    ''' 8; Users_Check(33) chooses multiply-then-divide or divide-then-multiply. Example with
    ''' multiply and base rate 1: 100 at rate 3.75 plus 50 in base gives 375 + 50 = 425. It also
    ''' renumbers every row header, blank rows included.
    ''' </summary>
    Private Sub SumNumbers()

        On Error Resume Next

        Dim YY As Double = 0
        Dim i As Integer

        ' SSum.Text is itself the running total, read back with Val at each step; rounding happens
        ' once at the end.
        SQty.Text = 0 : SSum.Text = 0

        If DG.RowCount > 0 Then
            For i = 0 To DG.RowCount - 1
                If DG.Item(0, i).Value <> "" Then

                    SQty.Text = Val(SQty.Text) + 1

                    If DG.Item(7, i).Value = "" Or DG.Item(7, i).Value = Users_Money1 Then
                        YY = Users_SolM1
                    Else
                        YY = Val(DG.Item(8, i).Value)
                    End If

                    If Users_Check(33) = True Then
                        SSum.Text = Val(SSum.Text) + Val(DG.Item(6, i).Value) * YY
                    Else
                        SSum.Text = Val(SSum.Text) + Val(DG.Item(6, i).Value) / YY
                    End If

                End If
                ' Headers are renumbered here so they stay right after inserts and deletes.
                DG.Rows(i).HeaderCell.Value = (i + 1).ToString
            Next i

            If Users_Check(33) = True Then
                SSum.Text = Math.Round(Val(SSum.Text) / Users_SolM1, Users_Digits)
            Else
                SSum.Text = Math.Round(Val(SSum.Text) * Users_SolM1, Users_Digits)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Inserts a blank row below the current one and moves to it in the same column; an empty grid
    ''' gets row 0.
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
        Cmd_Copy_EN(DG)
    End Sub
    ''' <summary>
    ''' Totals are refreshed only when the shared helper reports a change; the copy above changes
    ''' nothing and needs none.
    ''' </summary>
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        If Cmd_Cut_EN(DG) = True Then SumNumbers()
    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_EN(DG, True) = True Then SumNumbers()
    End Sub
    ''' <summary>
    ''' Asks before deleting the current row (16 + 4 is stop icon with Yes/No, 6 is Yes), unlike F8
    ''' in DG_KeyDown, which deletes at once.
    ''' </summary>
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click

        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), 16 + 4, STitle) = 6 Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SumNumbers()
            DG.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Prompts for a text, remembered in SFind for F11, and moves to the first visible cell
    ''' containing it, starting just right of the current cell and then from column 0 of each
    ''' following row. It does not wrap to the top; with no match the selection stays where it was.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click

        Dim i, z, j As Integer

        If DG.RowCount = 0 Then Exit Sub

        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then

            With DG
                i = .CurrentCell.ColumnIndex + 1
                For z = .CurrentRow.Index To .RowCount - 1
                    For j = i To .ColumnCount - 1

                        If .Columns(j).Visible = True Then
                            ' InStr returns the position or 0, which becomes True or False; this
                            ' overwrites the shared Ok flag.
                            Ok = InStr(.Rows(z).Cells(j).FormattedValue, SFind)
                            If Ok Then
                                .CurrentCell = .Rows(z).Cells(j)
                                .Rows(z).Cells(j).Selected = True
                                DG.Focus()
                                Exit Sub
                            End If
                        End If
                    Next
                    ' After the first row the scan starts from column 0.
                    i = 0
                    Application.DoEvents()
                Next
            End With

        End If

    End Sub
    ''' <summary>
    ''' Imports rows from FrmExcelA's grid after the current row. Imported columns fill the visible
    ''' grid columns in order, so with columns 0 to 9 visible, import column 3 goes to column 3 and
    ''' any hidden column is skipped. Values are stored as text with no employee lookup; only the
    ''' totals are refreshed.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click

        On Error Resume Next

        Dim frm As New FrmExcelA
        Dim i, C, m, NumRow As Integer

        If Not frm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        If DG.RowCount = 0 Then
            NumRow = 0
        Else
            NumRow = DG.CurrentRow.Index
        End If

        For i = 0 To frm.DG.RowCount - 1

            ' With an empty grid the first row goes to 0 and NumRow stays 0; each later row is
            ' inserted after the previous one.
            If DG.RowCount = 0 Then
                DG.Rows.Insert(0)
            Else
                NumRow = NumRow + 1
                DG.Rows.Insert(NumRow)
            End If

            m = 0
            For C = 0 To DG.ColumnCount - 1
                If DG.Columns(C).Visible = True Then
                    DG.Item(C, NumRow).Value = frm.DG.Item(m, i).Value.ToString
                    m = m + 1
                End If
            Next

            Application.DoEvents()
        Next i

        SumNumbers()

        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Exports the current grid through ExpExcelA.
    ''' </summary>
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click

        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)

    End Sub
    ''' <summary>
    ''' Rebuilds the table from attendance in Emp_A between the dates chosen in OptionsA, which
    ''' receives the period through the shared t_NumInv, CardG_Date1 and FoFo (0 when SWeek is 0,
    ''' else 1). After confirmation it clears the grid and sums the minutes per employee; each one
    ''' that passes the Allow and SMos filter gets a row whose hours are normal minutes / 60 plus
    ''' weekend hours KK, and whose extra pays overtime minutes at the rate plus the Text08
    ''' allowance.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click

        On Error Resume Next

        Dim i, r As Integer
        Dim KK As Double = 0

        t_NumInv = Val(Month_Week.Text)

        CardG_Date1 = SDate.Value

        r = -1

        If SWeek = 0 Then
            FoFo = 0
        Else
            FoFo = 1
        End If

        If OptionsA.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            If MsgBox(LMessage(33), 35, STitle) = 6 Then

                For i = 0 To DG.RowCount - 1
                    DG.Rows.RemoveAt(0)
                Next i

                If DatabaseType <> DatabaseTypes.Access Then
                    ' Date literals differ: Access needs #…#, the other databases take quoted
                    ' strings in R_Date format.
                    Read_To_DataSet("SELECT [CCode], [Customer], Sum([Times]) AS STimes, Sum([Times1]) AS STimes1, Sum([Times2]) AS STimes2 FROM [Emp_A] Where [Date] Between '" & Format(OptionsA.FDate.Value, R_Date) & "' And '" & Format(OptionsA.TDate.Value, R_Date) & "' Group By [CCode], [Customer] Order By [Customer]", "Emp_A", DS)
                Else
                    Read_To_DataSet("SELECT [CCode], [Customer], Sum([Times]) AS STimes, Sum([Times1]) AS STimes1, Sum([Times2]) AS STimes2 FROM [Emp_A] Where [Date] Between #" & Format(OptionsA.FDate.Value, R_Date) & "# And #" & Format(OptionsA.TDate.Value, R_Date) & "# Group By [CCode], [Customer] Order By [Customer]", "Emp_A", DS)
                End If

                With DG
                    For i = 0 To DS.Tables("Emp_A").Rows.Count - 1

                        ' Employees excluded by Allow or SMos get no row; r counts only the rows
                        ' actually added.
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(DS.Tables("Emp_A").Rows(i).Item("CCode").ToString) & "' And [Allow] = 1" & SMos, "ACC_B", DS)

                        If DS.Tables("ACC_B").Rows.Count > 0 Then

                            .RowCount = .RowCount + 1
                            r = r + 1

                            .Item(0, r).Value = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
                            .Item(1, r).Value = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                            .Item(2, r).Value = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString

                            Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & SqlText(.Item(0, r).Value) & "'", "Employee", DS)

                            If DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 0 Then
                                .Item(3, r).Value = Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) : KK = 0
                            ElseIf DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 1 Then

                                ' Mos 1 passes 0 as the month to Hours_In_WeekEnd and Mos 2 passes
                                ' the table's month; Mos 0 gets no weekend hours.
                                KK = Hours_In_WeekEnd(Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString), DS.Tables("Employee").Rows(0).Item("Text01").ToString, DS.Tables("Employee").Rows(0).Item("Text02").ToString, DS.Tables("Employee").Rows(0).Item("Text03").ToString, DS.Tables("Employee").Rows(0).Item("Text04").ToString, DS.Tables("Employee").Rows(0).Item("Text05").ToString, DS.Tables("Employee").Rows(0).Item("Text06").ToString, DS.Tables("Employee").Rows(0).Item("Text07").ToString, 0, CardG_Date1)

                                If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString) <> 0 Then
                                    .Item(3, r).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString)), Users_Digits)
                                Else
                                    .Item(3, r).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / 48, Users_Digits)
                                End If

                            ElseIf DS.Tables("ACC_B").Rows(0).Item("Mos").ToString = 2 Then

                                ' For a monthly employee Text16 is recomputed from that employee's
                                ' own weekend days (Text01 to Text07), so after the loop Text16
                                ' holds the last such employee's value.
                                CardG_Date1 = "01/" & Month_Week.Text & "/" & SYear.Text
                                Text16.Text = Days_In_Month(CardG_Date1) - Sum_WeekEnd_In_Month(DS.Tables("Employee").Rows(0).Item("Text01").ToString, DS.Tables("Employee").Rows(0).Item("Text02").ToString, DS.Tables("Employee").Rows(0).Item("Text03").ToString, DS.Tables("Employee").Rows(0).Item("Text04").ToString, DS.Tables("Employee").Rows(0).Item("Text05").ToString, DS.Tables("Employee").Rows(0).Item("Text06").ToString, DS.Tables("Employee").Rows(0).Item("Text07").ToString, CardG_Date1)

                                KK = Hours_In_WeekEnd(Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString), DS.Tables("Employee").Rows(0).Item("Text01").ToString, DS.Tables("Employee").Rows(0).Item("Text02").ToString, DS.Tables("Employee").Rows(0).Item("Text03").ToString, DS.Tables("Employee").Rows(0).Item("Text04").ToString, DS.Tables("Employee").Rows(0).Item("Text05").ToString, DS.Tables("Employee").Rows(0).Item("Text06").ToString, DS.Tables("Employee").Rows(0).Item("Text07").ToString, CByte(Val(Month_Week.Text)), CardG_Date1)

                                If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString) <> 0 Then
                                    .Item(3, r).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString)), Users_Digits)
                                Else
                                    .Item(3, r).Value = Math.Round(Val(DS.Tables("Employee").Rows(0).Item("Salary").ToString) / 208, Users_Digits)
                                End If

                            End If

                            ' Example: 9600 normal minutes and KK 8 give 160 + 8 = 168 hours. 600
                            ' overtime minutes at rate 20 give 10 × 20 = 200; with Text09 set and
                            ' Text08 5 the extra becomes 200 + 5 × 168 = 1040, and wages 20 × 168
                            ' + 1040 = 4400.
                            .Item(4, r).Value = Math.Round((Val(DS.Tables("Emp_A").Rows(i).Item("STimes").ToString) / 60) + KK, 2)
                            .Item(5, r).Value = Math.Round(((Val(DS.Tables("Emp_A").Rows(i).Item("STimes1").ToString) + Val(DS.Tables("Emp_A").Rows(i).Item("STimes2").ToString)) / 60) * Val(.Item(3, r).Value), Users_Digits)

                            If DS.Tables("Employee").Rows(0).Item("Text09").ToString = "" Then
                                .Item(5, r).Value = Math.Round(Val(.Item(5, r).Value) + Val(DS.Tables("Employee").Rows(0).Item("Text08").ToString), Users_Digits)
                            Else
                                .Item(5, r).Value = Math.Round(Val(.Item(5, r).Value) + Val(DS.Tables("Employee").Rows(0).Item("Text08").ToString) * Val(.Item(4, r).Value), Users_Digits)
                            End If

                            .Item(6, r).Value = Math.Round(Val(.Item(3, r).Value) * Val(.Item(4, r).Value) + Val(.Item(5, r).Value), Users_Digits)

                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(DS.Tables("ACC_B").Rows(0).Item("Money").ToString) & "'", "ACC_Y", DS)

                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                .Item(7, r).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                .Item(8, r).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                .Item(10, r).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            End If

                            ' Clearing ACC_Y, Employee and then ACC_B after each pass, but not
                            ' Emp_A, keeps the list being walked while the next lookups start
                            ' empty.
                            DS.Tables("ACC_Y").Clear()
                            DS.Tables("Employee").Clear()

                        End If
                        DS.Tables("ACC_B").Clear()
                        Application.DoEvents()
                    Next i

                    DS.Clear()
                    .RowCount = .RowCount + 50
                    SumNumbers()

                End With

            End If
        End If

    End Sub
    ''' <summary>
    ''' Prints report 94 from the saved Emp_B header and Emp_C lines, not from the grid, so unsaved
    ''' edits do not appear.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click

        Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & NumRec, "Emp_B", DS)
        Read_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & NumRec, "Emp_C", DS)
        ClassReportA.Print_Crystal(DS, 94, True)
        DS.Clear()

    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ''' <summary>
    ''' Opens voucher NumQ in FrmQNA1, modeless when Users_Check(10) is on and modal otherwise.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click

        On Error Resume Next

        Dim FrmQ1 As New FrmQNA1

        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)

        If Users_Check(10) = True Then
            FrmQ1.Show(Me)
        Else
            FrmQ1.ShowDialog(Me)
        End If

    End Sub
    ''' <summary>
    ''' When saving is possible and Users_Check(3) is on, prompts Yes/No/Cancel: Cancel stays, Yes
    ''' saves and closes only if the save succeeded, No closes without saving.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) Then
            i = MsgBox(LMessage(17), 35, STitle)
            If i = 2 Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            ' Ok was set True just before, so No still closes; a failed save sets Ok False and
            ' keeps the form open.
            If i = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Form-level keys: F10 presses Save and F12 presses Exit by focusing the button and sending
    ''' Enter, and F11 repeats the last search.
    ''' </summary>
    Private Sub FrmENA4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And Not SFind = "" Then

            Dim i, z, j As Integer
            With DG
                ' The scan begins one column right of the current cell, so pressing F11 again
                ' moves past the current match.
                i = .CurrentCell.ColumnIndex + 1
                For z = .CurrentRow.Index To .RowCount - 1
                    For j = i To .ColumnCount - 1

                        If Not .Columns(j).Visible = True Then
                            Continue For
                        End If

                        Ok = InStr(.Rows(z).Cells(j).FormattedValue, SFind)
                        If Ok Then
                            .CurrentCell = .Rows(z).Cells(j)
                            .Rows(z).Cells(j).Selected = True
                            DG.Focus()
                            Exit Sub
                        End If
                    Next
                    i = 0
                Next
            End With

        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If

    End Sub
    ''' <summary>
    ''' The period arrives through shared globals: year in tCode, week in tCodeR, month in tNoInv,
    ''' and a year of 0 means the current year. With neither week nor month, today's week number is
    ''' derived. NumRec comes from T_NumRec, 0 for a new table.
    ''' </summary>
    Private Sub FrmENA4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error Resume Next

        SYear.Text = Val(tCode)
        SWeek = Val(tCodeR)
        SMonth = Val(tNoInv)

        If SYear.Text = "0" Then
            SYear.Text = (Now.Date).Year
        End If

        If SMonth = 0 And SWeek = 0 Then

            ' Days since 1 January from DayOfYear, rounded up to whole weeks: day 10 gives 9 days,
            ' 9 Mod 7 = 2, so week 9 \ 7 + 1 = 2; day 8 gives exactly 7 days and week 1; 1 January
            ' gives 0 and is forced to 1.
            SWeek = ((Now.Date).DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) Mod 7

            If SWeek > 0 Then
                SWeek = ((Now.Date).DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7 + 1
            Else
                SWeek = ((Now.Date).DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7
            End If
            If SWeek = 0 Then SWeek = 1

        End If

        Read_Text(Note, "Emp_B", "Note")

        NumRec = T_NumRec
        SFind = ""

        ' Layout first, then data; Fill_Card relies on the period fields set above.
        Auto_Size()
        Fill_Card()

    End Sub
    ''' <summary>
    ''' Resolves Code1 to an ACC_A account whose NoName is false and stores its Number and name. SQL
    ''' Server compares NoName with the text 'False', the other databases with the boolean literal.
    ''' An empty or unknown code sets NumCode1 to 0, which makes S_Save refuse to save.
    ''' </summary>
    Private Sub Code1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code1.TextChanged

        On Error Resume Next

        If Not Code1.Text = "" Then

            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code1.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code1.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode1 = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name1.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name1.Text = ""
                NumCode1 = 0
            End If

            DS.Tables("ACC_A").Clear()
        Else
            Name1.Text = ""
            NumCode1 = 0
        End If

    End Sub
    ''' <summary>
    ''' Same lookup for the second account, feeding NumCode2 and Name2.
    ''' </summary>
    Private Sub Code2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code2.TextChanged

        On Error Resume Next

        If Not Code2.Text = "" Then

            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode2 = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name2.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name2.Text = ""
                NumCode2 = 0
            End If

            DS.Tables("ACC_A").Clear()
        Else
            Name2.Text = ""
            NumCode2 = 0
        End If

    End Sub
    ''' <summary>
    ''' Enter moves to the next control in these header fields.
    ''' </summary>
    Private Sub SNumRec_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown, SYear.KeyDown, Month_Week.KeyDown, Text16.KeyDown
        If e.KeyCode = Keys.Return Then SendKeys.Send("{TAB}")
    End Sub
    ''' <summary>
    ''' F4 opens the FrmALA1 account picker, when Users_CheckL(1) allows, seeded with the current
    ''' code and name; result 1 or 6 copies column 1 of the chosen row into Code1, which triggers
    ''' the lookup in Code1_TextChanged.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown

        On Error Resume Next

        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then

            Dim frm As New FrmALA1
            tCode = Code1.Text
            tName = Name1.Text
            i = frm.ShowDialog(Me)

            If i = 1 Or i = 6 Then Code1.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
        End If

    End Sub
    ''' <summary>
    ''' Same Enter and F4 behaviour for the second account.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown

        On Error Resume Next

        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then

            Dim frm As New FrmALA1
            tCode = Code2.Text
            tName = Name2.Text
            i = frm.ShowDialog(Me)

            If i = 1 Or i = 6 Then Code2.Text = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
        End If

    End Sub
    ''' <summary>
    ''' Keys in the text editor: Enter commits and moves on, Escape hides the editor without
    ''' writing, and Up and Down commit and then move the grid one row.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown

        On Error Resume Next

        Select Case e.KeyCode

            Case Windows.Forms.Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()

                ' CCell gives the next column to visit, or −1 after the last; then the cursor goes
                ' to the next row at the column CCell gives for −1, and an empty note in column 9
                ' takes the note of the row just left, so one note carries down the table.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)

                If i = -1 Then
                    gStr = DG.Item(9, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))

                    If DG.Item(9, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(9, DG.CurrentRow.Index).Value = gStr
                    End If

                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If

            Case Windows.Forms.Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()

            Case Windows.Forms.Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")

            Case Windows.Forms.Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")

        End Select

    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling for the currency combo; the arrow keys are left to the combo.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown

        On Error Resume Next

        Select Case e.KeyCode

            Case Windows.Forms.Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()

                i = CCell(DG, DG.CurrentCell.ColumnIndex)

                If i = -1 Then
                    gStr = DG.Item(9, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))

                    If DG.Item(9, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(9, DG.CurrentRow.Index).Value = gStr
                    End If

                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If

            Case Windows.Forms.Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()

        End Select

    End Sub
    ''' <summary>
    ''' Grid keys: F2 edits the cell, F3 copies the value from the row above, F4 opens the employee
    ''' picker in columns 0 and 1 or the currency combo in column 7, F5 to F7 copy, cut and paste,
    ''' F8 deletes the current row without asking, and Enter moves to the next cell the way the
    ''' editors do.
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
            ' The picker starts from the current row; the 0 passed as the row is not used for
            ' writing.
            Activation_FrmEL1(DG.Item(0, DG.CurrentRow.Index).Value, "", 0)

        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmEL1("", DG.Item(1, DG.CurrentRow.Index).Value, 0)

        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value

        ElseIf e.KeyCode = Keys.F5 Then
            Cmd_Copy_EN(DG)

        ElseIf e.KeyCode = Keys.F6 Then

            If Cmd_Cut_EN(DG) = True Then SumNumbers()

        ElseIf e.KeyCode = Keys.F7 Then

            If Cmd_Past_EN(DG, False) = True Then SumNumbers()

        ElseIf e.KeyCode = Keys.F8 Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SumNumbers()

        ElseIf e.KeyCode = Keys.Return Then
            ' SuppressKeyPress also keeps the Enter from raising KeyPress.
            e.SuppressKeyPress = True

            i = CCell(DG, DG.CurrentCell.ColumnIndex)

            If i = -1 Then
                gStr = DG.Item(9, DG.CurrentRow.Index).Value
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))

                If DG.Item(9, DG.CurrentRow.Index).Value = "" Then
                    DG.Item(9, DG.CurrentRow.Index).Value = gStr
                End If

            Else
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            End If

            Application.DoEvents()

        End If

    End Sub
    ''' <summary>
    ''' A double-click does what F4 does in columns 0, 1 and 7.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick

        If DG.CurrentCell.ColumnIndex = 0 Then
            Activation_FrmEL1(DG.Item(0, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmEL1("", DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value
        End If

    End Sub
    ''' <summary>
    ''' A click while an editor is open commits it to the cell where editing began, not to the
    ''' clicked cell.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick

        If bDoNotEdit = True Then
            PSetCellValue(LastCol, LastRow)
        End If

    End Sub
    ''' <summary>
    ''' Each character typed on the grid starts editing through pEditGrid.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress

        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)

    End Sub
    ''' <summary>
    ''' Styles are set on every formatting event; the wages column 6 is shown bold in dark magenta.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

        DG.Columns(6).DefaultCellStyle.ForeColor = Color.DarkMagenta
        DG.Columns(6).DefaultCellStyle.Font = New Font("Tahoma", 11, FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' Right-clicking a row with a code shows the context menu and stores that employee's ACC_B
    ''' Number in T_NumRec and the code in tCode. Each database type uses its own shared command and
    ''' reader, and the MySQL query omits the brackets.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown

        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub
        ' Blank rows have no employee and show no menu.
        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value) & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows = True Then
                    T_NumRec = GDR("Number")
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value) & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = True Then
                    T_NumRec = AccessDR("Number")
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Code = '" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value) & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows = True Then
                    T_NumRec = MyDR("Number")
                End If

                MyDR.Close()

            End If

            tCode = DG.Item(0, DG.CurrentRow.Index).Value
        End If

    End Sub
    ''' <summary>
    ''' Blocks the apostrophe in the note and in both cell editors.
    ''' </summary>
    Private Sub Note_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Note.KeyPress, Text1.KeyPress, ACombo1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Account codes accept only digits, Backspace (8) and the minus sign (45).
    ''' </summary>
    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code1.KeyPress, Code2.KeyPress
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= Asc("0") And Asc(e.KeyChar) <= Asc("9")) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Opens the employee form FrmENA1, editable when Users_EmpChk(2) allows, after resetting its
    ''' shared save flag and search text; modeless when Users_Check(10) is on.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click

        On Error Resume Next

        Dim frmEX As New FrmENA1

        Is_Save(23) = False : GSearch(4) = ""
        New_Edit(23) = Users_EmpChk(2)

        If Users_Check(10) = True Then
            frmEX.Show(Me)
        Else
            frmEX.ShowDialog(Me)
        End If

    End Sub
    ''' <summary>
    ''' Opens FrmEAA2 the same way, modeless or modal by Users_Check(10).
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click

        Dim frmEX As New FrmEAA2

        If Users_Check(10) = True Then
            frmEX.Show(Me)
        Else
            frmEX.ShowDialog(Me)
        End If

    End Sub
    ''' <summary>
    ''' Escapes a value for a quoted SQL string: each ' becomes '', so it's becomes it''s, and on
    ''' MySQL each \ becomes \\. Nothing becomes an empty string through Convert.ToString.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Dim s As String = Convert.ToString(Value).Replace("'", "''")
        If DatabaseType = DatabaseTypes.MySql Then s = s.Replace("\", "\\")
        Return s
    End Function
End Class
