' Keeps the invoice header totals in step with two grids and handles the toolbar buttons that
' edit, import, export, print and save the line items in DG1. SumNumbers with Index 1 totals DG1
' into Total, SumNum, SumLines, MVAT, SolNet and Discount and then calls Ins_To_Flex2; any other
' Index totals DG2 into Maden, Daen and Betwen. Most editing handlers call SumNumbers(1, False)
' and then SumNumbers(2, False), so the DG1 pass runs before the DG2 pass. The dano flag must be
' True on entry or SumNumbers does nothing. Copy, Cut and Paste share a row through the CardG_*
' fields.
Partial Public Class FrmSNE6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sam is passed on to Ins_To_Flex2 in the DG1 pass; in the DG2 pass it limits the sum to rows
    ''' whose column 2 is filled. Balance is recalculated at the end of both passes.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        ' dano stays False while a pass runs, so a second call made meanwhile returns at once
        ' without touching any field. Because of On Error Resume Next, a failing line does not
        ' skip the reset to True further down.
        If dano = False Then Exit Sub
        dano = False
        Dim K As Integer
        Dim Num As Double
        Dim Ki As Integer
        If Index = 1 Then
            Total.Text = 0
            SumNum.Text = 0
            SolNet.Text = 0
            MVAT = 0
            SumLines.Text = 0
            If DG1.RowCount > 0 Then
                For K = 0 To DG1.RowCount - 1
                    ' With Users_EmpChk(95) False, column 3 is a percentage added on top of the
                    ' amount in column 4; when True, the amount already includes it. For 115 at
                    ' 15, the first form gives 17.25 and the second gives 115 - 100 = 15. Each row
                    ' is rounded to Users_Digits before it is added.
                    If Users_EmpChk(95) = False Then
                        MVAT = MVAT + Math.Round(Val(DG1.Item(4, K).Value) * Val(DG1.Item(3, K).Value) / 100, Users_Digits)
                    Else
                        MVAT = MVAT + Math.Round(Val(DG1.Item(4, K).Value) - (Val(DG1.Item(4, K).Value) / (1 + (Val(DG1.Item(3, K).Value) / 100))), Users_Digits)
                    End If
                    Total.Text = Val(Total.Text) + Val(DG1.Item(4, K).Value)
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(1, K).Value)
                    ' Every row counts toward Total and SumNum, but only rows with text in column
                    ' 0 count toward SumLines. Row headers are renumbered from 1 in grid order.
                    If DG1.Item(0, K).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                    DG1.Rows(K).HeaderCell.Value = (K + 1).ToString
                Next
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                ' A non-zero SolH scales MVAT by the share of Total that is left. For Total 200,
                ' SolH 20 and MVAT 30, this gives 180 * 30 / 200 = 27.
                If Val(SolH.Text) <> 0 And Val(Total.Text) <> 0 Then
                    MVAT = Math.Round((Val(Total.Text) - Val(SolH.Text)) * MVAT / Val(Total.Text), Users_Digits)
                Else
                    MVAT = Math.Round(MVAT, Users_Digits)
                End If
                ' Users_Check(17) False zeroes MVAT, so in that case SolNet comes out as Total -
                ' SolH under either setting of Users_EmpChk(95).
                If Users_Check(17) = False Then MVAT = 0
                ' When MVAT is already inside Total it is not added again. In the other mode,
                ' continuing the example, SolNet is 200 + 27 - 20 = 207.
                If Users_EmpChk(95) = True Then
                    SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits)
                Else
                    SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text), Users_Digits)
                End If
                ' The two cash invoice types force Audit on and Discount to 0. For other types, a
                ' checked Audit copies SolNet into Discount.
                If NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Cash Sales" Then
                    Audit.Checked = True
                    Discount.Text = 0
                ElseIf Audit.Checked = True Then
                    Discount.Text = SolNet.Text
                End If
                Ins_To_Flex2(Sam)
            End If
        Else
            Num = 0
            ' SolM of 0 is replaced by 1 because the totals are divided by SolM after the loop.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
            If DG2.RowCount > 0 Then
                For Ki = 0 To DG2.RowCount - 1
                    If (Sam And DG2.Item(2, Ki).Value <> "") Or Sam = False Then
                        ' A row with no column 6 value, an empty column 2, or a column 6 value
                        ' equal to SMoney uses the form's SolM rate and has RMoney written into
                        ' column 8. Any other row uses its own rate from column 7, and a rate of 0
                        ' is treated as 1.
                        If DG2.Item(6, Ki).Value = "" Or DG2.Item(2, Ki).Value = "" Or DG2.Item(6, Ki).Value = SMoney.Text Then
                            Num = SolM.Text
                            DG2.Item(8, Ki).Value = RMoney.Text
                        Else
                            Num = Val(DG2.Item(7, Ki).Value)
                            If Num = 0 Then Num = 1
                        End If
                        ' Users_Check(33) sets the direction of conversion. For a row value of 100
                        ' at rate 2 and SolM 4, True gives 100 * 2 / 4 = 50 and False gives 100 /
                        ' 2 * 4 = 200. Rows that use SolM itself come out unchanged either way.
                        If Users_Check(33) Then
                            Maden.Text = Val(Maden.Text) + (Val(DG2.Item(0, Ki).Value) * Num)
                            Daen.Text = Val(Daen.Text) + (Val(DG2.Item(1, Ki).Value) * Num)
                        Else
                            Maden.Text = Val(Maden.Text) + (Val(DG2.Item(0, Ki).Value) / Num)
                            Daen.Text = Val(Daen.Text) + (Val(DG2.Item(1, Ki).Value) / Num)
                        End If
                    End If
                Next
                If Users_Check(33) Then
                    Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                Else
                    Maden.Text = Math.Round(Val(Maden.Text) * Val(SolM.Text), Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) * Val(SolM.Text), Users_Digits)
                End If
                ' Betwen holds only the size of the gap, so it does not show whether Maden or Daen
                ' is larger.
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        dano = True
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolD.Text), Users_Digits)
    End Sub
    ''' <summary>
    ''' On an empty grid the new row goes at position 0. Otherwise the blank row goes directly below
    ''' the current row, and the cursor moves to it in the same column.
    ''' </summary>
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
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
    ''' Holds the current row's five columns for CmdPast. Columns 1, 2 and 4 go through Val, so text
    ''' that is not a number is stored as 0.
    ''' </summary>
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        CardG_Name = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(1, DG1.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG1.Item(2, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_Total = Val(DG1.Item(4, DG1.CurrentRow.Index).Value)
    End Sub
    ''' <summary>
    ''' Works like CmdCopy, then blanks the five cells but keeps the row, and recalculates both
    ''' passes.
    ''' </summary>
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        CardG_Name = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(1, DG1.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG1.Item(2, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_Total = Val(DG1.Item(4, DG1.CurrentRow.Index).Value)
        DG1.Item(0, DG1.CurrentRow.Index).Value = ""
        DG1.Item(1, DG1.CurrentRow.Index).Value = ""
        DG1.Item(2, DG1.CurrentRow.Index).Value = ""
        DG1.Item(3, DG1.CurrentRow.Index).Value = ""
        DG1.Item(4, DG1.CurrentRow.Index).Value = ""
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        On Error Resume Next
        Dim j As Integer
        ' Cancelling, or entering text that is not a number, gives 0, so no rows are pasted,
        ' though the totals are still recalculated. Each copy is inserted below the previous one,
        ' so the copies stack downward.
        i = Val(InputBox(LMessage(20), STitle, 1))
        For j = 1 To i
            If DG1.RowCount = 0 Then
                DG1.Rows.Insert(0)
                DG1.CurrentCell = DG1.Rows(0).Cells(0)
            Else
                DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
            End If
            DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Name
            DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Qty
            DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_UPrice
            DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Note
            DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Total
        Next
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        ' The row is removed only after a Yes answer, and the grid gets the focus back afterwards.
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SumNumbers(2, False)
            DG1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' The search starts one column to the right of the current cell, then scans each following row
    ''' from column 0. Hidden columns are skipped, it stops at the first cell whose formatted text
    ''' contains SFind, and it does not wrap back to rows above. SFind keeps the last term as the
    ''' default for the next search.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim L As Integer, Ir As Integer
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        L = DG1.CurrentCell.ColumnIndex + 1
        For Ir = DG1.CurrentRow.Index To DG1.RowCount - 1
            For L = L To DG1.ColumnCount - 1
                If DG1.Columns(L).Visible = False Then Continue For
                Ok = InStr(DG1.Rows(Ir).Cells(L).FormattedValue, SFind)
                If Ok = True Then
                    DG1.CurrentCell = DG1.Rows(Ir).Cells(L)
                    DG1.Rows(Ir).Cells(L).Selected = True
                    DG1.Focus()
                    Exit Sub
                End If
            Next
            ' L is reset here so that every later row is scanned from its first column.
            L = 0
            Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' After confirmation, each unit price is converted from the old rate MSolM to the current
    ''' SolM, and its line total becomes quantity times price. For MSolM 2, SolM 4 and price 10,
    ''' Users_Check(33) False gives 20 and True gives 5. Storing SolM into MSolM afterwards means a
    ''' second click at the same rate changes nothing.
    ''' </summary>
    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        Dim i As Integer
        If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbYes Then
            With DG1
                For i = 0 To .RowCount - 1
                    If Users_Check(33) Then
                        .Item(2, i).Value = Math.Round(Val(.Item(2, i).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(2, i).Value = Math.Round(Val(.Item(2, i).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    .Item(4, i).Value = Math.Round(Val(.Item(1, i).Value) * Val(.Item(2, i).Value), Users_Digits)
                Next
            End With
            MSolM = Val(SolM.Text)
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        Dim i As Integer
        If DG1.RowCount > 0 Then
            j = Val(InputBox(LMessage(23), STitle, 1))
            ' A factor of 0, or a cancelled prompt, leaves the grid untouched. Rows whose quantity
            ' is 0 are skipped.
            If j = 0 Then Exit Sub
            With DG1
                For i = 0 To .RowCount - 1
                    If Val(.Item(1, i).Value) <> 0 Then
                        .Item(1, i).Value = Val(.Item(1, i).Value) * j
                        .Item(4, i).Value = Math.Round(Val(.Item(1, i).Value) * Val(.Item(2, i).Value), Users_Digits)
                    End If
                Next
            End With
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        Dim i As Integer
        If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbYes Then
            With DG1
                For i = 0 To .RowCount - 1
                    ' SolH is used here as a percentage cut to each unit price: a price of 50 with
                    ' SolH 10 becomes 45. SolH is then zeroed so that SumNumbers does not subtract
                    ' it again from Total.
                    .Item(2, i).Value = Math.Round(Val(.Item(2, i).Value) - (Val(.Item(2, i).Value) * Val(SolH.Text) / 100), Users_Digits)
                    .Item(4, i).Value = Math.Round(Val(.Item(1, i).Value) * Val(.Item(2, i).Value), Users_Digits)
                Next
                SolH.Text = 0
                SumNumbers(1, False)
                SumNumbers(2, False)
            End With
        End If
    End Sub
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim J1 As Integer
        Dim Frm As New FrmExcelE
        If Frm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' i marks where rows are inserted. Imported rows go below the current row in their
            ' original order, and on an empty grid the first one goes at position 0.
            If DG1.RowCount = 0 Then i = 0 Else i = DG1.CurrentRow.Index
            For K As Integer = 0 To Frm.DG.RowCount - 1
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i = i + 1 : DG1.Rows.Insert(i)
                End If
                j = 0
                ' Columns of the imported grid fill the visible DG1 columns in order, so import
                ' column j lands in the j-th visible column and hidden columns are left empty.
                For J1 = 0 To DG1.ColumnCount - 1
                    If DG1.Columns(J1).Visible Then
                        DG1.Item(J1, i).Value = Frm.DG.Item(j, K).Value.ToString
                        j = j + 1
                    End If
                Next J1
                Application.DoEvents()
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ' The DG1 grid itself is handed to ExpExcelE before it opens modally.
        ExpExcelE.DG = DG1
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        Dim j As Integer
        T_NumRec = 111
        FrmFixedE.ShowDialog(Me)
        ' If PassGo is False after FrmFixedE closes, nothing changes. Otherwise the fields and
        ' grid sizes are reloaded, and the first five headers are taken from Caption2_List.
        If PassGo = False Then Exit Sub
        Get_Fields()
        DG_Size(1)
        For j = 0 To 4
            DG1.Columns(j).HeaderText = Caption2_List.Items(j)
        Next
    End Sub
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        ' After sorting by column 0, rows at the top whose column 0 is empty or Nothing are
        ' removed, stopping at the first filled one. Then 50 blank rows are appended, and only the
        ' DG1 pass is rerun.
        DG1.Sort(DG1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        Dim i As Integer
        For i = 0 To DG1.RowCount - 1
            If DG1.Item(0, 0).Value = "" Or DG1.Item(0, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next
        DG1.RowCount = DG1.RowCount + 50
        SumNumbers(1, False)
    End Sub
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim Tot As String, Syd1 As String = "", Syd2 As String = ""
        Tot = SolNet.Text
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SMoney.Text.Replace("'", "''") & "'", "ACC_Y", DS)
        ' The amount is spelled out from SolNet using the first ACC_Y row for SMoney. The whole
        ' part is followed by Money, and the fraction times SolO is followed by PMoney. For "12.5"
        ' with SolO 100, the words are for 12 and for 50.
        If Tot.Contains(".") = True Then
            Syd1 = Tot.Substring(0, Tot.IndexOf("."))
            Syd2 = Val(Tot.Substring(Tot.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString)
            Syd1 = NumberToEnWord(Val(Syd1), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
            Syd2 = NumberToEnWord(Val(Syd2), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
            Syd1 = Syd1 & ", " & Syd2
        Else
            Syd1 = SolNet.Text
            Syd1 = NumberToEnWord(Val(Syd1), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
        End If
        ' Data_Delete runs on Save before a single row is inserted, with today's date in FDate and
        ' TDate formatted by S_Date and the words in Text01. That row is then read back with the
        ' ACC_A, ACC_B and Stock_L_M rows for report 160.
        Data_Delete("Save", "")
        DS.Clear()
        Data_Insert("Save", "[CodeA], [FDate], [TDate], [SMoney], [AMoney], [SName], [Stock], SGroup " & _
                 ", [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10]", _
                "'', '" & Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & _
                            "', '', '', '', '', '', '" & Syd1.Replace("'", "''") & "', '', '', '', '', '', '', '', '', ''")
        Read_To_DataSet("SELECT * FROM ACC_A Where [Number] = " & NumCode, "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Number] = " & CStr(NCustomer), "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_L_M Where [Number] = " & CStr(NumRec), "Stock_L_M", DS)
        Read_To_DataSet("SELECT * FROM [Save]", "Save", DS)
        ClassReportE.Print_Crystal(DS, 160, True)
        DS.Clear()
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' The style adds OKCancel 1 and AbortRetryIgnore 2, giving 3, which is YesNoCancel. A
            ' return of 2 (Cancel) exits, and 6 (Yes) saves first with S_Save(False).
            T_NumRec = MsgBox(LMessage(18), vbOKCancel + MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore, STitle)
            If T_NumRec = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save(False)
        End If
        ' The card is cleared for a new record only if Ok is still True after the optional save.
        ' NumRec 0 and New_Edit(13) mark the new record before Fill_Card runs.
        If Ok = True Then
            New_Edit(13) = True
            NumRec = 0
            Fill_Card(Not Users_Check(24))
            NumInv.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' CmdSave passes True to S_Save, whereas CmdNew passes False when it saves before
        ' clearing.
        S_Save(True)
    End Sub
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Frm As New FrmQNE1
        ' NumQ is placed in T_NumRec before FrmQNE1 opens. Users_Check(10) chooses a modeless
        ' window over a modal one.
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)
    End Sub

End Class
