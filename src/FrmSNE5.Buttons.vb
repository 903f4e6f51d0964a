' Button handlers for an invoice-style grid DG, where each row keeps a quantity in column 8, a
' unit value in column 12, percentages in columns 10 and 11, and derived amounts in columns 13 and
' 14. Any handler that changes rows finishes by calling SumNumbers so the form totals match the
' grid. Several handlers share module-level variables such as i, j, Ok, SFind and T_NumRec rather
' than locals. Printing stages an amount-in-words line in the Save table before loading the
' report's tables into DS.
Partial Public Class FrmSNE5
    Inherits System.Windows.Forms.Form

    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        ' Totals are recalculated only when Cmd_Past returns True.
        If Cmd_Past(DG, True) Then Call SumNumbers()
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            ' The current row is removed only after the user confirms, and the totals are then
            ' recalculated.
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            Call SumNumbers() : DG.Focus()
        End If
    End Sub

    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim X2, X1, Y1 As Integer
        If DG.RowCount = 0 Then Exit Sub
        ' SFind keeps the last search text, so the prompt offers it again as the default.
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        ' The search starts one column to the right of the current cell, so repeating it moves to
        ' the next match rather than finding the same cell again.
        X2 = DG.CurrentCell.ColumnIndex + 1
        For Y1 = DG.CurrentRow.Index To DG.RowCount - 1
            For X1 = X2 To DG.ColumnCount - 1
                ' Hidden columns are skipped, so only text the user can see is matched.
                If Not DG.Columns(X1).Visible Then GoTo Tst
                Ok = InStr(DG.Rows(Y1).Cells(X1).FormattedValue, SFind) : If Ok Then
                    DG.CurrentCell = DG.Rows(Y1).Cells(X1)
                    DG.Rows(Y1).Cells(X1).Selected = True
                    DG.Focus() : Exit Sub
                End If
