''' <summary>
''' Loads one wage-payment record from Emp_B and its employee lines from Emp_C into a grid, lets the
''' user enter a paid amount and a note per line, and on save writes two ACC_E entries per line
''' under a linked ACC_D voucher, then updates Emp_C, ACC_D and Emp_B. Loading runs FrmENE5_Load →
''' Fill_Card → Majed, Ref, SumNumbers; saving runs S_Save → SS_Save → Ref, then Majed. Cell edits
''' go through a floating Text1 box that Activation_Item places over the current cell and
''' PSetCellValue commits. The shared DataSet DS is filled by each query and cleared right after, so
''' each step reads a fresh table. NumRec identifies the Emp_B record and NumQ the ACC_D voucher,
''' which stays 0 until the first save creates it.
''' </summary>
Public Class FrmENE5

#Region "Declarations"
    ''' <summary>
    ''' Shared by every query in the form; callers clear it after reading so a later query does not
    ''' find rows left from an earlier one.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Set False when S_Save refuses or cancels a save, and CmdExit_Click closes the form only
    ''' while it is True; the search loops also reuse it to hold the InStr hit.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Posting state of the voucher: read from ACC_D in Fill_Card and chosen in S_Save; when True,
    ''' SS_Save also calls Make_HR and Make_HR_A for each line.
    ''' </summary>
    Dim Send As Boolean
    ''' <summary>
    ''' Cell being edited through Text1, recorded by Activation_Item and written back by
    ''' PSetCellValue.
    ''' </summary>
    Private LastCol As Integer
    Private LastRow As Integer
    ''' <summary>
    ''' True while Text1 holds an uncommitted edit; DG_CellClick commits it when a click lands on
    ''' the grid.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Last search text, kept so F11 can repeat the search from the current cell.
    ''' </summary>
    Dim SFind As String
    ''' <summary>
    ''' Filter fragment chosen in Fill_Card for weekly or monthly mode.
    ''' </summary>
    Dim SMos As String
    ''' <summary>
    ''' Voucher reference and book number, taken from ACC_D or from Read_NumB_ACC_D for a new
    ''' voucher, and written back to ACC_D on save.
    ''' </summary>
    Dim ACC_D_NumRec As String
    Dim SMonth As Integer
    Dim SWeek As Integer
    ''' <summary>
    ''' Emp_B and Emp_C record number, taken from T_NumRec when the form loads.
    ''' </summary>
    Dim NumRec As Integer
    ''' <summary>
    ''' Shared counter: SS_Save numbers ACC_E entries with it, and S_Save and the code pickers store
    ''' dialog results in it.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer
    ''' <summary>
    ''' Account numbers for Code3 and Code2, kept in step with those boxes by their TextChanged
    ''' handlers; 0 means no valid account and blocks saving.
    ''' </summary>
    Dim NumCode3 As Integer
    Dim NumCode2 As Integer
    ''' <summary>
    ''' ACC_D voucher number linked through Emp_B.NumRec2; 0 until SS_Save creates the voucher.
    ''' </summary>
    Dim NumQ As Integer
    Dim ACC_D_NumB As Integer
#End Region

