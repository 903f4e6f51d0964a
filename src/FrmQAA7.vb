' Lists every sub-account with a non-zero balance and lets the user enter, row by row, an amount
' to settle against a counter account, then posts all settlements as one journal voucher. Ref
' fills the grid, and typing in columns 6 to 10 opens the overlay box Text1 over the cell through
' pEditGrid and Activation_Item. Enter, the arrow keys or a click commit the edit through
' PSetCellValue, which works out the new balance or resolves the counter account through
' Check_Wafa or the FrmALA1 picker. S_Save creates the ACC_D header at the first qualifying row
' and calls Add_Rec twice per row to write balancing ACC_E lines. Before each Add_Rec call it sets
' the shared fields NumRec, j, SO, SM and RM.
Option Strict Off
Option Explicit On

Public Class FrmQAA7
    '=========================================================
    Dim Ok As Boolean
    ''' <summary>
    ''' In S_Save this holds the row's hidden column-13 value for each ACC_E line. After the loop it
    ''' is reused for the posting-status text written to the header.
    ''' </summary>
    Dim RM As String
    ''' <summary>
    ''' Currency of the row being saved, taken from column 4 and written as [Money] on each ACC_E
    ''' line.
    ''' </summary>
    Dim SM As String
    ''' <summary>
    ''' Shared by Ref, Check_Wafa, PSetCellValue and Add_Rec. Each clears it after reading, so the
    ''' next Read_To_DataSet starts from an empty table.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Number of the ACC_D header returned by Add_Rec_Empty. Every ACC_E line of the save carries
    ''' it, and the final updates locate the header by it.
    ''' </summary>
    Dim NumRec As Integer
    ''' <summary>
    ''' Class-level scratch value. S_Save passes it to Read_NumB_ACC_D and later writes it as
    ''' [NumB]. Activation_FrmAL1 and the Enter handling reuse it for other values.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Line counter within the voucher, written as [Num]. Both lines of one row's pair share the
    ''' same value. Zero after the loop means no header was made.
    ''' </summary>
    Dim j As Integer
    ''' <summary>
    ''' Running debit and credit totals of the voucher, converted through SO in Add_Rec and written
    ''' to the ACC_D header.
    ''' </summary>
    Dim Maden As Double
    Dim Daen As Double
    ''' <summary>
    ''' Exchange rate of the row being saved, read from column 10.
    ''' </summary>
    Dim SO As Double
    ''' <summary>
    ''' Cell captured when Text1 opens, so the commit targets that cell even after a click has moved
    ''' the grid's current cell.
    ''' </summary>
    Dim LastCol As Integer
    Dim LastRow As Integer
    ''' <summary>
    ''' True while Text1 is open over a cell. DG_CellClick uses it to commit the pending edit before
    ''' the grid moves on.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    '=========================================================
    Private Sub Auto_Size()
        On Error Resume Next
        Me.Top = 20
        Me.Left = 20
        ' The old sizes are read before resizing, so iWidth and iHeight end up as growth deltas.
        ' Example: a grid 600 wide that becomes 900 moves the buttons 300 to the right.
        Dim iWidth As Integer, iHeight As Integer
        iWidth = DG.Width
        iHeight = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        DG.Width = Me.Width - 40
        iWidth = DG.Width - iWidth
        iHeight = Me.Height - iHeight
        'D-G
        DG.Height = DG.Height + iHeight
        'Print , XLS , Save , Exit
        CmdPrint.Top = CmdPrint.Top + iHeight
        CmdXLS.Top = CmdXLS.Top + iHeight
        CmdSave.Top = CmdSave.Top + iHeight
        CmdExit.Top = CmdExit.Top + iHeight

        CmdPrint.Left = CmdPrint.Left + iWidth
        CmdXLS.Left = CmdXLS.Left + iWidth
        CmdSave.Left = CmdSave.Left + iWidth
    End Sub
    '*********************************************************
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            CmdSave.Enabled = New_Edit(20)
            CmdXLS.Enabled = Users_CheckL(25)
            CmdPrint.Enabled = Users_CheckL(25)
            '--------------------------------
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
        Else
            CmdSave.Enabled = False
            CmdXLS.Enabled = False
            CmdPrint.Enabled = False
            '--------------------------------           
            EditAC.Enabled = False
            MoveAC.Enabled = False
        End If
    End Sub
    '=========================================================
    Private Sub Ref()
        On Error Resume Next
        Dim j As Integer
        Dim i As Integer
        With DG
            .ColumnCount = 14
            .Columns(1).HeaderText = "رمز الحساب"
            .Columns(2).HeaderText = "إسم الحساب"
            .Columns(3).HeaderText = "رصيد حالي"
            .Columns(4).HeaderText = "العملة"
            .Columns(5).HeaderText = "نوعه"
            .Columns(6).HeaderText = "التسوية"
            .Columns(7).HeaderText = "رمز الحساب"
            .Columns(8).HeaderText = "إسم الحساب"
            .Columns(9).HeaderText = "البيــــان"
            .Columns(10).HeaderText = "التعادل"
            .Columns(11).HeaderText = "رصيد جديد"
            .Columns(12).HeaderText = "نوعه"
            '-------------------
            Cursor = Cursors.WaitCursor
            '-------------------
            For j = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            '-------------------
            Read_To_DataSet("SELECT * From ACC_A Where [Rased] <> 0 And [SNoName] = 'فرعي' Order By [Code]", "ACC_A", DS)
            '-------
            For i = 0 To DS.Tables("ACC_A").Rows.Count - 1
                .RowCount += 1
                .Item(0, i).Value = DS.Tables("ACC_A").Rows(i).Item("Number").ToString
                .Item(1, i).Value = DS.Tables("ACC_A").Rows(i).Item("Code").ToString
                .Item(2, i).Value = DS.Tables("ACC_A").Rows(i).Item("Name").ToString
                .Item(3, i).Value = DS.Tables("ACC_A").Rows(i).Item("Rased").ToString
                .Item(4, i).Value = DS.Tables("ACC_A").Rows(i).Item("Money").ToString
                .Item(5, i).Value = DS.Tables("ACC_A").Rows(i).Item("SRased").ToString
                '=========================================================
                .Item(13, i).Value = DS.Tables("ACC_A").Rows(i).Item("RMoney").ToString
                '=========================================================
                .Item(6, i).Value = ""
                .Item(7, i).Value = ""
                .Item(8, i).Value = ""
                .Item(9, i).Value = ""
                .Item(10, i).Value = ""
                .Item(11, i).Value = ""
                .Item(12, i).Value = ""
                '--------------------------------------
                System.Windows.Forms.Application.DoEvents()
                ' Row headers show 1-based row numbers.
                DG.Rows(i).HeaderCell.Value = (i + 1).ToString
            Next
            '--------------------------------------
            DG.Columns(0).Visible = False
            DG.Columns(1).Width = 80
            DG.Columns(2).Width = 180
            DG.Columns(3).Width = 90
            DG.Columns(4).Width = 80
            DG.Columns(5).Width = 40
            DG.Columns(6).Width = 70
            DG.Columns(7).Width = 70
            DG.Columns(8).Width = 120
            DG.Columns(10).Width = 50
            DG.Columns(11).Width = 90
            DG.Columns(12).Width = 40
            '---------------------------
            DG.Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            '=========================================================
            DG.Columns(13).Visible = False
            '=========================================================
            DS.Clear()
        End With
        '----------------------------
        S_Enabled()
        Cursor = Cursors.Default
    End Sub
    '=========================================================
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If (Col = 7) And (TextValue <> "") Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" + Replace(TextValue, "'", "''") + "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        '----------------------
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, STitle)
                        '----------------------
                    Else
                        .Item(7, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Else
                    DS.Clear()
                    ' DS is cleared before the picker opens, so it cannot hold the failed search's
                    ' rows.
                    Activation_FrmAL1(TextValue, "", Row)
                End If
                DS.Clear()
            ElseIf (Col = 8) And (TextValue <> "") Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" + Replace(TextValue, "'", "''") + "%'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        '----------------------
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, STitle)
                        '----------------------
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
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    '=========================================================
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col = 6 Then
                    ' Typing "=" settles the whole balance, on either side, so the new balance is 0.
                    If Text1.Text = "=" Then Text1.Text = Val(.Item(3, Row).Value)
                    '-------------------------
                    .Item(Col, Row).Value = Val(Text1.Text)
                    '-------------------------
                    If Val(.Item(10, Row).Value) = 0 Then
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(CStr(.Item(4, Row).Value), "'", "''") & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        DS.Tables("ACC_Y").Clear()
                    End If
                    '------------------------
                    If .Item(7, Row).Value = "" Then
                        .Item(7, Row).Value = Users_Code4
                        .Item(8, Row).Value = Users_Name4
                    End If
                    '------------------------
                    .Item(11, Row).Value = ""
                    .Item(12, Row).Value = ""
                    ' New balance = current balance − settled amount, rounded to Users_Digits.
                    .Item(11, Row).Value = Math.Round(Val(.Item(3, Row).Value) - Val(.Item(Col, Row).Value), Users_Digits)
                    '------------------------
                    If .Item(5, Row).Value = "مدين" Then
                        If Val(.Item(11, Row).Value) > 0 Then
                            .Item(12, Row).Value = "مدين"
                        ElseIf Val(.Item(11, Row).Value) < 0 Then
                            .Item(12, Row).Value = "دائن"
                            .Item(11, Row).Value = Math.Abs(Val(.Item(11, Row).Value))
                        End If
                    ElseIf .Item(5, Row).Value = "دائن" Then
                        If Val(.Item(11, Row).Value) > 0 Then
                            .Item(12, Row).Value = "دائن"
                        ElseIf Val(.Item(11, Row).Value) < 0 Then
                            .Item(12, Row).Value = "مدين"
                            .Item(11, Row).Value = Math.Abs(Val(.Item(11, Row).Value))
                        End If
                    End If
                    '------------------------
                    If Val(.Item(Col, Row).Value) = 0 Then
                        .Item(6, Row).Value = ""
                        .Item(7, Row).Value = ""
                        .Item(8, Row).Value = ""
                        .Item(9, Row).Value = ""
                        .Item(10, Row).Value = ""
                        .Item(11, Row).Value = ""
                        .Item(12, Row).Value = ""
                    End If
                ElseIf Col = 6 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            End If
        End With
        ' Reset even when Text1 was not visible, so a stale editing flag cannot trigger another
        ' commit.
        bDoNotEdit = False
    End Sub
    '=========================================================
    Private Sub Activation_Item()
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        '---------------------
        Dim C As DataGridViewCell
        C = DG.CurrentCell
        Dim R As Rectangle = DG.GetCellDisplayRectangle(C.ColumnIndex, C.RowIndex, True)
        '---------------------
        If (LastCol = 1) Or (LastCol = 7) Then
            Text1.MaxLength = 9
        ElseIf (LastCol = 2) Or (LastCol = 8) Then
            Text1.MaxLength = 50
        ElseIf LastCol = 4 Then
            Text1.MaxLength = 25
        ElseIf LastCol = 5 Or LastCol = 12 Then
            Text1.MaxLength = 4
            '=========================================================
        ElseIf LastCol = 9 Then
            Text1.MaxLength = 255
            '=========================================================
        Else
            Text1.MaxLength = 12
        End If
        '---------------------
        Text1.Size = DG.CurrentCell.Size
        '---------------------------
        Text1.Left = DG.Width - R.Width - R.Left + DG.Left
        Text1.Top = R.Top + DG.Top
        '-----------------------------------------------------
        Text1.BackColor = DG.CurrentCell.Style.BackColor
        Text1.ForeColor = DG.CurrentCell.Style.ForeColor
        Text1.Visible = True
        Text1.Focus()
    End Sub
    '=========================================================
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim CFAL_1 As New FrmALA1
            tCode = ttCode
            tName = ttName
            i = CFAL_1.ShowDialog(Me)
            ' MsgBoxResult Yes is 6 and OK is 1, so either way of accepting in the picker copies
            ' the account.
            If i = 6 Or i = 1 Then
                DG.Item(7, Row).Value = CFAL_1.DG.Item(1, CFAL_1.DG.CurrentRow.Index).Value
                DG.Item(8, Row).Value = CFAL_1.DG.Item(2, CFAL_1.DG.CurrentRow.Index).Value
            End If
            CFAL_1.Dispose()
        End If
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    '=========================================================
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col < 6 Or Col > 10 Then Exit Sub
        If (Asc(KeyCode) <> Keys.Enter) And (Asc(KeyCode) <> Keys.Escape) Then
            ' A typed q reaches here from DG_KeyPress with bF2Edit false, so it takes the typing
            ' branch instead of the F2 branch.
            If Asc(KeyCode) = Keys.F2 And bF2Edit Then
                Activation_Item()
                ' F2 opens the editor with the cell's current text and moves the caret to its end.
                Text1.Text = Me.DG.Item(Col, Row).Value
                SendKeys.Send("{End}")
            Else
                Activation_Item()
                Text1.Text = ""
                ' Any other key opens an empty editor, and the typed character is replayed through
                ' SendKeys so it lands in Text1 as the first character.
                SendKeys.Send(SendKeys_Text(KeyCode))
                SendKeys.Send("{End}")
            End If
        End If
    End Sub
    '=========================================================
    Private Sub Add_Rec(ByVal Soler As Double, ByVal SCode As String, ByVal TF As Boolean, ByVal X As Integer)
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
        If TF Then
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumRec & ", " & j & ", '" & Replace(SM, "'", "''") & "', '" & Replace(RM, "'", "''") & "', " & SO & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Code").ToString, "'", "''") & "', '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Name").ToString, "'", "''") & "', " & Soler & ", 0, '" & Replace(CStr(DG.Item(9, X).Value), "'", "''") & "', " & Change_To_String(False) & ", '', 0," & " '', 0, 0, 0, '', '', '" & Format(Now.Date, S_Date) & "'")
            If Users_Check(33) Then
                ' Totals convert through SO: with option 33 set they multiply, otherwise they
                ' divide. Example: 100 at rate 1500 adds 150000 when multiplying, and about
                ' 0.0667, rounded to Users_Digits, when dividing.
                Maden = Math.Round((Maden + (Soler * SO)), Users_Digits)
            Else
                Maden = Math.Round((Maden + (Soler / SO)), Users_Digits)
            End If
        Else
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumRec & ", " & j & ", '" & Replace(SM, "'", "''") & "', '" & Replace(RM, "'", "''") & "', " & SO & ", " & DS.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Code").ToString, "'", "''") & "', '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Name").ToString, "'", "''") & "', " & Soler & ", 0, '" & Replace(CStr(DG.Item(9, X).Value), "'", "''") & "', " & Change_To_String(False) & ", '', 0," & " '', 0, 0, 0, '', '', '" & Format(Now.Date, S_Date) & "'")
            If Users_Check(33) Then
                Daen = Math.Round((Daen + (Soler * SO)), Users_Digits)
            Else
                Daen = Math.Round((Daen + (Soler / SO)), Users_Digits)
            End If
        End If
        '-----------------------------
        If Users_Check(12) Then Make_HR(Soler, SO, SM, TF, SCode, NumRec, Now.Date)
        '-----------------------------
        DS.Clear()
    End Sub
    '=========================================================
    Private Sub S_Save()
        On Error Resume Next
        If MsgBox(LMessage(25), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            '-------------------
            Maden = 0 : Daen = 0
            '--------------
            j = 0
            Dim R As Integer
            '=========================================================
            With DG
                For R = 0 To .RowCount - 1
                    ' A row qualifies only with a non-zero amount and a counter account code.
                    If (Val(.Item(6, R).Value) <> 0) And (.Item(7, R).Value <> "") Then
                        ' The voucher header is made at the first entry, so a save without one
                        ' makes none. Its Number links every ACC_E line below.
                        If j = 0 Then
                            Read_NumB_ACC_D("سند قيد", i, gStr1)
                            NumRec = Add_Rec_Empty(12, "ACC_D")
                        End If
                        '------------------------------------------------------------------------
                        SO = Val(.Item(10, R).Value)
                        j = j + 1
                        SM = .Item(4, R).Value
                        RM = .Item(13, R).Value
                        '-------------------
                        If (.Item(5, R).Value = "مدين") And (Val(.Item(6, R).Value) > 0) Then
                            Add_Rec(Val(.Item(6, R).Value), .Item(7, R).Value, True, R)
                            Add_Rec(Val(.Item(6, R).Value), .Item(1, R).Value, False, R)
                        ElseIf (.Item(5, R).Value = "مدين") And (Val(.Item(6, R).Value) < 0) Then
                            Add_Rec(Math.Abs(Val(.Item(6, R).Value)), .Item(1, R).Value, True, R)
                            Add_Rec(Math.Abs(Val(.Item(6, R).Value)), .Item(7, R).Value, False, R)
                        ElseIf (.Item(5, R).Value = "دائن") And (Val(.Item(6, R).Value) > 0) Then
                            Add_Rec(Val(.Item(6, R).Value), .Item(1, R).Value, True, R)
                            Add_Rec(Val(.Item(6, R).Value), .Item(7, R).Value, False, R)
                        ElseIf (.Item(5, R).Value = "دائن") And (Val(.Item(6, R).Value) < 0) Then
                            Add_Rec(Math.Abs(Val(.Item(6, R).Value)), .Item(7, R).Value, True, R)
                            Add_Rec(Math.Abs(Val(.Item(6, R).Value)), .Item(1, R).Value, False, R)
                        End If
                        '------------------------------------------------------------------------
                    End If
                Next
            End With
            '---------------------------------------------------
            If Users_Check(12) Then RM = "مرحل" Else RM = "غير مرحل"
            '---------------------------------------------------
            If j > 0 Then
                Data_UpDate("ACC_D", "[NumB] = " & i & ", [NumRec] = '" & gStr1 & "', [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Send] = " & Change_To_String(Users_Check(12)) & ", [SSend] = '" & RM & "', [SSendE] = '" & To_English(RM) & "'", " Where [Number] = " & NumRec)
                ' Sets the voucher type names and the user's default currency fields through
                ' parameters @P0 to @P5, in the order the values are passed.
                Data_Command("UPDATE [ACC_D] SET [NoInv] = @P0, [NoInvE] = @P1, [Money] = @P2, [RMoney] = @P3, [SolM] = @P4 Where [Number] = @P5", "سند قيد", "Journal Voucher", Users_Money1, Users_RmzMoney1, Users_SolM1, NumRec).ExecuteNonQuery()
            End If
            '---------------------------------------------------
            Close_Net()
            ' Reloading rebuilds the grid and clears every entry made.
            Ref()
            Cursor = Cursors.Default
        End If
    End Sub
    '****************************************************************************************************
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXLS.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    '****************************************************************************************************
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Header and Footer are set before printing the grid.
        Header = "* تسوية الأرصدة *"
        Footer = ""
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    '****************************************************************************************************
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    '****************************************************************************************************
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Word holds the MsgBox result: 2 is Cancel, which aborts the exit, and 6 is Yes, which
        ' saves first.
        Dim Word As Integer
        If CmdSave.Enabled And Users_Check(3) Then
            Word = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If Word = 2 Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Word = 6 Then S_Save()
            Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    '****************************************************************************************************
    Private Sub FrmQAA7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 and F12 press the Save and Exit buttons by focusing them and sending Enter, so the
        ' buttons' own checks still apply.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    '****************************************************************************************************
    Private Sub FrmQAA7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Auto_Size()
        Ref()
    End Sub
    '****************************************************************************************************
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                With DG
                    .Focus()
                    i = CCell(DG, .CurrentCell.ColumnIndex)
                    ' CCell returning −1 means the row has no next cell, so the move goes to the
                    ' CCell(DG, −1) cell of the next row.
                    If i = -1 Then
                        .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                    End If
                End With
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                With DG
                    .Focus()
                    SendKeys.Send("{Up}")
                End With
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                With DG
                    .Focus()
                    SendKeys.Send("{Down}")
                End With
        End Select
    End Sub
    '****************************************************************************************************
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        '-----------------------------------------
        If DG.RowCount > 0 Then
            ' bF2Edit is raised only around this call, so pEditGrid can tell a real F2 from a
            ' typed q.
            If e.KeyCode = Keys.F2 Then
                bF2Edit = True
                pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
                Activation_FrmAL1(DG.Item(7, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 8 Then
                Activation_FrmAL1("", DG.Item(8, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the row from the grid only, so that account is left out of the next
                ' save.
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
            ElseIf e.KeyCode = Keys.Enter Then
                ' The key press is suppressed, so the grid's own Enter move does not run after the
                ' custom move.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    '****************************************************************************************************
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 7 Then
            Activation_FrmAL1(DG.Item(7, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 8 Then
            Activation_FrmAL1("", DG.Item(8, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
        End If
    End Sub
    '****************************************************************************************************
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click while Text1 is open commits the pending edit to LastCol and LastRow before the
        ' new cell takes over.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    '****************************************************************************************************
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    '****************************************************************************************************
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '****************************************************************************************************
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Rows without an account code get no context menu.
        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then Exit Sub
        '------------------------
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            '------------------------
            tCode = DG.Item(1, DG.CurrentRow.Index).Value
            T_NumRec = DG.Item(0, DG.CurrentRow.Index).Value
            '------------------------
        End If
    End Sub
    '****************************************************************************************************
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        ' Apostrophes are refused at entry time, in addition to the quote doubling in the SQL
        ' built from this text.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    '****************************************************************************************************
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FANA1 As New FrmANA1
        '--------------------------------------
        tCodeR = "" : Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2) : GSearch(0) = ""
        '--------------------------------------
        If Users_Check(10) Then
            FANA1.Show(Me)
        Else
            FANA1.ShowDialog(Me)
        End If
    End Sub
    '****************************************************************************************************
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim FAAA2 As New FrmAAA2
        If Users_Check(10) Then
            FAAA2.Show(Me)
        Else
            FAAA2.ShowDialog(Me)
        End If
    End Sub
    '****************************************************************************************************
End Class
