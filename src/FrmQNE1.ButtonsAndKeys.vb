' Runs the toolbar buttons, function keys and floating grid editors of a voucher form whose grid
' DG holds the lines of the record identified by NumRec. Most actions that change rows end by
' calling SumNumbers, which rebuilds the Maden, Daen and Betwen totals from grid columns 0 and 1
' and the header rate SolM. NumRec is always assigned before Fill_Card is called, whether on load,
' on New, or on a lookup by NumB. SFind is shared by the Find button, the F11 repeat search and
' the F4 lookup, so each overwrites the others' text. New and Exit set the shared flag Ok to True
' before an optional S_Save and only proceed if it is still True afterwards.
Option Strict Off
Option Explicit On

Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Partial Public Class FrmQNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When Sam is True, only rows whose column 2 is filled are totalled. Each row amount is
    ''' converted with a rate, summed, then converted back with SolM. With Users_Check(33) True, a
    ''' row amount of 100 at rate 2 adds 200, and a SolM of 4 turns that into 50. Otherwise 100 / 2
    ''' adds 50, and multiplying by SolM 4 gives 200. Errors are skipped by On Error Resume Next.
    ''' </summary>
    Private Sub SumNumbers(ByVal Sam As Boolean)
        On Error Resume Next
        Dim A As Integer, USolM As Double
        USolM = 0
        ' Totals are reset first, so an empty grid leaves them at zero because the loop and
        ' rounding below do not run.
        Maden.Text = 0
        Daen.Text = 0
        Betwen.Text = 0
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        If DG.RowCount > 0 Then
            For A = 0 To DG.RowCount - 1
                If (Sam And DG.Item(2, A).Value <> "") Or (Sam = False) Then
                    ' A row is valued at the header rate SolM when column 5 is empty, column 2 is
                    ' empty, or column 5 is the voucher currency. Such a row also gets RMoney
                    ' written into column 9. Any other row uses its own rate from column 6, or
                    ' SolM when that is empty or zero.
                    If DG.Item(5, A).Value = "" Or DG.Item(2, A).Value = "" Or DG.Item(5, A).Value = SMoney.Text Then
                        USolM = Val(SolM.Text)
                        DG.Item(9, A).Value = RMoney.Text
                    Else
                        USolM = Val(DG.Item(6, A).Value)
                        If USolM = 0 Then USolM = Val(SolM.Text)
                    End If
                    If Users_Check(33) Then
                        Maden.Text = Val(Maden.Text) + (Val(DG.Item(0, A).Value) * USolM)
                        Daen.Text = Val(Daen.Text) + (Val(DG.Item(1, A).Value) * USolM)
                    Else
                        Maden.Text = Val(Maden.Text) + (Val(DG.Item(0, A).Value) / USolM)
                        Daen.Text = Val(Daen.Text) + (Val(DG.Item(1, A).Value) / USolM)
                    End If
                End If
                ' Row headers are renumbered for every row, including rows skipped by the Sam
                ' filter.
                DG.Rows(A).HeaderCell.Value = (A + 1).ToString
            Next A
            If Users_Check(33) Then
                Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
            Else
                Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
            End If
            ' Betwen is the unsigned gap between the two rounded totals, so 150 and 200 give 50
            ' either way round.
            Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
        End If
    End Sub
    ''' <summary>
    ''' Inserts a blank row directly below the current row and keeps the cursor in the same column.
    ''' On an empty grid the row goes at index 0, column 0.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG.RowCount = 0 Then
            DG.Rows.Insert(0)
            DG.CurrentCell = DG.Rows(0).Cells(0)
        Else
            DG.Rows.Insert(DG.CurrentRow.Index + 1)
            ' CurrentRow still refers to the row that was current before the insert, so its index
            ' + 1 is the new row.
            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
        End If
    End Sub
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        Cmd_Copy_QN(DG, SDate)
    End Sub
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        ' Totals are recomputed only when the cut helper reports True. Paste below follows the
        ' same rule.
        If Cmd_Cut_QN(DG, SDate) Then SumNumbers(False)
    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        If Cmd_Past_QN(DG, True) Then SumNumbers(False)
    End Sub
    ''' <summary>
    ''' Deletes the current row only after a Yes to the LMessage(6) prompt, then recomputes the
    ''' totals.
    ''' </summary>
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SumNumbers(False)
            DG.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Searches forward for SFind as a substring of each visible cell's displayed text. The search
    ''' starts at the cell right of the current one and runs to the end of that row, then each later
    ''' row from column 0. It stops at the first match and does not wrap to the top. An empty answer
    ''' cancels, and the text is kept for F11.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        Dim A As Integer, j As Integer
        j = DG.CurrentCell.ColumnIndex + 1
        For A = DG.CurrentRow.Index To DG.RowCount - 1
            For j = j To DG.ColumnCount - 1
                If DG.Columns(j).Visible = False Then
                Else
                    Ok = InStr(CStr(DG.Rows(A).Cells(j).FormattedValue), SFind) <> 0
                    If Ok Then
                        DG.CurrentCell = DG.Rows(A).Cells(j)
                        DG.Focus()
                        Exit Sub
                    End If
                End If
            Next j
            j = 0
            System.Windows.Forms.Application.DoEvents()
        Next A
    End Sub

    ''' <summary>
    ''' Imports the rows of the FrmExcelE grid after that dialog returns Yes. Each row is inserted
    ''' below the previous one, starting under the current row, or at index 0 on an empty grid.
    ''' Source columns are mapped in order onto DG's visible columns only: if columns 0, 1 and 4 are
    ''' visible, they receive source columns 0, 1 and 2.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim A As Integer
        Dim FrmExcel As New FrmExcelE
        If FrmExcel.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            If DG.RowCount = 0 Then
                i = 0
            Else
                i = DG.CurrentRow.Index
            End If
            With FrmExcel.DG
                For A = 0 To .RowCount - 1
                    If DG.RowCount = 0 Then
                        DG.Rows.Insert(0)
                    Else
                        i = i + 1
                        DG.Rows.Insert(i)
                    End If
                    ' j counts source columns and advances only when a visible DG column is
                    ' filled. i and j are not declared here, so they are shared variables.
                    j = 0
                    For c As Integer = 0 To DG.ColumnCount - 1
                        If DG.Columns(c).Visible Then
                            DG.Item(c, i).Value = .Item(j, A).Value.ToString
                            j = j + 1
                        End If
                    Next
                    System.Windows.Forms.Application.DoEvents()
                Next A
            End With
            SumNumbers(False)
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' T_NumRec is set to 106 before FrmFixedE opens. If PassGo is set afterwards, the field
        ' setup is reloaded and the grid resized, and the first fifteen captions become headers 0
        ' to 14.
        T_NumRec = 106
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            DG_Size()
            Dim Ayman As Integer
            For Ayman = 0 To 14
                DG.Columns(Ayman).HeaderText = Caption2_List.Items(Ayman)
            Next Ayman
        End If
    End Sub
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Loads the ACC_D and ACC_E rows matching NumRec into DS for report 103. DS is cleared
        ' afterwards so the next print does not add to these rows.
        Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumRec, "ACC_D", DS)
        Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumRec, "ACC_E", DS)
        ClassReportE.Print_Crystal(DS, 103, True)
        DS.Clear()
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim A As Integer
        Ok = True
        ' The save prompt appears only when there are savable changes and Users_Check(0) allows
        ' it. MsgBox returns 2 for Cancel, which aborts, and 6 for Yes, which saves first. No (7)
        ' skips saving and continues.
        If CmdSave.Enabled And Users_Check(0) Then
            A = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If A = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If A = 6 Then S_Save(False)
        End If
        If Ok Then
            New_Edit(10) = True
            ' NumRec 0 plus New_Edit(10) prepares an empty record. Fill_Card receives the negation
            ' of Users_Check(24).
            NumRec = 0
            Fill_Card(Not Users_Check(24))
            SNumRec.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub
    ''' <summary>
    ''' Opens the form tied to this voucher's source, chosen by BCode. The record is passed through
    ''' T_NumRec: NumRec for cases 1 and 2, and NumInv for the others that set it. Cases 11 to 13
    ''' pass nothing through T_NumRec. Users_Check(10) picks modeless Show over modal ShowDialog,
    ''' and BCode values without a case do nothing.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        Dim Frm1 As Form
        On Error Resume Next
        Select Case BCode
            Case 1
                Frm1 = New FrmQNE2()
                T_NumRec = NumRec
                New_Edit(11) = Users_CheckL(22)
                If Users_Check(10) Then Frm1.Show(Me) Else Frm1.ShowDialog(Me)
            Case 2
                Frm1 = New FrmQNE3()
                T_NumRec = NumRec
                tNoInv = NoInv
                New_Edit(12) = Users_CheckL(32)
                If Users_Check(10) Then Frm1.Show(Me) Else Frm1.ShowDialog(Me)
            Case 5
                Frm1 = New FrmSNE1()
                T_NumRec = NumInv
                tNoInv = NoInv
                New_Edit(9) = Users_CheckL(62)
                GSearch(3) = ""
                If Users_Check(10) Then Frm1.Show(Me) Else Frm1.ShowDialog(Me)
            Case 6
                Frm1 = New FrmSNE1()
                T_NumRec = NumInv
                tNoInv = NoInv
                New_Edit(9) = Users_CheckL(52)
                GSearch(3) = ""
                If Users_Check(10) Then Frm1.Show(Me) Else Frm1.ShowDialog(Me)
            Case 7
                Frm1 = New FrmSNE1()
                T_NumRec = NumInv
                tNoInv = NoInv
                New_Edit(9) = Users_CheckL(72)
                GSearch(3) = ""
                If Users_Check(10) Then Frm1.Show(Me) Else Frm1.ShowDialog(Me)
            Case 8
                Frm1 = New FrmSNE2()
                T_NumRec = NumInv
                tNoInv = NoInv
                New_Edit(18) = Users_CheckL(102)
                Is_Save(18) = False
                GSearch(5) = ""
                If Users_Check(10) Then Frm1.Show(Me) Else Frm1.ShowDialog(Me)
            Case 9
                T_NumRec = NumInv
                tNoInv = NoInv
                New_Edit(13) = Users_CheckL(122)
                ' Three NoInv values open FrmSNE7, and every other value opens FrmSNE6.
                If NoInv = "Purchase Invoice" Or NoInv = "Purchase Return" Or NoInv = "Expenses Invoice" Then
                    Dim Frm7 As New FrmSNE7
                    If Users_Check(10) Then Frm7.Show(Me) Else Frm7.ShowDialog(Me)
                Else
                    Dim Frm6 As New FrmSNE6
                    If Users_Check(10) Then Frm6.Show(Me) Else Frm6.ShowDialog(Me)
                End If
            Case 10
                Frm1 = New FrmBNE3()
                T_NumRec = NumInv
                tNoInv = NoInv
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then Frm1.Show(Me) Else Frm1.ShowDialog(Me)
            Case 11
                Frm1 = New FrmENE4()
                Is_Save(26) = False
                New_Edit(26) = Users_EmpChk(32)
                If Users_Check(10) Then Frm1.Show(Me) Else Frm1.ShowDialog(Me)
            Case 12
                Frm1 = New FrmENE5()
                Is_Save(27) = False
                New_Edit(27) = Users_EmpChk(42)
                If Users_Check(10) Then Frm1.Show(Me) Else Frm1.ShowDialog(Me)
            Case 13
                Frm1 = New FrmENE6()
                Is_Save(28) = False
                New_Edit(28) = Users_EmpChk(52)
                If Users_Check(10) Then Frm1.Show(Me) Else Frm1.ShowDialog(Me)

        End Select
    End Sub
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        Fill_Card(True)
    End Sub
    ''' <summary>
    ''' Mirrors CmdNew: Cancel (2) keeps the form open, and Yes (6) saves with S_Save(True). The
    ''' form closes only if Ok is still True after that. Without pending changes or Users_Check(3),
    ''' it closes at once.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim A As Integer
        If CmdSave.Enabled And Users_Check(3) Then
            A = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If A = 2 Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If A = 6 Then S_Save(True)
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' F9, F10 and F12 press New, Save and Exit by focusing the button and sending Enter. F9 and
    ''' F10 act only while their button is enabled. F11 repeats the last search without prompting,
    ''' using the same forward scan as CmdFind, and does nothing when no cell is current.
    ''' </summary>
    Private Sub FrmQNE1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim A As Integer, j As Integer
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            If DG.CurrentCell Is Nothing Then Exit Sub
            j = DG.CurrentCell.ColumnIndex + 1
            For A = DG.CurrentRow.Index To DG.RowCount - 1
                For j = j To DG.ColumnCount - 1
                    If DG.Columns(j).Visible = False Then
                    Else
                        Ok = InStr(CStr(DG.Rows(A).Cells(j).FormattedValue), SFind) <> 0
                        If Ok Then
                            DG.CurrentCell = DG.Rows(A).Cells(j)
                            DG.Focus()
                            Exit Sub
                        End If
                    End If
                Next j
                j = 0
            Next A
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    ''' <summary>
    ''' T_NumRec, set by the opener, becomes NumRec before Fill_Card loads the record. SFind is
    ''' cleared so F11 has nothing to repeat until a new search.
    ''' </summary>
    Private Sub FrmQNE1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Text(Note, "ACC_D", "Note")
        NumRec = T_NumRec
        Read_Money(SMoney, LRMoney, LSolM)
        SFind = ""
        Ayman = New_Edit(10)
        Auto_Size()
        Fill_Card(True)
    End Sub
    ''' <summary>
    ''' LRMoney and LSolM follow SMoney by index, so all three lists must hold entries in the same
    ''' order. Setting SolM.Text fires SolM_TextChanged, which recomputes the totals.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        RMoney.Text = LRMoney.Text
        SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' Val of empty or non-numeric text is 0, so the rate resets to 1. That assignment
        ' re-enters this handler once before the totals are computed.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        SumNumbers(False)
    End Sub
    ''' <summary>
    ''' Enter moves to the next control. F4 asks for a voucher number, and a zero or non-numeric
    ''' answer cancels. Otherwise the Number of an ACC_D row with that NumB is read through the
    ''' active database's command and loaded with Fill_Card. When no row matches, the current record
    ''' stays shown.
    ''' </summary>
    Private Sub NumB_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumB.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            SFind = InputBox("Enter the Journal Voucher Number ...", STitle, SFind)
            If Val(SFind) = 0 Then Exit Sub
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "Select [Number] From [ACC_D] Where [NumB] = " & Val(SFind)
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then
                    NumRec = GDR.Item("Number")
                    GDR.Close()
                    Fill_Card(True)
                Else
                    GDR.Close()
                End If
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "Select [Number] From [ACC_D] Where [NumB] = " & Val(SFind)
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    NumRec = AccessDR.Item("Number")
                    AccessDR.Close()
                    Fill_Card(True)
                Else
                    AccessDR.Close()
                End If
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "Select Number From ACC_D Where NumB = " & Val(SFind)
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    NumRec = MyDR.Item("Number")
                    MyDR.Close()
                    Fill_Card(True)
                Else
                    MyDR.Close()
                End If
            End If
        End If
    End Sub
    Private Sub SNumRec_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SNumRec.KeyDown, SDate.KeyDown, SMoney.KeyDown, SolM.KeyDown, RMoney.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' Enter commits the editor's value to the cell at LastCol and LastRow. CCell then
                ' gives the next column. When it returns -1, the cursor moves to the next row at
                ' the column CCell gives for -1, and column 4 is copied down if empty: a previous
                ' row's "X" fills a blank new row.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(4, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then DG.Item(4, DG.CurrentRow.Index).Value = gStr
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without writing its value and clears bDoNotEdit.
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                ' Up and Down commit the value first, then pass the arrow key to the grid so the
                ' row changes there.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Same commit-and-advance and Escape behaviour as Text1, for the combo editor.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(4, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then DG.Item(4, DG.CurrentRow.Index).Value = gStr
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
    ''' Same commit-and-advance and Escape behaviour as Text1, for the date editor.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    gStr = DG.Item(4, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(4, DG.CurrentRow.Index).Value = "" Then DG.Item(4, DG.CurrentRow.Index).Value = gStr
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
