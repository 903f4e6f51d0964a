' Keeps one wage-crediting sheet: a header row in Emp_B, one line per employee in Emp_C, and on
' save a linked ACC_D voucher whose ACC_E lines debit the Code1 account and credit the Code2
' account for each wage. Load takes the year, week or month from shared globals. Fill_Card then
' loads the header, Ref fills DG from Emp_C, and SumNumbers totals it. Typing in DG opens Text1 or
' ACombo1 over the cell through pEditGrid and Activation_Item. Enter, a DG click or, for Text1,
' Up/Down hands the text to PSetCellValue, which stores a number and recomputes the wage, or calls
' Check_Wafa to look up account, rate, extra and currency. S_Save validates and confirms, SS_Save
' deletes and rewrites the lines, and Ref reloads them, while the DataSet DS and the counters i
' and j are scratch state shared by many methods.
Imports RESTAURANT.Module2
Imports RESTAURANT.Module7
Imports RESTAURANT.Module4
Imports RESTAURANT.MdlConnection
Imports RESTAURANT.Module1
Imports RESTAURANT.ClassReportE
Public Class FrmENE4
    ''' <summary>
    ''' One DataSet for every query in the form. Each Read_To_DataSet call fills a named table in
    ''' it, and methods clear single tables or the whole set before the next lookup, so no method
    ''' may expect rows left by another to survive.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Ok holds the outcome of the last S_Save, which CmdExit reads to decide whether to close; the
    ''' find loops also reuse it as a match flag. Send records whether the voucher is posted:
    ''' Fill_Card loads it from ACC_D and S_Save sets it. SS_Save uses it to decide whether Make_HR
    ''' and Make_HR_A run and what ACC_D's Send and SSend fields get.
    ''' </summary>
    Dim Ok, Send As Boolean
    ''' <summary>
    ''' Cell over which Text1 or ACombo1 was opened. PSetCellValue always writes there, even when
    ''' the user has since clicked another cell.
    ''' </summary>
    Dim LastCol, LastRow As Integer
    ''' <summary>
    ''' True from Activation_Item until PSetCellValue or Escape closes the floating editor;
    ''' DG_CellClick commits pending text only while it is set.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' SFind is the last search text, reused by F11. SMos is a SQL fragment set by Fill_Card and
    ''' appended to ACC_B queries, so only accounts whose Mos fits a weekly or monthly sheet are
    ''' offered. ACC_D_NumRec is copied into the voucher header on save.
    ''' </summary>
    Dim SFind, SMos, ACC_D_NumRec As String
    ''' <summary>
    ''' A nonzero SMonth makes the sheet monthly; otherwise SWeek is used. NumRec is the Emp_B sheet
    ''' number and stays 0 until SS_Save creates that row.
    ''' </summary>
    Dim SMonth, SWeek, NumRec As Integer
    ''' <summary>
    ''' i and j are scratch counters shared by several methods, used for dialog results, row
    ''' positions and voucher line numbers; each method that reads them assigns them first. NumCode1
    ''' and NumCode2 are the ACC_A numbers behind Code1 and Code2, and both must be nonzero to save.
    ''' NumQ is the ACC_D voucher number linked through Emp_B.NumRec1, and is 0 while no voucher
    ''' exists.
    ''' </summary>
    Dim i, j, NumCode1, NumCode2, NumQ, ACC_D_NumB As Integer

    Private Function SqlText(ByVal Value As Object) As String
        ' Quotes are doubled for SQL string literals, and on MySQL backslashes too (as FrmENA4 does),
        ' and a Nothing value gives an empty string.
        Dim s As String = Convert.ToString(Value).Replace("'", "''")
        If DatabaseType = DatabaseTypes.MySql Then s = s.Replace("\", "\\")
        Return s
    End Function

    ''' <summary>
    ''' Stretches the form to the main window, less a 40-pixel margin, then moves or widens the
    ''' controls by how much DG and the form grew. LastWD and LastHT start as the old grid width and
    ''' form height and then become the growth. Bottom controls drop by the height growth and
    ''' right-hand buttons slide by the width growth.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Me.Top = 20 : Me.Left = 20

        Dim LastWD As Integer = DG.Width
        Dim LastHT As Integer = Me.Height

        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        DG.Width = Me.Width - 40
        LastWD = DG.Width - LastWD
        LastHT = Me.Height - LastHT

        GroupBox1.Width = Me.Width - 40
        Label6.Left = Label6.Left + LastWD : SDate.Left = SDate.Left + LastWD
        ' Header fields are spread across the new width. Label6 and SDate move by the full growth,
        ' Label3 and Text16 by two thirds, and Label2 and Month_Week by one third; a 300-pixel
        ' growth moves them 300, 200 and 100 pixels.
        Label3.Left = Label3.Left + LastWD / 3 * 2 : Text16.Left = Text16.Left + LastWD / 3 * 2

        Label2.Left = Label2.Left + LastWD / 3 : Month_Week.Left = Month_Week.Left + LastWD / 3

        ' The grid takes all of the extra height, so every control below it is moved down by the
        ' same amount.
        DG.Height = DG.Height + LastHT

        'From Top
        CmdXls.Top = CmdXls.Top + LastHT
        CmdXls1.Top = CmdXls1.Top + LastHT
        CmdFields.Top = CmdFields.Top + LastHT
        CmdFind.Top = CmdFind.Top + LastHT
        CmdDel.Top = CmdDel.Top + LastHT
        CmdPast.Top = CmdPast.Top + LastHT
        CmdCut.Top = CmdCut.Top + LastHT
        CmdCopy.Top = CmdCopy.Top + LastHT
        CmdInsert.Top = CmdInsert.Top + LastHT

        'From Left
        CmdXls.Left = CmdXls.Left + LastWD
        CmdXls1.Left = CmdXls1.Left + LastWD
        CmdFind.Left = CmdFind.Left + LastWD
        CmdDel.Left = CmdDel.Left + LastWD
        CmdPast.Left = CmdPast.Left + LastWD
        CmdCut.Left = CmdCut.Left + LastWD
        CmdCopy.Left = CmdCopy.Left + LastWD
        CmdInsert.Left = CmdInsert.Left + LastWD
        CmdFields.Left = CmdFields.Left + LastWD

        'From Top
        SQty.Top = SQty.Top + LastHT : SSum.Top = SSum.Top + LastHT
        GroupBox3.Top = GroupBox3.Top + LastHT : GroupBox3.Width = Me.Width - 40
        Note.Width = Note.Width + LastWD
        CmdPrint.Top = CmdPrint.Top + LastHT : CmdSave.Top = CmdSave.Top + LastHT
        CmdMaster.Top = CmdMaster.Top + LastHT
        CmdExit.Top = CmdExit.Top + LastHT

        'From Left
        CmdPrint.Left = CmdPrint.Left + LastWD : CmdSave.Left = CmdSave.Left + LastWD
        CmdMaster.Left = CmdMaster.Left + LastWD

    End Sub
    ''' <summary>
    ''' Fixes the widths of columns 0 to 8 and lets column 9 fill the remaining width, leaving
    ''' column 10 untouched. Errors such as a missing column are skipped.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            .Columns(0).Width = 75 : .Columns(1).Width = 250 : .Columns(2).Width = 90
            .Columns(3).Width = 80 : .Columns(4).Width = 80 : .Columns(5).Width = 80
            .Columns(6).Width = 120 : .Columns(7).Width = 90 : .Columns(8).Width = 50
            .Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ''' <summary>
    ''' Reloads DG from the saved Emp_C lines of sheet NumRec in NumP order. Columns 0 to 10 get
    ''' CCode, Customer, Rased1, SRate, SHour, Extra, Wages, Money, SolM, Note and RMoney. Unsaved
    ''' grid content is discarded, and 50 blank rows are appended for new entries.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim t, I As Integer
        With DG
            ' Removing row 0 once per existing row empties the grid whatever its size.
            For t = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next
            DG_Size()
            Read_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & NumRec & " Order By NumP", "Emp_C", DS)
            For t = 0 To DS.Tables("Emp_C").Rows.Count - 1
                ' Row headers number the lines from 1; SumNumbers renumbers them after edits.
                .RowCount += 1 : .Rows(t).HeaderCell.Value = (t + 1).ToString
                .Item(0, t).Value = DS.Tables("Emp_C").Rows(t)("CCode").ToString
                .Item(1, t).Value = DS.Tables("Emp_C").Rows(t)("Customer").ToString
                .Item(2, t).Value = DS.Tables("Emp_C").Rows(t)("Rased1").ToString
                .Item(3, t).Value = DS.Tables("Emp_C").Rows(t)("SRate").ToString
                .Item(4, t).Value = DS.Tables("Emp_C").Rows(t)("SHour").ToString
                .Item(5, t).Value = DS.Tables("Emp_C").Rows(t)("Extra").ToString
                .Item(6, t).Value = DS.Tables("Emp_C").Rows(t)("Wages").ToString
                .Item(7, t).Value = DS.Tables("Emp_C").Rows(t)("Money").ToString
                .Item(8, t).Value = DS.Tables("Emp_C").Rows(t)("SolM").ToString
                .Item(9, t).Value = DS.Tables("Emp_C").Rows(t)("Note").ToString
                .Item(10, t).Value = DS.Tables("Emp_C").Rows(t)("RMoney").ToString
            Next
            .RowCount += 50
            ' DataSet.Clear empties every table but keeps it, so later code can still name
            ' DS.Tables("Emp_C").
            DS.Clear()
        End With
    End Sub
    ''' <summary>
    ''' Resolves text typed into column Col of row Row. In columns 0 and 1 the text is a partial
    ''' code or name matched among allowed ACC_B accounts filtered by SMos. Exactly one hit fills
    ''' the row; zero or several hits open FrmELE1 through Activation_FrmEL1 with the text as the
    ''' search. Column 7 looks the text up as a currency in ACC_Y, and other columns store it as
    ''' typed. Empty text in columns 0, 1 or 7 falls to the last branch and clears the cell.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Col = 0 And TextValue <> "" Then
                ' The pattern wraps the text in %, so '12' also matches codes such as '4123'. SMos
                ' adds the weekly or monthly Mos filter.
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & SqlText(TextValue) & "%' And [Allow] = 1" & SMos, "ACC_B", DS)
                ' Exactly one match is required; if two codes contain the text, the user is sent
                ' to the dialog instead.
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    .Item(0, Row).Value = DS.Tables("ACC_B").Rows(0)("Code").ToString
                    .Item(1, Row).Value = DS.Tables("ACC_B").Rows(0)("Name").ToString
                    .Item(2, Row).Value = DS.Tables("ACC_B").Rows(0)("Rased").ToString
                    Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & SqlText(.Item(0, Row).Value) & "'", "Employee", DS)
                    ' Column 3's rate comes from the employee's Salary and the account's Mos. Mos
                    ' 0 uses Salary as is. Mos 1 and 2 divide it by Text16 times the account's
                    ' Phone2, falling back to fixed divisors 48 and 208 when that product is zero.
                    ' With Salary 2200, Text16 22 and Phone2 8 the rate is 2200 / 176 = 12.5. A
                    ' Mos outside 0 to 2 leaves column 3 unchanged.
                    If DS.Tables("ACC_B").Rows(0)("Mos").ToString = 0 Then
                        .Item(3, Row).Value = Val(DS.Tables("Employee").Rows(0)("Salary").ToString)
                    ElseIf DS.Tables("ACC_B").Rows(0)("Mos").ToString = 1 Then
                        If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString) <> 0 Then
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / _
                                            (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString)), Users_Digits)
                        Else
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / 48, Users_Digits)
                        End If
                    ElseIf DS.Tables("ACC_B").Rows(0)("Mos").ToString = 2 Then
                        If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString) <> 0 Then
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / _
                                            (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString)), Users_Digits)
                        Else
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / 208, Users_Digits)
                        End If
                    End If
                    ' Column 5, the extra, is the employee's Text08 as a flat amount when Text09
                    ' is empty, and otherwise Text08 times the row's hours in column 4.
                    If DS.Tables("Employee").Rows(0)("Text09").ToString = "" Then
                        .Item(5, Row).Value = Val(DS.Tables("Employee").Rows(0)("Text08").ToString)
                    Else
                        .Item(5, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Text08").ToString) * Val(.Item(4, Row).Value), Users_Digits)
                    End If
                    ' Wage = rate × hours + extra, rounded to Users_Digits, so rate 12.5, 40 hours
                    ' and extra 50 give 550. A freshly filled row has no hours yet, so Val gives 0
                    ' and the wage starts as the extra alone.
                    .Item(6, Row).Value = Math.Round(Val(.Item(3, Row).Value) * Val(.Item(4, Row).Value) + Val(.Item(5, Row).Value), Users_Digits)
                    ' The currency is the one stored on the ACC_B account. When ACC_Y has no such
                    ' entry, columns 7, 8 and 10 keep their old values.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(DS.Tables("ACC_B").Rows(0)("Money").ToString) & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                    End If
                    SumNumbers()
                Else
                    ' DS is emptied before the dialog because Activation_FrmEL1 reads ACC_B into
                    ' the same table. The current cell is moved to this row because
                    ' Activation_FrmEL1 fills DG's current row rather than its Row argument.
                    DS.Clear()
                    .CurrentCell = .Rows(Row).Cells(Col)
                    Activation_FrmEL1(TextValue, "", Row)
                End If
                DS.Clear()

            ElseIf Col = 1 And TextValue <> "" Then
                ' Same lookup as for column 0, but matching on Name and handing the text to the
                ' dialog as a name.
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & SqlText(TextValue) & "%' And [Allow] = 1" & SMos, "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    .Item(0, Row).Value = DS.Tables("ACC_B").Rows(0)("Code").ToString
                    .Item(1, Row).Value = DS.Tables("ACC_B").Rows(0)("Name").ToString
                    .Item(2, Row).Value = DS.Tables("ACC_B").Rows(0)("Rased").ToString
                    Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & SqlText(.Item(0, Row).Value) & "'", "Employee", DS)
                    If DS.Tables("ACC_B").Rows(0)("Mos").ToString = 0 Then
                        .Item(3, Row).Value = Val(DS.Tables("Employee").Rows(0)("Salary").ToString)
                    ElseIf DS.Tables("ACC_B").Rows(0)("Mos").ToString = 1 Then
                        If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString) <> 0 Then
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / _
                                            (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString)), Users_Digits)
                        Else
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / 48, Users_Digits)
                        End If
                    ElseIf DS.Tables("ACC_B").Rows(0)("Mos").ToString = 2 Then
                        If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString) <> 0 Then
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / _
                                            (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString)), Users_Digits)
                        Else
                            .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / 208, Users_Digits)
                        End If
                    End If
                    If DS.Tables("Employee").Rows(0)("Text09").ToString = "" Then
                        .Item(5, Row).Value = Val(DS.Tables("Employee").Rows(0)("Text08").ToString)
                    Else
                        .Item(5, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Text08").ToString) * Val(.Item(4, Row).Value), Users_Digits)
                    End If
                    .Item(6, Row).Value = Math.Round(Val(.Item(3, Row).Value) * Val(.Item(4, Row).Value) + Val(.Item(5, Row).Value), Users_Digits)
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(DS.Tables("ACC_B").Rows(0)("Money").ToString) & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                    End If
                    SumNumbers()
                Else
                    DS.Clear()
                    .CurrentCell = .Rows(Row).Cells(Col)
                    Activation_FrmEL1("", TextValue, Row)
                End If
                DS.Clear()

            ElseIf Col = 7 And TextValue <> "" Then
                ' Column 7 accepts only a currency found in ACC_Y. An unknown name is dropped and
                ' the cell keeps its previous value.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(TextValue) & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                    .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                    SumNumbers()
                End If
                DS.Clear()
            Else
                ' Columns 9 and 10 end here and store the text unchanged.
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    ''' <summary>
    ''' Commits the floating editor's text to cell (Col, Row), normally LastCol and LastRow. Columns
    ''' 2 to 6 take Val of the text, so non-numeric input becomes 0, and the wage in column 6 is
    ''' recomputed from columns 3, 4 and 5. Typing = in column 3 reloads the rate from Salary, but
    ''' only for an Employee row whose Mos is 0. Column 8 accepts a nonzero rate only when column 7
    ''' names a currency. Columns 0, 1, 7, 9 and 10, and all ACombo1 text, go through Check_Wafa.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col >= 2 And Col <= 6 Then
                    If Col = 3 And Text1.Text = "=" Then
                        Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & SqlText(.Item(0, Row).Value) & "' And [Mos]" & " = 0", "Employee", DS)
                        If DS.Tables("Employee").Rows.Count > 0 Then
                            .Item(3, Row).Value = Val(DS.Tables("Employee").Rows(0)("Salary").ToString)
                        End If
                        DS.Clear()
                    Else
                        .Item(Col, Row).Value = Val(Text1.Text)
                    End If
                    ' Rate 10, 8 hours and extra 5 give 85; editing any of the three refreshes
                    ' column 6 and the totals.
                    .Item(6, Row).Value = Math.Round(Val(.Item(3, Row).Value) * Val(.Item(4, Row).Value) + Val(.Item(5, Row).Value), Users_Digits)
                    SumNumbers()
                ElseIf Col = 8 Then
                    If .Item(7, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text) : SumNumbers()
                    End If
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row) : ACombo1.Visible = False
            End If
            ' Cleared after either editor closes, so a later DG_CellClick does not commit a second
            ' time.
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Opens a floating editor over DG's current cell: A = 1 uses ACombo1 and A = 2 uses Text1. The
    ''' cell is recorded in LastCol and LastRow, and bDoNotEdit is set so PSetCellValue later knows
    ''' where to write. The editor takes the cell's size, its display position offset by DG's own
    ''' position, and its colors, then gets focus.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            Dim R1 As New Rectangle
            With DG.CurrentCell
                R1 = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            If LastCol = 7 Then
                ACombo1.MaxLength = 25
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ACombo1.Left = R1.Left + DG.Left : ACombo1.Top = R1.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor : ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            Dim R2 As New Rectangle
            With DG.CurrentCell
                R2 = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            ' Text1's length limit depends on the column: 20 for column 0, 255 for columns 1 and
            ' 9, and 12 for every other column.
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
            Text1.Left = R2.Left + DG.Left : Text1.Top = R2.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor : Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Runs the FrmELE1 dialog, only when Users_EmpChk(1) allows, with ttCode or ttName as its
    ''' starting filter. The filters are passed through tCode, tName and gStr = SMos. DG is then
    ''' filled from the result starting at the current row, and the Row argument is replaced by the
    ''' current row index in both branches, so callers may pass any value.
    ''' </summary>
    Private Sub Activation_FrmEL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_EmpChk(1) = True Then
            Dim NewFrm As New FrmELE1
            Dim RecH As Integer
            tCode = ttCode : tName = ttName : gStr = SMos : i = NewFrm.ShowDialog(Me)
            ' Result 6 (DialogResult.Yes) takes every allowed ACC_B account flagged SSelect = 'X'
            ' and matching SMos, in code order. Each is filled into the current row and a new row
            ' is inserted below for the next one, so N accounts occupy N consecutive rows.
            If i = 6 Then
                With DG
                    Row = .CurrentRow.Index
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [SSelect] = 'X' And [Allow] = 1" & SMos & " Order By [Code]", "ACC_B", DS)
                    For RecH = 1 To DS.Tables("ACC_B").Rows.Count
                        .Item(0, Row).Value = DS.Tables("ACC_B").Rows(RecH - 1)("Code").ToString
                        .Item(1, Row).Value = DS.Tables("ACC_B").Rows(RecH - 1)("Name").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_B").Rows(RecH - 1)("Rased").ToString
                        Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & SqlText(.Item(0, Row).Value) & "'", "Employee", DS)
                        ' Rate, extra, wage and currency follow the same rules as in Check_Wafa.
                        If DS.Tables("ACC_B").Rows(RecH - 1)("Mos").ToString = 0 Then
                            .Item(3, Row).Value = Val(DS.Tables("Employee").Rows(0)("Salary").ToString)
                        ElseIf DS.Tables("ACC_B").Rows(RecH - 1)("Mos").ToString = 1 Then
                            If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(RecH - 1)("Phone2").ToString) <> 0 Then
                                .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / _
                                    (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(RecH - 1)("Phone2").ToString)), Users_Digits)
                            Else
                                .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / 48, Users_Digits)
                            End If
                        ElseIf DS.Tables("ACC_B").Rows(RecH - 1)("Mos").ToString = 2 Then
                            If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(RecH - 1)("Phone2").ToString) <> 0 Then
                                .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / _
                                    (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(RecH - 1)("Phone2").ToString)), Users_Digits)
                            Else
                                .Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / 208, Users_Digits)
                            End If
                        End If
                        If DS.Tables("Employee").Rows(0)("Text09").ToString = "" Then
                            .Item(5, Row).Value = Val(DS.Tables("Employee").Rows(0)("Text08").ToString)
                        Else
                            .Item(5, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Text08").ToString) * Val(.Item(4, Row).Value), Users_Digits)
                        End If
                        .Item(6, Row).Value = Math.Round(Val(.Item(3, Row).Value) * Val(.Item(4, Row).Value) + Val(.Item(5, Row).Value), Users_Digits)
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(DS.Tables("ACC_B").Rows(RecH - 1)("Money").ToString) & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                            .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                            .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                        End If
                        ' Only ACC_Y and Employee are emptied; ACC_B must stay because the loop
                        ' still indexes its rows by RecH.
                        DS.Tables("ACC_Y").Clear() : DS.Tables("Employee").Clear()
                        ' No row is inserted after the last account, so no blank row is left
                        ' inside the block. The current cell follows the new row and keeps its
                        ' column.
                        If RecH < DS.Tables("ACC_B").Rows.Count Then
                            Row = Row + 1 : .Rows.Insert(Row, New Object() {})
                            .CurrentCell = .Rows(Row).Cells(.CurrentCell.ColumnIndex)
                        End If
                        ' DoEvents lets the grid repaint between accounts during a long fill.
                        Application.DoEvents()
                    Next
                    DS.Clear()
                    SumNumbers()
                End With
            ElseIf i = 1 Then
                ' Result 1 (DialogResult.OK) takes the rows selected in FrmELE1's own DG, where
                ' column 0 holds an ACC_B Number. Here i counts processed selections, and a row is
                ' inserted only while more remain, so three selections fill the current row and
                ' two rows inserted below it.
                i = 0 : Row = DG.CurrentRow.Index
                With NewFrm
                    For Each dr As DataGridViewRow In .DG.SelectedRows
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Number] = " & Val(Convert.ToString(.DG.Item(0, dr.Index).Value)), "ACC_B", DS)
                        i = i + 1
                        If DS.Tables("ACC_B").Rows.Count > 0 Then
                            DG.Item(0, Row).Value = DS.Tables("ACC_B").Rows(0)("Code").ToString
                            DG.Item(1, Row).Value = DS.Tables("ACC_B").Rows(0)("Name").ToString
                            DG.Item(2, Row).Value = DS.Tables("ACC_B").Rows(0)("Rased").ToString
                            Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & SqlText(DG.Item(0, Row).Value) & "'", "Employee", DS)
                            If DS.Tables("ACC_B").Rows(0)("Mos").ToString = 0 Then
                                DG.Item(3, Row).Value = Val(DS.Tables("Employee").Rows(0)("Salary").ToString)
                            ElseIf DS.Tables("ACC_B").Rows(0)("Mos").ToString = 1 Then
                                If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString) <> 0 Then
                                    DG.Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / _
                                                (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString)), Users_Digits)
                                Else
                                    DG.Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / 48, Users_Digits)
                                End If
                            ElseIf DS.Tables("ACC_B").Rows(0)("Mos").ToString = 2 Then
                                If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString) <> 0 Then
                                    DG.Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / _
                                                (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString)), Users_Digits)
                                Else
                                    DG.Item(3, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / 208, Users_Digits)
                                End If
                            End If
                            If DS.Tables("Employee").Rows(0)("Text09").ToString = "" Then
                                DG.Item(5, Row).Value = Val(DS.Tables("Employee").Rows(0)("Text08").ToString)
                            Else
                                DG.Item(5, Row).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Text08").ToString) * Val(DG.Item(4, Row).Value), Users_Digits)
                            End If
                            DG.Item(6, Row).Value = Math.Round(Val(DG.Item(3, Row).Value) * Val(DG.Item(4, Row).Value) + Val(DG.Item(5, Row).Value), Users_Digits)
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(DS.Tables("ACC_B").Rows(0)("Money").ToString) & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG.Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                DG.Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                DG.Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                            End If
                            DS.Tables("ACC_Y").Clear()
                            If i < .DG.SelectedRows.Count Then
                                Row = Row + 1 : DG.Rows.Insert(Row, New Object() {})
                                DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                            Application.DoEvents()
                        End If
                        ' DS is cleared for every selection because ACC_B is read again for each
                        ' one, and totals are refreshed each time.
                        DS.Clear() : SumNumbers()
                    Next
                End With
            End If
        End If
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Starts editing on a key. Enter (13) and Escape (27) are ignored, and no editor is opened on
    ''' column 2. F2 opens the editor with the cell's current value and sends End to the caret. Any
    ''' other key opens an empty editor and re-sends that key through SendKeys, so the first typed
    ''' character lands in the editor. Column 7 gets ACombo1, filled by Read_SMoney first, and the
    ''' rest get Text1.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col = 2 Then Exit Sub
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            If Asc(KeyCode) = 113 And bF2Edit Then
                If Col = 7 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1) : ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2) : Text1.Text = DG.Item(Col, Row).Value
                End If
                SendKeys.Send("{End}")
            Else
                If Col = 7 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1) : ACombo1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                Else
                    Activation_Item(2) : Text1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the header for sheet NumRec, or keeps defaults for a new one, then sets the sheet
    ''' mode, editing rights, grid and totals. Defaults come first, so a missing Emp_B row still
    ''' leaves the Users_Text17 to Users_Text20 accounts, today's date and an empty note in place.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next

        'UPPER CONTROL
        Name1.Text = Users_Text18 : Code1.Text = Users_Text17
        Name2.Text = Users_Text20 : Code2.Text = Users_Text19
        Note.Text = "" : Send = False
        SDate.Value = Now.Date
        ' Provisional value; Month_Week is set again below once SMonth and SWeek are final.
        Month_Week.Text = SWeek + SMonth

        'In Search
        NumQ = 0
        Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & NumRec, "Emp_B", DS)
        If DS.Tables("Emp_B").Rows.Count > 0 Then
            ' NumRec1 links the sheet to its ACC_D voucher. The stored SWeek and SMonth replace
            ' whatever Load derived.
            NumQ = DS.Tables("Emp_B").Rows(0)("NumRec1").ToString
            SWeek = DS.Tables("Emp_B").Rows(0)("SWeek").ToString
            SMonth = DS.Tables("Emp_B").Rows(0)("SMonth").ToString
            SYear.Text = DS.Tables("Emp_B").Rows(0)("SYear").ToString
            ' A sheet saved with a zero total shows today's date instead of its stored one.
            If Val(DS.Tables("Emp_B").Rows(0)("SSum").ToString) = 0 Then
                SDate.Value = Now.Date
            Else
                SDate.Value = DS.Tables("Emp_B").Rows(0)("Date").ToString
            End If
            ' Number and name are loaded before the code for the same reason as above. If the
            ' stored code differs from the text already in Code1, its TextChanged lookup replaces
            ' them with the current ACC_A values.
            NumCode1 = DS.Tables("Emp_B").Rows(0)("NumCode1").ToString
            Name1.Text = DS.Tables("Emp_B").Rows(0)("Name1").ToString
            Code1.Text = DS.Tables("Emp_B").Rows(0)("Code1").ToString
            NumCode2 = DS.Tables("Emp_B").Rows(0)("NumCode2").ToString
            Name2.Text = DS.Tables("Emp_B").Rows(0)("Name2").ToString
            Code2.Text = DS.Tables("Emp_B").Rows(0)("Code2").ToString
            Note.Text = DS.Tables("Emp_B").Rows(0)("Note").ToString
            ' A sheet with a nonzero SPaid loses its Save button, because Majed copies
            ' New_Edit(26) into CmdSave.Enabled.
            If Val(DS.Tables("Emp_B").Rows(0)("SPaid").ToString) <> 0 Then
                New_Edit(26) = False
            End If

            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D", DS)
            ' With no voucher yet (NumQ 0), the sheet is treated as not posted and carries no
            ' voucher numbers.
            If NumQ > 0 Then
                Send = CBool(DS.Tables("ACC_D").Rows(0)("Send").ToString)
                ACC_D_NumB = DS.Tables("ACC_D").Rows(0)("NumB").ToString
                ACC_D_NumRec = DS.Tables("ACC_D").Rows(0)("NumRec").ToString
            Else
                Send = False
                ACC_D_NumB = 0
                ACC_D_NumRec = ""
            End If
            Me.Text = "Credit Wages to Employees / " & DS.Tables("Emp_B").Rows(0)("UserName").ToString
        Else
            Me.Text = "Credit Wages to Employees / " & Users_UserName & " - New"
        End If

        ' SMonth 0 means a weekly sheet: Text16 takes Users_Text16 and only Mos 0 or 1 accounts
        ' are offered. A monthly sheet sets Text16 to Days_In_Month less Sum_WeekEnd for the first
        ' of the month, e.g. 31 − 9 = 22, and offers Mos 0 or 2 accounts. Text16 feeds the rate
        ' divisor in Check_Wafa, Activation_FrmEL1 and CmdFields.
        If SMonth = 0 Then
            Text16.Text = Val(Users_Text16)
            Month_Week.Text = SWeek
            Label2.Text = " Week : "
            SMos = " And (Mos = 0 Or Mos = 1)"
        Else
            Month_Week.Text = SMonth
            CardG_Date1 = "01/" & SMonth & "/" & SYear.Text
            Text16.Text = Days_In_Month(CardG_Date1) - Sum_WeekEnd(CardG_Date1)
            Label2.Text = "Month : "
            SMos = " And (Mos = 0 Or Mos = 2)"
        End If
        ' The order matters: Majed needs the NumQ, NumRec and date just loaded, and Ref fills DG
        ' before SumNumbers totals it.
        DS.Clear() : Majed() : Ref() : SumNumbers()
    End Sub

    ''' <summary>
    ''' Rewrites the sheet. The Emp_B and ACC_D rows are created first when NumRec or NumQ is 0. The
    ''' Emp_C lines are deleted and rebuilt from every DG row with a known code, with two ACC_E
    ''' lines per row added to voucher NumQ. Both headers are then updated and DG is reloaded.
    ''' </summary>
    Private Sub SS_Save()
        ' A failing statement is skipped and the save goes on with the next one. The first error
        ' is raised again at the end, for S_Save to show it and keep Ok False.
        On Error GoTo Save_Err
        Dim sErr As String = ""
        Me.Cursor = Cursors.WaitCursor
        Dim Sava As String
        Dim Q1D As Double
        Dim Q2S As String = ""
        Dim Q3S As String = ""
        Dim Q1S As String = ""
        Dim MultMoney As Double = 0
        Dim RecH As Integer
        i = 1
        ' Called with the voucher number before any line is written; for a new sheet NumQ is still
        ' 0 here.
        RemoveMasterVouchersBalance(NumQ)
        ' NumP restarts at 1 after the old lines are deleted, so Emp_C is rebuilt with consecutive
        ' NumP values.
        NumP = 1 : Data_Delete("Emp_C", " Where [Number] = " & NumRec)
        If NumRec = 0 Then NumRec = Add_Rec_Empty(20, "Emp_B")
        If NumQ = 0 Then
            Read_NumB_ACC_D("ترحيل أجور", ACC_D_NumB, ACC_D_NumRec)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If

        With DG
            For RecH = 0 To .RowCount - 1
                ' Rows without a code are skipped, including the padding rows. A code missing from
                ' ACC_B is skipped too and is gone from the grid once Ref reloads it.
                If .Item(0, RecH).Value <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(.Item(0, RecH).Value) & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        j = DS.Tables("ACC_B").Rows(0)("Number").ToString
                    Else
                        DS.Clear()
                        Continue For
                    End If
                    ' An empty currency or the base Users_Money1 uses the base rate, name and
                    ' symbol, and writes that symbol into column 10. Otherwise rate, name and
                    ' symbol come from columns 8, 7 and 10.
                    If .Item(7, RecH).Value = "" Or .Item(7, RecH).Value = Users_Money1 Then
                        MultMoney = Users_SolM1
                        Q2S = Users_Money1
                        Q3S = Users_RmzMoney1
                        .Item(10, RecH).Value = Q3S
                    Else
                        MultMoney = .Item(8, RecH).Value
                        Q2S = .Item(7, RecH).Value
                        Q3S = .Item(10, RecH).Value
                    End If

                    ' A missing symbol is looked up in ACC_Y by the currency name.
                    If Q3S = "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(Q2S) & "'", "ACC_Y", DS)
                        Q3S = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                    End If
                    Q1S = Format(SDate.Value, S_Date) : DS.Clear()
                    ' Make_HR and Make_HR_A run only for a posted sheet, with this row's wage and
                    ' rate: once each for Code1 and Code2, and once for the employee's own
                    ' account.
                    If Send = True Then
                        Make_HR(Val(.Item(6, RecH).Value), MultMoney, Q2S, True, Code1.Text, NumQ, SDate.Value)
                        Make_HR(Val(.Item(6, RecH).Value), MultMoney, Q2S, False, Code2.Text, NumQ, SDate.Value)
                        Make_HR_A(Val(.Item(6, RecH).Value), MultMoney, Q2S, False, .Item(0, RecH).Value, NumQ, SDate.Value)
                    End If
                    ' The employee's Rased is read again after the Make_HR calls and stored as
                    ' Rased2, beside the Rased1 shown in column 2.
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(.Item(0, RecH).Value) & "'", "ACC_B", DS)
                    Q1D = DS.Tables("ACC_B").Rows(0)("Rased").ToString : DS.Clear()

                    ' Grid columns map back to the fields Ref reads: 2→Rased1, 3→SRate, 4→SHour,
                    ' 5→Extra, 6→Wages and 9→Note. SPaid is written as 0, and NCustomer is the
                    ' ACC_B number held in j.
                    Data_Insert("Emp_C", "[Number], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], " & _
                            "[SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]", NumRec & ", " & NumP & ", " & _
                            "'" & SqlText(Q2S) & "', '" & SqlText(Q3S) & "', " & MultMoney & ", " & j & ", '" & SqlText(.Item(0, RecH).Value) & "', '" & _
                            SqlText(.Item(1, RecH).Value) & "', " & Val(.Item(3, RecH).Value) & ", " & Val(.Item(4, RecH).Value) & ", 0, " & _
                            Val(.Item(6, RecH).Value) & ", " & Val(.Item(5, RecH).Value) & ", " & Val(.Item(2, RecH).Value) & ", " & Q1D & ", " & _
                            "'" & SqlText(.Item(9, RecH).Value) & "'")

                    gStr1 = "Credit Wages / " & .Item(1, RecH).Value

                    ' The first voucher line, numbered i, puts the wage in [Maden] on the Code1
                    ' account with 0 in [Daen]. The second, numbered i + 1, puts the wage in
                    ' [Daen] on the Code2 account and names the employee in NCustomer, CCode and
                    ' Customer.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], " & _
                            "[Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                            NumQ & ", " & i & ", '" & SqlText(Q2S) & "', '" & SqlText(Q3S) & "', " & MultMoney & ", " & NumCode1 & ", '" & SqlText(Code1.Text) & "', '" & SqlText(Name1.Text) & "', " & _
                            Val(.Item(6, RecH).Value) & ", 0, '" & SqlText(gStr1) & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & _
                            Q1S & "'")

                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], " & _
                            "[Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                            NumQ & ", " & i + 1 & ", '" & SqlText(Q2S) & "', '" & SqlText(Q3S) & "', " & MultMoney & ", " & NumCode2 & ", '" & SqlText(Code2.Text) & "', '" & SqlText(Name2.Text) & "', 0, " & _
                            Val(.Item(6, RecH).Value) & ", '" & SqlText(gStr1) & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, " & j & ", '" & _
                            SqlText(.Item(0, RecH).Value) & "', '" & SqlText(.Item(1, RecH).Value) & "', '" & Q1S & "'")
                    ' Each row uses one NumP and two ACC_E numbers, so with three rows NumP runs 1
                    ' to 3 and Num runs 1 to 6.
                    NumP = NumP + 1 : i = i + 2
                End If
            Next
        End With

        ' The posted-state label stored in SSend, and its To_English form in SSendE, follow Send.
        If Send = True Then
            Sava = "مرحل"
        Else
            Sava = "غير مرحل"
        End If
        ' The voucher header gets SSum as both [Maden] and [Daen], in the base currency; S_Save
        ' has already refreshed SSum through SumNumbers.
        Data_UpDate("ACC_D", "[NoInv] = 'ترحيل أجور', [NoInvE] = 'Credit Wages', [NumInv] = " & NumRec & ", [NumB] = " & ACC_D_NumB & ", " & _
            "[Code] = 11, [Date] = '" & Format(SDate.Value, S_Date) & "', [NumRec] = '" & SqlText(ACC_D_NumRec) & "', [Maden] = " & _
            Val(SSum.Text) & ", [Daen] = " & Val(SSum.Text) & ", [Money] = '" & SqlText(Users_Money1) & "', [RMoney] = '" & SqlText(Users_RmzMoney1) & "', " & _
            "[SolM] = " & Users_SolM1 & ", [Note] = '" & SqlText(Note.Text) & "', [Send] = " & Change_To_String(Send) & ", [SSend] = '" & Sava & "', " & _
            "[SSendE] = '" & SqlText(To_English(Sava)) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", _
            " Where [Number] = " & NumQ)

        ' NumRec1 = NumQ stores the link that Fill_Card follows to find the voucher next time.
        Data_UpDate("Emp_B", "[SWeek] = " & SWeek & ", [SMonth] = " & SMonth & ", [NumRec1] = " & NumQ & ", " & _
            "[NoInv] = 'ترحيل أجور', [Date] = '" & Format(SDate.Value, S_Date) & "', " & _
            "[SYear] = " & Val(SYear.Text) & ", [SSum] = " & Val(SSum.Text) & ", [SQty] = " & Val(SQty.Text) & ", " & _
            "[NumCode1] = " & NumCode1 & ", [Code1] = '" & SqlText(Code1.Text) & "', [Name1] = '" & SqlText(Name1.Text) & "', " & _
            "[NumCode2] = " & NumCode2 & ", [Code2] = '" & SqlText(Code2.Text) & "', " & _
            "[Name2] = '" & SqlText(Name2.Text) & "', [Note] = '" & SqlText(Note.Text) & "', " & _
            "[UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
        ' Ref reloads DG from what was just written, so the grid shows the saved lines.
        Ref() : Me.Cursor = Cursors.Default : Me.Text = "Credit Wages to Employees / " & Users_UserName
        On Error GoTo 0
        If sErr <> "" Then Err.Raise(vbObjectError + 1, , sErr)
        Exit Sub
Save_Err:
        If sErr = "" Then sErr = Err.Description
        Resume Next
    End Sub
    ''' <summary>
    ''' Save entry point for the Save button, F10 and CmdExit. Both ACC_A accounts are required:
    ''' NumCode1 and NumCode2 come from the Code1 and Code2 lookups and are 0 when a code is empty
    ''' or unknown. Ok reports the outcome to CmdExit.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        ' Totals are recomputed first because SS_Save writes SSum and SQty into the headers.
        Open_Net() : SumNumbers()
        If NumCode1 = 0 Then
            MsgBox("You cannot save, without the salaries & wages account", MsgBoxStyle.Exclamation, STitle)
            Code1.Focus() : Ok = False
        ElseIf NumCode2 = 0 Then
            MsgBox("You cannot save, without the accured wages account", MsgBoxStyle.Exclamation, STitle)
            Code2.Focus() : Ok = False
        Else
            Ok = True
            ' A sheet already posted stays posted, and when Users_Check(12) is set every save
            ' posts. Otherwise the user is asked only if Users_Check(37) is set, and without it
            ' the save stays unposted. Cancel stops before anything is written.
            If Users_Check(12) = False And Send = False Then
                If Users_Check(37) = True Then
                    i = MsgBox("Do you want to confirm table ?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
                Else
                    i = vbNo
                End If
                If i = vbCancel Then
                    Ok = False : Close_Net() : Exit Sub
                End If
                If i = vbYes Then
                    Send = True
                Else
                    Send = False
                End If
            Else
                Send = True
            End If
            If Ok = True Then
                ' SS_Save reports its first error by raising it. With On Error Resume Next in
                ' effect here, Err.Number is checked right after the call.
                Err.Clear() : SS_Save()
                If Err.Number <> 0 Then Ok = False : MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Close_Net() : Exit Sub
                ' Majed runs again because NumQ and NumRec are now set, which can enable CmdMaster
                ' and CmdPrint.
                Majed() : Is_Save(26) = True : DG.Focus()
            End If
        End If
        Close_Net()
    End Sub
    ''' <summary>
    ''' Sets the command buttons from user rights and the sheet's state.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        ' Users without Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) lose Save a fixed number of days after the sheet date,
        ' counting that date as day 1. With SDate = 1 March and Users_ACC_T_Num3 = 3, the last
        ' editable day is 3 March.
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(26) = True And Val(Users_ACC_T_Num3) > 0 Then
            Dim MajedDate As Date
            MajedDate = SDate.Value
            MajedDate = DateAdd("D", Val(Users_ACC_T_Num3) - 1, MajedDate)
            If Now.Date > MajedDate Then New_Edit(26) = False
        End If
        CmdSave.Enabled = New_Edit(26) : CmdPrint.Enabled = Users_EmpChk(35)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        EditAC.Enabled = Users_EmpChk(2) : MoveAC.Enabled = Users_EmpChk(11)
        ' Master and Print need saved rows: with no voucher Master is disabled, and with an
        ' unsaved sheet Print is disabled.
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False
    End Sub
    ''' <summary>
    ''' Fills SQty with the count of rows that have a code, and SSum with their wages in the base
    ''' currency. Under Users_Check(33) each wage is multiplied by its row rate and the total is
    ''' divided by Users_SolM1; otherwise each wage is divided by its rate and the total is
    ''' multiplied by Users_SolM1. With base rate 1, a wage of 100 at rate 3.75 adds 375 in the
    ''' first case and about 26.67 in the second. Base-currency rows add their wage unchanged either
    ''' way.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        SQty.Text = 0 : SSum.Text = 0
        Dim RecH As Integer
        Dim DInv_Unit As Double = 0
        With DG
            If .RowCount > 0 Then
                For RecH = 0 To .RowCount - 1
                    If .Item(0, RecH).Value <> "" Then
                        SQty.Text = Val(SQty.Text) + 1
                        If .Item(7, RecH).Value = "" Or .Item(7, RecH).Value = Users_Money1 Then
                            DInv_Unit = Users_SolM1
                        Else
                            DInv_Unit = Val(.Item(8, RecH).Value)
                        End If
                        If Users_Check(33) = True Then
                            SSum.Text = Val(SSum.Text) + (Val(.Item(6, RecH).Value) * DInv_Unit)
                        Else
                            SSum.Text = Val(SSum.Text) + (Val(.Item(6, RecH).Value) / DInv_Unit)
                        End If
                    End If
                    ' Every row is renumbered, blank rows included, which keeps headers in order
                    ' after inserts and deletes.
                    .Rows(RecH).HeaderCell.Value = (RecH + 1).ToString
                Next
                ' Rounding is applied once to the total, not to each row.
                If Users_Check(33) = True Then
                    SSum.Text = Math.Round(Val(SSum.Text) / Users_SolM1, Users_Digits)
                Else
                    SSum.Text = Math.Round(Val(SSum.Text) * Users_SolM1, Users_Digits)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Inserts a blank row below the current one, or at row 0 in an empty grid, and moves to it in
    ''' the same column.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG.RowCount = 0 Then
            DG.Rows.Insert(0, New Object() {})
            DG.CurrentCell = DG.Rows(0).Cells(0)
        Else
            DG.Rows.Insert(DG.CurrentRow.Index + 1, New Object() {})
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
        End If
    End Sub
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy_EN(DG)
    End Sub
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' Cmd_Cut_EN and Cmd_Past_EN return True when they changed DG, and only then are totals
        ' recomputed. This button passes True to Cmd_Past_EN where F7 passes False.
        If Cmd_Cut_EN(DG) Then SumNumbers()
    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_EN(DG, True) Then SumNumbers()
    End Sub
    ''' <summary>
    ''' Deletes the current row after confirmation; F8 in DG_KeyDown does the same without asking.
    ''' </summary>
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index) : SumNumbers() : DG.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Searches forward for SFind as a substring of a visible cell's displayed text. The search
    ''' starts just right of the current cell and continues row by row from column 0. It stops at
    ''' the first hit and does not wrap to the top; F11 repeats it from the new position.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG.RowCount = 0 Then Exit Sub
        Dim RecH, CountR, StartC As Integer
        ' The previous text is offered as the default. An empty answer or Cancel leaves the grid
        ' alone and also empties SFind, which disables F11.
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            StartC = DG.CurrentCell.ColumnIndex + 1
            For CountR = DG.CurrentRow.Index To DG.RowCount - 1
                For RecH = StartC To DG.ColumnCount - 1
                    If DG.Columns(RecH).Visible = True Then
                        Ok = InStr(DG.Rows(CountR).Cells(RecH).FormattedValue, SFind) <> 0
                        If Ok = True Then
                            DG.CurrentCell = DG.Rows(CountR).Cells(RecH) : DG.Rows(CountR).Cells(RecH).Selected = True : DG.Focus() : Exit Sub
                        End If
                    End If
                Next
                StartC = 0 : Application.DoEvents()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Imports rows from FrmExcelE's DG, inserting each one below the current row, or at row 0 in
    ''' an empty grid. Its cells are copied in order into DG's visible columns only, so imported
    ''' column j lands in the j-th visible column. Values are stored as text without any lookup;
    ''' only the totals are recomputed.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim Newfrm As New FrmExcelE
        If Newfrm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Dim X, tt As Integer
            If DG.RowCount = 0 Then
                i = 0
            Else
                i = DG.CurrentRow.Index
            End If
            For X = 0 To Newfrm.DG.RowCount - 1
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0, New Object() {})
                Else
                    ' i advances before each insert, so imported rows keep their order below the
                    ' starting row.
                    i = i + 1 : DG.Rows.Insert(i, New Object() {})
                End If
                j = 0
                For tt = 0 To DG.ColumnCount - 1
                    If DG.Columns(tt).Visible = True Then
                        DG.Item(tt, i).Value = Newfrm.DG.Item(j, X).Value.ToString : j += 1
                    End If
                Next
                Application.DoEvents()
            Next
            SumNumbers() : Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Hands DG itself to ExpExcelE and shows it modally.
    ''' </summary>
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ExpExcelE.DG = DG : ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Rebuilds DG from attendance in Emp_A between the dates chosen in OptionsE, after a second
    ''' confirmation. Times, Times1 and Times2 are summed per employee. Each employee with an
    ''' allowed ACC_B account matching SMos becomes a row, and the others are skipped. Rate and
    ''' extra follow Check_Wafa's rules, plus Hours_In_WeekEnd hours for Mos 1 and 2 accounts.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        On Error Resume Next
        Dim Phone1 As Double = 0
        Dim Row, RecH As Integer
        ' These globals are set before OptionsE opens; FoFo is 0 for a monthly sheet and 1 for a
        ' weekly one. i starts at −1 because it is raised before each row is written.
        t_NumInv = Val(Month_Week.Text) : CardG_Date1 = SDate.Value
        i = -1
        If SWeek = 0 Then FoFo = 0 Else FoFo = 1
        If OptionsE.ShowDialog(Me) = DialogResult.OK Then
            If MsgBox(LMessage(33), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle) = vbYes Then
                With DG
                    ' Existing rows are discarded entirely, as in Ref.
                    For Row = 0 To .RowCount - 1
                        .Rows.RemoveAt(0)
                    Next
                    ' SQL Server and MySQL compare dates as quoted text; Access uses #
                    ' delimiters (# starts a comment in MySQL).
                    If DatabaseType <> DatabaseTypes.Access Then
                        Read_To_DataSet("SELECT [CCode], [Customer], Sum([Times]) AS STimes, Sum([Times1]) AS STimes1, Sum([Times2]) AS STimes2 " & _
                            "FROM [Emp_A] Where [Date] Between '" & Format(OptionsE.FDate.Value, R_Date) & "' And " & _
                            "'" & Format(OptionsE.TDate.Value, R_Date) & "' Group By [CCode], [Customer] Order By [Customer]", "Emp_A", DS)
                    Else
                        Read_To_DataSet("SELECT [CCode], [Customer], Sum([Times]) AS STimes, Sum([Times1]) AS STimes1, Sum([Times2]) AS STimes2 " & _
                            "FROM [Emp_A] Where [Date] Between #" & Format(OptionsE.FDate.Value, R_Date) & "# And " & _
                            "#" & Format(OptionsE.TDate.Value, R_Date) & "# Group By [CCode], [Customer] Order By [Customer]", "Emp_A", DS)
                    End If
                    For RecH = 0 To DS.Tables("Emp_A").Rows.Count - 1
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(DS.Tables("Emp_A").Rows(RecH)("CCode").ToString) & "' And [Allow] = 1" & SMos, "ACC_B", DS)
                        If DS.Tables("ACC_B").Rows.Count > 0 Then
                            .RowCount += 1 : i = i + 1

                            .Item(0, i).Value = DS.Tables("ACC_B").Rows(0)("Code").ToString
                            .Item(1, i).Value = DS.Tables("ACC_B").Rows(0)("Name").ToString
                            .Item(2, i).Value = DS.Tables("ACC_B").Rows(0)("Rased").ToString

                            Read_To_DataSet("SELECT * FROM Employee Where [Code] = '" & SqlText(.Item(0, i).Value) & "'", "Employee", DS)

                            ' Phone1 holds the extra hours from Hours_In_WeekEnd; Mos 0 accounts
                            ' get none.
                            If DS.Tables("ACC_B").Rows(0)("Mos").ToString = 0 Then
                                .Item(3, i).Value = Val(DS.Tables("Employee").Rows(0)("Salary").ToString) : Phone1 = 0
                            ElseIf DS.Tables("ACC_B").Rows(0)("Mos").ToString = 1 Then
                                Phone1 = Hours_In_WeekEnd(Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString), _
                                    DS.Tables("Employee").Rows(0)("Text01").ToString, DS.Tables("Employee").Rows(0)("Text02").ToString, _
                                    DS.Tables("Employee").Rows(0)("Text03").ToString, DS.Tables("Employee").Rows(0)("Text04").ToString, _
                                    DS.Tables("Employee").Rows(0)("Text05").ToString, DS.Tables("Employee").Rows(0)("Text06").ToString, _
                                    DS.Tables("Employee").Rows(0)("Text07").ToString, 0, CardG_Date1)
                                If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString) <> 0 Then
                                    .Item(3, i).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / _
                                                (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString)), Users_Digits)
                                Else
                                    .Item(3, i).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / 48, Users_Digits)
                                End If
                            ElseIf DS.Tables("ACC_B").Rows(0)("Mos").ToString = 2 Then
                                ' For Mos 2, Text16 is recomputed for each employee from their
                                ' Text01 to Text07 fields and the first of the sheet's month.
                                ' Text16 therefore ends up holding the value for the last such
                                ' employee.
                                CardG_Date1 = "01/" & Month_Week.Text & "/" & SYear.Text
                                Text16.Text = Days_In_Month(CardG_Date1) - Sum_WeekEnd_In_Month( _
                                    DS.Tables("Employee").Rows(0)("Text01").ToString, DS.Tables("Employee").Rows(0)("Text02").ToString, _
                                    DS.Tables("Employee").Rows(0)("Text03").ToString, DS.Tables("Employee").Rows(0)("Text04").ToString, _
                                    DS.Tables("Employee").Rows(0)("Text05").ToString, DS.Tables("Employee").Rows(0)("Text06").ToString, _
                                    DS.Tables("Employee").Rows(0)("Text07").ToString, CardG_Date1)
                                Phone1 = Hours_In_WeekEnd(Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString), _
                                    DS.Tables("Employee").Rows(0)("Text01").ToString, DS.Tables("Employee").Rows(0)("Text02").ToString, _
                                    DS.Tables("Employee").Rows(0)("Text03").ToString, DS.Tables("Employee").Rows(0)("Text04").ToString, _
                                    DS.Tables("Employee").Rows(0)("Text05").ToString, DS.Tables("Employee").Rows(0)("Text06").ToString, _
                                    DS.Tables("Employee").Rows(0)("Text07").ToString, Val(Month_Week.Text), CardG_Date1)
                                If Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString) <> 0 Then
                                    .Item(3, i).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / _
                                                (Val(Text16.Text) * Val(DS.Tables("ACC_B").Rows(0)("Phone2").ToString)), Users_Digits)
                                Else
                                    .Item(3, i).Value = Math.Round(Val(DS.Tables("Employee").Rows(0)("Salary").ToString) / 208, Users_Digits)
                                End If
                            End If

                            ' Times are summed minutes: STimes 2400 with Phone1 0 gives 40 hours,
                            ' rounded to 2 places.
                            .Item(4, i).Value = Math.Round(Val(DS.Tables("Emp_A").Rows(RecH)("STimes").ToString) / 60 + Phone1, 2)
                            ' Times1 and Times2 minutes are paid at the row's rate, so 120 minutes
                            ' at rate 12.5 give 25. Text08 is then added below, either flat
                            ' (Text09 empty) or per hour.
                            .Item(5, i).Value = Math.Round((Val(DS.Tables("Emp_A").Rows(RecH)("STimes1").ToString) + _
                                    Val(DS.Tables("Emp_A").Rows(RecH)("STimes2").ToString)) / 60 * Val(.Item(3, i).Value), Users_Digits)

                            If DS.Tables("Employee").Rows(0)("Text09").ToString = "" Then
                                .Item(5, i).Value = Math.Round(Val(.Item(5, i).Value) + Val(DS.Tables("Employee").Rows(0)("Text08").ToString), Users_Digits)
                            Else
                                .Item(5, i).Value = Math.Round(Val(.Item(5, i).Value) + _
                                    Val(DS.Tables("Employee").Rows(0)("Text08").ToString) * Val(.Item(4, i).Value), Users_Digits)
                            End If
                            ' Wage = rate × hours + extra, as in Check_Wafa.
                            .Item(6, i).Value = Math.Round(Val(.Item(3, i).Value) * Val(.Item(4, i).Value) + Val(.Item(5, i).Value), Users_Digits)

                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(DS.Tables("ACC_B").Rows(0)("Money").ToString) & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                .Item(7, i).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                .Item(8, i).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                .Item(10, i).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                            End If
                            DS.Tables("ACC_Y").Clear() : DS.Tables("Employee").Clear()
                        End If
                        DS.Tables("ACC_B").Clear() : Application.DoEvents()
                    Next
                    ' Fifty blank rows are appended, as in Ref, and then totals are recomputed.
                    DS.Clear() : .RowCount += 50 : SumNumbers()
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints what is saved for NumRec, not unsaved grid edits, by passing the Emp_B header and
    ''' Emp_C lines to Print_Crystal.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & NumRec, "Emp_B", DS)
        Read_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & NumRec, "Emp_C", DS)
        Print_Crystal(DS, 194, True) : DS.Clear()
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ''' <summary>
    ''' Opens FrmQNE1 on voucher NumQ through T_NumRec. Users_Check(10) chooses a modeless window
    ''' over a modal one.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim NewFrm As New FrmQNE1
        T_NumRec = NumQ : New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) = True Then
            NewFrm.Show(Me)
        Else
            NewFrm.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' While saving is possible and Users_Check(3) is set, asks whether to save. Cancel keeps the
    ''' form open, No closes it, and Yes closes only if S_Save leaves Ok True.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            i = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If i = vbCancel Then
                Exit Sub
            Else
                Ok = True
                Cursor = Cursors.WaitCursor : If i = vbYes Then S_Save()
                Cursor = Cursors.Default
                If Ok = True Then Close()
            End If
        Else
            Close()
        End If
    End Sub
    ''' <summary>
    ''' F10 and F12 act by focusing CmdSave or CmdExit and sending Enter, and F10 does so only while
    ''' CmdSave is enabled. F11 repeats CmdFind's search from the cell after the current one.
    ''' </summary>
    Private Sub FrmENE4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            Dim RecH, CountR, StartC As Integer
            StartC = DG.CurrentCell.ColumnIndex + 1
            For CountR = DG.CurrentRow.Index To DG.RowCount - 1
                For RecH = StartC To DG.ColumnCount - 1
                    If DG.Columns(RecH).Visible = True Then
                        Ok = InStr(DG.Rows(CountR).Cells(RecH).FormattedValue, SFind) <> 0
                        If Ok = True Then
                            DG.CurrentCell = DG.Rows(CountR).Cells(RecH) : DG.Rows(CountR).Cells(RecH).Selected = True : DG.Focus() : Exit Sub
                        End If
                    End If
                Next
                StartC = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub
    ''' <summary>
    ''' Reads the year, week and month from tCode, tCodeR and tNoInv; a year of 0 becomes the
    ''' current year.
    ''' </summary>
    Private Sub FrmENE4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        SYear.Text = Val(tCode) : SWeek = Val(tCodeR) : SMonth = Val(tNoInv)
        If SYear.Text = "0" Then SYear.Text = Now.Date.Year
        ' With neither week nor month given, the week comes from the days elapsed since 1 January.
        ' With d = day of year − 1, the week is d \ 7, plus 1 when d is not a multiple of 7, and
        ' at least 1. On 10 January d = 9 gives week 2; on 8 January d = 7 gives week 1.
        If SMonth = 0 And SWeek = 0 Then
            SWeek = (Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) Mod 7
            If SWeek > 0 Then
                SWeek = (Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7 + 1
            Else
                SWeek = (Now.Date.DayOfYear - CDate("01/01/" & SYear.Text).DayOfYear) \ 7
            End If
            If SWeek = 0 Then SWeek = 1
        End If
        Read_Text(Note, "Emp_B", "Note")

        ' T_NumRec picks the sheet to open, 0 for a new one. Auto_Size runs before Fill_Card,
        ' which then fills the resized grid.
        NumRec = T_NumRec : SFind = ""
        Auto_Size() : Fill_Card()
    End Sub
    ''' <summary>
    ''' Resolves Code1 to an ACC_A account whose NoName is false: SQL Server compares with the text
    ''' 'False', other databases with the literal False. An empty or unknown code sets NumCode1 to
    ''' 0, which blocks saving.
    ''' </summary>
    Private Sub Code1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code1.TextChanged
        On Error Resume Next
        If Code1.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code1.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code1.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode1 = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name1.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name1.Text = "" : NumCode1 = 0
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name1.Text = "" : NumCode1 = 0
        End If
    End Sub
    ''' <summary>
    ''' Same as Code1_TextChanged, for Code2 and NumCode2.
    ''' </summary>
    Private Sub Code2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode2 = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name2.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name2.Text = "" : NumCode2 = 0
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name2.Text = "" : NumCode2 = 0
        End If
    End Sub
    ''' <summary>
    ''' Enter moves focus on to the next control in these header fields.
    ''' </summary>
    Private Sub SNumRec_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text16.KeyDown _
        , SYear.KeyDown, SDate.KeyDown, Month_Week.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    ''' <summary>
    ''' F4, when Users_CheckL(1) allows, opens FrmALE1 with the current code and name. On OK or Yes,
    ''' column 1 of its current row is copied into Code1, whose TextChanged then fills Name1 and
    ''' NumCode1.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim NewFrm As New FrmALE1
            tCode = Code1.Text : tName = Name1.Text : i = NewFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code1.Text = NewFrm.DG.Item(1, NewFrm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same as Code1_KeyDown, for Code2.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim NewFrm As New FrmALE1
            tCode = Code2.Text : tName = Name2.Text : i = NewFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code2.Text = NewFrm.DG.Item(1, NewFrm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter commits the edit and moves to the column CCell returns. When CCell returns −1, the
    ''' cursor moves to the next row at column CCell(DG, −1), and the previous row's column 9 text
    ''' is copied down if the new row's is empty. Escape discards the text, while Up and Down commit
    ''' and then move one row.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter : PSetCellValue(LastCol, LastRow) : DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(9, DG.CurrentRow.Index).Value : DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(9, DG.CurrentRow.Index).Value = "" Then DG.Item(9, DG.CurrentRow.Index).Value = gStr
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape : bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Keys.Up : PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down : PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Same commit-and-move logic as Text1_KeyDown; Up and Down are left to the combo itself.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter : PSetCellValue(LastCol, LastRow) : DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(9, DG.CurrentRow.Index).Value : DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(9, DG.CurrentRow.Index).Value = "" Then DG.Item(9, DG.CurrentRow.Index).Value = gStr
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape : bDoNotEdit = False : ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Grid shortcuts, ignored on an empty grid. F2 edits in place, and F3 copies the cell above
    ''' without recomputing wage or totals. F4 opens the account dialog in columns 0 and 1 or the
    ''' currency list in column 7. F5 to F7 copy, cut and paste, F8 deletes the row without
    ''' confirmation, and Enter moves the same way as the editors do.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                bF2Edit = True
                pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 0 Then
                Activation_FrmEL1(DG.Item(0, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Activation_FrmEL1("", DG.Item(1, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
                Read_SMoney(ACombo1) : Activation_Item(1)
                ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy_EN(DG)
            ElseIf e.KeyCode = Keys.F6 Then
                If Cmd_Cut_EN(DG) Then SumNumbers()
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_EN(DG, False) Then SumNumbers()
            ElseIf e.KeyCode = Keys.F8 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index) : SumNumbers()
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops DG's own move-down on Enter, leaving the move to CCell.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(9, DG.CurrentRow.Index).Value : DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(9, DG.CurrentRow.Index).Value = "" Then DG.Item(9, DG.CurrentRow.Index).Value = gStr
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' A double-click opens the same dialogs as F4 does in columns 0, 1 and 7.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 0 Then
            Activation_FrmEL1(DG.Item(0, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Activation_FrmEL1("", DG.Item(1, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo1) : Activation_Item(1)
            ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' A click anywhere in DG while an editor is open commits it to the cell it was opened on, not
    ''' to the clicked cell.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' Every character typed into DG starts an edit through pEditGrid.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Sets cyan and white alternating rows and shows column 6 in bold dark magenta, on every cell
    ''' formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        DG.Columns(6).DefaultCellStyle.ForeColor = Color.DarkMagenta
        DG.Columns(6).DefaultCellStyle.Font = New Font("Tahoma", 11, FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' On a right-click, when DG's current row has a code, shows PopMnu, looks up that account's
    ''' ACC_B Number into T_NumRec and puts the code into tCode. The row used is DG's current row,
    ''' not necessarily the one under the pointer.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Each database type uses its own shared command and reader, and the MySQL query
            ' leaves out the bracket quoting.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value) & "'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                If GDR.HasRows Then T_NumRec = GDR("Number")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value) & "'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR("Number")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Code = '" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value) & "'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                If MyDR.HasRows Then T_NumRec = MyDR("Number")
                MyDR.Close()
            End If
            tCode = DG.Item(0, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' The apostrophe is blocked in the note and in both floating editors.
    ''' </summary>
    Private Sub Note_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Note.KeyPress, Text1.KeyPress _
        , ACombo1.KeyPress
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub
    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code1.KeyPress, Code2.KeyPress
        ' Code1 and Code2 accept only backspace (8), minus (45) and the digits 48 to 57.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmENE1 after resetting Is_Save(23) and GSearch(4) and taking edit rights from
    ''' Users_EmpChk(2). The window is modeless under Users_Check(10).
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim NewFrm As New FrmENE1
        Is_Save(23) = False : GSearch(4) = "" : New_Edit(23) = Users_EmpChk(2) 'Employees
        If Users_Check(10) = True Then
            NewFrm.Show(Me)
        Else
            NewFrm.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmEAE2, modeless under Users_Check(10) and modal otherwise.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim NewFrm As New FrmEAE2
        If Users_Check(10) = True Then
            NewFrm.Show(Me)
        Else
            NewFrm.ShowDialog(Me)
        End If
    End Sub
End Class
