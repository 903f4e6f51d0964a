' Handles the form's toolbar buttons: bulk changes to DG1 line values, Excel import and export,
' column setup, row tidying, printing, and starting or saving a card. The bulk handlers share one
' line formula. Column 13 is quantity (col 8) times price (col 12) less the column 10 percent, and
' column 14 is column 13 times the column 11 percent. Each of these handlers ends with SumNumbers
' for both grids. Most handlers run under On Error Resume Next, so a failing step is skipped and
' the loop or sequence carries on.
Partial Public Class FrmSNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' After confirmation, every price is converted between the stored rate MSolM and the current
    ''' SolM, in the direction set by Users_Check(33). With the flag off, MSolM 1 and SolM 5, a
    ''' price of 10 becomes 50.
    ''' </summary>
    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        Dim N As Integer
        If MsgBox(LMessage(22), vbQuestion + vbYesNo, STitle) = vbYes Then
            With DG1
                For N = 0 To .RowCount - 1
                    If Users_Check(33) = True Then
                        .Item(12, N).Value = Math.Round(Val(.Item(12, N).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(12, N).Value = Math.Round(Val(.Item(12, N).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    ' Line net example: quantity 2 and price 50 give 100, and a column 10 of 10
                    ' leaves 90. A column 11 of 15 then puts 13.5 in column 14.
                    .Item(13, N).Value = Math.Round(Val(.Item(8, N).Value) * Val(.Item(12, N).Value), Users_Digits)
                    .Item(13, N).Value = Math.Round(Val(.Item(13, N).Value) - Val(.Item(13, N).Value) * Val(.Item(10, N).Value) / 100, Users_Digits)
                    .Item(14, N).Value = Math.Round(Val(.Item(13, N).Value) * Val(.Item(11, N).Value) / 100, Users_Digits)
                Next
                ' MSolM takes the new rate so a second click converts only from this rate, not
                ' from the original one.
                MSolM = Val(SolM.Text)
                SumNumbers(1, False) : SumNumbers(2, False)
            End With
        End If
    End Sub

    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        Dim N As Integer
        If DG1.RowCount <= 0 Then Exit Sub
        ' The multiplier goes into the shared j. A blank, cancelled or non-numeric answer gives
        ' Val 0 and the handler stops.
        j = Val(InputBox(LMessage(23), STitle, "1"))
        If j = 0 Then Exit Sub
        With DG1
            For N = 0 To .RowCount - 1
                ' Rows with zero quantity are skipped, so empty rows stay empty.
                If Val(.Item(8, N).Value) = 0 Then Continue For
                .Item(8, N).Value = Val(.Item(8, N).Value) * j
                If Val(.Item(12, N).Value) <> 0 Then
                    .Item(13, N).Value = Val(.Item(8, N).Value) * Val(.Item(12, N).Value)
                    .Item(13, N).Value = Math.Round(Val(.Item(13, N).Value) - Val(.Item(13, N).Value) * Val(.Item(10, N).Value) / 100, Users_Digits)
                    .Item(14, N).Value = Math.Round(Val(.Item(13, N).Value) * Val(.Item(11, N).Value) / 100, Users_Digits)
                ElseIf Val(.Item(8, N).Value) <> 0 Then
                    .Item(12, N).Value = Math.Round(Val(.Item(13, N).Value) / Val(.Item(8, N).Value), Users_Digits)
                End If
                ' When Users_Check(19) is set, Add_Free_Item runs for each processed row, after
                ' that row's quantity has changed.
                If Users_Check(19) = True Then Add_Free_Item(NumRec, DG1, SCode.Text)
            Next
        End With
        SumNumbers(1, False) : SumNumbers(2, False)
    End Sub

    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        Dim N As Integer
        If MsgBox(LMessage(22), vbQuestion + vbYesNo, STitle) = vbYes Then
            With DG1
                For N = 0 To .RowCount - 1
                    ' The header Discount percent is pushed into each line price; for example 200
                    ' with Discount 10 becomes 180.
                    .Item(12, N).Value = Math.Round(Val(.Item(12, N).Value) - Val(.Item(12, N).Value) * Val(Discount.Text) / 100, Users_Digits)
                    .Item(13, N).Value = Val(.Item(8, N).Value) * Val(.Item(12, N).Value)
                    .Item(13, N).Value = Math.Round(Val(.Item(13, N).Value) - Val(.Item(13, N).Value) * Val(.Item(10, N).Value) / 100, Users_Digits)
                    .Item(14, N).Value = Math.Round(Val(.Item(13, N).Value) * Val(.Item(11, N).Value) / 100, Users_Digits)
                Next
                ' Discount and SolH are zeroed so the header discount is not taken a second time
                ' when SumNumbers retotals.
                Discount.Text = 0
                SolH.Text = 0
                SumNumbers(1, False) : SumNumbers(2, False)
            End With
        End If
    End Sub
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim N, K As Integer, D As New FrmExcelA
        ' Rows from the FrmExcelA grid are inserted just after the current row, or at the top when
        ' DG1 is empty.
        If D.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            If DG1.RowCount = 0 Then
                i = 0
            Else
                i = DG1.CurrentRow.Index
            End If
            For N = 0 To D.DG.RowCount - 1
                ' The first insert into an empty grid goes to row 0 with i left at 0. Later rows
                ' find RowCount above zero and advance i, so the rows keep their source order.
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i += 1
                    DG1.Rows.Insert(i)
                End If
                j = 0
                ' Only visible DG1 columns receive data, and j walks the source columns in step.
                ' As a result, source column n lands in the n-th visible column.
                For K = 0 To DG1.ColumnCount - 1
                    If DG1.Columns(K).Visible = True Then
                        DG1.Item(K, i).Value = D.DG.Item(j, N).Value.ToString
                        j += 1
                    End If
                Next
                ' DoEvents lets the form repaint during long imports.
                Application.DoEvents()
            Next
            SumNumbers(1, False) : SumNumbers(2, False)
            Cursor = Cursors.Default
        End If
    End Sub
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ExpExcelA.DG = DG1
        ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        Dim N As Integer
        ' T_NumRec 5 is the value set for FrmFixedA before it opens, and PassGo False means that
        ' dialog ended without a change.
        T_NumRec = 5
        FrmFixedA.ShowDialog(Me)
        If PassGo = False Then Exit Sub
        Get_Fields()
        DG_Size(1)
        ' Headers of the first 18 columns are refreshed from Caption2_List, so that list must hold
        ' at least 18 items.
        For N = 0 To 17
            DG1.Columns(N).HeaderText = Caption2_List.Items(N)
        Next
    End Sub
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        Dim i As Integer
        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        For i = 0 To DG1.RowCount - 1
            ' After sorting by column 3, rows are removed from the top while the first row's
            ' column 3 is empty or Nothing. The loop stops at the first row with a value.
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next
        ' Fifty blank rows are appended so there is room to keep typing.
        DG1.RowCount += 50
        SumNumbers(1, False)
    End Sub
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim NetInWord, NetInWord2 As String
        NetInWord = "" : NetInWord2 = ""
        Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SMoney.Text.Replace("'", "''") & "'", "ACC_Y", DS)
        ' The net is split at the decimal point. For SolNet "12.5" and SolO 100, the whole part is
        ' 12 and Val(".5") × 100 gives 50. Each part is spelled out with NumberToArWord and
        ' followed by the Money or PMoney text.
        If SolNet.Text.Contains(".") Then
            NetInWord = Mid(SolNet.Text, 1, SolNet.Text.IndexOf("."))
            NetInWord2 = Val(SolNet.Text.Substring(SolNet.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString)
            NetInWord = NumberToArWord(Val(NetInWord), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
            NetInWord2 = NumberToArWord(Val(NetInWord2), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
            NetInWord = NetInWord & ", " & NetInWord2
        Else
            NetInWord = Val(SolNet.Text)
            NetInWord = NumberToArWord(Val(NetInWord), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
        End If
        '**************************Save Delete ********************************** 
        Data_Delete("Save", "")
        DS.Clear()
        ' The Save table gets a single row with today's date in both date fields and the
        ' spelled-out net in Text01, for the report to read.
        Data_Insert("Save", "[CodeA], [FDate], [TDate], [SMoney], [AMoney], [SName], [Stock], SGroup , " & _
            "[Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10]", "'', '" & _
            Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & "', '" & _
            "', '', '', '', '', '" & _
            NetInWord.Replace("'", "''") & "', '', '', '" & _
            "', '', '', '" & _
            "', '', '', ''")
        ' The report gets the account by NumCode, the customer by NCustomer, all items, this
        ' card's lines by NumRec and the Save row. All of them are loaded into DS before
        ' Print_Crystal, and DS is cleared afterwards.
        Read_To_DataSet("SELECT * FROM ACC_A Where [Number] = " & NumCode, "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Number] = " & NCustomer, "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_A", "Stock_A", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM [Save]", "Save", DS)
        ClassReportA.Print_Crystal(DS, 56, True)
        DS.Clear()
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' The answer goes into T_NumRec: 2 (Cancel) stops, 6 (Yes) saves first, and No goes on
            ' without saving.
            T_NumRec = MsgBox(LMessage(18), vbQuestion + vbYesNoCancel, STitle)
            If T_NumRec = 2 Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save(False)
        End If
        ' Ok is set True at the start and checked after the optional save, so the card is reset
        ' only while it is still True.
        If Ok = True Then
            New_Edit(18) = True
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
        Dim D As New FrmQNA1
        ' The form's NumQ is placed in T_NumRec before FrmQNA1 is shown.
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        ' Users_Check(10) opens the form modeless; otherwise it is modal.
        If Users_Check(10) = True Then
            D.Show(Me)
        Else
            D.ShowDialog(Me)
        End If
    End Sub
    Private Sub CmdBillPrint_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles CmdBillPrint.Click
        On Error Resume Next
        Dim doc As New Printing.PrintDocument
        ' SolPay and PDebit are copied into tColor and tMensure before printing, which sends the
        ' page to the printer named in Users_Text01.
        tColor = SolPay
        tMensure = PDebit.Text
        doc.PrinterSettings.PrinterName = Users_Text01
        AddHandler doc.PrintPage, AddressOf PrintPageHandler2
        doc.Print()
        ' The handler is detached after Print returns, so a later print does not run it twice.
        RemoveHandler doc.PrintPage, AddressOf PrintPageHandler2
    End Sub
End Class
