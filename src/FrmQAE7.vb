''' <summary>
''' Lists every account from ACC_A with a nonzero balance and a fixed SNoName value, lets the user
''' type an adjustment against each one, and posts the adjustments as one journal voucher. Ref fills
''' a 14-column grid. Hidden column 0 holds the account's Number and hidden column 13 its RMoney.
''' Columns 6 to 10 are edited through the floating Text1 box: pEditGrid and Activation_Item open
''' it, and PSetCellValue commits it back to the cell remembered in LastCol and LastRow, deriving
''' the new balance and resolving accounts through Check_Wafa or the FrmALE1 picker. S_Save walks
''' the grid and writes one ACC_D header plus two opposite ACC_E lines per adjusted row through
''' Add_Rec, which reads currency data from the shared fields SM, RM and SO. DS and i are reused
''' across queries, dialogs and saves.
''' </summary>
Public Class FrmQAE7
    ''''''''Variables
    Private Ok As Boolean
    '_______________ 
    Dim RM, SM As String
    ''' <summary>
    ''' Shared DataSet used by every query on the form; callers clear it after each read so no
    ''' earlier rows remain for the next one.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' NumRec is the ACC_D header Number that every voucher line points to. j counts adjusted rows
    ''' in the current save and becomes each line's Num, so both lines of one row share it. i holds
    ''' the voucher number during a save and holds dialog or CCell results elsewhere.
    ''' </summary>
    Dim NumRec, i, j As Integer
    ''' <summary>
    ''' Running voucher totals for the [Maden] and [Daen] sides, converted with the current row's
    ''' rate SO; S_Save zeroes them and writes them to the header at the end.
    ''' </summary>
    Dim Maden, Daen, SO As Double
    '_______________
    Dim LastCol, LastRow As Integer
    ''' <summary>
    ''' True while Text1 is open over a cell; DG_CellClick uses it to commit the pending edit, and
    ''' PSetCellValue or Escape reset it.
    ''' </summary>
    Private bDoNotEdit As Boolean = False

    ''' <summary>
    ''' Stretches the form to the main window and grows the grid by the same amounts, then shifts
    ''' the buttons by the change. For example, if the form gets 300 pixels taller, the grid grows
    ''' 300 and every button moves 300 down; only Print, Excel and Save also move right by the
    ''' grid's width gain.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Me.Top = 20
        Me.Left = 20
        Dim W1 As Integer = DG.Width
        Dim H1 As Integer = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        DG.Width = Me.Width - 40
        W1 = DG.Width - W1
        H1 = Me.Height - H1
        DG.Height = DG.Height + H1
        CmdPrint.Top = CmdPrint.Top + H1
        CmdXLS.Top = CmdXLS.Top + H1
        CmdSave.Top = CmdSave.Top + H1
        CmdExit.Top = CmdExit.Top + H1
        CmdPrint.Left = CmdPrint.Left + W1
        CmdXLS.Left = CmdXLS.Left + W1
        CmdSave.Left = CmdSave.Left + W1
    End Sub
    ''' <summary>
    ''' Actions are enabled only when the grid has rows, each one then following its own permission
    ''' check; with no rows all of them are off.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            CmdSave.Enabled = New_Edit(20)
            CmdXLS.Enabled = Users_CheckL(25)
            CmdPrint.Enabled = Users_CheckL(25)
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
        Else
            CmdSave.Enabled = False
            CmdXLS.Enabled = False
            CmdPrint.Enabled = False
            EditAC.Enabled = False
            MoveAC.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from ACC_A, taking accounts with nonzero [Rased] and the fixed [SNoName],
    ''' ordered by code. Old balance, currency and balance type fill columns 3 to 5, and the
    ''' adjustment side (6 to 12) starts empty. S_Enabled runs last so the buttons follow the new
    ''' row count.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim n As Integer
        With DG
            ' ColumnCount must be set before headers and cells are addressed; columns 0 and 13 get
            ' no header because they are hidden below.
            .ColumnCount = 14
            .Columns(1).HeaderText = "Account Code"
            .Columns(2).HeaderText = "Account Name"
            .Columns(3).HeaderText = "Old Balance"
            .Columns(4).HeaderText = "Currency"
            .Columns(5).HeaderText = "BLNC Type"
            .Columns(6).HeaderText = "Adjustment"
            .Columns(7).HeaderText = "Account Code"
            .Columns(8).HeaderText = "Account Name"
            .Columns(9).HeaderText = "Description"
            .Columns(10).HeaderText = "Rate"
            .Columns(11).HeaderText = "New Balance"
            .Columns(12).HeaderText = "BLNC Type"

            Me.Cursor = Cursors.WaitCursor
            ' Removes index 0 once per existing row, which empties the grid, since each removal
            ' shifts the remaining rows up.
            For n = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            Read_To_DataSet("SELECT * From ACC_A Where [Rased] <> 0 And [SNoName] = 'فرعي' Order By [Code]", "ACC_A", DS)
            For n = 0 To DS.Tables("ACC_A").Rows.Count - 1
                ' Grows the grid one row at a time so row n exists before its cells are written.
                .RowCount = .RowCount + 1
                .Item(0, n).Value = DS.Tables("ACC_A").Rows(n).Item("Number").ToString
                .Item(1, n).Value = DS.Tables("ACC_A").Rows(n).Item("Code").ToString
                .Item(2, n).Value = DS.Tables("ACC_A").Rows(n).Item("Name").ToString
                .Item(3, n).Value = DS.Tables("ACC_A").Rows(n).Item("Rased").ToString
                .Item(4, n).Value = DS.Tables("ACC_A").Rows(n).Item("Money").ToString
                .Item(5, n).Value = DS.Tables("ACC_A").Rows(n).Item("SRasedE").ToString
                .Item(13, n).Value = DS.Tables("ACC_A").Rows(n).Item("RMoney").ToString
                .Item(6, n).Value = ""
                .Item(7, n).Value = ""
                .Item(8, n).Value = ""
                .Item(9, n).Value = ""
                .Item(10, n).Value = ""
                .Item(11, n).Value = ""
                .Item(12, n).Value = ""
                ' DoEvents keeps the form repainting while a long account list loads.
                System.Windows.Forms.Application.DoEvents()
                ' Row headers number rows from 1, so the first account shows "1".
                .Rows(n).HeaderCell.Value = (n + 1).ToString
            Next
            .Columns(0).Visible = False
            .Columns(1).Width = 80
            .Columns(2).Width = 180
            .Columns(3).Width = 90
            .Columns(4).Width = 80
            .Columns(5).Width = 40
            .Columns(6).Width = 90
            .Columns(7).Width = 70
            .Columns(8).Width = 120
            .Columns(10).Width = 50
            .Columns(11).Width = 90
            .Columns(12).Width = 40
            .Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns(13).Visible = False
            ' Clears the shared DataSet so the next read of ACC_A sees only its own rows.
            DS.Clear()
        End With
        S_Enabled()
        Me.Cursor = Cursors.Default
    End Sub
        ''' <summary>
        ''' Resolves text typed into the counter-account cells: column 7 searches codes and column 8
        ''' searches names, both as a contains-match. Exactly one match fills both code and name,
        ''' unless its NoName field flags it, in which case a message is shown. Zero or several
        ''' matches, for example "12" matching "120" and "312", open the FrmALE1 picker seeded with
        ''' the text.
        ''' </summary>
        Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Col = 7 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString = True Then
                        MsgBox(LMessage(6), MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(7, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Else
                    ' DS is cleared before the picker opens and again after the branch, so no
                    ' ACC_A rows remain either way.
                    DS.Clear()
                    Activation_FrmAL1(TextValue, "", Row)
                End If
                DS.Clear()
            ElseIf Col = 8 And TextValue <> "" Then
                ' Same flow as the code branch, but matching on [Name] and seeding the picker
                ' through its name argument.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'", "ACC_A", DS)

                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString = True Then
                        MsgBox(LMessage(6), MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(7, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Else
                    DS.Clear()
                    Activation_FrmAL1("", TextValue, Row)
                End If
                DS.Clear()
            Else
                ' Columns 9 and 10, and columns 7 or 8 with empty text, store the raw text here.
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''' Edit By Text Box - Start within DataGridView
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        ' Commits Text1 into the cell saved as LastCol/LastRow and hides the editor. For the
        ' adjustment column it also fills the rate, the default counter account, and the new
        ' balance with its side: new = round(old − adjustment, Users_Digits). A negative result
        ' flips the side and drops the sign, so old 100 Debit with adjustment 150 gives -50, shown
        ' as 50 Credit.
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col = 6 Then
                    ' Typing = takes the whole old balance as the adjustment, on either type, so
                    ' the new balance is 0.
                    If Text1.Text = "=" Then Text1.Text = Val(.Item(3, Row).Value)
                    ' Val turns non-numeric text into 0, which the check at the end treats as
                    ' removing the adjustment.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    ' The rate is looked up only when the row has none, taking SolM from the first
                    ' ACC_Y row for the row's currency; if no row matches, the rate stays as it
                    ' was.
                    If Val(.Item(10, Row).Value) = 0 Then
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(CStr(.Item(4, Row).Value), "'", "''") & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        End If
                        DS.Tables("ACC_Y").Clear()
                    End If
                    ' A row without a counter account gets the user's default code and name, so
                    ' every adjusted row has an account to post against.
                    If .Item(7, Row).Value = "" Then
                        .Item(7, Row).Value = Users_Code4
                        .Item(8, Row).Value = Users_Name4
                    End If
                    ' Both result cells are blanked first so a stale side does not survive when
                    ' the new balance is exactly zero, where neither branch below sets a side.
                    .Item(11, Row).Value = ""
                    .Item(12, Row).Value = ""
                    .Item(11, Row).Value = Math.Round(Val(.Item(3, Row).Value) - Val(.Item(Col, Row).Value), Users_Digits)

                    ' The same side is kept when the result is positive; for example, old 80
                    ' Credit with adjustment -20 gives 100 Credit.
                    If .Item(5, Row).Value = "Debit" Then
                        If Val(.Item(11, Row).Value) > 0 Then
                            .Item(12, Row).Value = "Debit"
                        ElseIf Val(.Item(11, Row).Value) < 0 Then
                            .Item(12, Row).Value = "Credit"
                            .Item(11, Row).Value = Math.Abs(Val(.Item(11, Row).Value))
                        End If
                    ElseIf .Item(5, Row).Value = "Credit" Then
                        If Val(.Item(11, Row).Value) > 0 Then
                            .Item(12, Row).Value = "Credit"
                        ElseIf Val(.Item(11, Row).Value) < 0 Then
                            .Item(12, Row).Value = "Debit"
                            .Item(11, Row).Value = Math.Abs(Val(.Item(11, Row).Value))
                        End If
                    End If
                    ' A zero adjustment clears the row's whole adjustment side, including counter
                    ' account and rate, so S_Save skips it.
                    If Val(.Item(Col, Row).Value) = 0 Then
                        .Item(6, Row).Value = ""
                        .Item(7, Row).Value = ""
                        .Item(8, Row).Value = ""
                        .Item(9, Row).Value = ""
                        .Item(10, Row).Value = ""
                        .Item(11, Row).Value = ""
                        .Item(12, Row).Value = ""
                    End If
                Else
                    If Col = 6 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                    Else
                        Check_Wafa(Text1.Text, Col, Row)
                    End If
                End If
                Text1.Visible = False
            End If
        End With
        ' Reset runs even when the editor was not open, so a later grid click does not commit
        ' again.
        bDoNotEdit = False
    End Sub
    ''' <summary>
    ''' Opens Text1 as an in-place editor over the current cell. LastRow and LastCol are captured
    ''' here because the commit may run after the current cell has moved, as in DG_CellClick. Length
    ''' limits depend on the column, and the box takes the cell's size and colors.
    ''' </summary>
    Private Sub Activation_Item()
        On Error Resume Next
        bDoNotEdit = True
        With DG
            LastRow = .CurrentCell.RowIndex
            LastCol = .CurrentCell.ColumnIndex
            Dim Tmp As DataGridViewCell
            Tmp = .CurrentCell
            Dim TmpRect As Rectangle
            ' The display rectangle is relative to the grid, so the grid's own Left and Top are
            ' added to place the box over the cell.
            TmpRect = .GetCellDisplayRectangle(Tmp.ColumnIndex, Tmp.RowIndex, True)
            If LastCol = 1 Or LastCol = 7 Then
                Text1.MaxLength = 9
            ElseIf LastCol = 2 Or LastCol = 8 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 4 Then
                Text1.MaxLength = 25
            ElseIf LastCol = 5 Or LastCol = 12 Then
                Text1.MaxLength = 4
            ElseIf LastCol = 9 Then
                Text1.MaxLength = 255
            Else
                Text1.MaxLength = 12
            End If
            Text1.Size = .CurrentCell.Size
            Text1.Left = TmpRect.Left + .Left
            Text1.Top = TmpRect.Top + .Top
            Text1.BackColor = .CurrentCell.Style.BackColor
            Text1.ForeColor = .CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End With
    End Sub
    ''' <summary>
    ''' Opens the FrmALE1 account picker when Users_CheckL(1) allows it, passing the search text
    ''' through the shared tCode and tName. A result of 1 (OK) or 6 (Yes) copies the picker's
    ''' current-row code and name into columns 7 and 8 of the given row; any other result leaves the
    ''' row unchanged.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = True Then
            Dim FrmAL1 As New FrmALE1
            ''''''''''''
            tCode = ttCode
            tName = ttName
            ''''''''''''
            i = FrmAL1.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                DG.Item(7, Row).Value = FrmAL1.DG.Item(1, FrmAL1.DG.CurrentRow.Index).Value
                DG.Item(8, Row).Value = FrmAL1.DG.Item(2, FrmAL1.DG.CurrentRow.Index).Value
            End If
            ' A form shown with ShowDialog is not disposed on close, so it is disposed here after
            ' its values are read.
            FrmAL1.Dispose()
        End If
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Starts an edit only for columns 6 to 10, and Enter and Escape never open the editor. F2 from
    ''' DG_KeyDown opens it with the cell's current text. Any other key opens it empty and replays
    ''' that key through SendKeys into Text1, which has focus by then, with the caret moved to the
    ''' end.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col < 6 Or Col > 10 Then
            Exit Sub
        End If
        If Asc(KeyCode) <> Keys.Enter And Asc(KeyCode) <> Keys.Escape Then
            If Asc(KeyCode) = Keys.F2 And bF2Edit Then
                Activation_Item()
                Text1.Text = DG.Item(Col, Row).Value
                SendKeys.Send("{End}")
            Else
                Activation_Item()
                Text1.Text = ""
                SendKeys.Send(SendKeys_Text(KeyCode))
                SendKeys.Send("{End}")
            End If
        End If
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''' Edit By Text Box - End within DataGridView

    Private Sub Add_Rec(ByVal Soler As Double, ByVal SCode As String, ByVal TF As Boolean, ByVal X As Integer)
        ' TF = True => Maden 
        On Error Resume Next
        ' Writes one ACC_E line for the account with code SCode, putting Soler on the [Maden] side
        ' when TF is True and on [Daen] otherwise, and adds it to the matching total. NumRec, j,
        ' SM, RM and SO come from the shared fields S_Save sets for the row, and the note comes
        ' from column 9 of grid row X.
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
        If TF = True Then
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumRec & ", " & j & ", '" & Replace(SM, "'", "''") & "', '" & Replace(RM, "'", "''") & "', " & SO & ", " & Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString) & ", '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Code").ToString, "'", "''") & "', '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Name").ToString, "'", "''") & "', " & Soler & ", 0, '" & Replace(CStr(DG.Item(9, X).Value), "'", "''") & "', " & Change_To_String(False) & ", '', 0," & " '', 0, 0, 0, '', '', '" & Format(Now.Date, S_Date) & "'")
            ' Users_Check(33) picks the conversion direction: 200 at rate 4 adds 800 when it is
            ' set and 50 when it is not.
            If Users_Check(33) = True Then
                Maden = Math.Round(Maden + (Soler * SO), Users_Digits)
            Else
                Maden = Math.Round(Maden + (Soler / SO), Users_Digits)
            End If
        Else
            ' The column list swaps [Daen] and [Maden], so the same value order places Soler in
            ' [Daen] and 0 in [Maden].
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumRec & ", " & j & ", '" & Replace(SM, "'", "''") & "', '" & Replace(RM, "'", "''") & "', " & SO & ", " & Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString) & ", '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Code").ToString, "'", "''") & "', '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Name").ToString, "'", "''") & "', " & Soler & ", 0, '" & Replace(CStr(DG.Item(9, X).Value), "'", "''") & "', " & Change_To_String(False) & ", '', 0," & " '', 0, 0, 0, '', '', '" & Format(Now.Date, S_Date) & "'")
            If Users_Check(33) = True Then
                Daen = Math.Round(Daen + (Soler * SO), Users_Digits)
            Else
                Daen = Math.Round(Daen + (Soler / SO), Users_Digits)
            End If
        End If
        ' When Users_Check(12) is set, Make_HR also receives each line's amount, rate, currency,
        ' side, code and header Number.
        If Users_Check(12) = True Then
            Make_HR(Soler, SO, SM, TF, SCode, NumRec, Now.Date)
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' After confirmation, posts every row with a nonzero adjustment and a counter account as one
    ''' voucher: a header from Add_Rec_Empty, then two ACC_E lines per row with equal amounts on
    ''' opposite sides, then the header's number, totals, posting status and default currency. Ref
    ''' then reloads the grid, discarding typed adjustments.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        If MsgBox(LMessage(25), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            ' Totals and the line counter restart at zero for each save; j also decides whether a
            ' header is created and completed.
            Maden = 0
            Daen = 0
            j = 0
            With DG
                For k As Integer = 0 To .RowCount - 1
                    If Val(.Item(6, k).Value) <> 0 And .Item(7, k).Value <> "" Then
                        ' The empty header row is created at the first such row, so a save with
                        ' none makes no voucher. Its Number tags every ACC_E line, and i holds
                        ' the voucher number until Data_UpDate at the end. Its totals are filled
                        ' in after the loop.
                        If j = 0 Then
                            ' The i and gStr1 passed here are what Data_UpDate later writes as
                            ' [NumB] and [NumRec].
                            Read_NumB_ACC_D("سند قيد", i, gStr1)
                            NumRec = Add_Rec_Empty(12, "ACC_D")
                        End If
                        ' SO, SM and RM are set per row before Add_Rec, which reads them instead
                        ' of taking parameters.
                        SO = Val(.Item(10, k).Value)
                        j = j + 1
                        SM = .Item(4, k).Value
                        RM = .Item(13, k).Value
                        ' A positive adjustment on a Debit balance puts the counter account
                        ' (column 7) on [Maden] and the row's account (column 1) on [Daen]. A
                        ' negative one swaps them, using the absolute value. Credit balances do
                        ' the reverse, so Credit with -30 puts 30 on [Maden] for column 7.
                        If .Item(5, k).Value = "Debit" And Val(.Item(6, k).Value) > 0 Then
                            Add_Rec(Val(.Item(6, k).Value), .Item(7, k).Value, True, k)
                            Add_Rec(Val(.Item(6, k).Value), .Item(1, k).Value, False, k)
                        ElseIf .Item(5, k).Value = "Debit" And Val(.Item(6, k).Value) < 0 Then
                            Add_Rec(Math.Abs(Val(.Item(6, k).Value)), .Item(1, k).Value, True, k)
                            Add_Rec(Math.Abs(Val(.Item(6, k).Value)), .Item(7, k).Value, False, k)
                        ElseIf .Item(5, k).Value = "Credit" And Val(.Item(6, k).Value) > 0 Then
                            Add_Rec(Val(.Item(6, k).Value), .Item(1, k).Value, True, k)
                            Add_Rec(Val(.Item(6, k).Value), .Item(7, k).Value, False, k)
                        ElseIf .Item(5, k).Value = "Credit" And Val(.Item(6, k).Value) < 0 Then
                            Add_Rec(Math.Abs(Val(.Item(6, k).Value)), .Item(7, k).Value, True, k)
                            Add_Rec(Math.Abs(Val(.Item(6, k).Value)), .Item(1, k).Value, False, k)
                        End If
                    End If
                Next
            End With
            ' RM is reused here for the posting-status text stored in [SSend] and, through
            ' To_English, in [SSendE].
            If Users_Check(12) = True Then
                RM = "مرحل"
            Else
                RM = "غير مرحل"
            End If
            ' The header is completed only when at least one row was posted.
            If j > 0 Then
                Data_UpDate("ACC_D", "[NumB] = " & i & ", [NumRec] = '" & Replace(gStr1, "'", "''") & "', [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Send] = " & Change_To_String(Users_Check(12)) & ", [SSend] = '" & Replace(RM, "'", "''") & "', [SSendE] = '" & Replace(To_English(RM), "'", "''") & "'", " Where [Number] = " & NumRec)
                ' A parameterized command stamps a fixed voucher-type text and "Journal Voucher",
                ' plus Users_Money1, Users_RmzMoney1 and Users_SolM1 into [Money], [RMoney] and
                ' [SolM].
                Data_Command("UPDATE [ACC_D] SET [NoInv] = @P0, [NoInvE] = @P1, [Money] = @P2, [RMoney] = @P3, [SolM] = @P4 Where [Number] = @P5", "سند قيد", "Journal Voucher", Users_Money1, Users_RmzMoney1, Users_SolM1, NumRec).ExecuteNonQuery()
            End If
            Close_Net()
            ' Reloading shows balances as ACC_A now holds them and empties every adjustment
            ' column.
            Ref()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXLS.Click
        ' The exporter is handed this grid before it is shown.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Header and Footer are shared settings read by the printer class, so they are set before
        ' every print.
        Header = "* Adjustment Accounts Balance *"
        Footer = ""
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Asks only when saving is possible and Users_Check(3) is set: Cancel keeps the form open,
        ' Yes saves and then closes, and No closes without saving.
        If CmdSave.Enabled And Users_Check(3) Then
            i = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If i = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If i = vbYes Then : S_Save() : End If
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmQAE7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 and F12 press Save and Exit by focusing them and sending Enter, so F10 only works
        ' while Save is enabled.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub
    ''' <summary>
    ''' Sizing runs before loading so the grid and buttons are placed before rows arrive.
    ''' </summary>
    Private Sub FrmQAE7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Auto_Size()
        Ref()
    End Sub
    

    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        ' Enter commits and moves on, Escape closes the editor without writing, and Up or Down
        ' commit before the arrow reaches the grid.
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' CCell gives the next cell in the row; -1 means the move goes to the next row at
                ' the column CCell returns for -1.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            ' bF2Edit is raised only for the length of this call and lowered right after it.
            If e.KeyCode = Keys.F2 Then
                bF2Edit = True
                pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
                Activation_FrmAL1(DG.Item(7, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 8 Then
                Activation_FrmAL1("", DG.Item(8, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the row from the grid only, so the next save does not post it and the
                ' next Ref can show it again.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's own move down, so only the CCell move below
                ' applies.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking a counter-account cell opens the picker seeded with that cell's code or
    ''' name.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 7 Then
            Activation_FrmAL1(DG.Item(7, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 8 Then
            Activation_FrmAL1("", DG.Item(8, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
        End If
    End Sub

    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click while the editor is open commits to the cell it was opened on, not to the
        ' clicked cell.
        If bDoNotEdit = True Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Resets the shared styles on every formatting pass, giving alternating green and white
        ' rows.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Rows whose code cell is empty get no menu.
        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then Exit Sub
        ' Uses the current row, which this handler does not move to the clicked row; tCode and
        ' T_NumRec hand its code and hidden Number to the forms the menu opens.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            tCode = DG.Item(1, DG.CurrentRow.Index).Value
            T_NumRec = DG.Item(0, DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        ' Apostrophes are swallowed, so none reach cells typed through the editor.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''' Pop Menu DG  Start ''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FrmA1 As New FrmANE1
        ' Shared state read by FrmANE1 is reset before it opens, with New_Edit(0) taken from the
        ' same permission that enables this item; Users_Check(10) chooses modeless or modal.
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) = True Then
            FrmA1.Show(Me)
        Else
            FrmA1.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        ' As with EditAC, Users_Check(10) decides whether FrmAAE2 opens modeless or modal.
        Dim FrmA2 As New FrmAAE2
        If Users_Check(10) = True Then
            FrmA2.Show(Me)
        Else
            FrmA2.ShowDialog(Me)
        End If
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''' Pop Menu DG  End ''''''''''''''''''''''''''''''''''''''''''''''''''''
End Class