#Region "AutoSize"
    ''' <summary>
    ''' Resizes the form to fill the main window, measures how much the grid width and form height
    ''' grew, then shifts each control by that growth. Right-side controls move by the full width
    ''' growth, the middle pair by two thirds and the left pair by one third: for a grid that widens
    ''' by 300, SDate moves 300, Text16 moves 200 and Month_Week moves 100.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Me.Top = 20
        Me.Left = 20
        ' Old sizes are captured before resizing so the differences computed below are the growth.
        Dim DGX As Integer = DG.Width
        Dim DGY As Integer = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        DG.Width = Me.Width - 40
        DGX = DG.Width - DGX
        DGY = Me.Height - DGY
        '====
        GroupBox1.Width = Me.Width - 40
        Label6.Left = Label6.Left + DGX
        SDate.Left = SDate.Left + DGX
        Label3.Left = Label3.Left + DGX / 3 * 2
        Text16.Left = Text16.Left + DGX / 3 * 2
        Label2.Left = Label2.Left + DGX / 3
        Month_Week.Left = Month_Week.Left + DGX / 3
        '=======
        DG.Height = DG.Height + DGY
        CmdXls.Top = CmdXls.Top + DGY
        CmdFind.Top = CmdFind.Top + DGY
        CmdXls.Left = CmdXls.Left + DGX
        CmdFind.Left = CmdFind.Left + DGX

        SQty.Top = SQty.Top + DGY
        SSum.Top = SSum.Top + DGY
        SPaid.Top = SPaid.Top + DGY
        '====
        GroupBox3.Top = GroupBox3.Top + DGY
        GroupBox3.Width = Me.Width - 40
        Note.Width = Note.Width + DGX
        '===
        CmdPrint.Top = CmdPrint.Top + DGY
        CmdSave.Top = CmdSave.Top + DGY
        CmdMaster.Top = CmdMaster.Top + DGY
        CmdExit.Top = CmdExit.Top + DGY

        CmdPrint.Left = CmdPrint.Left + DGX
        CmdSave.Left = CmdSave.Left + DGX
        CmdMaster.Left = CmdMaster.Left + DGX

    End Sub
#End Region

#Region "DG"
    ''' <summary>
    ''' Fixed widths for columns 0 to 9, with column 10 filling the remaining space; column 11 is
    ''' not sized here.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            .Columns(0).Width = 75
            .Columns(1).Width = 250
            .Columns(2).Width = 80
            .Columns(3).Width = 80
            .Columns(4).Width = 80
            .Columns(5).Width = 80
            .Columns(6).Width = 90
            .Columns(7).Width = 120
            .Columns(8).Width = 90
            .Columns(9).Width = 50
            .Columns(10).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ''' <summary>
    ''' Reloads the grid from Emp_C for the current record in NumP order, which SS_Save depends on
    ''' when it maps grid row R to NumP R+1.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim R As Integer
        Dim K As Integer
        With DG
            ' Removing index 0 once per original row empties the grid; the loop bound is fixed
            ' when the loop starts.
            For R = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next
            DG_Size()
            Read_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & NumRec & " Order By NumP", "Emp_C", DS)

            For K = 0 To DS.Tables("Emp_C").Rows.Count - 1
                .RowCount = .RowCount + 1
                .Rows(K).HeaderCell.Value = (K + 1).ToString

                .Item(0, K).Value = DS.Tables("Emp_C").Rows(K)("CCode").ToString
                .Item(1, K).Value = DS.Tables("Emp_C").Rows(K)("Customer").ToString
                .Item(2, K).Value = DS.Tables("Emp_C").Rows(K)("SHour").ToString
                .Item(3, K).Value = DS.Tables("Emp_C").Rows(K)("SRate").ToString
                .Item(4, K).Value = DS.Tables("Emp_C").Rows(K)("Extra").ToString
                .Item(5, K).Value = DS.Tables("Emp_C").Rows(K)("Wages").ToString
                ' Column 6 is the remaining balance, Rased2 minus SPaid rounded to two places; for
                ' Rased2 500 and SPaid 180.5 it shows 319.5.
                .Item(6, K).Value = Math.Round(Val(DS.Tables("Emp_C").Rows(K)("Rased2").ToString) - Val(DS.Tables("Emp_C").Rows(K)("SPaid").ToString), 2)
                .Item(7, K).Value = DS.Tables("Emp_C").Rows(K)("SPaid").ToString
                .Item(8, K).Value = DS.Tables("Emp_C").Rows(K)("Money").ToString
                .Item(9, K).Value = DS.Tables("Emp_C").Rows(K)("SolM").ToString
                .Item(10, K).Value = DS.Tables("Emp_C").Rows(K)("Note").ToString
                ' Column 11 keeps the currency symbol, which SS_Save reads back for rows in a
                ' currency other than the user's default.
                .Item(11, K).Value = DS.Tables("Emp_C").Rows(K)("RMoney").ToString

            Next
            ' Fifty blank rows follow the loaded lines; SumNumbers and SS_Save skip any row whose
            ' code cell is empty.
            .RowCount = .RowCount + 50
            DS.Clear()
        End With
    End Sub
    ''' <summary>
    ''' Commits Text1 into the cell at Col, Row if the box is showing. Columns 2 to 7 are stored as
    ''' numbers via Val and trigger a recount of totals, so "12abc" becomes 12; other columns keep
    ''' the text. bDoNotEdit is cleared in either case, so a later click does not commit again.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col >= 2 And Col <= 7 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    SumNumbers()
                Else
                    .Item(Col, Row).Value = Text1.Text
                End If
                Text1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' With A equal to 2, overlays Text1 on the current cell with the cell's size, position and
    ''' colors, and sets the length limit by column: 20 for the code, 255 for the name and note, 12
    ''' for the rest. Any other A only records the cell and sets bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        If A = 2 Then
            With DG.CurrentCell
                Dim Rec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 0 Then
                    Text1.MaxLength = 20
                Else
                    If LastCol = 1 Or LastCol = 10 Then
                        Text1.MaxLength = 255
                    Else
                        Text1.MaxLength = 12
                    End If
                End If
                Text1.Size = DG.CurrentCell.Size
                ' The cell rectangle is relative to the grid, so the grid's own offset is added to
                ' place the box on the form.
                Text1.Left = Rec.Left + DG.Left
                Text1.Top = Rec.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        End If

    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Starts an in-cell edit from a key typed in the grid. Only columns 7 and 10 accept edits, and
    ''' Enter and Escape are ignored. F2, while bF2Edit is set, opens the box with the cell's
    ''' current value and puts the caret at the end. Any other key opens an empty box and replays
    ''' that key into it through SendKeys_Text, so the typed character is kept.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' Parsed as (Col = 7) = False, so the method exits unless the column is 7 or 10.
            If Col = 7 = False And Col = 10 = False Then Exit Sub
            If Asc(KeyCode) <> System.Windows.Forms.Keys.Enter And _
            Asc(KeyCode) <> System.Windows.Forms.Keys.Escape Then
                If Asc(KeyCode) = System.Windows.Forms.Keys.F2 And bF2Edit Then
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                    SendKeys.Send("{End}")
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(SendKeys_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End With
    End Sub
#End Region

#Region "Fill - Save - Majed"
    ''' <summary>
    ''' Loads the Emp_B header for NumRec, then the ACC_D voucher it links to through NumRec2, and
    ''' fills the header controls. It ends by setting button states, loading the lines and totaling,
    ''' in that order.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & NumRec, "Emp_B", DS)
        NumQ = DS.Tables("Emp_B").Rows(0)("NumRec2").ToString
        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D", DS)
        SWeek = DS.Tables("Emp_B").Rows(0)("SWeek").ToString
        SMonth = DS.Tables("Emp_B").Rows(0)("SMonth").ToString
        SYear.Text = DS.Tables("Emp_B").Rows(0)("SYear").ToString

        ' An unpaid record (SPaid 0) defaults to today's date; a paid one shows its stored date.
        If Val(DS.Tables("Emp_B").Rows(0)("SPaid").ToString) = 0 Then
            SDate.Value = Now.Date
        Else
            SDate.Value = DS.Tables("Emp_B").Rows(0)("Date").ToString
        End If

        ' SMonth 0 marks a weekly record; any other value makes the record monthly.
        If SMonth = 0 Then
            Text16.Text = Val(Users_Text16)
            Label2.Text = " Week : "
            SMos = " And (Mos = 0 Or Mos = 1)"
            Month_Week.Text = DS.Tables("Emp_B").Rows(0)("SWeek").ToString
        Else
            ' The monthly day count is the month's days less four weeks of days off: if
            ' Days_In_Month gives 30 and Users_Text16 is 6, the box shows 30 - (7 - 6) * 4 = 26.
            Text16.Text = Days_In_Month(DateSerial(Val(SYear.Text), SMonth, 1)) - ((7 - Val(Users_Text16)) * 4)
            Label2.Text = "Month : "
            SMos = " And (Mos = 0 Or Mos = 2)"
            Month_Week.Text = DS.Tables("Emp_B").Rows(0)("SMonth").ToString
        End If

        NumCode3 = DS.Tables("Emp_B").Rows(0)("NumCode3").ToString
        Name3.Text = DS.Tables("Emp_B").Rows(0)("Name3").ToString
        Code3.Text = DS.Tables("Emp_B").Rows(0)("Code3").ToString

        NumCode2 = DS.Tables("Emp_B").Rows(0)("NumCode2").ToString
        Name2.Text = DS.Tables("Emp_B").Rows(0)("Name2").ToString
        Code2.Text = DS.Tables("Emp_B").Rows(0)("Code2").ToString

        Note.Text = DS.Tables("Emp_B").Rows(0)("Note").ToString

        ' Posting state and voucher numbers come from ACC_D only when a voucher is linked; a new
        ' record starts unposted with no numbers.
        If NumQ > 0 Then
            Send = DS.Tables("ACC_D").Rows(0)("Send").ToString
            ACC_D_NumB = DS.Tables("ACC_D").Rows(0)("NumB").ToString
            ACC_D_NumRec = DS.Tables("ACC_D").Rows(0)("NumRec").ToString
        Else
            Send = False
            ACC_D_NumB = 0
            ACC_D_NumRec = ""
        End If
        Me.Text = "Pay Employees Wages / " & DS.Tables("Emp_B").Rows(0)("UserName").ToString
        DS.Clear()
        Majed()
        Ref()
        SumNumbers()
    End Sub
    ''' <summary>
    ''' Writes the grid to the database. It first calls RemoveMasterVouchersBalance for the voucher
    ''' and creates the ACC_D voucher if none is linked. For each line with a code it writes a debit
    ''' entry against the Code2 account and a credit entry against the Code3 account for the paid
    ''' amount, and updates the Emp_C line. It then updates the ACC_D and Emp_B headers and reloads
    ''' the grid.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        RemoveMasterVouchersBalance(NumQ)
        Dim Bl As Double
        Dim SRMoney As String = ""
        Dim Money As String = ""
        Dim SDate2 As String = ""
        Dim SolM As Double = 0
        ' Entry numbering restarts at 1 on each save and each line takes two numbers, so the first
        ' line writes 1 and 2 and the second writes 3 and 4.
        i = 1
        ' Numbers for a new voucher are fetched before the empty ACC_D record of type 12 is added;
        ' that record's number becomes NumQ, which is stored in Emp_B.NumRec2 below.
        If NumQ = 0 Then
            Read_NumB_ACC_D("تسديد رواتب", ACC_D_NumB, ACC_D_NumRec)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If
        With DG
            For Row As Integer = 0 To .RowCount - 1
                If .Item(0, Row).Value <> "" Then

                    ' A blank currency or the user's default currency uses the user's rate, name
                    ' and symbol, and writes the symbol into column 11; any other currency takes
                    ' its rate and symbol from columns 9 and 11.
                    If .Item(8, Row).Value = "" Or .Item(8, Row).Value = Users_Money1 Then
                        SolM = Users_SolM1
                        Money = Users_Money1
                        SRMoney = Users_RmzMoney1
                        DG.Item(11, Row).Value = SRMoney
                    Else
                        SolM = .Item(9, Row).Value
                        Money = .Item(8, Row).Value
                        SRMoney = DG.Item(11, Row).Value
                    End If

                    ' A symbol that is still missing is looked up in ACC_Y by currency name.
                    If SRMoney = "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(Money) & "'", "ACC_Y", DS)
                        SRMoney = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                    End If

                    SDate2 = Format(SDate.Value, S_Date)
                    DS.Clear()

                    'Master
                    If Send = True Then
                        ' Posted vouchers also get entries from Make_HR for both accounts and from
                        ' Make_HR_A for the employee.
                        Make_HR(Val(.Item(7, Row).Value), SolM, Money, True, Code2.Text, NumQ, SDate.Value)
                        Make_HR(Val(.Item(7, Row).Value), SolM, Money, False, Code3.Text, NumQ, SDate.Value)
                        Make_HR_A(Val(.Item(7, Row).Value), SolM, Money, True, .Item(0, Row).Value, NumQ, SDate.Value)
                    End If

                    'Account Balance
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(.Item(0, Row).Value) & "'", "ACC_B", DS)
                    ' The employee's account balance is stored as Rased2 on the line, so Ref later
                    ' shows the remaining balance as that value minus the paid amount.
                    j = DS.Tables("ACC_B").Rows(0)("Number").ToString
                    Bl = DS.Tables("ACC_B").Rows(0)("Rased").ToString
                    DS.Clear()

                    ' Matches each grid row to its Emp_C line by position: row 0 updates NumP 1.
                    Data_UpDate("Emp_C", "[Rased2] = " & Bl & ", " & "[Note] = '" & SqlText(.Item(10, Row).Value) & "', [SPaid] = " & Val(.Item(7, Row).Value), " Where [NumP] = " & Row + 1 & " And [Number] = " & NumRec)

                    'Add ACC_E
                    gStr1 = "Pay Wages / " & .Item(1, Row).Value
                    ' Debit entry: the paid amount goes in Maden against the Code2 account, with
                    ' the employee's account number and code.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                 NumQ & ", " & i & ", '" & SqlText(Money) & "', '" & SqlText(SRMoney) & "', " & SolM & ", " & NumCode2 & ", '" & SqlText(Code2.Text) & "', '" & SqlText(Name2.Text) & "', " & _
                                 Val(.Item(7, Row).Value) & ", 0, '" & SqlText(gStr1) & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, " & j & ", '" & SqlText(.Item(0, Row).Value) & _
                                 "', '" & SqlText(.Item(1, Row).Value) & "', '" & SDate2 & "'")
                    ' Credit entry: the same amount goes in Daen against the Code3 account, with
                    ' no employee fields.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                 NumQ & ", " & i + 1 & ", '" & SqlText(Money) & "', '" & SqlText(SRMoney) & "', " & SolM & ", " & NumCode3 & ", '" & SqlText(Code3.Text) & "', '" & SqlText(Name3.Text) & "', " & _
                                 0 & ", " & Val(.Item(7, Row).Value) & ", '" & SqlText(gStr1) & "', " & Change_To_String(False) & ", '', " & 0 & ", '', 0, 0, " & 0 & ", '', '', '" & SDate2 & "'")
                    i = i + 2
                End If
            Next
        End With

        ' SRMoney is reused here for the posting status text written to ACC_D.SSend.
        If Send = True Then
            SRMoney = "مرحل"
        Else
            SRMoney = "غير مرحل"
        End If

        ' The voucher header takes the total paid from SPaid as both debit and credit, in the
        ' user's default currency.
        Data_UpDate("ACC_D", "[NoInv] = 'تسديد رواتب', [NoInvE] = 'Pay Wages', [NumInv] = " & NumRec & ", " & _
                    "[NumB] = " & ACC_D_NumB & ", [Code] = 12, [Date] = '" & Format(SDate.Value, S_Date) & "', [NumRec] = '" & SqlText(ACC_D_NumRec) & "', " & _
                    "[Maden] = " & Val(SPaid.Text) & ", [Daen] = " & Val(SPaid.Text) & ", [Money] = '" & SqlText(Users_Money1) & "', [RMoney] = '" & SqlText(Users_RmzMoney1) & "', " & _
                    "[SolM] = " & Users_SolM1 & ", [Note] = '" & SqlText(Note.Text) & "', [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SqlText(SRMoney) & "', [SSendE] = '" & SqlText(To_English(SRMoney)) & "', " & _
                    "[UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)
        ' Emp_B keeps the voucher link, the date, the totals and both accounts.
        Data_UpDate("Emp_B", "[NumRec2] = " & NumQ & ", [NoInv] = 'ترحيل أجور', [Date] = '" & Format(SDate.Value, S_Date) & "', " & _
                    "[SSum] = " & Val(SSum.Text) & ", [SQty] = " & Val(SQty.Text) & ", [SPaid] = " & Val(SPaid.Text) & ", " & _
                    "[NumCode3] = " & NumCode3 & ", [Code3] = '" & SqlText(Code3.Text) & "', [Name3] = '" & SqlText(Name3.Text) & "', " & _
                    "[NumCode2] = " & NumCode2 & ", [Code2] = '" & SqlText(Code2.Text) & "', [Name2] = '" & SqlText(Name2.Text) & "', " & _
                    "[Note] = '" & SqlText(Note.Text) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)
        Ref()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Validates and saves. Saving is refused while either account number is 0. A user without
    ''' right 12 on an unposted voucher is asked whether to post when right 37 is set. Otherwise i
    ''' is set to 7, the value of MsgBoxResult.No, and the voucher stays unposted. Cancel sets Ok
    ''' False and returns without saving; every other user always posts. After SS_Save, Majed
    ''' refreshes the buttons and Is_Save(27) is set.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        ' Close_Net is called on both the cancel path and the normal end, pairing this open.
        Open_Net()
        SumNumbers()
        If NumCode3 = 0 Then
            MsgBox("You cannot save, without the cash account", MsgBoxStyle.Exclamation, STitle)
            Code3.Focus()
            Ok = False
        ElseIf NumCode2 = 0 Then
            MsgBox("You cannot save, without the accured wages account", MsgBoxStyle.Exclamation, STitle)
            Code2.Focus()
            Ok = False
        Else
            Ok = True
            If Users_Check(12) = False And Send = False Then
                If Users_Check(37) Then
                    i = MsgBox("Do you want to confirm table ?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
                Else
                    i = 7
                End If
                If i = MsgBoxResult.Cancel Then
                    Ok = False
                    Close_Net()
                    Exit Sub
                ElseIf i = MsgBoxResult.Yes Then
                    Send = True
                Else
                    Send = False
                End If
            Else
                Send = True
            End If
            If Ok = True Then
                SS_Save()
                Majed()
                '=== 27 Emp_B
                Is_Save(27) = True
                DG.Focus()
            End If
        End If
        Close_Net()
    End Sub
    ''' <summary>
    ''' Sets button and menu states. For users without that CheckL right, a record stops being
    ''' editable once today passes SDate plus Users_ACC_T_Num3 - 1 days. With a value of 3, a record
    ''' dated day 1 can be saved through day 3 and locks on day 4. CmdMaster stays disabled while no
    ''' voucher is linked.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(27) = True And Val(Users_ACC_T_Num3) > 0 Then
            Dim A As Date = SDate.Value
            A = DateAdd("D", Val(Users_ACC_T_Num3) - 1, A)
            If Now.Date > A Then
                New_Edit(27) = False
            End If
        End If
        CmdSave.Enabled = New_Edit(27)
        CmdPrint.Enabled = Users_EmpChk(45)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        EditAC.Enabled = Users_EmpChk(2)
        MoveAC.Enabled = Users_EmpChk(11)
        If NumQ = 0 Then CmdMaster.Enabled = False
    End Sub
    ''' <summary>
    ''' Counts lines that have a code and totals wages (column 5) and paid amounts (column 7). Each
    ''' line is converted with its own rate and the total is converted back with the user's rate.
    ''' With Users_Check(33) a line is multiplied by its rate and the total divided by the user's
    ''' rate; otherwise the reverse. A 100 wage at rate 2 with a user rate of 1 under check 33 gives
    ''' SSum 200. Totals round to Users_Digits, and every row header is renumbered.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim SolM As Double = 0
        SQty.Text = 0
        SSum.Text = 0
        SPaid.Text = 0
        With DG
            If .RowCount > 0 Then
                For Row As Integer = 0 To .RowCount - 1
                    If .Item(0, Row).Value <> "" Then
                        SQty.Text = Val(SQty.Text) + 1
                        If .Item(8, Row).Value = "" Or .Item(8, Row).Value = Users_Money1 Then
                            SolM = Users_SolM1
                        Else
                            SolM = Val(.Item(9, Row).Value)
                        End If
                        If Users_Check(33) Then
                            SSum.Text = Val(SSum.Text) + Val(.Item(5, Row).Value) * SolM
                            SPaid.Text = Val(SPaid.Text) + Val(.Item(7, Row).Value) * SolM
                        Else
                            SSum.Text = Val(SSum.Text) + Val(.Item(5, Row).Value) / SolM
                            SPaid.Text = Val(SPaid.Text) + Val(.Item(7, Row).Value) / SolM
                        End If
                    End If
                    .Rows(Row).HeaderCell.Value = (Row + 1).ToString
                Next
                If Users_Check(33) Then
                    SSum.Text = Math.Round(Val(SSum.Text) / Users_SolM1, Users_Digits)
                    SPaid.Text = Math.Round(Val(SPaid.Text) / Users_SolM1, Users_Digits)
                Else
                    SSum.Text = Math.Round(Val(SSum.Text) * Users_SolM1, Users_Digits)
                    SPaid.Text = Math.Round(Val(SPaid.Text) * Users_SolM1, Users_Digits)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Prepares a value for a quoted SQL literal by doubling apostrophes; for MySQL it first
    ''' doubles backslashes, so a\b'c becomes a\\b''c.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Dim s As String = Convert.ToString(Value)
        If DatabaseType = DatabaseTypes.MySql Then s = s.Replace("\", "\\")
        Return s.Replace("'", "''")
    End Function
#End Region

#Region "CmdFind"
    ''' <summary>
    ''' Finds the next cell containing the search text. It starts one column to the right of the
    ''' current cell, then continues from column 0 on each later row. Hidden columns are skipped,
    ''' and the search stops at the last row without wrapping.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            Dim ColumnIndex As Integer = DG.CurrentCell.ColumnIndex + 1
            Dim RowIndex As Integer = DG.CurrentRow.Index
            For RowI As Integer = RowIndex To DG.RowCount - 1
                For ColI As Integer = ColumnIndex To DG.ColumnCount - 1
                    If DG.Columns(ColI).Visible = False Then
                        Continue For
                    End If
                    ' InStr gives the match position, and any non-zero position converts to True.
                    Ok = InStr(DG.Rows(RowI).Cells(ColI).FormattedValue, SFind)
                    If Ok Then
                        DG.CurrentCell = DG.Rows(RowI).Cells(ColI)
                        DG.Rows(RowI).Cells(ColI).Selected = True
                        DG.Focus()
                        Exit Sub
                    End If
                Next
                ColumnIndex = 0
                Application.DoEvents()
            Next
        End If
    End Sub
#End Region

#Region "CmdXls"
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
#End Region

#Region "CmdPrint"
    ''' <summary>
    ''' Loads the header and all its lines and passes them to the report printer as report 195.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & NumRec, "Emp_B", DS)
        Read_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & NumRec, "Emp_C", DS)
        ClassReportE.Print_Crystal(DS, 195, True)
        DS.Clear()
    End Sub
#End Region

#Region "CmdSave"
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
#End Region

#Region "CmdMaster"
    ''' <summary>
    ''' Opens the linked voucher: NumQ is placed in the shared T_NumRec before FrmQNE1 is shown.
    ''' Users_Check(10) picks a modeless window over a modal one.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim FrmChild As New FrmQNE1
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            FrmChild.Show(Me)
        Else
            FrmChild.ShowDialog(Me)
        End If
    End Sub
#End Region

#Region "CmdExit"
    ''' <summary>
    ''' When saving is possible and Users_Check(3) is set, asks whether to save. Cancel keeps the
    ''' form open, Yes saves and closes only if S_Save left Ok True, and No closes without saving.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Answer As Integer
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Answer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If Answer = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If Answer = MsgBoxResult.Yes Then S_Save()
                Me.Cursor = Cursors.Default
                If Ok = True Then Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub
#End Region

#Region "FrmENE5_KeyDown"
    ''' <summary>
    ''' F10 presses Save while it is enabled, F11 repeats the last search as CmdFind_Click does, and
    ''' F12 presses Exit.
    ''' </summary>
    Private Sub FrmENE5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F11 And SFind <> "" Then
            Dim ColumnIndex As Integer = DG.CurrentCell.ColumnIndex + 1
            Dim RowIndex As Integer = DG.CurrentRow.Index
            For RowI As Integer = RowIndex To DG.RowCount - 1
                For ColI As Integer = ColumnIndex To DG.ColumnCount - 1
                    If DG.Columns(ColI).Visible = False Then
                        Continue For
                    End If
                    Ok = InStr(DG.Rows(RowI).Cells(ColI).FormattedValue, SFind)
                    If Ok Then
                        DG.CurrentCell = DG.Rows(RowI).Cells(ColI)
                        DG.Rows(RowI).Cells(ColI).Selected = True
                        DG.Focus()
                        Exit Sub
                    End If
                Next
                ColumnIndex = 0
            Next
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
#End Region

#Region "FrmENE5_Load"
    ''' <summary>
    ''' NumRec must come from T_NumRec before Fill_Card queries with it, and Auto_Size runs first so
    ''' the grid has its final size when the lines load.
    ''' </summary>
    Private Sub FrmENE5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Text(Note, "Emp_B", "Note")
        NumRec = T_NumRec
        SFind = ""
        Auto_Size()
        Fill_Card()
    End Sub
#End Region

#Region "Code_TextChanged"
    ''' <summary>
    ''' Resolves the typed code against ACC_A accounts whose NoName is false. A match sets NumCode3
    ''' and the name; no match or an empty code sets 0 and clears the name. SQL Server gets the flag
    ''' as the text 'False', other databases as a boolean literal.
    ''' </summary>
    Private Sub Code3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code3.TextChanged
        On Error Resume Next
        If Code3.Text <> "" Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code3.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code3.Text) & "' And [NoName] = False", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode3 = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name3.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name3.Text = ""
                NumCode3 = 0
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name3.Text = ""
            NumCode3 = 0
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as Code3_TextChanged, for the Code2 account.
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
                Name2.Text = ""
                NumCode2 = 0
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name2.Text = ""
            NumCode2 = 0
        End If
    End Sub
#End Region

#Region "Text_KeyDown"

    ''' <summary>
    ''' Enter moves focus to the next control in these header fields.
    ''' </summary>
    Private Sub SNumRec_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Month_Week.KeyDown, SYear.KeyDown, Text16.KeyDown, SDate.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    ''' <summary>
    ''' F4, for users with CheckL right 1, opens the account picker with the current code and name.
    ''' Dialog results 1 or 6 (OK or Yes) copy the code from the picker's selected row, and the
    ''' change then runs Code3_TextChanged.
    ''' </summary>
    Private Sub Code3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code3.KeyDown
        On Error Resume Next
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            SendKeys.Send("{TAB}")
        Else
            If e.KeyCode = System.Windows.Forms.Keys.F4 And Users_CheckL(1) = True Then
                Dim FrmChild As New FrmALE1
                tCode = Code3.Text
                tName = Name3.Text
                i = FrmChild.ShowDialog(Me)
                If i = 1 Or i = 6 Then
                    Code3.Text = FrmChild.DG.Item(1, FrmChild.DG.CurrentRow.Index).Value
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same picker flow as Code3_KeyDown, for the Code2 box.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            SendKeys.Send("{TAB}")
        Else
            If e.KeyCode = System.Windows.Forms.Keys.F4 And Users_CheckL(1) = True Then
                Dim FrmChild As New FrmALE1
                tCode = Code2.Text
                tName = Name2.Text
                i = FrmChild.ShowDialog(Me)
                If i = 1 Or i = 6 Then
                    Code2.Text = FrmChild.DG.Item(1, FrmChild.DG.CurrentRow.Index).Value
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keys inside the edit box: Enter commits and moves on, Escape discards the edit, and Up and
    ''' Down commit and move the grid selection.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' When CCell returns -1, the selection moves to the next row at column CCell(DG,
                ' -1), and that row's note column takes the previous row's note if it is empty.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(10, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(10, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(10, DG.CurrentRow.Index).Value = gStr
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case System.Windows.Forms.Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case System.Windows.Forms.Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case System.Windows.Forms.Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' F2 starts an edit with the cell's value. Enter is suppressed so the grid does not move on
    ''' its own, and the next cell is picked the same way as in Text1_KeyDown.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount = 0 = True Then Exit Sub
        If e.KeyCode = System.Windows.Forms.Keys.F2 Then
            bF2Edit = True
            pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            bF2Edit = False
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Enter Then
            e.SuppressKeyPress = True
            '==
            i = CCell(DG, DG.CurrentCell.ColumnIndex)
            If i = -1 Then
                gStr = DG.Item(10, DG.CurrentRow.Index).Value
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                If DG.Item(10, DG.CurrentRow.Index).Value = "" Then
                    DG.Item(10, DG.CurrentRow.Index).Value = gStr
                End If
            Else
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            End If
            '==
            Application.DoEvents()
        End If
    End Sub
#End Region

#Region "DG_CellClick"
    ''' <summary>
    ''' A click while an edit is pending commits it to the cell it was opened on, not to the clicked
    ''' cell.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub
#End Region

#Region "DG_Press"
    ''' <summary>
    ''' Every typed character goes to pEditGrid, which decides by column whether to start an edit.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
#End Region

#Region "DG_CellFormatting"
    ''' <summary>
    ''' Reapplies the grid colors and the bold paid column on each formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        DG.Columns(7).DefaultCellStyle.ForeColor = Color.DarkMagenta
        DG.Columns(7).DefaultCellStyle.Font = New Font("Tahoma", 11, FontStyle.Bold)
    End Sub
#End Region

#Region "DG_MouseDown"
    ''' <summary>
    ''' Right-click on a row that has a code shows the popup menu and stores that employee's ACC_B
    ''' number in T_NumRec and the code in tCode; each database type uses its own command and
    ''' reader.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Code] = " & "'" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value) & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then
                    T_NumRec = GDR.Item("Number")
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Code] = " & "'" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value) & "'"
                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR.Item("Number")
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Code = " & "'" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value) & "'"
                MyDR = MySQLCmd.ExecuteReader()
                MyDR.Read()
                If MyDR.HasRows = True Then
                    T_NumRec = MyDR("Number")
                End If
                MyDR.Close()
            End If
            tCode = DG.Item(0, DG.CurrentRow.Index).Value
        End If
    End Sub
#End Region

#Region "Note_KeyPress"
    ''' <summary>
    ''' Apostrophes are dropped as they are typed in the note and in the edit box.
    ''' </summary>
    Private Sub Note_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Note.KeyPress, Text1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
#End Region

#Region "Code_KeyPress"
    ''' <summary>
    ''' Account codes accept only backspace (8), hyphen (45) and digits (48 to 57).
    ''' </summary>
    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code3.KeyPress, Code2.KeyPress
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
#End Region

#Region "PopMnu"
    ''' <summary>
    ''' Resets the shared flags for the employee form before opening FrmENE1, modeless under
    ''' Users_Check(10) and modal otherwise.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FrmChild As New FrmENE1
        Is_Save(23) = False
        GSearch(4) = ""
        New_Edit(23) = Users_EmpChk(2)
        If Users_Check(10) Then
            FrmChild.Show(Me)
        Else
            FrmChild.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmEAE2, modeless or modal by the same Users_Check(10) setting.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim FrmChild As New FrmEAE2
        If Users_Check(10) Then
            FrmChild.Show(Me)
        Else
            FrmChild.ShowDialog(Me)
        End If
    End Sub
#End Region

End Class