Tst:        Next
            ' Every row after the first is scanned from column 0; the search stops at the last row
            ' without wrapping back to the top.
            X2 = 0 : Application.DoEvents()
        Next
    End Sub

    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG
                For i = 0 To .RowCount - 1
                    ' Users_Check(33) sets the direction of the conversion; otherwise, with MSolM
                    ' 1 and SolM 4, a unit value of 10 becomes 40.
                    If Users_Check(33) Then
                        .Item(12, i).Value = Math.Round(Val(.Item(12, i).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(12, i).Value = Math.Round(Val(.Item(12, i).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    ' Column 13 is quantity times unit value, less the column 10 percentage; for
                    ' example 2 × 50 = 100, minus 10% gives 90.
                    .Item(13, i).Value = Math.Round(Val(.Item(8, i).Value) * Val(.Item(12, i).Value), Users_Digits)
                    .Item(13, i).Value = Math.Round(Val(.Item(13, i).Value) - (Val(.Item(13, i).Value) * Val(.Item(10, i).Value)) / 100, Users_Digits)
                    ' Column 14 is the column 11 percentage of column 13, so 5% of 90 gives 4.5.
                    .Item(14, i).Value = Math.Round(Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100, Users_Digits)
                Next
                ' MSolM takes the new rate, so a later conversion is measured from the current
                ' prices and not from the original ones.
                MSolM = Val(SolM.Text)
                Call SumNumbers()
            End With
        End If
    End Sub

    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        j = Val(InputBox(LMessage(23), STitle, "1"))
        ' A zero or non-numeric factor cancels the operation.
        If j = 0 Then Exit Sub
        With DG
            For i = 0 To .RowCount - 1
                ' Rows with no quantity are left unchanged.
                If Val(.Item(8, i).Value) = 0 Then GoTo Last
                .Item(8, i).Value = Val(.Item(8, i).Value) * j
                If Val(.Item(12, i).Value) <> 0 Then
                    .Item(13, i).Value = Val(.Item(8, i).Value) * Val(.Item(12, i).Value)
                    .Item(13, i).Value = Math.Round(Val(.Item(13, i).Value) - (Val(.Item(13, i).Value) * Val(.Item(10, i).Value)) / 100, Users_Digits)
                    .Item(14, i).Value = Math.Round(Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100, Users_Digits)
                Else
                    If Val(.Item(8, i).Value) <> 0 Then
                        ' When a row has no unit value, one is derived from its amount divided by
                        ' the new quantity.
                        .Item(12, i).Value = Math.Round(Val(.Item(13, i).Value) / Val(.Item(8, i).Value), Users_Digits)
                    End If
                End If
                ' Under Users_Check(19), a quote calls Add_Free_Item again for each row that has a
                ' quantity.
                If Users_Check(19) And NoInv.Text = "Quote" Then Call Add_Free_Item(NumRec, DG, SCode.Text)
Last:       Next
            Call SumNumbers()
        End With
    End Sub

    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        If MsgBox(LMessage(22), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG
                For i = 0 To .RowCount - 1
                    ' Each unit value is reduced by the Discount percentage, and the row amounts
                    ' are rebuilt from the reduced value.
                    .Item(12, i).Value = Math.Round(Val(.Item(12, i).Value) - (Val(.Item(12, i).Value) * Val(Discount.Text) / 100), Users_Digits)
                    .Item(13, i).Value = Val(.Item(8, i).Value) * Val(.Item(12, i).Value)
                    .Item(13, i).Value = Math.Round(Val(.Item(13, i).Value) - (Val(.Item(13, i).Value) * Val(.Item(10, i).Value)) / 100, Users_Digits)
                    .Item(14, i).Value = Math.Round(Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100, Users_Digits)
                Next
                ' Discount and SolH are reset to 0 so the same discount is not applied a second
                ' time.
                Discount.Text = 0 : SolH.Text = 0
                Call SumNumbers()
            End With
        End If
    End Sub

    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim F As New FrmExcelE
        Dim X1, Y1 As Integer
        If F.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            ' Imported rows are inserted after the current row, or from row 0 when the grid is
            ' empty.
            i = 0 : If DG.RowCount = 0 Then i = 0 Else i = DG.CurrentRow.Index
            For Y1 = 0 To F.DG.RowCount - 1
                ' With an empty grid the first row goes in at 0 and i stays 0; each later row goes
                ' in at i + 1.
                If DG.RowCount = 0 Then DG.Rows.Insert(0) Else i += 1 : DG.Rows.Insert(i)
                j = 0
                ' Source column j is paired with the next visible column in DG, so the imported
                ' columns must follow the order of the visible columns.
                For X1 = 0 To DG.ColumnCount - 1
                    If DG.Columns.Item(X1).Visible = True Then
                        DG.Item(X1, i).Value = F.DG.Item(j, Y1).Value.ToString
                        j += 1
                    End If
                Next
                Application.DoEvents()
            Next
            Call SumNumbers()
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        With ExpExcelE
            .DG = DG : .ShowDialog(Me)
        End With
    End Sub

    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' The columns are reloaded only when PassGo is set after the dialog closes.
        T_NumRec = 123 : FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call DG_Size()
            ' Headers for columns 0 through 17 are copied from Caption2_List by position.
            For n As Integer = 0 To 17
                DG.Columns.Item(n).HeaderText = Caption2_List.Items(n)
            Next
        End If
    End Sub

    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next

        ' Sorting on column 3 gathers the rows to be discarded at the top, and the loop removes
        ' them until it reaches a non-empty value.
        DG.Sort(DG.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        For i = 0 To DG.RowCount - 1
            If DG.Item(3, 0).Value = "" Or DG.Item(3, 0).Value Is Nothing Then
                DG.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next

        ' Fifty blank rows are appended so the user has room to enter data after the cleanup.
        DG.RowCount = DG.RowCount + 50
        Call SumNumbers()
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next

        Dim SolN, SolO As String

        SolN = "" : SolO = ""
        Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney.Text, "'", "''") & "'", "ACC_Y", DS)
        If SolNet.Text.Contains(".") Then
            ' The fractional part keeps its leading dot, so ".25" gives 0.25; this is multiplied
            ' by the currency's SolO factor, for example 0.25 × 100 = 25 minor units.
            SolN = SolNet.Text.Substring(0, SolNet.Text.IndexOf(".")) : SolO = Val(SolNet.Text.Substring(SolNet.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString)
            SolN = NumberToEnWord(Val(SolN), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
            SolO = NumberToEnWord(Val(SolO), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
            SolN = SolN & ", " & SolO
        Else
            SolN = Val(SolNet.Text)
            ' With no decimal point, only the whole amount and the main currency name are written
            ' out.
            SolN = NumberToEnWord(Val(SolN), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
        End If

        ' The Save table is emptied before inserting, so the report reads exactly one staging row,
        ' with the amount in words in Text01.
        Call Data_Delete("Save", "") : DS.Clear()
        Call Data_Insert("Save", "[CodeA], [FDate], [TDate], [SMoney], [AMoney], [SName], [Stock], SGroup , [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10]", _
        "'', '" & Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & "', '', '', '', '', '', '" & Replace(SolN, "'", "''") & "', '', '', '', '', '', '', '', '', ''")

        Call Read_To_DataSet("SELECT * FROM ACC_A Where [Number] = " & NumCode, "ACC_A", DS)
        Call Read_To_DataSet("SELECT * FROM ACC_B Where [Number] = " & NCustomer, "ACC_B", DS)

        Call Read_To_DataSet("SELECT * FROM Stock_A", "Stock_A", DS)
        Call Read_To_DataSet("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, "Stock_F_G", DS)

        Call Read_To_DataSet("SELECT * FROM [Save]", "Save", DS)
        ' Every table the report needs is loaded into DS before Print_Crystal is called, and DS is
        ' cleared afterwards.
        Call ClassReportE.Print_Crystal(DS, 165, True) : DS.Clear()

    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok is reset before the optional save, and the new card is filled only if Ok is still
        ' True afterwards.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            ' Only a Yes answer saves the current card first, and S_Save is called with False.
            If T_NumRec = MsgBoxResult.Yes Then Call S_Save(False)
        End If
        If Ok Then
            New_Edit(17) = True : NumRec = 0
            ' NumRec 0 marks a new record before Fill_Card, and Users_Check(24) sets the argument
            ' passed to Fill_Card.
            Call Fill_Card(Not Users_Check(24)) : NumInv.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save(True)
    End Sub

End Class
