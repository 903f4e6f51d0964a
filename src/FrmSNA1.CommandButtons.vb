' Toolbar actions of the invoice card work on the line grid DG1 and the header fields. They scale
' quantities, fold the header discount into unit values, import and export rows through Excel
' dialogs, relabel columns, compact the grid, print, and open related forms. The row handlers
' share one rule: column 13 is column 8 times column 12, less column 10 percent, and column 14 is
' column 11 percent of column 13, each rounded to Users_Digits. Values go to child forms through
' shared fields such as T_NumRec and tSolM, set before ShowDialog and read after it returns.
' Handlers that change rows then call SumNumbers.
Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form

    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click

        ' With On Error Resume Next, a failing step is skipped and the loop goes on with the next
        ' statement, so one bad row does not stop the others.
        On Error Resume Next

        ' There is nothing to scale on an empty grid.
        If DG1.RowCount = 0 Then Exit Sub

        ' The entered number becomes the multiplier. Cancel or non-numeric input gives Val = 0,
        ' which ends the handler on the next line without changing any row.
        j = Val(InputBox(LMessage(23), STitle, "1"))
        If j = 0 Then Exit Sub

        With DG1
            For i As Integer = 0 To .RowCount - 1
                ' Rows whose column 8 is zero are left untouched, so blank rows are skipped.
                If Val(.Item(8, i).Value) <> 0 Then
                    .Item(8, i).Value = Val(.Item(8, i).Value) * j

                    ' When column 12 has a value, column 13 is rebuilt from it. For example,
                    ' column 8 = 2 scaled by 3 gives 6, times column 12 = 10 gives 60, less column
                    ' 10 = 10 percent gives 54, and column 14 at column 11 = 5 percent is 2.7.
                    If Val(.Item(12, i).Value) <> 0 Then
                        .Item(13, i).Value = Val(.Item(8, i).Value) * Val(.Item(12, i).Value)

                        .Item(13, i).Value = Val(.Item(13, i).Value) - Val(.Item(13, i).Value) * Val(.Item(10, i).Value) / 100
                        .Item(13, i).Value = Math.Round(Val(.Item(13, i).Value), Users_Digits)

                        .Item(14, i).Value = Math.Round(Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100, Users_Digits)
                    Else
                        If Val(.Item(8, i).Value) <> 0 Then
                            ' With no column 12, the unit value is derived backwards instead:
                            ' column 13 is kept as it is and divided by the new column 8, e.g. 60
                            ' / 6 = 10.
                            .Item(12, i).Value = Math.Round(Val(.Item(13, i).Value) / Val(.Item(8, i).Value), Users_Digits)
                        End If
                    End If

                    'من أجل عروض الخصومات
                    If Users_Check(19) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية") Then
                        ' This runs for each scaled row, but only for the two sales types in NoInv
                        ' and only when Users_Check(19) is set.
                        Add_Free_Item(NumRec, DG1, SCode.Text)
                    End If
                End If
            Next
        End With

        ' Row values have changed, so SumNumbers runs for 1 and then for 2.
        SumNumbers(1, False)
        SumNumbers(2, False)

    End Sub

    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click

        On Error Resume Next

        ' Confirmation is required because every row is changed.
        If MsgBox(LMessage(22), vbQuestion + vbYesNo, STitle) = vbNo Then Exit Sub

        With DG1
            For i As Integer = 0 To .RowCount - 1
                ' Column 12 of each row is cut by the Discount percent and rounded, e.g. 20 with
                ' Discount 5 becomes 19. Columns 13 and 14 are then rebuilt by the same rule as in
                ' CmdQty_Click.
                .Item(12, i).Value = Val(.Item(12, i).Value) - Val(.Item(12, i).Value) * Val(Discount.Text) / 100
                .Item(12, i).Value = Math.Round(Val(.Item(12, i).Value), Users_Digits)
                .Item(13, i).Value = Val(.Item(8, i).Value) * Val(.Item(12, i).Value)
                .Item(13, i).Value = Val(.Item(13, i).Value) - Val(.Item(13, i).Value) * Val(.Item(10, i).Value) / 100
                .Item(13, i).Value = Math.Round(Val(.Item(13, i).Value), Users_Digits)
                .Item(14, i).Value = Math.Round(Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100, Users_Digits)
            Next
        End With
        ' The percentage now sits inside the unit values, so Discount and SolH are zeroed;
        ' otherwise SolH_TextChanged would subtract it again from SolNet.
        Discount.Text = 0
        SolH.Text = 0

        SumNumbers(1, False)
        SumNumbers(2, False)

    End Sub

    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click

        On Error Resume Next

        Dim FrmExcelA As New FrmExcelA

        ' Rows are imported only when FrmExcelA closes with Yes.
        If FrmExcelA.ShowDialog(Me) <> Windows.Forms.DialogResult.Yes Then Exit Sub

        Cursor = Cursors.WaitCursor

        ' Insertion starts after the current row, or at row 0 of an empty grid.
        If DG1.RowCount = 0 Then
            i = 0
        Else
            i = DG1.CurrentRow.Index
        End If

        ' Each imported row goes just below the one inserted before it, which keeps the import
        ' order. In an empty grid the first row goes to 0; after that the row count is 1, so the
        ' next goes to 1.
        For x As Integer = 0 To FrmExcelA.DG.RowCount - 1
            If DG1.RowCount = 0 Then
                DG1.Rows.Insert(0)
            Else
                i = i + 1
                DG1.Rows.Insert(i)
            End If

            j = 0
            ' Only visible grid columns are filled, taking import columns in order: the first
            ' visible column gets import column 0, the second gets column 1, and so on.
            For y As Integer = 0 To DG1.ColumnCount - 1
                If DG1.Columns.Item(y).Visible = True Then
                    DG1.Item(y, i).Value = FrmExcelA.DG.Item(j, x).Value.ToString
                    j = j + 1
                End If
            Next
            ' This lets the window repaint and respond while a large import runs.
            Application.DoEvents()
        Next

        SumNumbers(1, False)
        SumNumbers(2, False)

        Cursor = Cursors.Default

    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ' The export form receives the grid object itself.
        ExpExcelA.DG = DG1
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click

        ' T_NumRec = 5 is passed to FrmFixedA. PassGo is read after the dialog closes to decide
        ' whether fields are reloaded.
        T_NumRec = 5
        FrmFixedA.ShowDialog(Me)

        If PassGo Then

            Get_Fields()

            DG_Size(1)

            ' Headers for columns 0 to 17 come from Caption2_List in index order, so the list
            ' needs at least 18 items.
            For j As Integer = 0 To 17
                DG1.Columns(j).HeaderText = Caption2_List.Items.Item(j)
            Next

        End If

    End Sub

    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click

        On Error Resume Next

        ' Sorting ascending on column 3 puts rows with an empty or missing column 3 at the top.
        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)

        ' Leading blank rows are removed one at a time, always by checking row 0. The loop stops
        ' at the first row that has a column 3 value.
        For i As Integer = 0 To DG1.RowCount - 1
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next

        ' Adds 50 blank rows at the end for further entry.
        DG1.RowCount = DG1.RowCount + 50
        SumNumbers(1, False)

    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click

        On Error Resume Next

        Dim Soll1 As String = ""
        Dim Soll2 As String = ""

        ' Reads the currency row matching SMoney. Its Money, PMoney and SolO columns are used to
        ' spell out the net amount.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SMoney.Text.Replace("'", "''") & "'", "ACC_Y", DS)

        ' The net amount is split at the decimal point. The whole part is spelled with the Money
        ' name; the fraction is scaled by SolO and spelled with the PMoney name. For example,
        ' 12.25 with SolO = 100 gives 12 and 0.25 × 100 = 25.
        If SolNet.Text.Contains(".") Then
            Soll1 = SolNet.Text.Substring(0, SolNet.Text.IndexOf("."))
            Soll2 = Val(SolNet.Text.Substring(SolNet.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString)
            Soll1 = NumberToArWord(Val(Soll1), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
            Soll2 = NumberToArWord(Val(Soll2), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
            Soll1 = Soll1 & ", " & Soll2
        Else
            ' Without a decimal point, only the whole amount and the Money name are written.
            Soll1 = Val(SolNet.Text)
            Soll1 = NumberToArWord(Val(Soll1), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
        End If

        ' The Save table is emptied and then gets one row: today's date in both date fields and
        ' the spelled-out amount in Text01, for the report to read.
        Data_Delete("Save", "")
        DS.Clear()

        Data_Insert("Save", "[CodeA], [FDate], [TDate], [SMoney], [AMoney], [SName], [Stock], SGroup , [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10]", _
                "'', '" & Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & "', '', '', '', '', '', '" & Soll1.Replace("'", "''") & "', '', '', '', '', '', '', '', '', ''")

        ' Loads the ACC_A row for NumCode, the ACC_B row for NCustomer, all of Stock_A, the
        ' Stock_F_G rows for NumRec and the Save row into DS, which Print_Crystal receives with
        ' report number 54.
        Read_To_DataSet("SELECT * FROM ACC_A Where [Number] = " & NumCode, "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Number] = " & NCustomer, "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_A", "Stock_A", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM [Save]", "Save", DS)

        ClassReportA.Print_Crystal(DS, 54, True)

        DS.Clear()

    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click

        ' Ok starts as True, and the card is reset only if it is still True after the optional
        ' save.
        Ok = True

        If CmdSave.Enabled And Users_Check(0) Then
            ' T_NumRec briefly holds the message box answer. 2 is Cancel, which leaves the card as
            ' it is; 6 is Yes, which saves first; No goes straight to the reset.
            T_NumRec = MsgBox(LMessage(18), vbQuestion + vbDefaultButton1 + vbYesNoCancel, STitle)
            If T_NumRec = 2 Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save(False)
        End If

        If Ok Then
            ' NumRec = 0 marks a new record before Fill_Card refills the form. Users_Check(24)
            ' decides the argument passed to Fill_Card.
            New_Edit(9) = True
            NumRec = 0
            Fill_Card(Not Users_Check(24))
            NumInv.Focus()
        End If

        Cursor = Cursors.Default

    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click

        On Error Resume Next

        Dim FrmQNA1 As New FrmQNA1

        ' NumQ is handed to FrmQNA1 through T_NumRec.
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)

        ' Users_Check(10) decides whether FrmQNA1 opens modeless or modal.
        If Users_Check(10) Then
            FrmQNA1.Show(Me)
        Else
            FrmQNA1.ShowDialog(Me)
        End If

    End Sub

    Private Sub CmdExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExp.Click

        Dim FrmSEA1 As New FrmSEA1

        T_NumRec = NumRec
        ' tSolM carries SolOther to FrmSEA1 and back. Writing it to SolOther afterwards raises
        ' SolH_TextChanged, which recomputes SolNet.
        tSolM = Val(SolOther.Text)

        FrmSEA1.ShowDialog(Me)

        SolOther.Text = tSolM

    End Sub

    Private Sub CmdImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdImage.Click

        ' This needs a saved record; NumRec is 0 for a new card.
        If NumRec = 0 Then Exit Sub
        Dim FrmSEA4 As New FrmSEA4
        T_NumRec = NumRec
        FrmSEA4.ShowDialog(Me)

    End Sub

    Private Sub CmdBillPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBillPrint.Click

        On Error Resume Next

        Dim myPrintDocument As New System.Drawing.Printing.PrintDocument
        ' SolPay and Balance are passed to PrintPageHandler2 through tColor and tMensure.
        tColor = SolPay.Text
        tMensure = Balance.Text
        myPrintDocument.PrinterSettings.PrinterName = Users_Text01
        ' Print raises PrintPage through PrintPageHandler2 before it returns, and the handler is
        ' detached afterwards.
        AddHandler myPrintDocument.PrintPage, AddressOf PrintPageHandler2
        myPrintDocument.Print()
        RemoveHandler myPrintDocument.PrintPage, AddressOf PrintPageHandler2

    End Sub

End Class
