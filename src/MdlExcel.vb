' Moves tabular data between a DataGridView and Excel workbooks through COM automation. One
' routine exports the visible grid columns with bold bordered headers, one loads a named sheet
' into a grid, and one writes a fixed sample mark list. Each routine starts its own Excel
' instance, closes the workbook, quits Excel and passes the application, workbook and sheet to
' ReleaseObject. The export and sample routines keep their workbook and sheet in the module
' fields, so they share that state. User messages pick Arabic or English text from xLang.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Module MdlExcel
    Dim xlApp As Excel.Application
    Dim xlWorkBook As Excel.Workbook
    Dim xlWorkSheet As Excel.Worksheet
    Dim range As Excel.Range
    ''' <summary>
    ''' Passed to Workbooks.Add so that no template argument is given.
    ''' </summary>
    Dim misValue As Object = Reflection.Missing.Value
    Dim Obj As Object

    ''' <summary>
    ''' Exports only visible columns, packed left to right from column B, with headers on row 2 and
    ''' data from row 3. When A is 1 the file is saved without a format argument; any other value
    ''' saves in the Excel 5 format. Nc and Nc2 build the two-letter column names used past column
    ''' Z.
    ''' </summary>
    Public Sub qqCreate_Excel_File(ByVal Filename As String,
                                  ByVal DG As DataGridView,
                                    ByVal A As Integer)
        Dim Nc As Byte = 0
        Dim Nc1 As Byte = 1
        Dim Nc2 As Byte = 96
        ' Nc1 is 0 when the first column is visible and 1 otherwise; both loops skip hidden
        ' columns anyway.
        If DG.Columns(0).Visible = True Then
            Nc1 = 0
        End If

        ' This local shadows the module field of the same name, so the field is never set here.
        Dim xlApp As New Excel.Application
        xlWorkBook = xlApp.Workbooks.Add(misValue)
        Try
            ' The default sheet name depends on Excel's language, so the localized name is tried
            ' if this lookup throws; the export runs in Finally either way.
            xlWorkSheet = xlWorkBook.Sheets("sheet1")
        Catch ex As Exception
            xlWorkSheet = xlWorkBook.Sheets("ورقة1")

        Finally
            Try

            Dim C, x As Integer
            Dim R As Integer
            x = 1.0

            For C = Nc1 To DG.ColumnCount - 1
                If Not DG.Columns(C).Visible Then Continue For
                xlWorkSheet.Cells(2, x + 1) = DG.Columns(C).HeaderText
                ' Headers go in column x + 1, so the letter is Chr(97 + x): x = 1 gives "b". At x
                ' = 26 (column 27) Nc2 steps from 96 to 97 and Nc resets, giving "aa"; x = 27 then
                ' gives "ab".
                If x < 26 Then
                    range = xlWorkSheet.Range(Chr(97 + x) & "2", Chr(97 + x) & "2")
                Else
                    If x Mod 26 = 0 Then
                        Nc2 += 1
                        Nc = 0
                    End If
                    range = xlWorkSheet.Range(Chr(Nc2) & Chr(97 + Nc) & "2", Chr(Nc2) & Chr(97 + Nc) & "2")

                End If
                range.Font.Bold = True
                range.BorderAround(Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlMedium)
                x += 1
                Nc += 1
            Next C
            ' Grid row R - 1 is written to sheet row R + 2, below the header row.
            For R = 1 To DG.RowCount
                x = 1.0
                For C = Nc1 To DG.ColumnCount - 1
                    If Not DG.Columns(C).Visible Then Continue For
                    If DG(C, R - 1).Value Is Nothing Then gStr = "" Else gStr = DG(C, R - 1).Value.ToString
                    ' A leading "=" would be stored as a formula, so it is prefixed: "=5+1" is
                    ' written as "_=5+1".
                    If gStr.StartsWith("=") Then gStr = "_" & gStr
                    xlWorkSheet.Cells(R + 2, x + 1) = gStr
                    ' Non-empty values under a header matching either date pattern are rewritten
                    ' as Date values; CDate throws on text it cannot parse.
                    If gStr <> "" And (DG.Columns(C).HeaderText Like "*Date*" Or DG.Columns(C).HeaderText Like "*تاريخ*") Then xlWorkSheet.Cells(R + 2, x + 1) = CDate(gStr)
                    x += 1
                Next C
                System.Windows.Forms.Application.DoEvents()
            Next R
            If A = 1 Then
                xlWorkSheet.SaveAs(Filename)
            Else
                xlWorkSheet.SaveAs(Filename, FileFormat:=XlFileFormat.xlExcel5)
            End If
            Finally
            ' Runs whether or not writing or saving fails, closing without saving before quitting
            ' and releasing.
            xlWorkBook.Close(False)
            xlApp.Quit()
            ReleaseObject(xlApp)
            ReleaseObject(xlWorkBook)
            ReleaseObject(xlWorkSheet)
            End Try
            ' Reached only when the inner block completes; an exception there leaves after cleanup
            ' without this message.
            If xLang = 0 Then MsgBox("تمت عملية التصدير بنجاح", , STitle) Else MsgBox("Export process has successfully", , STitle)
        End Try

    End Sub

    ''' <summary>
    ''' Treats the first row of the sheet's used range as headers and the rest as data, resizing the
    ''' grid to fit. A used range of 5 rows and 3 columns gives 3 columns and 4 grid rows, and sheet
    ''' row R = 3 fills grid row 1. Cells are indexed relative to the used range, so it need not
    ''' start at A1.
    ''' </summary>
    Public Sub Reading_Excel_File(ByVal Filename As String, ByVal Sheet As String, ByRef DG As DataGridView)
        Try
            Dim xlApp As New Excel.Application
            Dim xlWorkBook As Excel.Workbook = Nothing
            Dim xlWorkSheet As Excel.Worksheet = Nothing
            Dim R, C As Integer
            Dim range As Excel.Range
            Try
                xlWorkBook = xlApp.Workbooks.Open(Filename)
                xlWorkSheet = xlWorkBook.Sheets(Sheet)
                range = xlWorkSheet.UsedRange
                DG.ColumnCount = range.Columns.Count
                DG.RowCount = range.Rows.Count - 1
                For R = 1 To range.Rows.Count
                    For C = 1 To range.Columns.Count
                        If R = 1 Then
                            DG.Columns(C - 1).HeaderText = range.Cells(R, C).Value
                        Else
                            DG.Item(C - 1, R - 2).Value = range.Cells(R, C).Value
                        End If
                    Next C
                    System.Windows.Forms.Application.DoEvents()
                Next R
                xlWorkBook.Close()
                xlApp.Quit()
                ReleaseObject(xlApp)
                ReleaseObject(xlWorkBook)
                ReleaseObject(xlWorkSheet)
            Catch ex As Exception
                ' Any failure, including an unknown sheet name, ends up here instead of the
                ' success cleanup.
                If xLang = 0 Then
                    MsgBox("خطأ في عملية قراءة الملف", , STitle)
                Else
                    MsgBox("An error in process of reading file", , STitle)
                End If

                ' On failure the opened workbook is closed, then the application is quit and
                ' released.
                If xlWorkBook IsNot Nothing Then xlWorkBook.Close(False)
                xlApp.Quit()
                ReleaseObject(xlApp)
                ReleaseObject(xlWorkBook)
                ReleaseObject(xlWorkSheet)
            End Try
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Writes a fixed table of four terms for three students into B4:E9, merges B2:E3 as a title,
    ''' bolds the header and total rows and borders the block before saving to a fixed path. On
    ''' failure the error text is shown and the method returns after Finally has released Excel, so
    ''' "File created !" appears only on success.
    ''' </summary>
    Public Sub Edit_Excel()
        Dim xlApp As New Excel.Application
        xlWorkBook = xlApp.Workbooks.Add(misValue)
        Try

        xlWorkSheet = xlWorkBook.Sheets("sheet1")

        xlWorkSheet.Cells(4, 2) = ""
        xlWorkSheet.Cells(4, 3) = "Student1"
        xlWorkSheet.Cells(4, 4) = "Student2"
        xlWorkSheet.Cells(4, 5) = "Student3"

        xlWorkSheet.Cells(5, 2) = "Term1"
        xlWorkSheet.Cells(5, 3) = "80"
        xlWorkSheet.Cells(5, 4) = "65"
        xlWorkSheet.Cells(5, 5) = "45"

        xlWorkSheet.Cells(6, 2) = "Term2"
        xlWorkSheet.Cells(6, 3) = "78"
        xlWorkSheet.Cells(6, 4) = "72"
        xlWorkSheet.Cells(6, 5) = "60"

        xlWorkSheet.Cells(7, 2) = "Term3"
        xlWorkSheet.Cells(7, 3) = "82"
        xlWorkSheet.Cells(7, 4) = "80"
        xlWorkSheet.Cells(7, 5) = "65"

        xlWorkSheet.Cells(8, 2) = "Term4"
        xlWorkSheet.Cells(8, 3) = "75"
        xlWorkSheet.Cells(8, 4) = "82"
        xlWorkSheet.Cells(8, 5) = "68"

        xlWorkSheet.Cells(9, 2) = "Total"
        xlWorkSheet.Cells(9, 3) = "315"
        xlWorkSheet.Cells(9, 4) = "299"
        xlWorkSheet.Cells(9, 5) = "238"

        Dim rng As Excel.Range

        rng = xlWorkSheet.Range("b2", "e3")
        rng.Merge()
        rng.FormulaR1C1 = "MARK LIST"
        rng.HorizontalAlignment = 3
        rng.VerticalAlignment = 3
        rng = xlWorkSheet.Range("b4", "e4")
        rng.Font.Bold = True
        rng = xlWorkSheet.Range("b9", "e9")
        rng.Font.Bold = True

        rng = xlWorkSheet.Range("b2", "e9")
        rng.BorderAround(Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlMedium)

        xlWorkSheet.SaveAs("C:\vbexcel.xlsx")
        Catch ex As Exception
            MsgBox(ex.Message, , STitle)
            Return
        Finally
        xlWorkBook.Close(False)
        xlApp.Quit()
        ReleaseObject(xlApp)
        ReleaseObject(xlWorkBook)
        ReleaseObject(xlWorkSheet)
        End Try
        MsgBox("File created !")

    End Sub

    ''' <summary>
    ''' Releases one COM reference and forces a garbage collection on every call, so each Excel
    ''' session triggers three collections. Errors from the release are swallowed.
    ''' </summary>
    Private Sub ReleaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing

        Catch ex As Exception
            obj = Nothing

        Finally
            GC.Collect()
        End Try
    End Sub

End Module
