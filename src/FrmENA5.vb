' Loads one wage-payment table into an editable grid, totals it, and on save writes accounting
' lines for it. The header row comes from Emp_B and the employee lines from Emp_C, both keyed by
' the record number that the caller places in T_NumRec. Loading runs Auto_Size, then Fill_Card,
' which in turn calls Majed, Ref and SumNumbers. Grid cells are edited through the floating Text1
' box: pEditGrid and Activation_Item open it, and PSetCellValue writes its text back. Saving runs
' S_Save and then SS_Save, which write ACC_E lines under an ACC_D voucher and update Emp_C and
' Emp_B. All queries share the DS DataSet and module fields such as NumRec, NumQ, Send, NumCode2
' and NumCode3.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports Microsoft
Public Class FrmENA5
    ''' <summary>
    ''' Scratch DataSet shared by every query in the form. Readers copy out what they need and then
    ''' clear it, so rows from one query do not linger into the next.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Ok carries the outcome of S_Save to CmdExit_Click and doubles as the search hit flag. Send
    ''' mirrors ACC_D.Send and decides whether SS_Save calls Make_HR and Make_HR_A.
    ''' </summary>
    Dim Ok, Send As Boolean
    ''' <summary>
    ''' The cell being edited through Text1, fixed when editing starts. PSetCellValue writes to it
    ''' even if the grid's current cell has moved since then, for example on a click.
    ''' </summary>
    Dim LastCol, LastRow As Integer
    ''' <summary>
    ''' True while Text1 holds an uncommitted edit. DG_CellClick uses it to commit that edit before
    ''' the click takes effect.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' SFind keeps the last search text so F11 can repeat the search. ACC_D_NumRec holds the
    ''' voucher's NumRec text, which is written back to ACC_D on save.
    ''' </summary>
    Dim SFind, SMos, ACC_D_NumRec As String
    ''' <summary>
    ''' SMonth = 0 marks a weekly table; any other value is the month of a monthly table.
    ''' </summary>
    Dim SMonth, SWeek As Integer
    Dim NumRec, i, j As Integer
    ''' <summary>
    ''' NumCode3 and NumCode2 are the ACC_A Numbers resolved from Code3 and Code2, and zero blocks
    ''' saving. NumQ is the linked ACC_D voucher Number, and zero means no voucher exists yet.
    ''' </summary>
    Dim NumCode3, NumCode2, NumQ As Integer
    Dim ACC_D_NumB As Integer
    ''' <summary>
    ''' Turns any value into text that can sit inside a quoted SQL literal. Nothing becomes an empty
    ''' string. MySQL goes through MySqlHelper.EscapeString, and every other database doubles single
    ''' quotes, so O'Neil becomes O''Neil. Callers still add the surrounding quotes.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Dim S As String = ""
        If Value IsNot Nothing Then S = Value.ToString
        If DatabaseType = DatabaseTypes.MySql Then Return MySqlHelper.EscapeString(S)
        Return S.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Enlarges the form to fit the main window, then moves controls by how much DG and the form
    ''' grew. v1 is the width growth and v2 the height growth. Controls on the far side shift by the
    ''' full v1, while Label3/Text16 shift by a third and Label2/Month_Week by two thirds. For
    ''' example, if DG grows 300 px, Text16 moves 100 px and Month_Week moves 200 px.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Dim v1, v2 As Integer
        Me.Top = 20
        Me.Left = 20
        v1 = DG.Width
        v2 = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        DG.Width = Me.Width - 40
        ' v1 and v2 first hold the old sizes and here become the growth, so the sizes must be
        ' captured before the resize above.
        v1 = DG.Width - v1
        v2 = Me.Height - v2

        GroupBox1.Width = Me.Width - 40
        Label1.Left = Label1.Left + v1
        SYear.Left = SYear.Left + v1
        Label4.Left = Label4.Left + v1
        Code3.Left = Code3.Left + v1
        Name3.Left = Name3.Left + v1
        Label7.Left = Label7.Left + v1
        Code2.Left = Code2.Left + v1
        Name2.Left = Name2.Left + v1
        Label3.Left = Label3.Left + v1 / 3
        Text16.Left = Text16.Left + v1 / 3
        Label2.Left = Label2.Left + v1 / 3 * 2
        Month_Week.Left = Month_Week.Left + v1 / 3 * 2

        DG.Height = DG.Height + v2
        CmdXls.Top = CmdXls.Top + v2
        CmdFind.Top = CmdFind.Top + v2
        CmdXls.Left = CmdXls.Left + v1
        CmdFind.Left = CmdFind.Left + v1
        SQty.Top = SQty.Top + v2
        SSum.Top = SSum.Top + v2
        SPaid.Top = SPaid.Top + v2
        GroupBox3.Top = GroupBox3.Top + v2
        GroupBox3.Width = Me.Width - 40
        Label24.Left = Label24.Left + v1
        Note.Width = Note.Width + v1
        CmdPrint.Top = CmdPrint.Top + v2
        CmdSave.Top = CmdSave.Top + v2
        CmdMaster.Top = CmdMaster.Top + v2
        CmdExit.Top = CmdExit.Top + v2
        CmdPrint.Left = CmdPrint.Left + v1
        CmdSave.Left = CmdSave.Left + v1
        CmdMaster.Left = CmdMaster.Left + v1
    End Sub
    ''' <summary>
    ''' Fixed widths for columns 0 to 9, with column 10 (Note) filling the remaining space. Column
    ''' 11 (RMoney) keeps its own width.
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
    ''' Rebuilds the grid from Emp_C. Because RowCount is read once when the loop starts, removing
    ''' index 0 that many times empties the grid. Lines are sorted by NumP, so grid row j lines up
    ''' with NumP j+1, which is the key SS_Save uses when it writes Emp_C back.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim i, j As Integer
        With DG
            For i = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next i

            Call DG_Size()
            Read_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & NumRec & " Order By NumP", "Emp_C", DS)
            For j = 0 To DS.Tables("Emp_C").Rows.Count - 1
                .RowCount += 1

                DG.Rows(j).HeaderCell.Value = (j + 1).ToString

                .Item(0, j).Value = DS.Tables("Emp_C").Rows(j).Item("CCode").ToString
                .Item(1, j).Value = DS.Tables("Emp_C").Rows(j).Item("Customer").ToString
                .Item(2, j).Value = DS.Tables("Emp_C").Rows(j).Item("SHour").ToString
                .Item(3, j).Value = DS.Tables("Emp_C").Rows(j).Item("SRate").ToString
                .Item(4, j).Value = DS.Tables("Emp_C").Rows(j).Item("Extra").ToString
                .Item(5, j).Value = DS.Tables("Emp_C").Rows(j).Item("Wages").ToString
                ' Column 6 shows the stored balance minus the amount paid, rounded to 2 places.
                ' Val maps blanks to 0, so Rased2 500 with SPaid 120.456 shows 379.54.
                .Item(6, j).Value = Math.Round(Val(DS.Tables("Emp_C").Rows(j).Item("Rased2").ToString) - Val(DS.Tables("Emp_C").Rows(j).Item("SPaid").ToString), 2)
                .Item(7, j).Value = DS.Tables("Emp_C").Rows(j).Item("SPaid").ToString
                .Item(8, j).Value = DS.Tables("Emp_C").Rows(j).Item("Money").ToString
                .Item(9, j).Value = DS.Tables("Emp_C").Rows(j).Item("SolM").ToString
                .Item(10, j).Value = DS.Tables("Emp_C").Rows(j).Item("Note").ToString
                ' Column 11 keeps the currency symbol (RMoney) so SS_Save can reuse it for rows in
                ' a non-default currency.
                .Item(11, j).Value = DS.Tables("Emp_C").Rows(j).Item("RMoney").ToString
            Next j
            ' Adds 50 blank rows for new entries. SumNumbers and SS_Save skip any row whose column
            ' 0 is empty.
            .RowCount += 50
            DS.Clear()
        End With

    End Sub
    ''' <summary>
    ''' Commits Text1 into the given cell, but only if Text1 is showing. bDoNotEdit is cleared
    ''' either way.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                ' Columns 2 to 7 are numeric and are stored through Val, so "12.5x" becomes 12.5
                ' and "" becomes 0. The totals are then recomputed. Other columns keep the raw
                ' text.
                If Col >= 2 And Col <= 7 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Call SumNumbers()
                Else
                    .Item(Col, Row).Value = Text1.Text
                End If
                Text1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Opens Text1 over the current cell. Only A = 2 shows the box, but bDoNotEdit, LastRow and
    ''' LastCol are set for any value of A.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        With DG
            Select Case A
                Case 2
                    Dim Cell As DataGridViewCell = .CurrentCell
                    Dim Rectangle As Rectangle = .GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                    ' Maximum input length follows the column: 20 for the code, 255 for the name
                    ' and Note columns, and 12 for numbers.
                    If LastCol = 0 Then
                        Text1.MaxLength = 20
                    ElseIf LastCol = 1 Or LastCol = 10 Then
                        Text1.MaxLength = 255
                    Else
                        Text1.MaxLength = 12
                    End If
                    Text1.Size = DG.CurrentCell.Size
                    ' Left mirrors the cell's position across DG's width. With DG.Left 10,
                    ' DG.Width 800, cell Left 100 and cell Width 80, Text1.Left = 800 - 80 - 100 +
                    ' 10 = 630.
                    Text1.Left = DG.Width - Rectangle.Width - Rectangle.Left + DG.Left
                    Text1.Top = Rectangle.Top + DG.Top
                    Text1.BackColor = DG.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
            End Select
        End With
    End Sub
    ' True only while DG_KeyDown passes F2, whose key code 113 is also the character q.
    Private bF2Edit As Boolean = False
    ''' <summary>
    ''' Starts an edit from a keystroke, but only in column 7 (paid amount) or column 10 (Note).
    ''' Enter (13) and Esc (27) never open the box.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col <> 7 And Col <> 10 Then Exit Sub
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' F2 opens the box with the cell's current value and puts the caret at the end. Any
            ' other key opens an empty box.
            If Asc(KeyCode) = 113 And bF2Edit Then
                Activation_Item(2)
                Text1.Text = DG.Item(Col, Row).Value
                System.Windows.Forms.SendKeys.Send("{End}")
            Else
                Activation_Item(2)
                Text1.Text = ""
                System.Windows.Forms.SendKeys.Send(SendKeys_Text(KeyCode))
                System.Windows.Forms.SendKeys.Send("{End}")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the Emp_B header for NumRec, its linked ACC_D voucher, and the account and date
    ''' fields, then runs Majed, Ref and SumNumbers. Majed has to run after SDate is set, because it
    ''' measures the edit window from SDate.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & NumRec, "Emp_B", DS)

        ' NumRec2 is the voucher Number that SS_Save stores in Emp_B. A new table has 0 here, and
        ' the ACC_D query then matches Number 0.
        NumQ = DS.Tables("Emp_B").Rows(0).Item("NumRec2").ToString
        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D", DS)
        SWeek = DS.Tables("Emp_B").Rows(0).Item("SWeek").ToString
        SMonth = DS.Tables("Emp_B").Rows(0).Item("SMonth").ToString
        SYear.Text = DS.Tables("Emp_B").Rows(0).Item("SYear").ToString

        ' A table with nothing paid yet defaults its date to today. Otherwise the stored payment
        ' date is shown.
        If Val(DS.Tables("Emp_B").Rows(0).Item("SPaid").ToString) = 0 Then
            SDate.Value = Now.Date
        Else
            SDate.Value = DS.Tables("Emp_B").Rows(0).Item("Date").ToString
        End If

        ' Weekly tables take Text16 straight from Users_Text16. Monthly tables subtract (7 -
        ' Users_Text16) days for each of four weeks from the month's length, so a 31-day month
        ' with Users_Text16 = 6 gives 31 - 4 = 27.
        If SMonth = 0 Then
            Text16.Text = Val(Users_Text16)
            Label2.Text = "الأسبوع : "
            SMos = " And (Mos = 0 Or Mos = 1)"
            Month_Week.Text = DS.Tables("Emp_B").Rows(0).Item("SWeek").ToString
        Else
            Text16.Text = Days_In_Month(DateSerial(Val(SYear.Text), SMonth, 1)) - (7 - Val(Users_Text16)) * 4
            Label2.Text = "الشهر : "
            SMos = " And (Mos = 0 Or Mos = 2)"
            Month_Week.Text = DS.Tables("Emp_B").Rows(0).Item("SMonth").ToString
        End If

        ' Assigning Code3.Text and Code2.Text below fires their TextChanged handlers. Those
        ' handlers re-resolve NumCode3 and NumCode2 from ACC_A and overwrite the values just read
        ' from Emp_B.
        NumCode3 = DS.Tables("Emp_B").Rows(0).Item("NumCode3").ToString
        Name3.Text = DS.Tables("Emp_B").Rows(0).Item("Name3").ToString
        Code3.Text = DS.Tables("Emp_B").Rows(0).Item("Code3").ToString
        NumCode2 = DS.Tables("Emp_B").Rows(0).Item("NumCode2").ToString
        Name2.Text = DS.Tables("Emp_B").Rows(0).Item("Name2").ToString
        Code2.Text = DS.Tables("Emp_B").Rows(0).Item("Code2").ToString
        Note.Text = DS.Tables("Emp_B").Rows(0).Item("Note").ToString

        ' Voucher fields are read only when a voucher is linked. Otherwise Send starts False and
        ' NumB and NumRec start empty, and SS_Save fills them when it creates the voucher.
        If NumQ > 0 Then
            Send = DS.Tables("ACC_D").Rows(0).Item("Send").ToString
            ACC_D_NumB = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
            ACC_D_NumRec = DS.Tables("ACC_D").Rows(0).Item("NumRec").ToString
        Else
            Send = False
            ACC_D_NumB = 0
            ACC_D_NumRec = ""
        End If
        Me.Text = "جدول تسديد الرواتب / " & DS.Tables("Emp_B").Rows(0).Item("UserName").ToString


        ' DS is emptied here because Ref, called next, loads Emp_C into the same DataSet.
        DS.Clear()
        Call Majed()
        Call Ref()
        Call SumNumbers()
    End Sub
    ''' <summary>
    ''' Writes the whole table. It removes the voucher's previous effect, creates the voucher if
    ''' there is none, and then writes two ACC_E lines for each employee row. It also stores each
    ''' employee's balance and payment in Emp_C and updates the ACC_D and Emp_B headers. It expects
    ''' S_Save to have refreshed SPaid and SSum first.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' Runs before any new lines are written, so a re-save replaces the earlier effect of
        ' voucher NumQ instead of adding to it.
        Call RemoveMasterVouchersBalance(NumQ)
        Dim SSNo, SRMoney, SMoney As String
        Dim values, Srased As Double
        SSNo = ""
        SRMoney = ""
        SMoney = ""
        values = 0
        i = 1

        ' First save: a voucher number is reserved and an empty ACC_D row is created. Its Number
        ' becomes NumQ and is later stored in Emp_B.NumRec2.
        If NumQ = 0 Then
            Call Read_NumB_ACC_D("تسديد رواتب", ACC_D_NumB, ACC_D_NumRec)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If

        With DG
            Dim Num As Integer
            For Num = 0 To .RowCount - 1
                ' Rows without an employee code, including the 50 padding rows, are skipped. Only
                ' coded rows use up ACC_E line numbers.
                If .Item(0, Num).Value <> "" Then
                    ' A blank currency, or the user's default currency, uses Users_SolM1 and
                    ' Users_RmzMoney1, and that symbol is written back into column 11. Any other
                    ' currency takes its rate from column 9 and its symbol from column 11.
                    If .Item(8, Num).Value = "" Or .Item(8, Num).Value = Users_Money1 Then
                        values = Users_SolM1
                        SMoney = Users_Money1
                        SRMoney = Users_RmzMoney1
                        .Item(11, Num).Value = SRMoney
                    Else
                        values = .Item(9, Num).Value
                        SMoney = .Item(8, Num).Value
                        SRMoney = .Item(11, Num).Value
                    End If

                    ' A currency with no symbol is looked up in ACC_Y by its Money value.
                    If SRMoney = "" Then
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(SMoney) & "'", "ACC_Y", DS)
                        SRMoney = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                    End If
                    SSNo = Format(SDate.Value, S_Date)
                    DS.Clear()
                    If Send = True Then
                        Call Make_HR(Val(.Item(7, Num).Value), values, SMoney, True, Code2.Text, NumQ, SDate.Value)
                        Call Make_HR(Val(.Item(7, Num).Value), values, SMoney, False, Code3.Text, NumQ, SDate.Value)
                        Call Make_HR_A(Val(.Item(7, Num).Value), values, SMoney, True, .Item(0, Num).Value, NumQ, SDate.Value)
                    End If

                    ' j becomes the employee's ACC_B Number and is written as NCustomer. Srased is
                    ' the current ACC_B balance, which is stored in Emp_C.Rased2, so Ref later
                    ' shows that balance minus the payment in column 6.
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(.Item(0, Num).Value) & "'", "ACC_B", DS)
                    j = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                    Srased = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString
                    DS.Clear()
                    ' Grid row Num updates the Emp_C line with NumP = Num + 1. This matches the
                    ' NumP order that Ref used to load the rows.
                    Data_UpDate("Emp_C", "[Rased2] = " & Srased & ", " & "[Note] = '" & SqlText(.Item(10, Num).Value) & "', [SPaid] = " & Val(.Item(7, Num).Value), " Where [NumP] = " & Num + 1 & " And [Number] = " & NumRec)

                    gStr1 = "تسديد راتب / " & .Item(1, Num).Value

                    ' The first ACC_E line puts the paid amount in Maden against the Code2 account
                    ' and carries the employee as customer.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                "" & NumQ & ", " & i & ", '" & SqlText(SMoney) & "', '" & SqlText(SRMoney) & "', " & values & ", " & NumCode2 & ", '" & SqlText(Code2.Text) & "', '" & SqlText(Name2.Text) & "', " & Val(.Item(7, Num).Value) & ", 0, '" & SqlText(gStr1) & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, " & j & ", '" & SqlText(.Item(0, Num).Value) & "', '" & SqlText(.Item(1, Num).Value) & "', '" & SSNo & "'")

                    ' The second ACC_E line puts the same amount in Daen against the Code3
                    ' account, with no customer.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                "" & NumQ & ", " & i + 1 & ", '" & SqlText(SMoney) & "', '" & SqlText(SRMoney) & "', " & values & ", " & NumCode3 & ", '" & SqlText(Code3.Text) & "', '" & SqlText(Name3.Text) & "', 0, " & Val(.Item(7, Num).Value) & ", '" & SqlText(gStr1) & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & SSNo & "'")

                    i = i + 2
                End If
            Next
        End With
        ' SRMoney is reused here as the status text written to SSend, with its English form going
        ' to SSendE.
        If Send = True Then SRMoney = "مرحل" Else SRMoney = "غير مرحل"
        ' The voucher header takes the table total from SPaid.Text for both Maden and Daen, in the
        ' user's default currency.
        Data_UpDate("ACC_D", "[NoInv] = 'تسديد رواتب', [NoInvE] = 'Pay Wages', [NumInv] = " & NumRec & ", [NumB] = " & ACC_D_NumB & _
                    ", [Code] = 12, [Date] = '" & Format(SDate.Value, S_Date) & _
                    "', [NumRec] = '" & SqlText(ACC_D_NumRec) & _
                    "', [Maden] = " & Val(SPaid.Text) & ", [Daen] = " & Val(SPaid.Text) & ", [Money] = '" & SqlText(Users_Money1) & _
                    "', [RMoney] = '" & SqlText(Users_RmzMoney1) & "', [SolM] = " & Users_SolM1 & ", [Note] = '" & SqlText(Note.Text) & "', [Send] = " & Change_To_String(Send) & _
                    ", [SSend] = '" & SRMoney & "', [SSendE] = '" & To_English(SRMoney) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)

        ' Stores the voucher link and the totals on the Emp_B header, so the next Fill_Card finds
        ' the voucher through NumRec2.
        Data_UpDate("Emp_B", "[NumRec2] = " & NumQ & ", [NoInv] = 'ترحيل أجور', " & _
                    "[Date] = '" & Format(SDate.Value, S_Date) & "', [SSum] = " & Val(SSum.Text) & ", " & _
                    "[SQty] = " & Val(SQty.Text) & ", [SPaid] = " & Val(SPaid.Text) & ", " & _
                    "[NumCode3] = " & NumCode3 & ", [Code3] = '" & SqlText(Code3.Text) & "', [Name3] = '" & SqlText(Name3.Text) & "', " & _
                    "[NumCode2] = " & NumCode2 & ", [Code2] = '" & SqlText(Code2.Text) & "', [Name2] = '" & SqlText(Name2.Text) & "', " & _
                    "[Note] = '" & SqlText(Note.Text) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

        ' Reloads the grid from the database, so rows that were typed but not saved are dropped.
        Call Ref()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Checks the two accounts, settles the Send flag, then calls SS_Save and Majed inside
    ''' Open_Net/Close_Net. Ok tells CmdExit_Click whether the save went ahead.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Open_Net()
        Call SumNumbers()

        ' A zero account Number means Code3 or Code2 did not resolve in ACC_A. In that case
        ' nothing is written and Ok = False.
        If NumCode3 = 0 Then
            MsgBox("لا تستطيع الحفظ والترحيل دون إدخال الحساب النقدي", MsgBoxStyle.Exclamation, STitle)
            Code3.Focus()
            Ok = False

        ElseIf NumCode2 = 0 Then
            MsgBox("لا تستطيع الحفظ والترحيل دون إدخال حساب الأجور المستحقة", MsgBoxStyle.Exclamation, STitle)
            Code2.Focus()
            Ok = False

        Else
            Ok = True
            ' The user is asked whether to post only when Users_Check(12) is off and the table is
            ' not posted yet. Without Users_Check(37) the answer defaults to No. Once Send is True
            ' it stays True on later saves.
            If Users_Check(12) = False And Send = False Then
                If Users_Check(37) Then
                    i = MsgBox("هل تريد ترحيل الجدول ؟", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
                Else
                    i = MsgBoxResult.No
                End If
                ' Cancel closes the connection and returns before SS_Save, so nothing is written.
                ' SS_Save resets the shared counter i to 1, so reusing i for the dialog result
                ' does not affect line numbering.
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
                Call SS_Save()
                Call Majed()
                Is_Save(27) = True
                DG.Focus()
            End If
        End If
        Close_Net()
    End Sub
    ''' <summary>
    ''' Sets which buttons are enabled. It may also close the save window by turning New_Edit(27)
    ''' off, but it never turns it back on.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        ' Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) exempts the user from the edit window.
        If Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False And New_Edit(27) = True Then
            ' A positive Users_ACC_T_Num3 limits editing to that many days from SDate, counting
            ' SDate itself. With SDate on the 10th and a value of 3, the 12th is the last editable
            ' day.
            If Val(Users_ACC_T_Num3) > 0 Then
                Dim R As Date = SDate.Value
                R = DateAdd("D", Val(Users_ACC_T_Num3) - 1, R)
                If Now.Date > R Then New_Edit(27) = False
            End If
        End If
        CmdSave.Enabled = New_Edit(27)
        CmdPrint.Enabled = Users_EmpChk(45)
        CmdMaster.Enabled = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice)
        EditAC.Enabled = Users_EmpChk(2)
        MoveAC.Enabled = Users_EmpChk(11)
        ' CmdMaster opens the voucher, so it stays disabled until a voucher exists.
        If NumQ = 0 Then
            CmdMaster.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Counts the coded rows and totals wages (column 5) and paid amounts (column 7) in the user's
    ''' default currency. It also renumbers the row headers.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim i As Integer, values As Double = 0
        SQty.Text = 0
        SSum.Text = 0
        SPaid.Text = 0

        If DG.RowCount > 0 Then
            With DG
                For i = 0 To .RowCount - 1
                    ' Rows without a code are not counted.
                    If .Item(0, i).Value <> "" Then
                        SQty.Text = Val(SQty.Text) + 1
                        ' Default-currency rows use Users_SolM1 as their rate. Because the final
                        ' step divides or multiplies by the same value, their amounts pass through
                        ' unchanged, e.g. 100 × r / r = 100.
                        If .Item(8, i).Value = "" Or .Item(8, i).Value = Users_Money1 Then
                            values = Users_SolM1
                        Else
                            values = Val(.Item(9, i).Value)
                        End If

                        ' Users_Check(33) picks the direction of the rate. With it on, a paid
                        ' amount of 100 at rate 2 adds 200, and a base rate of 1 leaves 200. With
                        ' it off, the same row adds 50.
                        If Users_Check(33) Then
                            SSum.Text = Val(SSum.Text) + Val(.Item(5, i).Value) * values
                            SPaid.Text = Val(SPaid.Text) + Val(.Item(7, i).Value) * values
                        Else
                            SSum.Text = Val(SSum.Text) + Val(.Item(5, i).Value) / values
                            SPaid.Text = Val(SPaid.Text) + Val(.Item(7, i).Value) / values
                        End If
                    End If
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
                ' The accumulated sum is converted back by the base rate and rounded to
                ' Users_Digits places.
                If Users_Check(33) Then
                    SSum.Text = Math.Round(Val(SSum.Text) / Users_SolM1, Users_Digits)
                    SPaid.Text = Math.Round(Val(SPaid.Text) / Users_SolM1, Users_Digits)
                Else
                    SSum.Text = Math.Round(Val(SSum.Text) * Users_SolM1, Users_Digits)
                    SPaid.Text = Math.Round(Val(SPaid.Text) * Users_SolM1, Users_Digits)
                End If
            End With
        End If
    End Sub

#Region " Form Events "
#Region " Buttons "
    ''' <summary>
    ''' Searches the visible columns for SFind as a substring. It starts one cell to the right of
    ''' the current cell and moves forward row by row, never wrapping back to the top.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            ' ColumnI starts after the current column only on the first row; after each row it is
            ' reset to 0.
            Dim ColumnI As Integer = DG.CurrentCell.ColumnIndex + 1
            Dim RowI As Integer
            For RowI = DG.CurrentRow.Index To DG.RowCount - 1
                For ColumnI = ColumnI To DG.ColumnCount - 1
                    If DG.Columns(ColumnI).Visible = False Then Continue For
                    ' InStr returns 0 or a position, and assigning it to the Boolean Ok turns any
                    ' position into True.
                    Ok = InStr(DG.Rows(RowI).Cells(ColumnI).FormattedValue, SFind)
                    If Ok = True Then
                        DG.CurrentCell = DG.Rows(RowI).Cells(ColumnI)
                        DG.Rows(RowI).Cells(ColumnI).Selected = True
                        DG.Focus()
                        Exit Sub
                    End If
                Next
                ' Later rows are scanned from column 0. DoEvents keeps the form responsive during
                ' long scans.
                ColumnI = 0
                Application.DoEvents()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Passes DG to the export dialog, which is shown modally.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        ExpExcelA.DG = DG : ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Loads the header and lines for NumRec into DS, prints report 95 from them, then empties DS.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        Read_To_DataSet("SELECT * FROM [Emp_B] Where [Number] = " & NumRec, "Emp_B", DS)
        Read_To_DataSet("SELECT * FROM [Emp_C] Where [Number] = " & NumRec, "Emp_C", DS)
        ClassReportA.Print_Crystal(DS, 95, True)
        DS.Clear()
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub
    ''' <summary>
    ''' Hands the voucher Number to FrmQNA1 through T_NumRec. The form opens modeless when
    ''' Users_Check(10) is on and modal otherwise.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim F As New FrmQNA1
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' When saving is possible and Users_Check(3) is on, asks before closing. Yes saves and closes
    ''' only if S_Save left Ok True. No closes without saving. Cancel keeps the form open.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim i As Integer
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            i = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If i = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            ' S_Save can set Ok to False, for example when an account is missing or the user
            ' cancels, and that keeps the form open.
            If i = MsgBoxResult.Yes Then Call S_Save()
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' F10 saves by focusing CmdSave and sending Enter. F11 repeats the last search without
    ''' prompting. F12 exits through CmdExit, so its save prompt still applies.
    ''' </summary>
    Private Sub FrmENA5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            System.Windows.Forms.SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            Dim ColumnI As Integer = DG.CurrentCell.ColumnIndex + 1
            Dim RowI As Integer
            For RowI = DG.CurrentRow.Index To DG.RowCount - 1
                For ColumnI = ColumnI To DG.ColumnCount - 1
                    If DG.Columns(ColumnI).Visible = False Then Continue For
                    Ok = InStr(DG.Rows(RowI).Cells(ColumnI).FormattedValue, SFind)
                    If Ok = True Then
                        DG.CurrentCell = DG.Rows(RowI).Cells(ColumnI)
                        DG.Rows(RowI).Cells(ColumnI).Selected = True
                        DG.Focus()
                        Exit Sub
                    End If
                Next
                ColumnI = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            System.Windows.Forms.SendKeys.Send("{Enter}")
        End If
    End Sub
