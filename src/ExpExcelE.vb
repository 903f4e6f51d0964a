' Exports the visible columns of a DataGridView to a new Excel workbook, in the way picked by
' radio buttons when OK is pressed. The basic method writes cells one at a time into a live
' workbook, moves to a further worksheet every 65500 rows, and leaves the workbook open for the
' user. The object-pasting method fills a two-dimensional array with the header and rows, assigns
' it to one range in a single call, saves to a path from a save dialog, and quits. Both advance
' the progress bar one step for the header and one per row, and close the form on success.
Imports System.Runtime.InteropServices

Public Class ExpExcelE

    ''' <summary>
    ''' 1-based index of the worksheet the basic export writes to; each rollover advances it.
    ''' </summary>
    Private NSheet As Integer = 1
    ''' <summary>
    ''' Grid whose visible columns, header texts and cell values are exported; neither export method
    ''' changes it.
    ''' </summary>
    Public DG As New DataGridView


    Private Sub ExpExcel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Bar1.Value = 0
        rdOBasicMethod.Checked = True
        BtnOK.Enabled = True
        BtnCancel.Enabled = True
    End Sub

    Private Sub cmdExport()
        ' Any failing statement stops the export and reports the error, so a missing
        ' spreadsheet application or a bad cell value does not pass unnoticed.
        On Error GoTo ExportError
        Dim App As Microsoft.Office.Interop.Excel.Application
        Dim Wb As Microsoft.Office.Interop.Excel.Workbook
        Dim Ws As Microsoft.Office.Interop.Excel.Worksheet
        Dim CLSID_EXCELAPP As Guid = New Guid("00024500-0000-0000-C000-000000000046")

        App = CreateObject("Excel.Application")
        Me.Cursor = Cursors.WaitCursor

        Wb = App.Workbooks.Add
        Ws = Wb.Worksheets(NSheet)

        ' One step for the header row plus one per grid row, so the bar ends exactly at its
        ' maximum.
        Bar1.Maximum = DG.RowCount + 1

        Dim ExRow As Integer = 1
        Dim ExCol As Integer = 1
        Dim i As Integer, j As Integer
        ' Hidden columns are skipped without using up a sheet column, so visible columns stay
        ' contiguous from column A.
        For i = 0 To DG.ColumnCount - 1
            If DG.Columns(i).Visible = True Then
                Ws.Cells(ExRow, ExCol) = DG.Columns(i).HeaderText
                Ws.Cells(ExRow, ExCol).Font.Bold = True
                Ws.Cells(ExRow, ExCol).Font.ColorIndex = 3
                ExCol = ExCol + 1
            End If
        Next

        Bar1.Value = Bar1.Value + 1

        ' Data starts under the header; ExCol resets to 1 for every row.
        ExRow = 2
        ExCol = 1
        Refresh()
        For i = 0 To DG.RowCount - 1
            For j = 0 To DG.ColumnCount - 1
                If DG.Columns(j).Visible = True Then
                    If IsNothing(DG(j, i).Value) Then
                        Ws.Cells(ExRow, ExCol) = ""
                    Else
                        ' A column counts as a date column only by its header text matching either
                        ' pattern. If CDate fails, the export stops and the error is
                        ' reported.
                        If DG(j, i).Value.ToString <> "" And (DG.Columns(j).HeaderText Like "*Date*" Or DG.Columns(j).HeaderText Like "*تاريخ*") Then
                            Ws.Cells(ExRow, ExCol) = CDate(DG(j, i).Value.ToString)
                        Else
                            Ws.Cells(ExRow, ExCol) = DG(j, i).Value.ToString
                        End If
                    End If
                    ExCol = ExCol + 1
                End If
            Next
            ' Counted on the sheet row just written. On the first sheet that is the header plus
            ' 65499 data rows. ExRow is set to 0 and then incremented below, so the next grid row
            ' lands in row 1 of the new sheet, which gets no header.
            If ExRow Mod 65500 = 0 Then
                ExRow = 0
                NSheet = NSheet + 1
                ' A sheet is added only when the workbook has too few, and it is placed after the
                ' current one so that index NSheet reaches it.
                If NSheet > Wb.Worksheets.Count Then Wb.Worksheets.Add(After:=Ws)
                Ws = Wb.Worksheets(NSheet)
            End If
            ExCol = 1
            ExRow = ExRow + 1
            Bar1.Value = Bar1.Value + 1
        Next
        ' On success the workbook is shown unsaved and handed to the user, instead of being
        ' closed.
        Me.Cursor = Cursors.Default
        App.Visible = True
        App.UserControl = True
        App = Nothing
        Wb = Nothing
        Ws = Nothing
        Me.Close()
        Exit Sub
ExportError:
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        ' After a failure, the partial workbook is discarded without saving and the application is
        ' shut down.
        If Wb IsNot Nothing Then Wb.Close(False)
        If App IsNot Nothing Then App.Quit()
    End Sub
    Private Sub cmdObjectPasting()
        On Error GoTo PastingError
        FrmMain.SaveFileDialog1.Filter = "Excel 2010 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = "Save As ..."
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()
        ' FileName is cleared before the dialog, so an empty name here means the user cancelled.
        If FrmMain.SaveFileDialog1.FileName = "" Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Dim RngData As String
        Dim ExcelApp As Object
        Dim ExcelSheet As Object
        Dim Arr(,) As Object
        ExcelApp = CreateObject("Excel.Application")
        ExcelSheet = ExcelApp.workbooks.add
        Dim rw As Integer
        Dim cl As Integer
        Dim tmp As Integer = 0
        Dim i As Integer
        Dim j As Integer
        ' Counts visible columns so the array and the target range get exactly that width.
        For i = 0 To DG.ColumnCount - 1
            If DG.Columns(i).Visible = True Then
                tmp += 1
            End If
        Next i
        Bar1.Maximum = DG.RowCount + 1
        cl = 0
        ' Row 0 holds headers and rows 1..RowCount hold data. For example, 10 grid rows and 3
        ' visible columns give an 11-by-3 array.
        ReDim Arr(DG.RowCount, tmp - 1)
        For j = 0 To DG.ColumnCount - 1
            If DG.Columns(j).Visible = True Then
                Arr(0, cl) = DG.Columns(j).HeaderText
                cl += 1
            End If
        Next
        Bar1.Value = Bar1.Value + 1
        rw = 1
        cl = 0
        Refresh()
        For i = 0 To DG.RowCount - 1
            For j = 0 To DG.ColumnCount - 1
                If DG.Columns(j).Visible = True Then
                    If IsNothing(DG(j, i).Value) Then
                        Arr(rw, cl) = ""
                    Else
                        If DG(j, i).Value.ToString <> "" And (DG.Columns(j).HeaderText Like "*Date*" Or DG.Columns(j).HeaderText Like "*تاريخ*") Then
                            ' Date columns are stored as day/month/year text with a leading space,
                            ' not as the raw value.
                            Arr(rw, cl) = " " & Format(CDate(DG(j, i).Value), "dd/MM/yyyy")
                        Else
                            Arr(rw, cl) = DG(j, i).Value.ToString
                        End If
                    End If
                    cl += 1
                End If
            Next
            Bar1.Value = Bar1.Value + 1
            rw += 1
            cl = 0
        Next
        Dim RangStr As String = String.Empty
        Dim LastColName As String
        ' The width count becomes the last column letter. With 3 visible columns and 10 rows the
        ' range is "A1:C11", which matches the array shape.
        LastColName = ExcelColName(tmp)
        With ExcelSheet.Worksheets(1)
            .Name = "1"
            RngData = "A1:" & LastColName & "" & DG.RowCount + 1
            .Range(RngData).Value2 = Arr
        End With
        Me.Cursor = Cursors.Default
        Me.Refresh()
        ' The second filter entry selects the older .xls format; any other choice uses SaveAs with
        ' no format argument.
        If FrmMain.SaveFileDialog1.FilterIndex = 2 Then
            ExcelSheet.SaveAs(FrmMain.SaveFileDialog1.FileName, Microsoft.Office.Interop.Excel.XlFileFormat.xlExcel8)
        Else
            ExcelSheet.SaveAs(FrmMain.SaveFileDialog1.FileName)
        End If
        ExcelSheet.Close(True)
        ExcelSheet = Nothing
        ExcelApp.Quit()
        MsgBox("Export process has successfully", vbOKOnly, STitle)
        ExcelApp = Nothing
        GC.Collect()
        Me.Close()
        Exit Sub
PastingError:
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        If ExcelSheet IsNot Nothing Then ExcelSheet.Close(False)
        If ExcelApp IsNot Nothing Then ExcelApp.Quit()
    End Sub
    ''' <summary>
    ''' Converts a 1-based column number to letters, handling one or two letters only.
    ''' </summary>
    Function ExcelColName(ByVal Col As Integer) As String
        On Error Resume Next
        If Col < 0 And Col > 256 Then
            MsgBox("Invalid Argument", MsgBoxStyle.Critical)
            ExcelColName = vbNullString
            Exit Function
        End If
        Dim sFirst As Short
        Dim sSecond As Short
        If Col <= 26 Then
            ExcelColName = Chr(Col + 64)
        Else
            ' 26 needs a carry. For 28: 28 Mod 26 = 2 and Int(28/26) = 1, giving "AB". For 52: the
            ' remainder is 0, so it becomes 26 and the first digit drops from 2 to 1, giving "AZ".
            sSecond = Col Mod 26
            sFirst = Int(Col / 26)
            If sSecond = 0 Then
                sSecond = 26
                sFirst = sFirst - 1
            End If
            ExcelColName = Chr(sFirst + 64) & Chr(sSecond + 64)
        End If
    End Function

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both buttons stay disabled while an export runs, so a second export cannot start before the
    ''' first finishes or closes the form.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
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
