' Handles the command buttons of a grid-based entry form, working mostly on the rows of DG1. The
' recalculating handlers share one chain: column 12 is adjusted, column 13 becomes column 8 ×
' column 12 less the percentage in column 10, and column 14 becomes column 13 × the percentage in
' column 11. Each recalculation then calls SumNumbers(1) and SumNumbers(2) to refresh the totals.
' Other handlers import or export grid rows, print, or start or save a record. Form-level state
' such as MSolM, NumRec, T_NumRec and DS is shared between handlers, and most handlers use On
' Error Resume Next, so a failing statement is skipped rather than stopping the loop.
Imports System.Drawing.Printing.PrintDocument
Imports System.ComponentModel
Imports System.Drawing.Imaging

Imports System.Drawing.Printing

Imports System.Data.OleDb
Imports System.Data.SqlClient


Partial Public Class FrmSNE2
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------------------------------------------------------------------------------
    Private Sub CmdCMoney_Click(sender As Object, e As EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        If MsgBox(LMessage(22), vbYesNo + vbQuestion, STitle) = vbYes Then
            With DG1
                For i = 0 To .RowCount - 1
                    If Users_Check(33) Then
                        ' Rescales column 12 by the ratio between the previous rate MSolM and the
                        ' new rate in SolM, with Users_Check(33) choosing the direction. Example:
                        ' MSolM 2, SolM 4, price 10 gives 10×2/4 = 5 when the check is set and
                        ' 10×4/2 = 20 when it is not.
                        .Item(12, i).Value = Math.Round(Val(.Item(12, i).Value) * (MSolM / Val(SolM.Text)), Users_Digits)
                    Else
                        .Item(12, i).Value = Math.Round(Val(.Item(12, i).Value) * (Val(SolM.Text) / MSolM), Users_Digits)
                    End If
                    ' Example: column 8 = 3 and column 12 = 5 give 15; column 10 = 10 reduces that
                    ' to 13.5; column 11 = 5 then makes column 14 = 0.675, rounded to
                    ' Users_Digits.
                    .Item(13, i).Value = Math.Round(Val(.Item(8, i).Value) * Val(.Item(12, i).Value), Users_Digits)
                    .Item(13, i).Value = Math.Round(Val(.Item(13, i).Value) - Val(.Item(13, i).Value) * Val(.Item(10, i).Value) / 100, Users_Digits)
                    .Item(14, i).Value = Math.Round(Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100, Users_Digits)
                Next i
            End With
            ' Stored only after the loop, because every row is scaled against the old MSolM. This
            ' value becomes the base for the next conversion.
            MSolM = Val(SolM.Text)
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub CmdQty_Click(sender As Object, e As EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount > 0 Then
            ' The InputBox defaults to 1. Non-numeric or zero input makes Val return 0, which
            ' cancels the operation. Negative multipliers pass through.
            j = Val(InputBox(LMessage(23), STitle, 1))
            If j = 0 Then
                Exit Sub
            End If

            With DG1
                For i = 0 To .RowCount - 1
                    ' Rows with a zero column 8, such as blank rows, are left untouched and get no
                    ' free item.
                    If Val(.Item(8, i).Value) = 0 Then Continue For
                    .Item(8, i).Value = Val(.Item(8, i).Value) * j
                    If Val(.Item(12, i).Value) <> 0 Then
                        .Item(13, i).Value = Val(.Item(8, i).Value) * Val(.Item(12, i).Value)
                        .Item(13, i).Value = Math.Round(Val(.Item(13, i).Value) - Val(.Item(13, i).Value) * Val(.Item(10, i).Value) / 100, Users_Digits)
                        .Item(14, i).Value = Math.Round(Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100, Users_Digits)
                    Else
                        ' When a row has no unit price, the existing column 13 total is kept and
                        ' the price is derived from it. Example: total 20 with column 8 now 4
                        ' gives a price of 5.
                        If Val(.Item(8, i).Value) <> 0 Then .Item(12, i).Value = Math.Round(Val(.Item(13, i).Value) / Val(.Item(8, i).Value), Users_Digits)
                    End If
                    ' Add_Free_Item is called once per non-zero row when Users_Check(19) is set.
                    If Users_Check(19) Then Add_Free_Item(NumRec, DG1, SCode.Text)
                Next i
            End With
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub CmdCDiscount_Click(sender As Object, e As EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        If MsgBox(LMessage(22), vbYesNo + vbQuestion, STitle) = vbYes Then
            With DG1
                For i = 0 To .RowCount - 1
                    ' The Discount percentage is applied to every row's unit price. Example: price
                    ' 50 with Discount 10 gives 45. Blank rows stay 0.
                    .Item(12, i).Value = Math.Round(Val(.Item(12, i).Value) - Val(.Item(12, i).Value) * Val(Discount.Text) / 100, Users_Digits)
                    .Item(13, i).Value = Val(.Item(8, i).Value) * Val(.Item(12, i).Value)
                    .Item(13, i).Value = Math.Round(Val(.Item(13, i).Value) - Val(.Item(13, i).Value) * Val(.Item(10, i).Value) / 100, Users_Digits)
                    .Item(14, i).Value = Math.Round(Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100, Users_Digits)
                Next i
            End With
            ' Discount and SolH are reset to 0 once the discount has been applied to the row
            ' prices.
            Discount.Text = 0
            SolH.Text = 0
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim FrmXls As New FrmExcelE
        If FrmXls.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            If DG1.RowCount = 0 Then
                i = 0
            Else
                ' New rows go below the current row. With an empty grid, the first row goes at
                ' index 0 and later rows follow it.
                i = DG1.CurrentRow.Index
            End If
            For k = 0 To FrmXls.DG.RowCount - 1
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    ' i advances before each insert, so the imported rows keep their source order.
                    i = i + 1
                    DG1.Rows.Insert(i)
                End If
                j = 0
                ' Source columns are mapped in order onto the visible DG1 columns only. Example:
                ' if DG1 column 1 is hidden, source column 1 fills DG1 column 2.
                For c = 0 To DG1.ColumnCount - 1
                    If DG1.Columns(c).Visible Then
                        DG1.Item(c, i).Value = FrmXls.DG.Item(j, k).Value.ToString
                        j = j + 1
                    End If
                Next c
                ' Lets the form repaint while long imports run.
                Application.DoEvents()
            Next k
            SumNumbers(1, False)
            SumNumbers(2, False)
            Me.Cursor = Windows.Forms.Cursors.Default
        End If
    End Sub

    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ExpExcelE.DG = DG1
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        ' T_NumRec is set to 105 before FrmFixedE opens. PassGo, checked afterwards, decides
        ' whether the columns are rebuilt.
        T_NumRec = 105
        FrmFixedE.ShowDialog(Me)
        If Not PassGo Then Exit Sub
        Get_Fields()
        DG_Size(1)
        ' Only the first 18 column headers are taken from Caption2_List.
        For i As Integer = 0 To 17
            DG1.Columns(i).HeaderText = Caption2_List.Items(i)
        Next i
    End Sub

    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        On Error Resume Next
        DG1.Sort(DG1.Columns(3), ComponentModel.ListSortDirection.Ascending)
        With DG1
            For i = 0 To .RowCount - 1
                ' Row 0 is always the one tested, so leading rows with an empty column 3 are
                ' removed from the top until a filled one appears. This depends on the sort
                ' placing blanks first.
                If .Item(3, 0).Value = "" Or .Item(3, 0).Value Is Nothing Then
                    .Rows.RemoveAt(0)
                Else
                    Exit For
                End If
            Next i
        End With
        ' Appends 50 blank rows for further entry.
        DG1.RowCount += 50
        SumNumbers(1, False)
    End Sub

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim txt As String, txt1 As String
        txt = "" : txt1 = ""
        ' Loads the currency row matching SMoney, with quotes doubled inside the literal.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SMoney.Text.Replace("'", "''") & "'", "ACC_Y", DS)
        ' Splits SolNet at the decimal point. The whole part becomes words plus Money, and the
        ' fraction times SolO becomes words plus PMoney. Example: "12.5" with SolO 100 gives the
        ' words for 12 and for 50.
        If SolNet.Text.Contains(".") Then
            txt = SolNet.Text.Substring(0, SolNet.Text.IndexOf("."))
            txt1 = Val(SolNet.Text.Substring(SolNet.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString)
            txt = NumberToEnWord(Val(txt), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
            txt1 = NumberToEnWord(Val(txt1), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
            txt = txt & ", " & txt1
        Else

            txt = Val(SolNet.Text)
            txt = NumberToEnWord(Val(txt), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
        End If

        ' The Save table is emptied and refilled with one row holding the amount in words in
        ' Text01 and today's date. Report 156 then reads it together with the other loaded tables.
        Data_Delete("Save", "")
        DS.Clear()

        Data_Insert("Save", "[CodeA], [FDate], [TDate], [SMoney], [AMoney], [SName], [Stock], SGroup , [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10]", _
            "'', '" & Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & "', '', '', '', '', '', '" & txt.Replace("'", "''") & "', '', '', '', '', '', '', '', '', ''")
        Read_To_DataSet("SELECT * FROM ACC_A Where [Number] = " & NumCode, "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Number] = " & NCustomer, "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_A", "Stock_A", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM [Save]", "Save", DS)
        ClassReportE.Print_Crystal(DS, 156, True)
        DS.Clear()
    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' T_NumRec is reused to hold the answer. Cancel aborts, and Yes saves first with
            ' S_Save(False).
            T_NumRec = MsgBox(LMessage(18), vbOKCancel + vbAbortRetryIgnore + vbQuestion, STitle)
            If T_NumRec = vbCancel Then Return
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If
        ' Ok was set True at the start. The form is reset only if Ok is still True after the
        ' optional save.
        If Ok Then
            New_Edit(18) = True
            NumRec = 0
            Fill_Card(Not Users_Check(24))
            NumInv.Focus()
        End If
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim FrmQ As New FrmQNE1
        ' Passes NumQ to FrmQNE1 through T_NumRec. Users_Check(10) chooses a modeless window over
        ' a modal one.
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            FrmQ.Show(Me)
        Else
            FrmQ.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdBillPrint_Click(sender As Object, e As EventArgs) Handles CmdBillPrint.Click
        On Error Resume Next
        Dim PrintName As System.Drawing.Printing.PrintDocument = New System.Drawing.Printing.PrintDocument
        ' SolPay and PDebit.Text are copied into form fields before printing starts, and the
        ' printer is chosen from Users_Text01.
        tColor = SolPay
        tMensure = PDebit.Text
        PrintName.PrinterSettings.PrinterName = Users_Text01
        ' The page handler is attached only for this Print call and detached right after it.
        AddHandler PrintName.PrintPage, New System.Drawing.Printing.PrintPageEventHandler(AddressOf PrintPageHandler2)
        PrintName.Print()
        RemoveHandler PrintName.PrintPage, New System.Drawing.Printing.PrintPageEventHandler(AddressOf PrintPageHandler2)
    End Sub

End Class
