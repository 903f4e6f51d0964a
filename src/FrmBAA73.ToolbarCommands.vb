' Backs the toolbar of a daily sales grid (DG). P02 merges rows of type "10" into earlier matching
' rows, drops the zeroed rows and calls SumNumbers. Other buttons print, export to Excel, refresh
' or send to a named printer. Changing the date looks up that day's invoice number and refreshes,
' using the shared Is_SP flag to prevent a nested refresh.
Partial Public Class FrmBAA73
    Inherits System.Windows.Forms.Form

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        On Error GoTo ErrHandler
        Dim X, Y, Z As Integer
        With DG
            ' Scans upward only through the trailing block of rows whose column 5 is "10" and
            ' stops at the first row that is not.
            For X = .RowCount - 1 To 0 Step -1
                If .Item(5, X).Value = "10" And X > 0 Then
                    For Y = X - 1 To 0 Step -1
                        If .Item(5, Y).Value <> "08" And .Item(6, X).Value = .Item(6, Y).Value And
                           .Item(4, X).Value = .Item(4, Y).Value And .Item(3, X).Value = .Item(3, Y).Value And
                           .Item(1, X).Value = .Item(1, Y).Value Then
                            ' The row's column 2 goes to the nearest earlier row that matches.
                            ' After that its own value is zero, so further matches add nothing.
                            ' For example, 2 merged into 5 gives 7 there and 0 here.
                            .Item(2, Y).Value = Math.Round(Val(.Item(2, Y).Value) + Val(.Item(2, X).Value), Users_Digits)
                            .Item(2, X).Value = 0
                        End If
                    Next Y
                Else
                    Exit For
                End If
            Next X

            .CurrentCell = .Rows(0).Cells(0)
            For Z = .RowCount - 1 To 0 Step -1
                ' Deletes every zero-quantity row, including rows that were already zero before
                ' the merge.
                If Not .Rows(Z).IsNewRow AndAlso .Item(2, Z).Value = 0 Then .Rows.RemoveAt(Z)
            Next Z
            DG.CurrentCell = DG.Rows(0).Cells(0)
            SumNumbers()
        End With
        Exit Sub
ErrHandler:
        MsgBox(Err.Description)
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before the grid is printed.
        Header = "تقرير المبيعات اليومي - " & SDate.Value & " : " & NumInv.Text
        Footer = SEatin.Text & "    " & STakeaway.Text & "    " & SDelivery.Text _
              & "    " & "نقداً : " & Val(Money.Text) & "    " & "بطاقة إئتمان : " & Val(SolM.Text) _
              & "    " & "على الحساب : " & Val(RMoney.Text) & "    " & "الإجمالي : " & Val(Total.Text) _
              & "    " & "مجموع الضريبة : " & Val(NoInv.Text)

        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Ref()
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        Dim doc As System.Drawing.Printing.PrintDocument = New System.Drawing.Printing.PrintDocument()
        doc.PrinterSettings.PrinterName = Users_Text01
        ' The handler is attached only for this job and removed afterwards, so repeated clicks
        ' never stack handlers.
        AddHandler doc.PrintPage, AddressOf PrintPageHandler
        doc.Print()
        RemoveHandler doc.PrintPage, AddressOf PrintPageHandler
    End Sub

    Private Sub NumInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NumInv.SelectedIndexChanged
        If Is_SP Then Ref()
    End Sub

    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        If Is_SP Then
            ' Clearing Is_SP stops the NumInv change below from running Ref a second time.
            Is_SP = False
            ' Access needs # around date literals, while other databases take quoted strings.
            If DatabaseType = DatabaseTypes.Access Then
                Call Read_To_DataSet("SELECT * FROM [ACC_S] Where [Date] = " & "#" & Format(SDate.Value, R_Date) & "#", "ACC_S", DS)
            Else
                Call Read_To_DataSet("SELECT * FROM [ACC_S] Where [Date] = " & "'" & Format(SDate.Value, R_Date) & "'", "ACC_S", DS)
            End If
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
