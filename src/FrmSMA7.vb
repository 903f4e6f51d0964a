Option Explicit On
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Public Class FrmSMA7
    ''' <summary>
    ''' Holds the invoice type, copied from tNoInv when the form loads. Every branch that differs
    ''' between purchase invoices, purchase returns and expense invoices compares against it, and so
    ''' do the customer and salesman lookups.
    ''' </summary>
    Dim SNoInv As String
    ''' <summary>
    ''' One DataSet is shared by most lookups in the form, and many methods clear it when they
    ''' finish. A method must read what it needs from a table before it calls another method that
    ''' may refill or clear the same set.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Ok carries the outcome of a save back to the caller: S_Save sets it True, SS_Save turns it
    ''' False on the first error, and CmdNew and CmdExit only go on while it stays True. Send
    ''' decides whether saved entries are posted, and is set by Fill_Card and S_Save. Oky marks,
    ''' inside SS_Save, that the current grid row is to be written.
    ''' </summary>
    Dim Ok, Send, Oky As Boolean
    ''' <summary>
    ''' True while an overlay editor (Text1, ACombo1 or TDate) is open over a cell. A click on the
    ''' grid then commits the pending value through PSetCellValue.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' NumRec and NumQ hold the Stock_L and ACC_D record numbers of the row being saved. E_NumCode
    ''' is the Number of the header account in E_Code, and 0 when there is none. LastCol and LastRow
    ''' remember the cell an editor was opened on, so its value goes back there even after the
    ''' current cell moves. i and j are shared counters that also hold dialog answers.
    ''' </summary>
    Dim NumRec, NumQ, i, j, E_NumCode, LastCol, LastRow As Integer
    ''' <summary>
    ''' NumB and ACC_D_NumB are the values SS_Save writes to the NumB fields of Stock_L and ACC_D.
    ''' NumB is read back from Stock_L for saved rows, while ACC_D_NumB is only filled by
    ''' Read_NumB_ACC_D for new rows.
    ''' </summary>
    Dim NumB As Integer
    Dim ACC_D_NumB As Integer

    ''' <summary>
    ''' Fits the form to the main window, then moves or widens the controls by the amount the form
    ''' grew. For example, an 800-wide form under a 1240-wide toolstrip becomes 1200 wide, so w is
    ''' 400: the grid widens by 400 and the totals and buttons shift right by 400. Errors are
    ''' ignored, so the rest of the layout still runs if one step fails.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Dim h, w As Integer
        Top = 20 : Left = 20
        w = Width : h = Height
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        ' h and w first hold the old size. After the resize they become the growth in each
        ' direction, which every later line adds to a control.
        h = Height - h : w = Width - w

        GroupBox4.Width += w
        Label16.Left += w
        E_Code.Left += w
        DG.Width += w
        DG.Height += h
        Total.Top += h : SumNum.Top += h
        Total.Left += w : SumNum.Left += w

        CmdPrint.Top += h
        CmdNew.Top += h
        CmdSave.Top += h
        CmdExit.Top += h


        CmdPrint.Left += w
        CmdSave.Left += w
        CmdNew.Left += w
    End Sub

    ''' <summary>
    ''' Columns 4 and 5, which SS_Save stores as Customer and SalesMan, are shown only for the
    ''' expense invoice type. Columns 7 to 9 are shown only when Users_Check(17) is set. Column 12,
    ''' stored as the note, takes the remaining width. Columns 15 to 17 are left as they are.
    ''' </summary>
    Private Sub DG_Size()
        With DG
            .Columns(0).Width = 90
            .Columns(1).Width = 70
            .Columns(2).Width = 150
            .Columns(3).Width = 70
            If SNoInv = "فاتورة مصروف" Then
                .Columns(4).Width = 100
                .Columns(5).Width = 100
            Else
                .Columns(4).Visible = False
                .Columns(5).Visible = False
            End If
            .Columns(6).Width = 70
            If Users_Check(17) Then
                .Columns(7).Width = 55 : .Columns(8).Width = 60 : .Columns(9).Width = 70
            Else
                .Columns(7).Visible = False : .Columns(8).Visible = False : .Columns(9).Visible = False
            End If
            .Columns(10).Width = 100 : .Columns(11).Width = 55 : .Columns(13).Width = 80
            .Columns(14).Width = 45
            .Columns(12).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub

    ''' <summary>
    ''' Empties the grid by removing row 0 once for each existing row, then adds 100 blank rows and
    ''' reapplies the column layout. Errors are ignored, so a row that cannot be removed does not
    ''' stop the loop.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim i As Integer
        With DG
            For i = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next
            .RowCount += 100
            DG_Size()
        End With
    End Sub

    ''' <summary>
    ''' Checks text typed for a cell and writes it, looking up related data by column. Column 1
    ''' takes an account by code, 2 by part of its name, 3 checks that the invoice number is unused
    ''' in Stock_L, and 10 takes a currency from ACC_Y. Any other column, and empty text in any
    ''' column, is written as typed, so clearing a cell goes through the final Else.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            Dim j As Byte
            Dim Ok As Boolean

            ' The code is matched with LIKE but without added wildcards, so normally only the
            ' exact code matches. Exactly one match fills the row; any other count opens the
            ' account lookup dialog with the text as the starting code.
            If Col = 1 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '" & Replace(TextValue, "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' NoName comes back as the text "True" or "False" and the If converts it to
                    ' Boolean. An account with True is refused with a warning, and nothing is
                    ' written to the row.
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", vbExclamation, STitle)
                    Else
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        ' Column 17 keeps the account's Number, which SS_Save passes to Add_Rec as
                        ' the entry's NumCode and stores in Stock_L.
                        .Item(17, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Number").ToString


                        ' The account's own currency is looked up in ACC_Y and copied into column
                        ' 10, column 11 (SolM, the factor SumNumbers applies) and column 15
                        ' (RMoney). If ACC_Y has no such currency, the three cells keep their
                        ' values.
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            .Item(11, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                            .Item(15, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If

                        SumNumbers()
                    End If

                Else
                    ' DS is cleared before the dialog because Activation_FrmAL1 refills ACC_A in
                    ' the same set.
                    DS.Clear()
                    Activation_FrmAL1(TextValue, "", Row)
                End If
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                ' Here the name is passed as a parameter wrapped in %, so any account whose name
                ' contains the text matches. For example, typing "Cash" finds both "Cash" and
                ' "Petty Cash"; two rows is not one, so the lookup dialog opens instead.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like @P0", "ACC_A", DS, "%" & TextValue & "%")
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", vbExclamation, STitle)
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
                        SumNumbers()
                    End If
                Else
                    DS.Clear()
                    Activation_FrmAL1("", TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" Then
                ' Invoice numbers must be unique across Stock_L. If the typed number exists and
                ' the user agrees, letters from A onward are appended until an unused one is
                ' found. j starts at 64, so the first try is Chr(65), "A"; with "150" and "150A"
                ' taken, the cell becomes "150B". If the user declines, the cell is left
                ' unchanged.
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] = @P0", "Stock_L", DS, TextValue)
                If DS.Tables("Stock_L").Rows.Count > 0 Then
                    If MsgBox("رقم الفاتورة المدخل موجود مسبقاً !" & vbCr & "هل تريد إضافة حرف له ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                        j = 64
                        Ok = True
                        Do While Ok = True
                            DS.Clear()
                            j += CByte(1)
                            Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] = @P0", "Stock_L", DS, TextValue & Chr(j))
                            If DS.Tables("Stock_L").Rows.Count = 0 Then
                                Ok = False
                            End If
                        Loop
                        TextValue = TextValue & Chr(j) : .Item(Col, Row).Value = TextValue
                    End If
                    DG.Focus()
                Else
                    .Item(Col, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf Col = 10 And TextValue <> "" Then
                ' A currency typed into column 10 is accepted only if ACC_Y has it. The stored
                ' spelling and its SolM and RMoney then replace the row's values, and the totals
                ' are recomputed. Unknown text leaves the cell as it was.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = @P0", "ACC_Y", DS, TextValue)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(11, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    .Item(15, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    SumNumbers()
                End If
                DS.Clear()
            ElseIf Col = 13 And TextValue <> "" And (TextValue = " Cheques" Or TextValue = "Cash" Or TextValue = "Bank") Then
                .Item(13, Row).Value = TextValue

            Else
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub

    ''' <summary>
    ''' Commits whichever overlay editor is visible to the cell at Col and Row, then hides it and
    ''' clears bDoNotEdit. Numbers in columns 6 to 9 go through Val, so non-numeric text becomes 0,
    ''' and each change recomputes the dependent columns and the totals. All other text goes through
    ''' Check_Wafa.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col >= 6 And Col <= 9 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    ' Column 8 is the percentage in column 7 applied to column 6. Column 9 is
                    ' column 6 plus column 8, unless the rate is 0. For example, 200 with a rate
                    ' of 15 gives 30 in column 8 and 230 in column 9; with rate 0, column 9 is
                    ' just 200 whatever column 8 holds. Rounding uses Users_Digits places.
                    If Col = 7 Then
                        .Item(8, Row).Value = Math.Round(Val(.Item(6, Row).Value) * Val(.Item(7, Row).Value) / 100, Users_Digits)
                    End If
                    If Val(.Item(7, Row).Value) = 0 Then
                        .Item(9, Row).Value = Val(.Item(6, Row).Value)
                    Else
                        .Item(9, Row).Value = Math.Round(Val(.Item(6, Row).Value) + Val(.Item(8, Row).Value), Users_Digits)
                    End If
                    SumNumbers()
                ElseIf Col = 11 Then
                    ' Column 11 takes a new value only when the row already has a currency and the
                    ' value is not 0. Otherwise the old factor stays.
                    If .Item(10, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        SumNumbers()
                    End If
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                ' Dates are kept in the grid as yyyy/MM/dd text, and SS_Save reads them back with
                ' CDate.
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' Opens an overlay editor over the current cell: 1 is the combo box, 2 the text box and 3 the
    ''' date picker. It records the cell in LastRow and LastCol and sets bDoNotEdit. A later Enter,
    ''' arrow key or grid click then writes the value back to that cell through PSetCellValue.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex : LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With ACombo1
                Dim rec As DataGridViewCell
                Dim rect As Rectangle

                rec = DG.CurrentCell
                rect = DG.GetCellDisplayRectangle(rec.ColumnIndex, rec.RowIndex, True)

                ' Each listed column caps the combo text at its own length; any other column keeps
                ' the length set last time.
                If LastCol = 4 Then
                    .MaxLength = 255
                ElseIf LastCol = 5 Then
                    .MaxLength = 50
                ElseIf LastCol = 10 Then
                    .MaxLength = 25
                ElseIf LastCol = 13 Then
                    .MaxLength = 20
                End If

                .Size = DG.CurrentCell.Size
                ' The left edge mirrors the cell's offset from the grid's right side. For example,
                ' a cell at rect.Left 10 and 70 wide, in a grid 500 wide at DG.Left 20, puts the
                ' editor at 500 - 80 + 20 = 440.
                .Left = DG.Width - (rect.Width + rect.Left) + DG.Left
                .Top = rect.Top + DG.Top
                .BackColor = DG.CurrentCell.Style.BackColor
                .ForeColor = DG.CurrentCell.Style.ForeColor
                .Visible = True : .Focus()
            End With
        ElseIf A = 2 Then
            With Text1
                Dim rec As DataGridViewCell = DG.CurrentCell
                Dim rect As Rectangle = DG.GetCellDisplayRectangle(rec.ColumnIndex, rec.RowIndex, True)

                ' Text box lengths are 9 for the code, 50 for the name, 15 for the invoice number
                ' and 255 for the note. Every other column gets 12, which covers the numbers in
                ' columns 6 to 9 and 11.
                If LastCol = 1 Then
                    .MaxLength = 9
                ElseIf LastCol = 2 Then
                    .MaxLength = 50
                ElseIf LastCol = 3 Then
                    .MaxLength = 15
                ElseIf LastCol = 12 Then
                    .MaxLength = 255
                Else
                    .MaxLength = 12
                End If

                .Size = DG.CurrentCell.Size
                .Left = DG.Width - (rect.Width + rect.Left) + DG.Left
                .Top = rect.Top + DG.Top
                .BackColor = DG.CurrentCell.Style.BackColor
                .ForeColor = DG.CurrentCell.Style.ForeColor
                .Visible = True : .Focus()
            End With
        ElseIf A = 3 Then
            With TDate
                Dim rec As DataGridViewCell = DG.CurrentCell
                Dim rect As Rectangle = DG.GetCellDisplayRectangle(rec.ColumnIndex, rec.RowIndex, True)
                .Size = DG.CurrentCell.Size
                .Left = DG.Width - (rect.Width + rect.Left) + DG.Left
                .Top = rect.Top + DG.Top
                .BackColor = DG.CurrentCell.Style.BackColor
                .ForeColor = DG.CurrentCell.Style.ForeColor
                .Visible = True : .Focus()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Opens the account lookup dialog, seeded through the shared tCode and tName, and fills grid
    ''' rows from its result. Nothing happens without Users_CheckL(1). The Row argument is replaced
    ''' by the current row, so callers passing 0 still fill the row under the cursor. Rows after the
    ''' first are inserted below it, so accounts picked together land on consecutive rows without
    ''' overwriting existing ones.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = False Then Exit Sub
        Dim FrmALA1 As New FrmALA1 : tCode = ttCode : tName = ttName : i = FrmALA1.ShowDialog(Me)
        With DG
            ' Yes (6) loads every account marked with SSelect = 'X', in code order. The field i
            ' holds the dialog result and then becomes the loop index, so it is tested before the
            ' loop reuses it. Accounts with NoName True are skipped and take no row. A row is
            ' inserted only while more accounts follow, so three marked accounts fill the current
            ' row and two inserted below it.
            If i = 6 Then
                Row = .CurrentRow.Index : DS.Clear()
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", DS)
                For i = 1 To DS.Tables("ACC_A").Rows.Count
                    If DS.Tables("ACC_A").Rows(i - 1).Item("NoName").ToString = False Then
                        .Item(1, Row).Value = DS.Tables("ACC_A").Rows(i - 1).Item("Code").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_A").Rows(i - 1).Item("Name").ToString
                        .Item(17, Row).Value = DS.Tables("ACC_A").Rows(i - 1).Item("Number").ToString
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(i - 1).Item("Money").ToString & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            .Item(11, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                            .Item(15, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        End If
                        ' Only ACC_Y is cleared here, because clearing all of DS would drop the
                        ' ACC_A rows the loop is still reading.
                        DS.Tables("ACC_Y").Clear()

                        If i < DS.Tables("ACC_A").Rows.Count Then
                            Row += 1 : .Rows.Insert(Row) : .CurrentCell = .Rows(Row).Cells(.CurrentCell.ColumnIndex)
                        End If
                    End If
                    Application.DoEvents()
                Next
                DS.Clear() : SumNumbers()

            ElseIf i = 1 Then

                ' OK (1) takes the rows selected in the dialog's grid and reads each account by
                ' the Number in that grid's first column. i now counts the selected rows, so a row
                ' is inserted only while more selected rows follow.
                i = 0 : Row = .CurrentRow.Index : DS.Clear()

                Dim dr As DataGridViewRow
                For Each dr In FrmALA1.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Number] = " & FrmALA1.DG.Item(0, dr.Index).Value, "ACC_A", DS)
                    i += 1

                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = False Then
                            .Item(1, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            .Item(17, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", "ACC_Y", DS)
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                .Item(11, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                .Item(15, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            End If
                            DS.Tables("ACC_Y").Clear()

                            If i < FrmALA1.DG.SelectedRows.Count Then
                                Row += 1 : .Rows.Insert(Row) : .CurrentCell = .Rows(Row).Cells(.CurrentCell.ColumnIndex)
                            End If
                        End If
                        Application.DoEvents()
                    End If
                    ' DS is cleared after each selected account, since each pass reads its own
                    ' account afresh; the totals are recomputed on every pass.
                    DS.Clear() : SumNumbers()
                Next dr
            End If
        End With
        FrmALA1.Dispose()
    End Sub

    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Turns a key pressed on the grid into an edit of the cell at Col and Row; Enter and Escape
    ''' are ignored. With F2, the editor opens holding the cell's value. Any other key opens it
    ''' empty, and SendKeys sends the key again so it becomes the first character typed. Column 0
    ''' always opens the date picker, seeded from SDate when the cell is empty, and column 14
    ''' toggles its value instead of opening an editor.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Asc(KeyCode) <> Keys.Enter And Asc(KeyCode) <> Keys.Escape Then
            If Asc(KeyCode) = Keys.F2 And bF2Edit Then
                If Col = 0 Then
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = CDate(DG.Item(Col, Row).Value)
                    End If
                ElseIf Col = 4 Then
                    Read_Text_Where(ACombo1, "Stock_L", "Customer", " Where NoInv = '" & SNoInv & "'")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 5 Then
                    Read_Text_Where(ACombo1, "Stock_L", "SalesMan", " Where NoInv = '" & SNoInv & "'")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 10 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 13 Then
                    Read_MOfPay(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 14 Then
                    If CBool(DG.Item(Col, Row).Value) Then
                        DG.Item(Col, Row).Value = False
                    Else
                        DG.Item(Col, Row).Value = True
                    End If
                Else
                    Activation_Item(2) : Text1.Text = DG.Item(Col, Row).Value
                End If

                ' The date picker and the toggled column have no caret, so {End} is sent only to
                ' the text editors.
                If Col <> 0 And Col <> 14 Then
                    SendKeys.Send("{End}")
                End If
            Else
                If Col = 0 Then
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = CDate(DG.Item(Col, Row).Value)
                    End If
                ElseIf Col = 4 Then
                    Read_Text_Where(ACombo1, "Stock_L", "Customer", " Where NoInv = '" & SNoInv & "'")
                    Activation_Item(1)
                    ACombo1.Text = "" : SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 5 Then
                    Read_Text_Where(ACombo1, "Stock_L", "SalesMan", " Where NoInv = '" & SNoInv & "'")
                    Activation_Item(1)
                    ACombo1.Text = "" : SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 10 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = "" : SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 13 Then
                    Read_MOfPay(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = "" : SendKeys.Send(SendKeys_Text(KeyCode))
                ElseIf Col = 14 Then
                    If CBool(DG.Item(Col, Row).Value) Then
                        DG.Item(Col, Row).Value = False
                    Else
                        DG.Item(Col, Row).Value = True
                    End If
                Else
                    Activation_Item(2) : Text1.Text = "" : SendKeys.Send(SendKeys_Text(KeyCode)) : SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the form for a new batch of the current type. It sets the title and header caption
    ''' and turns posting off. It puts the user's default account for that type in E_Code, which
    ''' looks up its name and number through E_Code_TextChanged. It then refreshes the buttons,
    ''' clears the grid and zeroes the totals. A type other than the three leaves E_Code and Send as
    ''' they were.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        If SNoInv = "فاتورة شراء" Then
            Text = "فواتير الشراء / "
            GroupBox4.Text = " حساب المشتريات "
            E_Code.Text = Users_Code5 : Send = False
        ElseIf SNoInv = "مرتجع شراء" Then
            Text = "فواتير مرتجع الشراء / "
            GroupBox4.Text = " حساب مردودات المشتريات "
            E_Code.Text = Users_Code6 : Send = False
        ElseIf SNoInv = "فاتورة مصروف" Then
            Text = "فواتير المصاريف / "
            GroupBox4.Text = " حساب المصاريف العامة "
            E_Code.Text = Users_Code15 : Send = False
        End If
        Text &= Users_UserName & " - جديد"

        Majed()
        Ref() : SumNumbers()
    End Sub

    ''' <summary>
    ''' Inserts one ACC_E line of entry NumQ, at position NumP, for the account SCode. TF picks the
    ''' side: True puts Amount in Maden and 0 in Daen, False the reverse. The two inserts differ
    ''' only in the order of those two column names. Currency, factor, date and note come from the
    ''' CardG_ fields and gStr, so SS_Save sets them before each call. When Send is on, Make_HR also
    ''' runs; a negative result only warns, and the line stays inserted.
    ''' </summary>
    Private Sub Add_Rec(ByVal Amount As Double, ByVal SCode As String, ByVal SName As String, ByVal NumCode As Integer, ByVal TF As Boolean)
        ' A failing statement is skipped and the next one runs; the first error is raised again at the
        ' end, for SS_Save to keep it.
        On Error GoTo Rec_Err
        Dim sErr As String = ""
        If TF Then
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", "" & NumQ & ", " & NumP & ", @P0, @P1, " & CardG_SolM & ", " & NumCode & ", @P2, @P3, " & Amount & ", 0, '" & gStr & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & Format(CardG_Date1, S_Date) & "'", CardG_Money, CardG_RMoney, SCode, SName)
        Else
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", "" & NumQ & ", " & NumP & ", @P0, @P1, " & CardG_SolM & ", " & NumCode & ", @P2, @P3, " & Amount & ", 0, '" & gStr & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & Format(CardG_Date1, S_Date) & "'", CardG_Money, CardG_RMoney, SCode, SName)
        End If

        If Send Then
            If TF Then
                If Make_HR(CDbl(Amount), CardG_SolM, CardG_Money, True, SCode, NumQ, CardG_Date1) < 0 Then
                    MsgBox("تجاوز الحساب " & SCode & " - " & SName & " اعتماده المخصص", vbExclamation, STitle)
                End If
            Else
                If Make_HR(CDbl(Amount), CardG_SolM, CardG_Money, False, SCode, NumQ, CardG_Date1) < 0 Then
                    MsgBox("تجاوز الحساب " & SCode & " - " & SName & " اعتماده المخصص", vbExclamation, STitle)
                End If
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
    ''' Writes every grid row that already has a Stock_L number, or that has an account and a
    ''' nonzero net. For each such row it adds the ACC_E lines through Add_Rec, then updates the
    ''' ACC_D and Stock_L records the row belongs to. New rows get both records created empty first,
    ''' and keep the Stock_L number in column 16, so saving again updates them instead of adding
    ''' more.
    ''' </summary>
    Private Sub SS_Save()
        ' A failing statement is skipped and the save goes on with the next one. The first error
        ' is shown at the end and Ok turns False, so S_Save does not mark the invoices saved.
        On Error GoTo Save_Err
        Dim sErr As String = ""
        Dim dd As String = ""
        Dim tmpAbeer As String = ""
        Dim SNotes As String = ""
        Dim AuditSolM As Double = 0

        ' Open_Net is paired with Close_Net after the loop; because errors resume at the next
        ' statement, the close is still reached.
        Cursor = Cursors.WaitCursor : Open_Net()


        With DG
            For j = 0 To .RowCount - 1
                Oky = False : NumQ = 0
                ' Column 16 holds the Stock_L Number of a row saved before; 0 means the row has
                ' never been saved.
                NumRec = CInt(Val(.Item(16, j).Value))

                ' A saved row is rewritten in place. Its ACC_D number NumQ and its NumB are read
                ' back from Stock_L, and RemoveAccountsBalance runs with both record numbers
                ' before the new lines are added.
                If NumRec <> 0 Then
                    Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & NumRec, "Stock_L", DS)
                    NumB = CInt(DS.Tables("Stock_L").Rows(0).Item("NumB").ToString)
                    NumQ = CInt(DS.Tables("Stock_L").Rows(0).Item("NumRec").ToString)
                    RemoveAccountsBalance(NumRec, NumQ, ACC_D_NumB, 0)
                    DS.Tables("Stock_L").Clear() : Oky = True
                ' A new row needs an account in column 1 and a nonzero net in column 9, so blank
                ' rows are skipped. Both inner tests always pass here, since NumRec and NumQ are 0
                ' in this branch. Each new row therefore gets a fresh Stock_L record
                ' (Add_Rec_Empty 14) and a fresh ACC_D record (Add_Rec_Empty 12).
                ElseIf .Item(1, j).Value <> "" And Val(.Item(9, j).Value) <> 0 Then
                    If NumRec = 0 Then
                        Read_NumB_Stock_L(SNoInv, NumB, "")
                        NumRec = Add_Rec_Empty(14, "Stock_L")
                    End If
                    If NumQ = 0 Then
                        Read_NumB_ACC_D(SNoInv, ACC_D_NumB, SNotes)
                        NumQ = Add_Rec_Empty(12, "ACC_D")
                    End If
                    ' Writing the new number back to column 16 is what makes a later save update
                    ' this row instead of adding another.
                    .Item(16, j).Value = NumRec
                    Oky = True

                End If

                If Oky Then
                    ' An empty currency takes the user's default currency, factor and RMoney, and
                    ' an empty date takes SDate. Both are written into the grid, so they show
                    ' after saving.
                    If .Item(10, j).Value = "" Then
                        .Item(10, j).Value = Users_Money1
                        .Item(11, j).Value = Users_SolM1
                        .Item(15, j).Value = Users_RmzMoney1
                    End If
                    If .Item(0, j).Value = "" Then
                        .Item(0, j).Value = Format(SDate.Value, "yyyy/MM/dd")
                    End If
                    ' A row with column 13 filled is stored with Audit True.
                    Dim AuditX As Boolean
                    If .Item(13, j).Value = "" Then
                        AuditX = False
                    Else
                        AuditX = True
                    End If


                    ' Add_Rec writes gStr as the note of every ACC_E line, so gStr must hold the
                    ' invoice type before the first Add_Rec. The CardG_ fields likewise feed its
                    ' currency, factor and date.
                    gStr = SNoInv
                    Dim A = CBool(.Item(14, j).Value)
                    CardG_Money = CStr(.Item(10, j).Value)
                    CardG_SolM = Val(.Item(11, j).Value)
                    CardG_RMoney = CStr(.Item(15, j).Value)
                    CardG_Date1 = CDate(.Item(0, j).Value)
                    ' For a purchase invoice, the header account (or Users_Code9 when column 14 is
                    ' ticked) and, if column 8 is nonzero, Users_Code12 take TF True lines. The
                    ' row's account takes a TF False line with the net. The two sides match either
                    ' way. With rate 15 on 200, the True lines are 200 and 30 against 230. With
                    ' rate 0 and 30 in column 8, they are 170 and 30 against 200.
                    If SNoInv = "فاتورة شراء" Then

                        ' With no valid header account, E_Code is reset to the user's default.
                        ' When its text changes, E_Code_TextChanged reruns and fills E_Name and
                        ' E_NumCode before Add_Rec uses them.
                        If E_NumCode = 0 Then
                            E_Code.Text = Users_Code5
                        End If
                        If Val(.Item(7, j).Value) = 0 Then
                            If A = False Then
                                NumP = 1 : Add_Rec(Math.Round(Val(.Item(6, j).Value) - Val(.Item(8, j).Value), Users_Digits), E_Code.Text, E_Name.Text, E_NumCode, True)
                            Else
                                NumP = 1 : Add_Rec(Math.Round(Val(.Item(6, j).Value) - Val(.Item(8, j).Value), Users_Digits), Users_Code9, Users_Name9, Users_NumCode9, True)
                            End If
                        Else
                            If A = False Then
                                NumP = 1 : Add_Rec(Val(.Item(6, j).Value), E_Code.Text, E_Name.Text, E_NumCode, True)
                            Else
                                NumP = 1 : Add_Rec(Val(.Item(6, j).Value), Users_Code9, Users_Name9, Users_NumCode9, True)
                            End If
                        End If

                        If Val(.Item(8, j).Value) <> 0 Then NumP = 2 : Add_Rec(Val(.Item(8, j).Value), Users_Code12, Users_Name12, Users_NumCode12, True)

                        NumP = 3 : Add_Rec(Val(.Item(9, j).Value), .Item(1, j).Value, .Item(2, j).Value, CInt(Val(.Item(17, j).Value)), False)

                    ElseIf SNoInv = "مرتجع شراء" Then

                        If E_NumCode = 0 Then
                            E_Code.Text = Users_Code6
                        End If

                        NumP = 1 : Add_Rec(Val(.Item(9, j).Value), .Item(1, j).Value, .Item(2, j).Value, CInt(Val(.Item(17, j).Value)), True)
                        If Val(.Item(8, j).Value) <> 0 Then NumP = 2 : Add_Rec(Val(.Item(8, j).Value), Users_Code12, Users_Name12, Users_NumCode12, False)

                        If Val(.Item(7, j).Value) = 0 Then
                            If A = False Then
                                NumP = 3 : Add_Rec(Math.Round(Val(.Item(6, j).Value) - Val(.Item(8, j).Value), Users_Digits), E_Code.Text, E_Name.Text, E_NumCode, False)
                            Else
                                NumP = 3 : Add_Rec(Math.Round(Val(.Item(6, j).Value) - Val(.Item(8, j).Value), Users_Digits), Users_Code9, Users_Name9, Users_NumCode9, False)
                            End If
                        Else
                            If A = False Then
                                NumP = 3 : Add_Rec(Val(.Item(6, j).Value), E_Code.Text, E_Name.Text, E_NumCode, False)
                            Else
                                NumP = 3 : Add_Rec(Val(.Item(6, j).Value), Users_Code9, Users_Name9, Users_NumCode9, False)
                            End If
                        End If
                    ElseIf SNoInv = "فاتورة مصروف" Then

                        If E_NumCode = 0 Then
                            E_Code.Text = Users_Code15
                        End If

                        If Val(.Item(7, j).Value) = 0 Then
                            NumP = 1 : Add_Rec(Math.Round(Val(.Item(6, j).Value) - Val(.Item(8, j).Value), Users_Digits), E_Code.Text, E_Name.Text, E_NumCode, True)
                        Else
                            NumP = 1 : Add_Rec(Val(.Item(6, j).Value), E_Code.Text, E_Name.Text, E_NumCode, True)
                        End If

                        If Val(.Item(8, j).Value) <> 0 Then NumP = 2 : Add_Rec(Val(.Item(8, j).Value), Users_Code12, Users_Name12, Users_NumCode12, True)
                        NumP = 3 : Add_Rec(Val(.Item(9, j).Value), .Item(1, j).Value, .Item(2, j).Value, CInt(Val(.Item(17, j).Value)), False)

                    End If

                    ' dd is the status text stored in SSend, and To_English(dd) goes into SSendE,
                    ' so both follow the Send flag.
                    If Send Then dd = "مرحل" Else dd = "غير مرحل"

                    ' The ACC_D record ties the entry to its invoice: NumInv holds the Stock_L
                    ' number and NumRec the invoice number from column 3. Maden and Daen both
                    ' carry the net from column 9. Text from the grid goes in as parameters P0 to
                    ' P4.
                    Data_Command("UPDATE [ACC_D] SET [NumB] = " & ACC_D_NumB & ", " & _
                                         "[Date] = '" & Format(CardG_Date1, S_Date) & "', " & _
                                         "[NumRec] = @P0, " & _
                                         "[NumInv] = " & NumRec & ", [Code] = 9, " & _
                                         "[NoInv] = '" & SNoInv & "', " & _
                                         "[NoInvE] = '" & To_English(SNoInv) & "', " & _
                                         "[Maden] = " & Val(.Item(9, j).Value) & ", " & _
                                         "[Daen] = " & Val(.Item(9, j).Value) & ", " & _
                                         "[Money] = @P1, " & _
                                         "[RMoney] = @P2, " & _
                                         "[SolM] = " & CardG_SolM & ", " & _
                                         "[Note] = @P3, " & _
                                         "[SP] = " & Change_To_String(A) & ", " & _
                                         "[Send] = " & Change_To_String(Send) & ", " & _
                                         "[SSend] = '" & dd & "', " & _
                                         "[SSendE] = '" & To_English(dd) & "', " & _
                                         "[UserName] = @P4, " & _
                                         "[LastDate] = '" & Format(Now.Date, S_Date) & "'" & _
                                         " Where [Number] = " & NumQ, .Item(3, j).Value & "", CardG_Money, CardG_RMoney, .Item(12, j).Value & "", Users_UserName).ExecuteNonQuery()

                    ' The Stock_L record keeps the row's Total (column 6), Discount (7), SolH (8)
                    ' and SolNet (9). It also keeps the account, Customer, column 13 as CCode,
                    ' SalesMan and the note, and its NumRec points back to ACC_D record NumQ.
                    ' Appending "" to each grid value turns a cell holding Nothing into an empty
                    ' string.
                    Data_Command("UPDATE [Stock_L] SET [NumB] = " & NumB & ", " & _
                                           "[Date] = '" & Format(CardG_Date1, S_Date) & "', " & _
                                           "[NumInv] = @P0, " & _
                                           "[NumRec] = " & NumQ & ", " & _
                                           "[NoInv] = '" & SNoInv & "', " & _
                                           "[NoInvE] = '" & To_English(SNoInv) & "', " & _
                                           "[SolNet] = " & Val(.Item(9, j).Value) & ", " & _
                                           "[SolH] = " & Val(.Item(8, j).Value) & ", " & _
                                           "[Discount] = " & Val(.Item(7, j).Value) & ", " & _
                                           "[Total] = " & Val(.Item(6, j).Value) & ", " & _
                                           "[Money] = @P1, " & _
                                           "[RMoney] = @P2, " & _
                                           "[SolM] = " & CardG_SolM & ", " & _
                                           "[NumCode] = " & Val(.Item(17, j).Value) & ", " & _
                                           "[Code] = @P3, " & _
                                           "[Name] = @P4, " & _
                                           "[CCode] = @P5, " & _
                                           "[Customer] = @P6, " & _
                                           "[Note] = @P7, " & _
                                           "[SalesMan] = @P8, " & _
                                           "[SP] = " & Change_To_String(A) & ", " & _
                                           "[Send] = " & Change_To_String(Send) & ", " & _
                                           "[Audit] = " & Change_To_String(AuditX) & ", " & _
                                           "[SSend] = '" & dd & "', " & _
                                           "[SSendE] = '" & To_English(dd) & "', " & _
                                           "[UserName] = @P9, " & _
                                           "[LastDate] = '" & Format(Now.Date, S_Date) & "'" & _
                                           " Where [Number] = " & NumRec, .Item(3, j).Value & "", CardG_Money, CardG_RMoney, .Item(1, j).Value & "", .Item(2, j).Value & "", .Item(13, j).Value & "", .Item(4, j).Value & "", .Item(12, j).Value & "", .Item(5, j).Value & "", Users_UserName).ExecuteNonQuery()
                End If
            Next
        End With
        Close_Net() : Cursor = Cursors.Default
        On Error GoTo 0
        If sErr <> "" Then MsgBox(sErr, vbCritical, STitle) : Ok = False
        Exit Sub
Save_Err:
        If sErr = "" Then sErr = Err.Description
        Resume Next
    End Sub

    ''' <summary>
    ''' Decides whether this save posts, runs SS_Save, refreshes the buttons, and sets Is_Save(13)
    ''' only if no error occurred. With Users_Check(12) set, or posting already on, it posts without
    ''' asking. Otherwise the user is asked when Users_Check(37) allows it; without that right the
    ''' save goes ahead unposted. Cancel sets Ok False, so callers stop as well. Once Send is True
    ''' it stays so until Fill_Card clears it.
    ''' </summary>
    Private Sub S_Save()

        Ok = True

        If Users_Check(12) = False And Send = False Then
            If Users_Check(37) Then
                i = MsgBox("هل تريد ترحيل الفواتير والمصاريف ؟", vbQuestion + vbYesNoCancel, STitle)
            Else
                i = vbNo
            End If

            If i = vbCancel Then
                Ok = False : Exit Sub
            ElseIf i = vbYes Then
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
            If Ok Then Is_Save(13) = True
            DG.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enables the buttons and popup menu items from the user's rights. CmdSave follows
    ''' New_Edit(13), which CmdNew sets to True.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdSave.Enabled = New_Edit(13)
        CmdNew.Enabled = Users_CheckL(123)
        CmdPrint.Enabled = Users_CheckL(125)

        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
    End Sub

    ''' <summary>
    ''' Counts the rows with an account code into SumNum, and adds their nets, each converted by its
    ''' row's SolM, into Total. Row headers are renumbered from 1 on every row. A row whose SolM is
    ''' 0 first gets the user's default currency, so the 0 is replaced before it is applied. With
    ''' Users_Check(33), a net of 100 at SolM 4 adds 400; otherwise it adds 25. The sum is rounded
    ''' to Users_Digits places.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim solM As Double = 0
        SumNum.Text = 0 : Total.Text = 0
        If DG.RowCount > 0 Then
            Dim i As Integer
            With DG
                For i = 0 To .RowCount - 1

                    If .Item(1, i).Value <> "" Then
                        solM = Val(.Item(11, i).Value)

                        If solM = 0 Then
                            solM = Users_SolM1
                            .Item(10, i).Value = Users_Money1
                            .Item(11, i).Value = Users_SolM1
                            .Item(15, i).Value = Users_RmzMoney1
                        End If

                        If Users_Check(33) Then
                            Total.Text = Val(Total.Text) + Val(.Item(9, i).Value) * solM
                        Else
                            Total.Text = Val(Total.Text) + Val(.Item(9, i).Value) / solM
                        End If
                        SumNum.Text = Val(SumNum.Text) + 1
                    End If
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Prints the Stock_L records of the rows saved so far, selected by an OR list of their column
    ''' 16 numbers, such as " Where Number = 12 OR Number = 13". Unsaved rows are left out, and with
    ''' none saved nothing prints. Report 69 is used for purchases and returns, 70 for expenses and
    ''' 71 for any other type.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        gStr = ""
        With DG
            For i = 0 To .RowCount - 1
                If Val(.Item(16, i).Value) <> 0 Then
                    If gStr = "" Then
                        gStr = " Where Number = " & Val(.Item(16, i).Value)
                    Else
                        gStr &= " OR Number = " & Val(.Item(16, i).Value)
                    End If
                End If
            Next
        End With
        If gStr <> "" Then
            Read_To_DataSet("SELECT * FROM Stock_L" & gStr, "Stock_L", DS)
            If SNoInv = "فاتورة شراء" Or SNoInv = "مرتجع شراء" Then
                ClassReportA.Print_Crystal(DS, 69, True) : DS.Clear()
            ElseIf SNoInv = "فاتورة مصروف" Then
                ClassReportA.Print_Crystal(DS, 70, True) : DS.Clear()
            Else
                ClassReportA.Print_Crystal(DS, 71, True) : DS.Clear()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a new batch. When saving is possible and Users_Check(0) is set, the user may save
    ''' first, discard, or cancel; T_NumRec holds the answer. A failed save keeps the current grid,
    ''' because Ok turns False.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True

        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), vbQuestion + vbYesNoCancel, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save()
        End If

        If Ok Then
            New_Edit(13) = True : NumRec = 0
            Fill_Card() : DG.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    ''' <summary>
    ''' Closes without asking when saving is off or Users_Check(3) is not set. Otherwise Yes saves
    ''' first, and the form stays open if that save fails.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) Then
            i = MsgBox(LMessage(17), vbQuestion + vbYesNoCancel, STitle)
            If i = vbCancel Then Exit Sub

            Ok = True
            Cursor = Cursors.WaitCursor
            If i = vbYes Then S_Save()
            Cursor = Cursors.Default

            If Ok Then Close()
        Else
            Close()
        End If
    End Sub

    ''' <summary>
    ''' F10 saves, F9 starts a new batch and F12 exits, each by focusing the button and sending
    ''' Enter to it, so the button's own checks apply. F10 and F9 do nothing while their button is
    ''' disabled.
    ''' </summary>
    Private Sub FrmSMA7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub

    ''' <summary>
    ''' tNoInv must be set before the form loads, since SNoInv drives Fill_Card and the column
    ''' layout. SDate starts at today and supplies the date for rows left without one.
    ''' </summary>
    Private Sub FrmSMA7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        SNoInv = tNoInv
        SDate.Value = Now.Date : Fill_Card() : Auto_Size()
    End Sub

    ''' <summary>
    ''' Resolves the header account from its code, accepting only accounts whose NoName is false.
    ''' SQL Server compares NoName with the text 'False'; the other databases compare it with the
    ''' literal False. A match sets E_Name and E_NumCode. No match, or an empty code, sets E_NumCode
    ''' to 0, which SS_Save treats as having no header account.
    ''' </summary>
    Private Sub E_Code_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles E_Code.TextChanged
        On Error Resume Next
        If E_Code.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = @P0 And [NoName] = 'False'", "ACC_A", DS, E_Code.Text)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = @P0 And [NoName] = False", "ACC_A", DS, E_Code.Text)
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                E_Name.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                E_NumCode = CInt(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
            Else
                E_Name.Text = "" : E_NumCode = 0
            End If
            DS.Clear()
        Else
            E_Name.Text = "" : E_NumCode = 0
        End If
    End Sub

    ''' <summary>
    ''' Fills the code from a name only while the code box is empty. Setting E_Code then runs
    ''' E_Code_TextChanged, which rewrites E_Name with the stored name. A name with no match sets
    ''' E_NumCode to 0 and leaves the code empty.
    ''' </summary>
    Private Sub E_Name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles E_Name.TextChanged
        On Error Resume Next
        If E_Name.Text <> "" And E_Code.Text = "" Then
            Dim DS As New DataSet

            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = @P0 And [NoName] = 'False'", "ACC_A", DS, E_Name.Text)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = @P0 And [NoName] = False", "ACC_A", DS, E_Name.Text)
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                E_NumCode = CInt(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                E_Code.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else : E_NumCode = 0
            End If
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Enter moves on with Tab. F4 opens the account lookup seeded with both boxes; on OK (1) or
    ''' Yes (6) it copies the code from the dialog's current row into E_Code, which then resolves
    ''' the name and number.
    ''' </summary>
    Private Sub E_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles E_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmALA1 As New FrmALA1 : tCode = E_Code.Text : tName = E_Name.Text

            i = FrmALA1.ShowDialog(Me)

            If i = 1 Or i = 6 Then
                E_Code.Text = FrmALA1.DG.Item(1, FrmALA1.DG.CurrentRow.Index).Value
            End If
            FrmALA1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Works like E_Code_KeyDown, for the name box.
    ''' </summary>
    Private Sub E_Name_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles E_Name.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmALA1 As New FrmALA1 : tCode = E_Code.Text : tName = E_Name.Text

            i = FrmALA1.ShowDialog(Me)

            If i = 1 Or i = 6 Then
                E_Code.Text = FrmALA1.DG.Item(1, FrmALA1.DG.CurrentRow.Index).Value
            End If
            FrmALA1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Enter commits the value and moves to the next cell. When CCell returns -1, it moves to the
    ''' next row, at the column CCell gives for -1, and copies the previous row's date there if that
    ''' cell is empty, so consecutive rows share a date. Escape drops the edit. Up and Down commit,
    ''' then pass the arrow to the grid.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow) : DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = gStr
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as Text1. Arrow keys are not caught, so they keep moving
    ''' through the combo list.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow) : DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = gStr
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as Text1. Arrow keys are not caught, so they keep changing
    ''' the picked date.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow) : DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(0, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(0, DG.CurrentRow.Index).Value = gStr
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : TDate.Visible = False : DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' On a non-empty grid, F2 reaches pEditGrid with bF2Edit set, so the editor opens holding the
    ''' cell's value. F3 copies the value from the cell above. F4 opens the picker that fits the
    ''' column, or the account dialog for columns 1 and 2.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With DG
            If .RowCount > 0 Then
                If e.KeyCode = Keys.F2 Then
                    bF2Edit = True
                    pEditGrid(Chr(e.KeyCode), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                    bF2Edit = False

                ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then
                    .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index - 1).Value

                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 0 Then
                    Activation_Item(3)
                    If .Item(0, .CurrentRow.Index).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = CDate(.Item(0, .CurrentRow.Index).Value)
                    End If
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 1 Then
                    Activation_FrmAL1(.Item(1, .CurrentRow.Index).Value, "", 0)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 2 Then
                    Activation_FrmAL1("", .Item(2, .CurrentRow.Index).Value, 0)

                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 4 Then
                    Read_Text_Where(ACombo1, "Stock_L", "Customer", " Where NoInv = '" & SNoInv & "'")
                    Activation_Item(1)
                    ACombo1.Text = .Item(4, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 5 Then
                    Read_Text_Where(ACombo1, "Stock_L", "SalesMan", " Where NoInv = '" & SNoInv & "'")
                    Activation_Item(1)
                    ACombo1.Text = .Item(5, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 10 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = .Item(10, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 13 Then
                    Read_MOfPay(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = .Item(13, .CurrentRow.Index).Value

                ElseIf e.KeyCode = Keys.Enter Then
                    e.SuppressKeyPress = True
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    If i = -1 Then
                        gStr = .Item(0, .CurrentRow.Index).Value
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                        If .Item(0, .CurrentRow.Index).Value = "" Then
                            .Item(0, .CurrentRow.Index).Value = gStr
                        End If
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                    Application.DoEvents()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Double-click opens the same editors as F4, and on column 14 toggles the value as F2 does.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        With DG
            If .CurrentCell.ColumnIndex = 0 Then
                Activation_Item(3)
                If DG.Item(0, DG.CurrentRow.Index).Value = "" Then
                    TDate.Value = SDate.Value
                Else
                    TDate.Value = CDate(DG.Item(0, DG.CurrentRow.Index).Value)
                End If
            ElseIf .CurrentCell.ColumnIndex = 1 Then
                Activation_FrmAL1(.Item(1, .CurrentRow.Index).Value, "", 0)
            ElseIf .CurrentCell.ColumnIndex = 2 Then
                Activation_FrmAL1("", .Item(2, .CurrentRow.Index).Value, 0)

            ElseIf .CurrentCell.ColumnIndex = 4 Then
                Read_Text_Where(ACombo1, "Stock_L", "Customer", " Where NoInv = '" & SNoInv & "'")
                Activation_Item(1)
                ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 5 Then
                Read_Text_Where(ACombo1, "Stock_L", "SalesMan", " Where NoInv = '" & SNoInv & "'")
                Activation_Item(1)
                ACombo1.Text = DG.Item(5, DG.CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 10 Then
                Read_SMoney(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(10, DG.CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 13 Then
                Read_MOfPay(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG.Item(13, DG.CurrentRow.Index).Value

            ElseIf .CurrentCell.ColumnIndex = 14 Then
                If CBool(DG.Item(14, DG.CurrentRow.Index).Value) Then
                    DG.Item(14, DG.CurrentRow.Index).Value = False
                Else
                    DG.Item(14, DG.CurrentRow.Index).Value = True
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' A click while an editor is open commits it to the cell it was opened on, not to the clicked
    ''' cell.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub

    ''' <summary>
    ''' Every other character typed on the grid opens an editor, since Enter is suppressed in
    ''' DG_KeyDown and Escape is ignored by pEditGrid.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' Resets the default and alternating row colours on every formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        Dim ColorB As Color

        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' A right-click on a row with an account shows PopMnu. It then stores that account's Number in
    ''' T_NumRec and its code in tCode, using the shared command and reader of the active database
    ''' type. Each reader is closed before the handler returns. An empty grid, or a row without a
    ''' code, is ignored.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & DG.Item(1, DG.CurrentRow.Index).Value & "'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                If GDR.HasRows = True Then
                    T_NumRec = CInt(GDR.Item("Number"))
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & DG.Item(1, DG.CurrentRow.Index).Value & "'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                If AccessDR.HasRows = True Then
                    T_NumRec = CInt(AccessDR.Item("Number"))
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & DG.Item(1, DG.CurrentRow.Index).Value & "'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                If MyDR.HasRows = True Then
                    T_NumRec = CInt(MyDR.Item("Number"))
                End If
                MyDR.Close()
            End If
            tCode = DG.Item(1, DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Single quotes are dropped from the cell editors and the header boxes; several lookups here
    ''' put typed text inside quoted SQL literals.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress, E_Code.KeyPress, E_Name.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Opens the account editor with the search reset and its edit right taken from
    ''' Users_CheckL(2). Users_Check(10) chooses a modeless window over a modal one. GSearch(0) is
    ''' cleared again afterwards; with Show, that happens while the window is still open.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FrmANA1 As New FrmANA1 : tCodeR = ""
        Is_Save(0) = False : New_Edit(0) = Users_CheckL(2) : GSearch(0) = ""
        If Users_Check(10) Then
            FrmANA1.Show(Me)
        Else
            FrmANA1.ShowDialog(Me)
        End If
        GSearch(0) = ""
    End Sub

    ''' <summary>
    ''' Opens FrmAAA2, modeless or modal as Users_Check(10) decides, as EditAC does.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim FrmAAA2 As New FrmAAA2
        If Users_Check(10) Then
            FrmAAA2.Show(Me)
        Else
            FrmAAA2.ShowDialog(Me)
        End If
    End Sub

End Class
