Imports RESTAURANT.MdlConnection

Public Class ExpExcelA
    Dim NSheet As Integer = 1
    ''' <summary>
    ''' Set by the caller before showing; only visible columns are exported.
    ''' </summary>
    Public DG As New DataGridView

    Private Sub ExpExcelA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Bar1.Value = 0
        rdOBasicMethod.Checked = True

        BtnOK.Enabled = True
        BtnCancel.Enabled = True
    End Sub

    Private Sub cmdExport()
        ' Any failing statement stops the export and reports the error, so a missing
        ' spreadsheet application or a bad cell value does not pass unnoticed.
        On Error GoTo ExportError

        Dim ExApp As New Microsoft.Office.Interop.Excel.Application
        Dim ExSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim rowIndex As Integer, colIndex As Integer
        Dim i As Integer, j As Integer

        ' Add table headers to the first row
        Me.Cursor = Cursors.WaitCursor

        ExSheet = ExApp.Workbooks.Add().Worksheets(NSheet)

        ' One progress step for the header row plus one per data row.
        Bar1.Maximum = DG.RowCount + 1

        rowIndex = 1
        colIndex = 1
        For i = 0 To DG.ColumnCount - 1

            If DG.Columns(i).Visible = False Then Continue For

            ExSheet.Cells(rowIndex, colIndex) = DG.Columns(i).HeaderText
            ExSheet.Cells(rowIndex, colIndex).Font.Bold = True
            ExSheet.Cells(rowIndex, colIndex).Font.ColorIndex = 3
            colIndex = colIndex + 1
        Next
        Bar1.Value += 1

        ' Convert all cells to string format
        rowIndex = 2
        colIndex = 1
        Me.Refresh()

        For i = 0 To DG.RowCount - 1

            For j = 0 To DG.ColumnCount - 1

                If DG.Columns(j).Visible = False Then Continue For

                If DG.Item(j, i).Value Is Nothing Then
                    ExSheet.Cells(rowIndex, colIndex).value = ""
                Else
                    ' Only non-empty values in columns whose header contains "Date" or the Arabic
                    ' pattern are reformatted as dates.
                    If DG.Item(j, i).Value.ToString <> "" And ((DG.Columns(j).HeaderText Like "*Date*") Or (DG.Columns(j).HeaderText Like "*تاريخ*")) Then
                        ExSheet.Cells(rowIndex, colIndex).value = CDate(DG.Item(j, i).Value)

                    Else
                        ExSheet.Cells(rowIndex, colIndex).value = DG.Item(j, i).Value.ToString
                    End If
                End If
                colIndex = colIndex + 1

            Next j
            ' After every 65500th sheet row, writing moves to row 1 of a new worksheet added after the current one. NSheet
            ' is a field and keeps its value between runs.
            If (rowIndex Mod 65500 = 0) Then
                'this is page break the next data will be reseted to 1
                rowIndex = 0
                NSheet = NSheet + 1
                ExSheet = ExApp.ActiveWorkbook.Worksheets.Add(After:=ExSheet)
            End If
            colIndex = 1
            rowIndex = rowIndex + 1
            Bar1.Value += 1
        Next
        Me.Cursor = Cursors.Default

        ' Show the new document
        ExApp.Visible = True
        ExApp = Nothing
        ExSheet = Nothing
        Me.Close()
        Exit Sub
ExportError:
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        If ExApp IsNot Nothing Then ExApp.Quit()
    End Sub

    Private Sub cmdObjectPasting()
        ' Any failing call is skipped silently; a SaveAs failure is reported instead of the
        ' success message.
        On Error Resume Next

        FrmMain.SaveFileDialog1.Filter = "Excel 2010 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        ' Cleared first, so an empty name after the dialog means the user cancelled.
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = "Save As ..."
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()

        If Not FrmMain.SaveFileDialog1.FileName = "" Then

            Me.Cursor = Cursors.WaitCursor

            Dim X, i, vCol As Integer

            Dim xlApp, xlSheet, xlBook As Object
            xlApp = CreateObject("Excel.Application")
            xlBook = xlApp.workbooks.add
            vCol = 0
            For i = 0 To DG.ColumnCount - 1
                If DG.Columns(i).Visible = True Then
                    vCol = vCol + 1
                End If
            Next
            ' One progress step for the header row plus one per data row.
            Bar1.Maximum = DG.RowCount + 1
            Dim j As Integer = 0
            ' Upper bounds are inclusive, so this holds RowCount + 1 rows (header plus data) by
            ' vCol columns; e.g. 10 rows and 3 visible columns give an 11 x 3 array.
            Dim B(DG.RowCount, vCol - 1)
            For X = 0 To DG.ColumnCount - 1
                If DG.Columns(X).Visible = False Then Continue For
                B(0, j) = DG.Columns(X).HeaderText
                j = j + 1
            Next
            Bar1.Value += 1
            Dim k As Integer = 1
            j = 0
            Me.Refresh()
            For i = 0 To DG.RowCount - 1
                For X = 0 To DG.ColumnCount - 1
                    If DG.Columns(X).Visible = False Then Continue For
                    If DG.Item(X, i).Value Is Nothing Then
                        B(k, j) = ""
                    Else
                        ' Same date rule as the cell-by-cell export; here the value is stored as
                        ' text with a leading space.
                        If DG.Item(X, i).Value.ToString <> "" And ((DG.Columns(X).HeaderText Like "*Date*") Or (DG.Columns(X).HeaderText Like "*تاريخ*")) Then

                            B(k, j) = " " & Format(CDate(DG.Item(X, i).Value), "dd/MM/yyyy")
                        Else
                            B(k, j) = DG.Item(X, i).Value.ToString
                        End If
                    End If
                    j = j + 1
                Next X
                Bar1.Value += 1
                k = k + 1
                j = 0
            Next i
            Dim sRange As String = String.Empty
            Dim strColumn As String = ExcelColName(vCol)

            ' The range must match the array's size, e.g. vCol = 3 and 10 rows give "A1:C11".
            sRange = String.Format("A1:{0}{1}", strColumn, DG.RowCount + 1)
            With xlBook
                xlSheet = .Worksheets(1)
                xlSheet.Name = "1"

                xlSheet.Range(sRange).Value2 = B
            End With
            Me.Cursor = Cursors.Default
            Me.Refresh()

            ' Index 1 is the .xlsx entry of the filter, saved in the default format.
            Err.Clear()
            If FrmMain.SaveFileDialog1.FilterIndex = 1 Then
                xlBook.SaveAs(FrmMain.SaveFileDialog1.FileName)

            Else
                xlBook.SaveAs(FrmMain.SaveFileDialog1.FileName, Microsoft.Office.Interop.Excel.XlFileFormat.xlExcel8)

            End If

            Dim saveError As String = ""
            If Err.Number <> 0 Then saveError = Err.Description

            xlBook.Close(saveError = "")
            xlBook = Nothing
            xlApp.Quit()
            If saveError = "" Then
                MsgBox("تمت عملية التصدير بنجاح", , STitle)
            Else
                MsgBox(saveError, MsgBoxStyle.Critical, STitle)
            End If
            xlApp = Nothing
            GC.Collect()
            Me.Close()
        End If
    End Sub
    Private Function ExcelColName(ByVal Col As Integer) As String
        ' This function takes the column number and convert it to the column
        ' name that excel can understand.

        On Error Resume Next

        Dim str As String        'Local String variable
        Dim MTime As Short       'Shadow variable - Multiple time variable
        Dim NumAfter As Short    'Remaining number after acheiving 26 multiple

        If Col < 0 And Col > 256 Then
            MsgBox("Invalid Argument", MsgBoxStyle.Critical)
            ExcelColName = Nothing
            Exit Function
        End If

        If Col <= 26 Then
            ' Chr(65) is "A", so 1 maps to "A" and 26 to "Z".
            str = Chr(Col + 64)
        Else
            'Find out number after 26 multiple
            NumAfter = Col Mod 26    'e.g. 38 mod 26 = 12

            'Second, Calculate number of time 26 is in the desire column number
            ' e.g. 38/26 = 1.4 times, '(MTime) = 1 time
            MTime = Math.Floor(Col / 26)

            'If remaining is 0, Make column name = 26, otherwise clumn increase by 1
            'e.g. remaining (ColumnIndex) variable is 0 means "Z", otherwise "AA", "AB", "AC" and so on
            If NumAfter = 0 Then
                NumAfter = 26
                MTime -= 1
            End If

            'Chr function convert integer data type into charactor like "Chr(65)" =A
            str = Chr(MTime + 64) & Chr(NumAfter + 64)
        End If

        ExcelColName = str
    End Function
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Both buttons stay disabled while an export runs, so a second export can't start.
        BtnOK.Enabled = False
        BtnCancel.Enabled = False

        If rdOBasicMethod.Checked = True Then
            cmdExport()
        ElseIf rdoObjectPasting.Checked = True Then
            cmdObjectPasting()
        End If
        BtnOK.Enabled = True
        BtnCancel.Enabled = True
    End Sub

End Class
