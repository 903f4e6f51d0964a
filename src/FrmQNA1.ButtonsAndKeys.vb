' Handles the buttons and keys of a voucher-entry form whose grid DG holds lines with amounts in
' columns 0 and 1. Every handler that changes rows (insert excepted) ends by calling SumNumbers,
' which converts each line by a rate and writes the two totals into Maden and Daen and their gap
' into Betwen. Record handlers share module-level state: NumRec picks the record that Fill_Card
' loads, and Ok is preset to True, then read after S_Save to decide whether to continue. The
' overlay editors Text1, ACombo1 and TDate commit through PSetCellValue, then use CCell to pick
' the next grid cell.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data
Imports System.Data.SQLite
Imports Microsoft.VisualBasic.Compatibility
Imports CrystalDecisions.CrystalReports.Engine
Imports MySql.Data.MySqlClient

Partial Public Class FrmQNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With Sam True, only rows with a non-empty column 2 are summed; with Sam False, every row is.
    ''' Each amount is scaled by its row rate, and the sum is then scaled back by the voucher rate
    ''' SolM. With Users_Check(33) on, amount 10, row rate 4 and SolM 2 give 10*4/2 = 20; with it
    ''' off, 10/4*2 = 5. Errors are swallowed, so a bad cell leaves partial totals.
    ''' </summary>
    Private Sub SumNumbers(ByVal Sam As Boolean)
        On Error Resume Next
        Dim Mem As Double = 0
        Dim I69 As Integer
        ' Totals are reset first, so an empty grid shows zeros rather than stale sums.
        Maden.Text = 0
        Daen.Text = 0
        Betwen.Text = 0
        ' A zero or non-numeric voucher rate becomes 1, so the final division or multiplication
        ' never uses zero.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        If DG.RowCount > 0 Then
            For I69 = 0 To DG.RowCount - 1
                If (Sam = True And DG(2, I69).Value <> "") Or Sam = False Then
                    ' A row with no currency, no account, or the voucher's own currency is
                    ' converted at the voucher rate, and column 9 takes the voucher's RMoney. Any
                    ' other row uses its own rate from column 6, or the voucher rate when that is
                    ' empty or zero.
                    If DG(5, I69).Value = "" Or DG(2, I69).Value = "" Or DG(5, I69).Value = SMoney.Text Then
                        Mem = Val(SolM.Text)
                        DG(9, I69).Value = RMoney.Text
                    Else
                        Mem = Val(DG(6, I69).Value)
                        If Mem = 0 Then Mem = Val(SolM.Text)
                    End If
                    If Users_Check(33) = True Then
                        Maden.Text = Val(Maden.Text) + (Val(DG(0, I69).Value) * Mem)
                        Daen.Text = Val(Daen.Text) + (Val(DG(1, I69).Value) * Mem)
                    Else
                        Maden.Text = Val(Maden.Text) + (Val(DG(0, I69).Value) / Mem)
                        Daen.Text = Val(Daen.Text) + (Val(DG(1, I69).Value) / Mem)
                    End If
                End If
                ' Row headers are renumbered for every row, including rows skipped when Sam is
                ' True.
                DG.Rows(I69).HeaderCell.Value = (I69 + 1).ToString
            Next I69
            If Users_Check(33) = True Then
                ' Rounding to Users_Digits happens only here, on the totals, not on each line.
                Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
            Else
                Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
            End If
            ' Betwen is always the non-negative gap, so totals of 120 and 100 give 20 either way
            ' round.
            Betwen.Text = Math.Round(System.Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
        End If
    End Sub

    ''' <summary>
    ''' On an empty grid, inserts a first row and selects its first cell. Otherwise, inserts a blank
    ''' row below the current one and keeps the same column. Totals are not recomputed, because a
    ''' blank row adds nothing.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG.RowCount = 0 Then
            DG.Rows.Insert(0)
            DG.CurrentCell = DG.Rows(0).Cells(0)
        Else
            DG.Rows.Insert(DG.CurrentRow.Index + 1)
            ' The current row is still the old one after Insert, so index + 1 is the new row.
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
        End If
    End Sub

    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy_QN(DG, SDate)
    End Sub

    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' Totals are recomputed only when the cut reports success. Copy (above) never changes
        ' them.
        If Cmd_Cut_QN(DG, SDate) = True Then Call SumNumbers(False)
    End Sub

    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_QN(DG, True) = True Then Call SumNumbers(False)
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG.RowCount = 0 Then Exit Sub
        ' The row is removed only after a Yes answer; after it, totals are recomputed and focus
        ' returns to the grid.
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DG.Rows().RemoveAt(DG.CurrentRow.Index)
            Call SumNumbers(False)
            DG.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Searches forward from the cell right of the current one, row by row, in visible columns
    ''' only. It matches substrings of the displayed text and stops at the first hit. There is no
    ''' wrap to the top. SFind keeps the text, so F11 can repeat the search.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim CC, RR, TC, TR As Integer
        If DG.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            CC = DG.CurrentCell.ColumnIndex + 1
            For RR = DG.CurrentRow.Index To DG.RowCount - 1
                For CC = CC To DG.ColumnCount - 1
                    If DG.Columns(CC).Visible = False Then GoTo NxtCC4
                    Ok = (InStr(DG.Rows(RR).Cells(CC).FormattedValue, SFind) <> 0)
                    If Ok Then
                        DG.CurrentCell = DG.Rows(RR).Cells(CC)
                        DG.Focus()
                        Exit Sub
                    End If
NxtCC4:         Next CC
                ' After the first row, scanning restarts at column 0.
                CC = 0
                ' Lets the form repaint during a long scan.
                System.Windows.Forms.Application.DoEvents()
            Next RR
        End If
    End Sub

    ''' <summary>
    ''' After a Yes from FrmExcelA, copies its rows below the current row, keeping their order.
    ''' Source columns fill only the visible target columns, in order. With visible target columns
    ''' 0, 1 and 3, source column 2 lands in column 3.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim TR, TC As Integer
        Dim frm As New FrmExcelA()
        If frm.ShowDialog(Me) = DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            If DG.RowCount = 0 Then i = 0 Else i = DG.CurrentRow.Index
            For TR = 0 To frm.DG.RowCount - 1
                ' On an empty grid, the first row goes in at 0 and i stays 0. After that, i
                ' advances so each row follows the previous one.
                If DG.RowCount = 0 Then DG.Rows.Insert(0) Else i = i + 1 : DG.Rows.Insert(i)
                j = 0
                For TC = 0 To DG.ColumnCount - 1
                    If DG.Columns(TC).Visible = True Then
                        ' The value is stored as text. A null source cell makes ToString fail, and
                        ' On Error Resume Next skips that cell.
                        DG.Item(TC, i).Value = frm.DG.Item(j, TR).Value.ToString
                        j = j + 1
                    End If
                Next TC
                System.Windows.Forms.Application.DoEvents()
            Next TR
            SumNumbers(False)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ' Hands this grid to ExpExcelA by reference before showing it.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        Dim TC As Integer
        ' T_NumRec is a shared value read by FrmFixedA, so it must be set before ShowDialog.
        T_NumRec = 6
        FrmFixedA.ShowDialog(Me)
        ' Only when the dialog sets PassGo are fields reloaded, the grid resized and the 15
        ' headers (columns 0 to 14) refreshed from Caption2_List.
        If PassGo = True Then
            Call Get_Fields()
            Call DG_Size()
            For TC = 0 To 14
                DG.Columns(TC).HeaderText = Caption2_List.Items(TC)
            Next TC
        End If
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Both tables are filtered by the current NumRec into the shared DS before printing. DS is
        ' cleared afterwards so the next print does not add to old rows.
        Call Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumRec, "ACC_D", DS)
        Call Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumRec, "ACC_E", DS)
        Call ClassReportA.Print_Crystal(DS, 3, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' If the Save button is enabled and Users_Check(0) is on, asks Yes/No/Cancel. Cancel aborts,
    ''' Yes saves first, and No goes straight on. A blank card opens only if Ok is still True after
    ''' any save.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim BTtl As Integer
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            BTtl = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If BTtl = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If BTtl = MsgBoxResult.Yes Then Call S_Save(False)
        End If
        If Ok = True Then
            ' New_Edit(10) and NumRec = 0 must be set before Fill_Card, which loads the card for
            ' NumRec.
            New_Edit(10) = True
            NumRec = 0
            Call Fill_Card(Not Users_Check(24))
            SNumRec.Focus()
        End If
        ' Runs on every path past the prompt, so the wait cursor set before saving is always
        ' cleared.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save(True)
    End Sub

    ''' <summary>
    ''' Opens the linked document form chosen by BCode. Before showing it, each case writes the
    ''' shared values the form reads, such as T_NumRec, tNoInv and a New_Edit slot taken from a
    ''' permission check. Users_Check(10) chooses modeless Show over modal ShowDialog. A BCode with
    ''' no case does nothing.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Select Case BCode
            Case 1
                Dim frm As New FrmQNA2()
                ' Cases 1 and 2 pass NumRec, while the later cases pass NumInv. Cases 11 to 13 set
                ' no T_NumRec.
                T_NumRec = NumRec
                MdlConnection.New_Edit(11) = Users_CheckL(22)
                If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
            Case 2
                Dim frm As New FrmQNA3()
                T_NumRec = NumRec
                tNoInv = NoInv
                MdlConnection.New_Edit(12) = Users_CheckL(32)
                If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
            Case 5
                Dim frm As New FrmSNA1()
                T_NumRec = NumInv
                tNoInv = NoInv
                MdlConnection.New_Edit(9) = Users_CheckL(62)
                GSearch(3) = ""
                If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
            Case 6
                Dim frm As New FrmSNA1()
                T_NumRec = NumInv
                tNoInv = NoInv
                MdlConnection.New_Edit(9) = Users_CheckL(52)
                GSearch(3) = ""
                If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
            Case 7
                Dim frm As New FrmSNA1()
                T_NumRec = NumInv
                tNoInv = NoInv
                MdlConnection.New_Edit(9) = Users_CheckL(72)
                GSearch(3) = ""
                If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
            Case 8
                Dim frm As New FrmSNA2()
                T_NumRec = NumInv
                tNoInv = NoInv
                MdlConnection.New_Edit(18) = Users_CheckL(102)
                MdlConnection.Is_Save(18) = False
                GSearch(5) = ""
                If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
            Case 9
                T_NumRec = NumInv
                tNoInv = NoInv
                MdlConnection.New_Edit(13) = Users_CheckL(122)
                ' The three fixed NoInv values open FrmSNA7; any other value opens FrmSNA6.
                If NoInv = "فاتورة شراء" Or NoInv = "مرتجع شراء" Or NoInv = "فاتورة مصروف" Then
                    Dim frm As New FrmSNA7()
                    If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
                Else
                    Dim frm As New FrmSNA6()
                    If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
                End If
            Case 10
                Dim frm As New FrmBNA3()
                T_NumRec = NumInv
                tNoInv = NoInv
                MdlConnection.New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
            Case 11
                Dim frm As New FrmENA4()
                MdlConnection.Is_Save(26) = False
                MdlConnection.New_Edit(26) = Users_EmpChk(32)
                If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
            Case 12
                Dim frm As New FrmENA5()
                MdlConnection.Is_Save(27) = False
                MdlConnection.New_Edit(27) = Users_EmpChk(42)
                If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
            Case 13
                Dim frm As New FrmENA6()
                MdlConnection.Is_Save(28) = False
                MdlConnection.New_Edit(28) = Users_EmpChk(52)
                If Users_Check(10) = True Then frm.Show(Me) Else frm.ShowDialog(Me)
        End Select
    End Sub

    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        Fill_Card(True)
    End Sub

    ''' <summary>
    ''' Works like CmdNew. Cancel keeps the form open, Yes saves, and the form closes only if Ok is
    ''' still True afterwards. Without pending changes, or with Users_Check(3) off, the form closes
    ''' at once.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim BTtl As Integer
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            BTtl = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If BTtl = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If BTtl = MsgBoxResult.Yes Then Call S_Save(True)
            Me.Cursor = Cursors.Default
            If Ok = True Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' F9, F10 and F12 focus a button and send Enter, so they run the same click code and respect
    ''' its Enabled state. F11 repeats the last search without prompting, using the same scan as
    ''' CmdFind but without DoEvents.
    ''' </summary>
    Private Sub FrmQNA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim CC, RR, TC, TR As Integer
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            If DG.CurrentCell Is Nothing Then Exit Sub
            CC = DG.CurrentCell.ColumnIndex + 1
            For RR = DG.CurrentRow.Index To DG.RowCount - 1
                For CC = CC To DG.ColumnCount - 1
                    If DG.Columns(CC).Visible = False Then GoTo NxtCC5
                    Ok = (InStr(DG.Rows(RR).Cells(CC).FormattedValue, SFind) <> 0)
                    If Ok Then
                        DG.CurrentCell = DG.Rows(RR).Cells(CC)
                        DG.Focus()
                        Exit Sub
                    End If
NxtCC5:         Next CC
                CC = 0
            Next RR
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. NumRec is taken from the caller's T_NumRec, and the currency lists are
    ''' filled before Fill_Card runs last. SFind is cleared so F11 does nothing until a search is
    ''' made.
    ''' </summary>
    Private Sub FrmQNA1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Read_Text(Note, "ACC_D", "Note")
        NumRec = T_NumRec
        Call Read_Money(SMoney, LRMoney, LSolM)
        SFind = ""
        Ayman = New_Edit(10)
        Call Auto_Size()
        Call Fill_Card(True)
    End Sub

    ''' <summary>
    ''' SMoney, LRMoney and LSolM are parallel lists, kept in step by index. Writing SolM raises
    ''' SolM_TextChanged, which recomputes the totals.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        RMoney.Text = LRMoney.Text
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' Resetting to 1 raises TextChanged again, so the sum may run twice. Both runs give the
        ' same result.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        Call SumNumbers(False)
    End Sub

    ''' <summary>
    ''' F4 prompts for a value and looks up the ACC_D record whose NumB equals it, using the active
    ''' database type. On a hit, that record is loaded. On a miss, or for zero or non-numeric input,
    ''' nothing changes. The prompt stores its answer in SFind, so a later F11 searches for this
    ''' value.
    ''' </summary>
    Private Sub NumB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumB.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            SFind = InputBox("... أدخل رقم السند", STitle, SFind)
            If Val(SFind) <> 0 Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    GSQLCmd.CommandText = "Select [Number] From [ACC_D] Where [NumB] = " & Val(SFind)
                    GDR = GSQLCmd.ExecuteReader
                    ' Read is called before HasRows. The reader is closed on both branches before
                    ' Fill_Card runs, since the shared command and reader may be used again.
                    GDR.Read()
                    If GDR.HasRows = True Then
                        NumRec = GDR("Number")
                        GDR.Close()
                        Call Fill_Card(True)
                    Else
                        GDR.Close()
                    End If
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessCmd.CommandText = "Select [Number] From [ACC_D] Where [NumB] = " & Val(SFind)
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    If AccessDR.HasRows = True Then
                        NumRec = AccessDR("Number")
                        AccessDR.Close()
                        Call Fill_Card(True)
                    Else
                        AccessDR.Close()
                    End If
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd.CommandText = "Select Number From ACC_D Where NumB = " & Val(SFind)
                    MyDR = MySQLCmd.ExecuteReader
                    MyDR.Read()
                    If MyDR.HasRows = True Then
                        NumRec = MyDR("Number")
                        MyDR.Close()
                        Call Fill_Card(True)
                    Else
                        MyDR.Close()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' In the header fields, Enter acts as Tab and moves to the next control.
    ''' </summary>
    Private Sub SNumRec_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RMoney.KeyDown, SNumRec.KeyDown, SDate.KeyDown, SMoney.KeyDown, SolM.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    ''' <summary>
    ''' Enter commits the edit to the cell recorded in LastCol and LastRow, then asks CCell for the
    ''' next column. A result of -1 ends the row and moves to the first cell of the next row. That
    ''' row's column 4 is filled from the previous row if empty, so "X" carries down. Escape hides
    ''' the editor without committing. Up and Down commit, then pass the arrow to the grid.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG(4, DG.CurrentRow.Index).Value
                    ' On the last row, there is no next row and this line raises an error. On
                    ' Error Resume Next then leaves the focus in the grid.
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(4, DG.CurrentRow.Index).Value = "" Then DG(4, DG.CurrentRow.Index).Value = gStr
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same commit and move logic as Text1 for the combo editor, without arrow-key handling.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG(4, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(4, DG.CurrentRow.Index).Value = "" Then DG(4, DG.CurrentRow.Index).Value = gStr
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same commit and move logic as Text1 for the date editor, without arrow-key handling.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG(4, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(4, DG.CurrentRow.Index).Value = "" Then DG(4, DG.CurrentRow.Index).Value = gStr
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub
End Class