#End Region
    ''' <summary>
    ''' NumRec must be copied from T_NumRec before Fill_Card, since every query that follows is
    ''' keyed on it.
    ''' </summary>
    Private Sub FrmENA5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Text(Note, "Emp_B", "Note")
        ' The caller sets T_NumRec before showing the form; other handlers here overwrite it
        ' later.
        NumRec = T_NumRec
        SFind = ""

        Call Auto_Size()
        Call Fill_Card()
    End Sub
    ''' <summary>
    ''' Resolves the typed code to its ACC_A Number and Name, considering only accounts with NoName
    ''' false. The SQL Server query compares NoName to the text 'False', while the others use a
    ''' boolean literal. An empty or unmatched code sets NumCode3 to 0, which blocks saving.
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
                NumCode3 = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name3.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name3.Text = ""
                NumCode3 = 0
            End If

            ' Only the ACC_A table is cleared, not all of DS. This handler also runs inside
            ' Fill_Card while the Emp_B rows there are still being read.
            DS.Tables("ACC_A").Clear()
        Else
            Name3.Text = ""
            NumCode3 = 0
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as Code3_TextChanged, applied to Code2 and NumCode2.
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
    ''' Enter moves to the next field as if Tab had been pressed.
    ''' </summary>
    Private Sub SNumRec_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Month_Week.KeyDown, SYear.KeyDown, Text16.KeyDown, SDate.KeyDown
        If e.KeyCode = Keys.Return Then
            System.Windows.Forms.SendKeys.Send("{TAB}")
        End If
    End Sub
    ''' <summary>
    ''' F4 opens the FrmALA1 picker pre-filled through tCode and tName, provided Users_CheckL(1)
    ''' allows it.
    ''' </summary>
    Private Sub Code3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code3.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            System.Windows.Forms.SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim F As New FrmALA1
            tCode = Code3.Text
            tName = Name3.Text
            ' An Ok or Yes result copies column 1 of the picker's current row into Code3, which
            ' fires the TextChanged lookup.
            i = F.ShowDialog(Me)
            If i = MsgBoxResult.Ok Or i = MsgBoxResult.Yes Then
                Code3.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same picker flow as Code3_KeyDown, filling Code2.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            System.Windows.Forms.SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim F As New FrmALA1
            tCode = Code2.Text
            tName = Name2.Text
            i = F.ShowDialog(Me)
            If i = MsgBoxResult.Ok Or i = MsgBoxResult.Yes Then
                Code2.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter commits the edit and moves to the cell returned by CCell. When CCell returns -1, it
    ''' moves to the next row and copies the Note down if that row's Note is empty. Up and Down
    ''' commit, then pass the arrow key to DG.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case 13
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' The same Enter navigation is used in DG_KeyDown, so leaving Text1 and pressing
                ' Enter in the grid behave alike.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(10, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(10, DG.CurrentRow.Index).Value = "" Then DG.Item(10, DG.CurrentRow.Index).Value = gStr
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If

            ' Esc closes the box without writing anything back to the cell.
            Case 27
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()

            Case 38
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                System.Windows.Forms.SendKeys.Send("{Up}")

            Case 40
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                System.Windows.Forms.SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Handles F2 editing and Enter navigation in the grid itself.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            ' bF2Edit is True only for this one call, so pEditGrid treats key code 113 as F2 here
            ' and as a typed q when it comes from KeyPress.
            If e.KeyCode = Keys.F2 Then
                bF2Edit = True
                Call pEditGrid(Chr(e.KeyCode), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
                bF2Edit = False
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own Enter handling, so only the CCell-based
                ' move below takes effect.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(10, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(10, DG.CurrentRow.Index).Value = "" Then DG.Item(10, DG.CurrentRow.Index).Value = gStr
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Commits any open edit to the cell it was started on before the clicked cell becomes current.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' Typing in the grid starts an edit; pEditGrid decides whether the column accepts it.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Reapplies the grid's colours and the bold font on column 7 (paid amount) each time a cell is
    ''' formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        DG.Columns(7).DefaultCellStyle.ForeColor = Color.DarkMagenta
        DG.Columns(7).DefaultCellStyle.Font = New Font("Tahoma", 11.0!, FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' A right-click on a row that has a code shows PopMnu. It also leaves that employee's ACC_B
    ''' Number in T_NumRec and the code in tCode for whatever the menu opens.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Each database type uses its own command and reader. If no ACC_B row matches,
            ' T_NumRec keeps its previous value.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value) & "'"
                GDR = GSQLCmd.ExecuteReader()
                GDR.Read()
                If GDR.HasRows Then T_NumRec = GDR.Item("Number")
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value) & "'"
                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()
                If AccessDR.HasRows Then T_NumRec = AccessDR.Item("Number")
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_B Where Code = '" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value) & "'"
                MyDR = MySQLCmd.ExecuteReader()
                MyDR.Read()
                If MyDR.HasRows Then T_NumRec = MyDR.Item("Number")
                MyDR.Close()
            End If
            ' tCode is set even when the ACC_B lookup found nothing.
            tCode = DG.Item(0, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Apostrophes cannot be typed in Note or Text1.
    ''' </summary>
    Private Sub Note_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Note.KeyPress, Text1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Code boxes accept only backspace (8), the hyphen (45) and the digits 0 to 9 (48 to 57).
    ''' </summary>
    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code3.KeyPress, Code2.KeyPress
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmENA1 with GSearch(4) cleared and New_Edit(23) taken from Users_EmpChk(2), modeless
    ''' when Users_Check(10) is on.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim F As New FrmENA1
        Is_Save(23) = False
        GSearch(4) = ""
        New_Edit(23) = Users_EmpChk(2)
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmEAA2, modeless when Users_Check(10) is on and modal otherwise.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim F As New FrmEAA2

        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub
#End Region
End Class
