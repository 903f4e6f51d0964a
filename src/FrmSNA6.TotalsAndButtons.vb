' Keeps the invoice form's totals in step with its two grids and handles the toolbar buttons that
' edit, search, reprice, import, export and print the item grid DG1. SumNumbers does the summing.
' Mode 1 totals DG1 into the quantity, total, line count, VAT and net fields and then calls
' Ins_To_Flex2. Any other mode totals DG2's two amount columns, each converted by a rate, into
' Maden, Daen and their difference. Most buttons that change DG1 call SumNumbers(1) and then
' SumNumbers(2), so the second grid is summed after the first. Copy and cut store the current row
' in the shared CardG_ fields, and paste reads them back.
Partial Public Class FrmSNA6
    Inherits System.Windows.Forms.Form

    Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        ' Returns at once while dano is False. A pass clears it here and sets it back only at the
        ' end, so a call that arrives mid-pass does nothing. Under On Error Resume Next a failing
        ' line is skipped and the pass still reaches dano = True.
        If dano = False Then Exit Sub
        dano = False
        If Index = 1 Then
            Total.Text = 0
            SumNum.Text = 0
            SolNet.Text = 0
            MVAT = 0
            SumLines.Text = 0


            If DG1.RowCount > 0 Then
                Dim i As Integer
                For i = 0 To DG1.RowCount - 1
                    If Users_EmpChk(95) = False Then
                        ' Column 4 is the row amount and column 3 is read as a percentage. Here
                        ' VAT is added on top: an amount of 200 at 15 gives 30.
                        MVAT = MVAT + Math.Round(Val(DG1.Item(4, i).Value) * Val(DG1.Item(3, i).Value) / 100, Users_Digits)
                    Else
                        ' Here the amount already includes VAT, and the VAT part is taken back
                        ' out: 230 - 230 / 1.15 = 30.
                        MVAT = MVAT + Math.Round(Val(DG1.Item(4, i).Value) - Val(DG1.Item(4, i).Value) / (1 + Val(DG1.Item(3, i).Value) / 100), Users_Digits)
                    End If
                    Total.Text = Val(Total.Text) + Val(DG1.Item(4, i).Value)
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(1, i).Value)
                    ' Every row adds to the totals, but only rows with text in column 0 count as
                    ' lines.
                    If DG1.Item(0, i).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                    ' Renumbers the row headers 1, 2, 3… on every pass, so they stay right after
                    ' inserts and deletes.
                    DG1.Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                If Val(SolH.Text) <> 0 And Val(Total.Text) <> 0 Then
                    ' When SolH is set, VAT is scaled to the share of the total left after SolH.
                    ' With a total of 1000, SolH of 100 and summed VAT of 150, the result is 900 ×
                    ' 150 / 1000 = 135.
                    MVAT = Math.Round((Val(Total.Text) - Val(SolH.Text)) * MVAT / Val(Total.Text), Users_Digits)
                Else
                    MVAT = Math.Round(MVAT, Users_Digits)
                End If
                If Users_Check(17) = False Then MVAT = 0
                If Users_EmpChk(95) = True Then
                    ' In the VAT-inclusive mode the amounts already hold the VAT, so net is Total
                    ' - SolH. Otherwise the VAT is added, for example 1000 + 135 - 100 = 1035.
                    SolNet.Text = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits)
                Else
                    SolNet.Text = Math.Round(Val(Total.Text) + MVAT - Val(SolH.Text), Users_Digits)
                End If

                ' For the two listed NoInv values, Audit is forced on and Discount is zeroed. For
                ' other types, Discount mirrors the net only while Audit is checked.
                If NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then
                    Audit.Checked = True
                    Discount.Text = 0
                Else
                    If Audit.Checked = True Then Discount.Text = SolNet.Text
                End If

                ' Runs only when DG1 has rows, so an empty grid leaves the fields zeroed and skips
                ' this step.
                Ins_To_Flex2(Sam)
            End If
        Else

            Dim MSolC As Double = 0
            ' A zero or blank SolM becomes 1, which keeps the divisions by SolM below defined.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0
            Daen.Text = 0
            Betwen.Text = 0
            Dim k As Integer
            If DG2.RowCount > 0 Then
                For k = 0 To DG2.RowCount - 1
                    ' With Sam True, only rows that have text in column 2 are summed. With Sam
                    ' False, every row is summed.
                    If (Sam = True And DG2.Item(2, k).Value <> "") Or Sam = False Then
                        ' A row uses the form's SolM, and has its column 8 set to RMoney, when it
                        ' has no currency in column 6, has an empty column 2, or has the form's
                        ' own currency. Otherwise it uses its own rate from column 7, where 0
                        ' becomes 1.
                        If DG2.Item(6, k).Value = "" Or DG2.Item(2, k).Value = "" Or DG2.Item(6, k).Value = SMoney.Text Then
                            MSolC = SolM.Text
                            DG2.Item(8, k).Value = RMoney.Text
                        Else
                            MSolC = Val(DG2.Item(7, k).Value)
                            If MSolC = 0 Then MSolC = 1
                        End If

                        ' Users_Check(33) sets the direction of conversion. For a row amount of
                        ' 100 at a row rate of 3 with SolM 1.5, the multiply branch gives 100 × 3
                        ' / 1.5 = 200. The divide branch gives 100 / 3 × 1.5 = 50.
                        If Users_Check(33) Then
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, k).Value) * MSolC
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, k).Value) * MSolC
                        Else
                            Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, k).Value) / MSolC
                            Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, k).Value) / MSolC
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

                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        dano = True
        ' Runs in both modes, even when the grid was empty, so Balance always reflects the current
        ' SolNet and SolD.
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolD.Text), Users_Digits)
    End Sub

    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            ' The new row sits right below the current one. The current cell moves onto it and
            ' keeps its column.
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
    End Sub

    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        ' Quantity, price and total are stored through Val as numbers. Column 0 and column 3 keep
        ' their raw cell values.
        CardG_Name = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(1, DG1.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG1.Item(2, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_Total = Val(DG1.Item(4, DG1.CurrentRow.Index).Value)
    End Sub

    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        CardG_Name = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(1, DG1.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG1.Item(2, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_Total = Val(DG1.Item(4, DG1.CurrentRow.Index).Value)
        ' Cut blanks the five cells but keeps the row. Both sums are then refreshed.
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
        ' Val of a cancelled or non-numeric answer is 0, so For k = 1 To 0 runs no pass and no row
        ' is added.
        i = Val(InputBox(LMessage(20), STitle, "1"))
        Dim k As Integer
        For k = 1 To i
            If DG1.RowCount = 0 Then
                DG1.Rows.Insert(0)
                DG1.CurrentCell = DG1.Rows(0).Cells(0)
            Else
                ' Each copy is inserted under the current row and becomes the current row, so the
                ' pasted copies stack downward in order.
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
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle) = vbYes Then
            ' Removes the row only after the user confirms. There is no On Error here, so a
            ' failure is raised to the caller.
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SumNumbers(2, False)
            DG1.Focus()
        End If
    End Sub

    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind <> "" Then
            Dim i As Integer
            Dim j As Integer
            ' The search starts in the column after the current cell and moves right through the
            ' row. It then resets to column 0 on each following row and stops at the last row
            ' without going back to the top. Hidden columns are skipped, and displayed text is
            ' matched with InStr.
            j = DG1.CurrentCell.ColumnIndex + 1
            For i = DG1.CurrentRow.Index To DG1.RowCount - 1
                For j = j To DG1.ColumnCount - 1
                    If DG1.Columns(j).Visible = False Then Continue For
                    Ok = CBool(InStr(DG1.Rows(i).Cells(j).FormattedValue, SFind))
                    If Ok = True Then
                        DG1.CurrentCell = DG1.Rows(i).Cells(j)
                        DG1.Rows(i).Cells(j).Selected = True
                        DG1.Focus()
                        Exit Sub
                    End If
                Next
                j = 0
                ' Lets the window repaint between rows while a long search runs.
                Application.DoEvents()
            Next
        End If
    End Sub


    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        If MsgBox(LMessage(22), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, STitle) = vbYes Then
            Dim i As Integer
            With DG1
                For i = 0 To .RowCount - 1
                    If Users_Check(33) Then
                        ' Reprices from the old rate MSolM to the current SolM. A price of 30 with
                        ' MSolM 1 and SolM 3.75 becomes 30 × (1 / 3.75) = 8 in the Users_Check(33)
                        ' branch, or 30 × 3.75 = 112.5 in the other.
                        .Item(2, i).Value = Math.Round(Val(.Item(2, i).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(2, i).Value = Math.Round(Val(.Item(2, i).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    ' The row total is rebuilt as quantity × the new price.
                    .Item(4, i).Value = Math.Round(Val(.Item(1, i).Value) * Val(.Item(2, i).Value), Users_Digits)
                Next
                ' Records the new rate, so the next conversion starts from the prices as they now
                ' stand.
                MSolM = Val(SolM.Text)
                SumNumbers(1, False)
                SumNumbers(2, False)
            End With
        End If
    End Sub


    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount <= 0 Then Exit Sub
        Dim i As Integer
        ' Uses the form-level j. A cancelled or zero answer exits before any row changes.
        j = Val(InputBox(LMessage(23), STitle, "1"))
        If j = 0 Then Exit Sub
        With DG1
            For i = 0 To .RowCount - 1
                ' Rows with zero quantity keep their quantity and total as they are. Otherwise a
                ' quantity of 2 with a factor of 3 becomes 6.
                If Val(.Item(1, i).Value) = 0 Then Continue For
                .Item(1, i).Value = Val(.Item(1, i).Value) * j
                .Item(4, i).Value = Math.Round(Val(.Item(1, i).Value) * Val(.Item(2, i).Value), Users_Digits)
            Next
        End With
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        If MsgBox(LMessage(22), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, STitle) = vbYes Then
            Dim i As Integer
            With DG1
                For i = 0 To .RowCount - 1
                    ' Applies SolH as a percentage cut to each unit price, so 50 with SolH 10
                    ' becomes 45. SolH is then cleared, so the cut is not taken a second time in
                    ' the totals.
                    .Item(2, i).Value = Math.Round(Val(.Item(2, i).Value) - Val(.Item(2, i).Value) * Val(SolH.Text) / 100, Users_Digits)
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
        Dim Fx As New FrmExcelA
        If Fx.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            ' Imported rows go after the current row, or start at row 0 when DG1 is empty. The
            ' form-level i tracks where the last row was inserted.
            If DG1.RowCount = 0 Then
                i = 0
            Else
                i = DG1.CurrentRow.Index
            End If
            Dim xMN As Integer
            Dim R As Integer
            For xMN = 0 To Fx.DG.RowCount - 1
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i = i + 1
                    DG1.Rows.Insert(i)
                End If
                j = 0
                ' Source columns 0, 1, 2… fill DG1's visible columns in display order. Hidden DG1
                ' columns take no source column.
                For R = 0 To DG1.ColumnCount - 1
                    If DG1.Columns(R).Visible = False Then Continue For
                    DG1.Item(R, i).Value = Fx.DG.Item(j, xMN).Value.ToString
                    j = j + 1
                Next
                Application.DoEvents()
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ' Hands DG1 itself to the export dialog before showing it.
        ExpExcelA.DG = DG1
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' T_NumRec = 11 is set before FrmFixedA opens. When PassGo comes back True, the field
        ' layout is reloaded and the first five column headers are reset from Caption2_List.
        T_NumRec = 11
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            DG_Size(1)
            For i As Integer = 0 To 4
                DG1.Columns(i).HeaderText = Caption2_List.Items(i)
            Next
        End If
    End Sub

    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        ' An ascending sort on column 0 moves blank names to the top. The loop then removes
        ' leading blank rows until it meets the first named row, and 50 empty rows are added at
        ' the end.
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
        Dim Net As String
        Dim Net2 As String = ""
        Dim Net3 As String = ""

        Net = SolNet.Text
        ' Reads the ACC_Y row for the form's currency so the amount in words can name its units.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney.Text, "'", "''") & "'", "ACC_Y", DS)
        ' Splits the net at the decimal point. For "12.5" with SolO 100, the words are 12 in Money
        ' units and 0.5 × 100 = 50 in PMoney units.
        If Net.Contains(".") Then
            Net2 = Net.Substring(0, Net.IndexOf("."))
            Net3 = Val(Net.Substring(Net.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString)
            Net2 = NumberToArWord(Val(Net2), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
            Net3 = NumberToArWord(Val(Net3), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
            Net2 = Net2 & ", " & Net3
        Else
            Net2 = SolNet.Text
            Net2 = NumberToArWord(Val(Net2), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
        End If

        ' The Save table is emptied and given one row, with the amount in words in Text01 and
        ' today's date.
        Data_Delete("Save", "")
        DS.Clear()
        Data_Insert("Save", "[CodeA], [FDate], [TDate], [SMoney], [AMoney], [SName], [Stock], SGroup , [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10]", "'', '" & Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & "', '', '', '', '', '', '" & Replace(Net2, "'", "''") & "', '', '', '', '', '', '', '', '', ''")

        ' Loads the account, customer, Stock_L_M record and the Save row into DS for report 60,
        ' and DS is cleared once printing returns.
        Read_To_DataSet("SELECT * FROM ACC_A Where [Number] = " & NumCode, "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Number] = " & NCustomer, "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_L_M Where [Number] = " & NumRec, "Stock_L_M", DS)
        Read_To_DataSet("SELECT * FROM [Save]", "Save", DS)

        ClassReportA.Print_Crystal(DS, 60, True)
        DS.Clear()
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) Then
            ' T_NumRec holds the message-box answer here. Cancel leaves the card unchanged. Yes
            ' saves through S_Save(False) before the new card is shown, and No goes straight to
            ' it.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then Call S_Save(False)
        End If
        ' Ok starts True above and is checked after the optional save.
        If Ok Then
            New_Edit(13) = True
            NumRec = 0
            Fill_Card(Not Users_Check(24))
            NumInv.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Frm As New FrmQNA1
        ' Passes NumQ to FrmQNA1 through T_NumRec. Users_Check(10) makes the dialog modeless.
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)

        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

End Class
