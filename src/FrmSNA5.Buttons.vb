' Implements the toolbar actions of an invoice-style grid form. Each handler edits the rows of DG
' directly and then calls SumNumbers so the totals follow the grid. Several handlers share one
' per-row rule: column 13 is rebuilt from columns 8, 12 and 10, and column 14 from columns 13 and
' 11, so any change to that rule has to be made in every copy. Values pass to and from other forms
' through shared fields such as T_NumRec, PassGo, MSolM and Ok, which are set before a dialog
' opens and read after it closes.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Partial Public Class FrmSNA5
    Inherits System.Windows.Forms.Form

    '**************************************************************
    Private Sub CmdPast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        ' Cmd_Past's Boolean result decides whether totals are recomputed, so a paste that reports
        ' no change leaves them as they were.
        If Cmd_Past(DG, True) Then SumNumbers()
    End Sub
    '**************************************************************
    Private Sub CmdDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        ' Guards RemoveAt and CurrentRow against an empty grid. The confirmation uses message 6,
        ' and only Yes deletes.
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            ' Only the current row is removed, even when several rows are selected, and SumNumbers
            ' then recalculates the totals without it.
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SumNumbers()
            DG.Focus()
        End If
    End Sub
    '**************************************************************
    Private Sub CmdFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFind.Click

        Dim j, sRow As Integer

        If DG.RowCount = 0 Then Exit Sub

        ' SFind keeps the last search text, so it is offered as the default next time. An empty
        ' answer or Cancel returns an empty string and ends the search.
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        ' The scan starts one column to the right of the current cell, so repeating the search
        ' moves past the previous hit. It finishes the current row, then goes through each later
        ' row from column 0, and does not wrap back to the top.
        j = DG.CurrentCell.ColumnIndex + 1
        For sRow = DG.CurrentRow.Index To DG.RowCount - 1
            For j = j To DG.ColumnCount - 1
                ' Hidden columns are skipped. The match is a substring test on the formatted text,
                ' so a value is found as it is displayed rather than as stored.
                If Not DG.Columns(j).Visible Then Continue For
                Ok = InStr(DG.Rows(sRow).Cells(j).FormattedValue, SFind) <> 0
                If Ok Then
                    DG.CurrentCell = DG.Rows(sRow).Cells(j)
                    DG.Rows(sRow).Cells(j).Selected = True
                    DG.Focus()
                    Exit Sub
                End If
            Next
            ' Resetting j here makes every row after the first start at column 0.
            j = 0
            Application.DoEvents()
        Next
    End Sub
    '**************************************************************
    Private Sub CmdCMoney_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        ' On Error Resume Next lets a failing cell or conversion go on to the next statement
        ' instead of stopping the loop.
        On Error Resume Next
        Dim i As Integer

        If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG
                For i = 0 To .RowCount - 1
                    ' Users_Check(33) picks the direction of the rate conversion. With MSolM = 1
                    ' and SolM = 4, a column-12 value of 10 becomes 2.5 when it is set and 40 when
                    ' it is not.
                    If Users_Check(33) Then
                        .Item(12, i).Value = Val(.Item(12, i).Value) * (MSolM / Val(SolM.Text))
                    Else
                        .Item(12, i).Value = Val(.Item(12, i).Value) * (Val(SolM.Text) / MSolM)
                    End If
                    ' Column 13 becomes column 8 times column 12, less column 10 percent, and
                    ' column 14 is column 11 percent of that. For example, 3 × 10 = 30, less 20%
                    ' gives 24, and 5% of 24 gives 1.2.
                    .Item(13, i).Value = Val(.Item(8, i).Value) * Val(.Item(12, i).Value)
                    .Item(13, i).Value = Val(.Item(13, i).Value) - Val(.Item(13, i).Value) * Val(.Item(10, i).Value) / 100
                    .Item(14, i).Value = Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100
                Next
            End With
            ' MSolM is updated only after every row is converted, so the next conversion is
            ' measured from the rate just applied.
            MSolM = Val(SolM.Text)
            SumNumbers()
        End If
    End Sub
    '**************************************************************
    Private Sub CmdQty_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        Dim i As Integer

        If DG.RowCount <= 0 Then Exit Sub
        ' j here is the form-level field, not a local. A zero, blank or non-numeric answer gives
        ' Val = 0 and cancels.
        j = Val(InputBox(LMessage(23), STitle, "1"))
        If j = 0 Then Exit Sub
        With DG
            For i = 0 To .RowCount - 1
                ' Rows with no column-8 quantity are left untouched. Other rows are multiplied, so
                ' 2 with a factor of 3 becomes 6.
                If Val(.Item(8, i).Value) = 0 Then Continue For
                .Item(8, i).Value = Val(.Item(8, i).Value) * j
                ' When column 12 holds a value, the amounts are rebuilt from it. When it is zero,
                ' the existing column-13 amount is kept and column 12 is derived back from it, so
                ' 60 over a new quantity of 6 gives 10.
                If Val(.Item(12, i).Value) <> 0 Then
                    .Item(13, i).Value = Val(.Item(8, i).Value) * Val(.Item(12, i).Value)
                    .Item(13, i).Value = Val(.Item(13, i).Value) - Val(.Item(13, i).Value) * Val(.Item(10, i).Value) / 100
                    .Item(14, i).Value = Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100
                Else
                    If Val(.Item(8, i).Value) = 0 Then Continue For
                    .Item(12, i).Value = Val(.Item(13, i).Value) / Val(.Item(8, i).Value)
                End If
                ' Add_Free_Item runs once per processed row, and only when Users_Check(19) is set
                ' and NoInv shows the fixed literal.
                If Users_Check(19) And NoInv.Text = "عرض سعر" Then Add_Free_Item(NumRec, DG, SCode.Text)
            Next
        End With
        SumNumbers()
    End Sub
    '**************************************************************
    Private Sub CmdCDiscount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        Dim i As Integer

        If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG
                For i = 0 To .RowCount - 1
                    ' Discount is a percentage cut from column 12 of every row, so 50 with
                    ' Discount 10 becomes 45. The row amounts are then rebuilt by the same rule as
                    ' in CmdCMoney_Click.
                    .Item(12, i).Value = Val(.Item(12, i).Value) - Val(.Item(12, i).Value) * Val(Discount.Text) / 100
                    .Item(13, i).Value = Val(.Item(8, i).Value) * Val(.Item(12, i).Value)
                    .Item(13, i).Value = Val(.Item(13, i).Value) - Val(.Item(13, i).Value) * Val(.Item(10, i).Value) / 100
                    .Item(14, i).Value = Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100
                Next
            End With
            ' Clearing Discount means pressing the button again does not cut the prices a second
            ' time.
            Discount.Text = 0
            SolH.Text = 0
            SumNumbers()
        End If
    End Sub
    '**************************************************************
    Private Sub CmdXls_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim i, j As Integer

        ' Rows from FrmExcelA's grid are inserted only when that dialog closes with Yes.
        With New FrmExcelA
            If .ShowDialog(Me) <> Windows.Forms.DialogResult.Yes Then Exit Sub
            Cursor = Cursors.WaitCursor
            ' Me.i is the target row in DG, while the locals i and j walk the source grid. Rows go
            ' in after the current row, so with row 4 current, three imported rows land at 5, 6
            ' and 7; an empty grid gets its first row at 0 and the rest after it.
            If DG.RowCount = 0 Then Me.i = 0 Else Me.i = DG.CurrentRow.Index
            For i = 0 To .DG.RowCount - 1
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                Else
                    Me.i += 1
                    DG.Rows.Insert(Me.i)
                End If
                ' Me.j counts source columns separately so that they fill DG's visible columns in
                ' order: source column 0 goes to the first visible column, 1 to the next, and
                ' hidden columns receive nothing.
                Me.j = 0
                For j = 0 To DG.ColumnCount - 1
                    If Not DG.Columns(j).Visible Then Continue For
                    DG.Item(j, Me.i).Value = .DG.Item(Me.j, i).Value.ToString
                    Me.j += 1
                Next
                Application.DoEvents()
            Next
        End With
        SumNumbers()
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdXls1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ' ExpExcelA is given a reference to this form's grid before it is shown.
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub
    '**************************************************************
    Private Sub CmdFields_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        Dim i As Integer

        ' T_NumRec is set to 23 before FrmFixedA opens, and PassGo is read after it closes. The
        ' headers are rebuilt only when PassGo is set.
        T_NumRec = 23
        FrmFixedA.ShowDialog(Me)
        If Not PassGo Then Exit Sub

        Get_Fields()
        DG_Size()
        ' Only the first 18 columns get captions, taken by index from Caption2_List, which must
        ' therefore hold at least 18 items.
        For i = 0 To 17
            DG.Columns(i).HeaderText = Caption2_List.Items(i)
        Next
    End Sub
    '********************************************************************************************
    Private Sub CmdRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        Dim i As Integer
        With DG
            ' After sorting by column 3, the loop strips rows from the top while their column-3
            ' cell is empty or Nothing and stops at the first filled one, so it relies on the sort
            ' having gathered the empty rows there.
            .Sort(.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
            For i = 0 To .RowCount - 1
                If .Item(3, 0).Value = "" Or .Item(3, 0).Value Is Nothing Then
                    .Rows.RemoveAt(0)
                Else
                    Exit For
                End If
            Next
            ' 50 blank rows are appended after the compacting so there is room to keep entering
            ' lines.
            .RowCount += 50
        End With
        SumNumbers()
    End Sub
    '**************************************************************
    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim S As String = ""
        Dim S1 As String = ""

        ' The ACC_Y row for the currency in SMoney supplies the main and fractional currency names
        ' (Money, PMoney) and the SolO multiplier used below.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SMoney.Text.Replace("'", "''") & "'", "ACC_Y", DS)
        ' The net total is spelled out in Arabic words, split at the decimal point. With SolNet
        ' 12.5 and SolO 100, the whole part gives 12 with the Money name; the fraction, Val(".5")
        ' × 100 = 50, gives 50 with the PMoney name; the two are joined by a comma.
        If SolNet.Text.Contains(".") Then
            S = SolNet.Text.Substring(0, SolNet.Text.IndexOf("."))
            S1 = Val(SolNet.Text.Substring(SolNet.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
            S = NumberToArWord(Val(S), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            S1 = NumberToArWord(Val(S1), True) & " " & DS.Tables("ACC_Y").Rows(0)("PMoney").ToString
            S = S & ", " & S1
        Else
            S = Val(SolNet.Text)
            S = NumberToArWord(Val(S), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
        End If
        ' Data_Delete runs on Save before one row is inserted carrying today's date in FDate and
        ' TDate and the wording in Text01, for the report to read.
        Data_Delete("Save", "")
        ' DS is cleared so the tables loaded next replace the one used for the wording.
        DS.Clear()
        Data_Insert("Save", "[CodeA], [FDate], [TDate], [SMoney], [AMoney], [SName], [Stock], SGroup , [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10]", "'', '" & Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & "', '', '', '', '', '', '" & S & "', '', '', '', '', '', '', '', '', ''")
        Read_To_DataSet("SELECT * FROM ACC_A Where [Number] = " & NumCode, "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Number] = " & NCustomer, "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_A", "Stock_A", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM [Save]", "Save", DS)
        ' Report 65 is printed from DS, which holds this card's ACC_A, ACC_B and Stock_F_G rows,
        ' all of Stock_A and the Save row. DS is cleared again afterwards.
        ClassReportA.Print_Crystal(DS, 65, True)
        DS.Clear()
    End Sub
    '**************************************************************
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click

        ' Ok starts True so the card is reset unless something run in between leaves it False.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' AbortRetryIgnore (2) plus OkCancel (1) gives style 3, a Yes/No/Cancel box. T_NumRec
            ' just holds the answer: 2 is Cancel, which leaves the card as it is, and Yes saves it
            ' first with S_Save(False).
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = 2 Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then S_Save(False)
        End If
        If Ok Then
            ' A new card is started by setting New_Edit(17), clearing NumRec to 0 and calling
            ' Fill_Card with Users_Check(24) inverted.
            New_Edit(17) = True
            NumRec = 0
            Fill_Card(Not Users_Check(24))
            NumInv.Focus()
        End If
        ' The cursor is restored on every path past the Cancel check, whether or not the wait
        ' cursor was shown.
        Cursor = Cursors.Default
    End Sub
    '**************************************************************
    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' The toolbar save passes True, while CmdNew_Click passes False when saving before a new
        ' card.
        S_Save(True)
    End Sub
End Class
