' Handles the toolbar and filter events of a form whose grid DG lists sales lines: merging rows,
' printing a report, exporting to Excel, printing a page and reloading the data. Is_SP guards
' reloads: SDate_ValueChanged clears it while it sets NumInv.Text, so NumInv_SelectedIndexChanged
' will not call Ref, then restores it and calls Ref once.
Partial Public Class FrmBAE73
    Inherits System.Windows.Forms.Form

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        On Error Resume Next
        Dim I As Integer, R As Integer, G As Integer, M As Boolean
        With DG
            ' Walks up from the bottom only while column 5 is "10". Each such row's column 2
            ' amount goes to the nearest earlier row that is not "08" and matches on columns 1, 3,
            ' 4 and 6, then becomes 0. For example, row 5 with 3 and a matching row 2 with 7 leave
            ' row 2 at 10 and row 5 at 0. Later matches then add 0.
            For I = .RowCount - 1 To 0 Step -1
                If .Item(5, I).Value = "10" And I > 0 Then
                    For R = I - 1 To 0 Step -1
                        M = False
                        M = .Item(5, R).Value <> "08" And .Item(6, I).Value = .Item(6, R).Value And .Item(4, I).Value = .Item(4, R).Value And .Item(3, I).Value = .Item(3, R).Value And .Item(1, I).Value = .Item(1, R).Value
                        If M Then
                            Err.Clear()
                            .Item(2, R).Value = Math.Round(Val(.Item(2, R).Value) + Val(.Item(2, I).Value), Users_Digits)
                            ' Zeroes the source only if the add raised no error, so the amount is
                            ' not lost.
                            If Err.Number = 0 Then .Item(2, I).Value = 0
                        End If
                    Next
                Else
                    Exit For
                End If
            Next
            .CurrentCell = .Rows(0).Cells(0)
            ' Deletes rows whose amount is 0. After RemoveAt, the current row is the next row, so
            ' the index moves only when a row is kept. On Error Resume Next absorbs the step past
            ' the last row.
            For G = 0 To .RowCount - 1
                If .Item(2, .CurrentRow.Index).Value = 0 Then
                    .Rows.RemoveAt(.CurrentRow.Index)
                Else
                    .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(0)
                End If
            Next
            DG.CurrentCell = DG.Rows(0).Cells(0)
            SumNumbers()
        End With
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "Z. Report - " & CStr(SDate.Value) & " : " & NumInv.Text
        Footer = SEatin.Text & "    " & STakeaway.Text & "    " & SDelivery.Text & "    Cash : " & Val(Money.Text) & "    Credit Card : " & Val(SolM.Text) & "    Credit : " & Val(RMoney.Text) & "    Grand Total : " & Val(Total.Text) & "    VAT Total : " & Val(NoInv.Text)
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Ref()
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        Dim PrintDocument As New Printing.PrintDocument
        PrintDocument.PrinterSettings.PrinterName = Users_Text01
        ' The handler is detached after Print, so repeated clicks do not attach it more than once.
        AddHandler PrintDocument.PrintPage, AddressOf PrintPageHandler
        PrintDocument.Print()
        RemoveHandler PrintDocument.PrintPage, AddressOf PrintPageHandler
    End Sub

    Private Sub NumInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumInv.SelectedIndexChanged
        If Is_SP Then Ref()
    End Sub

    Private Sub SDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SDate.ValueChanged
        If Is_SP Then
            Is_SP = False
            If DatabaseType = DatabaseTypes.Access Then
                ' Access needs # around date literals; other databases take a quoted string.
                Read_To_DataSet("SELECT * FROM [ACC_S] Where [Date] = #" & Format(SDate.Value, R_Date) & "#", "ACC_S", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_S] Where [Date] = '" & Format(SDate.Value, R_Date) & "'", "ACC_S", DS)
            End If
            ' NumInv is taken from the first row for that date, or left empty if there is none.
            If DS.Tables("ACC_S").Rows.Count > 0 Then
                NumInv.Text = DS.Tables("ACC_S").Rows(0).Item("NumInv").ToString
            Else
                NumInv.Text = ""
            End If
            DS.Clear()
            Is_SP = True
            Ref()
        End If
    End Sub
End Class
