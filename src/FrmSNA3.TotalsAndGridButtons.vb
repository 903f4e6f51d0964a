' Keeps running totals for three item grids (DG1, DG2 and DG3) and drives each grid's buttons, the
' save sequence and the toolbar state. In every grid, column 11 is column 8 times column 10, and
' each value is rounded to Users_Digits. Sum_Qty keeps that relation for one edited row, and
' SumNumbers turns a whole grid into its total boxes. The insert, cut, paste, delete and quantity
' handlers call SumNumbers again after they change rows. S_Save sums all three grids, checks the
' card number, decides Send, calls SS_Save and then Majed. The class fields Ok, Send, dano, SFind
' and j carry state between these methods.
Partial Public Class FrmSNA3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ok reports the result to the caller and is True only when SS_Save ran without error. When
    ''' NumInv is not blank, Ok is whatever Is_Older leaves in it. IsRef True also calls Ref for
    ''' grids 1 to 3 after a successful save.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        ' Every early exit below calls Close_Net before leaving, so each path matches this
        ' Open_Net.
        Open_Net()

        ' The totals are refreshed before saving so that the boxes match the grids. SumNumbers
        ' does nothing while dano is False.
        SumNumbers(1)
        SumNumbers(2)
        SumNumbers(3)

        ' A blank NumInv skips Is_Older and counts as acceptable.
        If Trim(NumInv.Text) = "" Then
            Ok = True
        Else
            Is_Older()
        End If
        If Ok Then
            ' The question is asked only when Users_Check(12) is False, Send is not already set
            ' and NoInv is not that literal. In every other case Send is forced to True.
            If Not Users_Check(12) And Not Send And NoInv.Text <> "نموذج صنع" Then
                If Users_Check(37) Then
                    I = MsgBox("هل تريد ترحيل البطاقة ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
                Else
                    ' 7 is the value of MsgBoxResult.No, so users who fail Users_Check(37) take
                    ' the Send = False branch without being asked.
                    I = 7
                End If
                ' Cancel sets Ok to False so the caller knows that nothing was saved.
                If I = MsgBoxResult.Cancel Then
                    Ok = False
                    Close_Net()
                    Exit Sub
                ElseIf I = MsgBoxResult.Yes Then
                    Send = True
                Else
                    Send = False
                End If
            Else
                Send = True
            End If
            If Ok Then
                ' Err is cleared so the check below sees only an error raised by SS_Save. Under On
                ' Error Resume Next such an error would otherwise pass without notice.
                Err.Clear()
                SS_Save()
                If Err.Number <> 0 Then
                    Ok = False
                    MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    Close_Net()
                    Exit Sub
                End If
                ' The buttons are re-evaluated only after a save that succeeded.
                Majed()
                ' Index 15 is the same index that Majed uses with New_Edit.
                Is_Save(15) = True
                NumInv.Focus()
                If IsRef Then
                    Ref(1)
                    Ref(2)
                    Ref(3)
                End If
            End If
        Else
            ' This branch runs when Is_Older leaves Ok False. The user is warned,
            ' Read_NumB_Stock_F is called with NoInv, NumB and NumInv, and Ok stays False, so the
            ' user must save again.
            MsgBox("رقم البطاقة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
            Read_NumB_Stock_F(NoInv.Text, NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
        End If
        Close_Net()
    End Sub
    ''' <summary>
    ''' Sets the enabled and visible state of the form's buttons from Users_CheckL permissions,
    ''' after first possibly clearing New_Edit(15) for dates outside the allowed window.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        Dim D1 As Date
        Dim D2 As Date
        ' A limit of zero or less means no date limit. Users passing Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) are never
        ' limited.
        If Not Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) And New_Edit(15) And Val(Users_ACC_T_Num3) > 0 Then
            D1 = SDate.Value
            ' D2 is the last allowed day. For example, with SDate on the 1st and a limit of 3, D2
            ' is the 3rd, so from the 4th onward New_Edit(15) is cleared and CmdSave is disabled.
            D2 = DateAdd("D", Val(Users_ACC_T_Num3) - 1, D1)
            D1 = Now()
            If D1.Date > D2 Then New_Edit(15) = False
        End If

        CmdMaster.Enabled = True
        CmdSave.Enabled = New_Edit(15)
        Audit.Enabled = Users_CheckL(90)
        CmdNew.Enabled = Users_CheckL(83)
        CmdMake.Enabled = Users_CheckL(83)
        CmdPrint.Enabled = Users_CheckL(85)
        SP.Visible = Users_CheckL(86)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)

        ' When NumRec is 0, printing is disabled, and CmdMaster is also disabled unless NoInv is
        ' that literal.
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NoInv.Text <> "تصحيح" And NumRec = 0 Then CmdMaster.Enabled = False
    End Sub
    ''' <summary>
    ''' Recalculates one row of the grid chosen by Index after cell Col changes. Editing column 11
    ''' while column 8 is nonzero back-solves column 10 as column 11 divided by column 8. Any other
    ''' edit sets column 11 to column 8 times column 10. For example, column 8 = 4 and an edited
    ''' column 11 = 10 give column 10 = 2.5. Rows with an empty column 2 are skipped.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If .Item(2, Row).Value <> "" Then
                    ' The nonzero test avoids dividing by zero. When column 8 is 0, an edit of
                    ' column 11 falls to the Else branch, which sets column 11 to 0 times column
                    ' 10.
                    If Col = 11 And Val(.Item(8, Row).Value) <> 0 Then
                        .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                    Else
                        .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                    End If
                    SumNumbers(1)
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                If .Item(2, Row).Value <> "" Then
                    If Col = 11 And Val(.Item(8, Row).Value) <> 0 Then
                        .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                    Else
                        .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                    End If
                    SumNumbers(2)
                End If
            End With
        ElseIf Index = 3 Then
            With DG3
                If .Item(2, Row).Value <> "" Then
                    If Col = 11 And Val(.Item(8, Row).Value) <> 0 Then
                        .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                    Else
                        .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                    End If
                    SumNumbers(3)
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Sums column 11 into TotalN and column 8 into SumNumN, rounding each to Users_Digits once
    ''' after the loop, and numbers the row headers 1 to n. For grids 1 and 2 it also counts the
    ''' rows with a non-empty column 2 into SumLinesN. Grid 3 has no such count.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer)
        On Error Resume Next
        ' dano is a re-entry guard. It is cleared while summing, so any path reached from the
        ' writes below that calls SumNumbers again returns at once. Under On Error Resume Next the
        ' reset at the end is still reached after a failing step. The field starts False, so no
        ' sums happen until other code sets it True.
        If Not dano Then Exit Sub
        dano = False
        If Index = 1 Then
            Dim I, j As Integer
            Total1.Text = 0
            SumNum1.Text = 0
            SumLines1.Text = 0
            ' RowCount is tested as a Boolean, so an empty grid leaves the boxes at 0.
            If DG1.RowCount Then
                For I = 0 To DG1.RowCount - 1
                    ' Val gives 0 for blank or non-numeric cells, so empty rows add nothing to
                    ' either sum.
                    Total1.Text = Val(Total1.Text) + Val(DG1.Item(11, I).Value)
                    SumNum1.Text = Val(SumNum1.Text) + Val(DG1.Item(8, I).Value)
                    If DG1.Item(2, I).Value <> "" Then SumLines1.Text = Val(SumLines1.Text) + 1
                    j = I + 1
                    DG1.Rows(I).HeaderCell.Value = (j).ToString
                Next
                Total1.Text = Math.Round(Val(Total1.Text), Users_Digits)
                SumNum1.Text = Math.Round(Val(SumNum1.Text), Users_Digits)
            End If
        ElseIf Index = 2 Then
            Dim I, j As Integer
            Total2.Text = 0
            SumNum2.Text = 0
            SumLines2.Text = 0
            If DG2.RowCount Then
                For I = 0 To DG2.RowCount - 1
                    Total2.Text = Val(Total2.Text) + Val(DG2.Item(11, I).Value)
                    SumNum2.Text = Val(SumNum2.Text) + Val(DG2.Item(8, I).Value)
                    If DG2.Item(2, I).Value <> "" Then SumLines2.Text = Val(SumLines2.Text) + 1
                    j = I + 1
                    DG2.Rows(I).HeaderCell.Value = (j).ToString
                Next
                Total2.Text = Math.Round(Val(Total2.Text), Users_Digits)
                SumNum2.Text = Math.Round(Val(SumNum2.Text), Users_Digits)
            End If
        ElseIf Index = 3 Then
            Dim I, j As Integer
            Total3.Text = 0
            SumNum3.Text = 0
            If DG3.RowCount Then
                For I = 0 To DG3.RowCount - 1
                    Total3.Text = Val(Total3.Text) + Val(DG3.Item(11, I).Value)
                    SumNum3.Text = Val(SumNum3.Text) + Val(DG3.Item(8, I).Value)
                    j = I + 1
                    DG3.Rows(I).HeaderCell.Value = (j).ToString
                Next
                Total3.Text = Math.Round(Val(Total3.Text), Users_Digits)
                SumNum3.Text = Math.Round(Val(SumNum3.Text), Users_Digits)
            End If
        End If
        dano = True
    End Sub
    ''' <summary>
    ''' Inserts a blank row below the current row and moves to the same column in that row. An empty
    ''' grid gets its first row at index 0, column 0.
    ''' </summary>
    Private Sub CmdInsert1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert1.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
    End Sub
    ''' <summary>
    ''' Behaves like CmdInsert1_Click, but for DG2.
    ''' </summary>
    Private Sub CmdInsert2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert2.Click
        On Error Resume Next
        If DG2.RowCount = 0 Then
            DG2.Rows.Insert(0)
            DG2.CurrentCell = DG2.Rows(0).Cells(0)
        Else
            DG2.Rows.Insert(DG2.CurrentRow.Index + 1)
            DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(DG2.CurrentCell.ColumnIndex)
        End If
    End Sub
    ''' <summary>
    ''' Behaves like CmdInsert1_Click, but for DG3.
    ''' </summary>
    Private Sub CmdInsert3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert3.Click
        On Error Resume Next
        If DG3.RowCount = 0 Then
            DG3.Rows.Insert(0)
            DG3.CurrentCell = DG3.Rows(0).Cells(0)
        Else
            DG3.Rows.Insert(DG3.CurrentRow.Index + 1)
            DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(DG3.CurrentCell.ColumnIndex)
        End If
    End Sub
    ''' <summary>
    ''' Copying leaves the rows unchanged, so the totals are not recomputed.
    ''' </summary>
    Private Sub CmdCopy1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy1.Click
        Cmd_Copy_SN3(DG1, SDate)
    End Sub
    Private Sub CmdCopy2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy2.Click
        Cmd_Copy_SN3(DG2, SDate)
    End Sub
    Private Sub CmdCopy3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy3.Click
        Cmd_Copy_SN3(DG3, SDate)
    End Sub
    ''' <summary>
    ''' The totals are recomputed only when Cmd_Cut_SN3 returns True.
    ''' </summary>
    Private Sub CmdCut1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut1.Click
        If Cmd_Cut_SN3(DG1, SDate) Then SumNumbers(1)
    End Sub
    Private Sub CmdCut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut2.Click
        If Cmd_Cut_SN3(DG2, SDate) Then SumNumbers(2)
    End Sub
    Private Sub CmdCut3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut3.Click
        If Cmd_Cut_SN3(DG3, SDate) Then SumNumbers(3)
    End Sub
    ''' <summary>
    ''' The totals are recomputed only when Cmd_Past_SN3 returns True.
    ''' </summary>
    Private Sub CmdPast1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast1.Click
        If Cmd_Past_SN3(DG1, True) Then SumNumbers(1)
    End Sub
    Private Sub CmdPast2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast2.Click
        If Cmd_Past_SN3(DG2, True) Then SumNumbers(2)
    End Sub
    Private Sub CmdPast3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast3.Click
        If Cmd_Past_SN3(DG3, True) Then SumNumbers(3)
    End Sub
    ''' <summary>
    ''' After the user confirms with LMessage(6), only the current row is removed and the totals are
    ''' rebuilt.
    ''' </summary>
    Private Sub CmdDel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel1.Click
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1)
            DG1.Focus()
        End If
    End Sub
    Private Sub CmdDel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel2.Click
        If DG2.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
            SumNumbers(2)
            DG2.Focus()
        End If
    End Sub
    Private Sub CmdDel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel3.Click
        If DG3.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DG3.Rows.RemoveAt(DG3.CurrentRow.Index)
            SumNumbers(3)
            DG3.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Searches forward from the cell after the current one, row by row, skipping hidden columns,
    ''' and selects the first cell whose formatted text contains SFind. The search does not wrap
    ''' back to earlier rows. SFind keeps the last search term as the InputBox default.
    ''' </summary>
    Private Sub CmdFind1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind1.Click
        Dim I, j, i_min As Integer
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        j = DG1.CurrentCell.ColumnIndex + 1
        For I = DG1.CurrentRow.Index To DG1.RowCount - 1
            For i_min = j To DG1.ColumnCount - 1
                If Not DG1.Columns(i_min).Visible Then Continue For
                ' InStr returns a 1-based position or 0, so storing it in the Boolean Ok turns any
                ' match into True.
                Ok = InStr(DG1.Rows(I).Cells(i_min).FormattedValue, SFind)
                If Ok Then
                    DG1.CurrentCell = DG1.Rows(I).Cells(i_min)
                    DG1.Rows(I).Cells(i_min).Selected = True
                    DG1.Focus() : Exit Sub
                End If
            Next
            ' Rows after the first are scanned from column 0. DoEvents keeps the form responsive
            ' during long scans.
            j = 0
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' Uses the same forward search as CmdFind1_Click, but over DG2.
    ''' </summary>
    Private Sub CmdFind2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind2.Click
        Dim I, j, i_min As Integer
        If DG2.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        j = DG2.CurrentCell.ColumnIndex + 1
        For I = DG2.CurrentRow.Index To DG2.RowCount - 1
            For i_min = j To DG2.ColumnCount - 1
                If Not DG2.Columns(i_min).Visible Then Continue For
                Ok = InStr(DG2.Rows(I).Cells(i_min).FormattedValue, SFind)
                If Ok Then
                    DG2.CurrentCell = DG2.Rows(I).Cells(i_min)
                    DG2.Rows(I).Cells(i_min).Selected = True
                    DG2.Focus() : Exit Sub
                End If
            Next
            j = 0
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' Uses the same forward search as CmdFind1_Click, but over DG3.
    ''' </summary>
    Private Sub CmdFind3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind3.Click
        Dim I, j, i_min As Integer
        If DG3.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        j = DG3.CurrentCell.ColumnIndex + 1
        For I = DG3.CurrentRow.Index To DG3.RowCount - 1
            For i_min = j To DG3.ColumnCount - 1
                If Not DG3.Columns(i_min).Visible Then Continue For
                Ok = InStr(DG3.Rows(I).Cells(i_min).FormattedValue, SFind)
                If Ok Then
                    DG3.CurrentCell = DG3.Rows(I).Cells(i_min)
                    DG3.Rows(I).Cells(i_min).Selected = True
                    DG3.Focus() : Exit Sub
                End If
            Next
            j = 0
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' Multiplies column 8 of every row in DG1 and DG2 by the entered factor; DG3 is left as it is.
    ''' Column 11 is then recomputed from column 10, or column 10 from column 11 when column 10 is
    ''' 0. For example, a factor of 3 on a row with column 8 = 2 and column 10 = 5 gives 6 and 30.
    ''' Rows whose column 8 is 0 are skipped.
    ''' </summary>
    Private Sub CmdQty1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty1.Click
        On Error Resume Next
        Dim I, n As Integer
        If DG1.RowCount = 0 Then Exit Sub
        ' No local j is declared here, so the factor is stored in the class field j.
        ' CInt(Val(...)) turns blank or non-numeric input into 0, which cancels, and rounds
        ' fractions half to even, so 2.5 becomes 2.
        j = CInt(Val(InputBox(LMessage(23), STitle, "1")))
        If j = 0 Then Exit Sub
        With DG1
            For I = 0 To .RowCount - 1
                If Val(.Item(8, I).Value) <> 0 Then
                    .Item(8, I).Value = Val(.Item(8, I).Value) * j
                    If Val(.Item(10, I).Value) <> 0 Then
                        .Item(11, I).Value = Math.Round(Val(.Item(8, I).Value) * Val(.Item(10, I).Value), Users_Digits)
                    Else
                        If Val(.Item(8, I).Value) <> 0 Then .Item(10, I).Value = Math.Round(Val(.Item(11, I).Value) / Val(.Item(8, I).Value), Users_Digits)
                    End If
                End If
            Next
        End With
        ' Applies the same scaling to DG2 with the same factor.
        With DG2
            For n = 0 To .RowCount - 1
                If Val(.Item(8, n).Value) <> 0 Then
                    .Item(8, n).Value = Val(.Item(8, n).Value) * j
                    If Val(.Item(10, n).Value) <> 0 Then
                        .Item(11, n).Value = Math.Round(Val(.Item(8, n).Value) * Val(.Item(10, n).Value), Users_Digits)
                    Else
                        If Val(.Item(8, n).Value) <> 0 Then .Item(10, n).Value = Math.Round(Val(.Item(11, n).Value) / Val(.Item(8, n).Value), Users_Digits)
                    End If
                End If
            Next
        End With
        ' Only grids 1 and 2 changed, so only their totals are rebuilt.
        SumNumbers(1)
        SumNumbers(2)
    End Sub
End Class
