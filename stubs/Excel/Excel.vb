' Stand-in for the Excel program reached through Microsoft.Office.Interop.Excel and
' CreateObject("Excel.Application"), which is not to be had here. A plain spreadsheet: a workbook
' holds worksheets of cell values; SaveAs hands them to the NPOI package, which writes an .xlsx
' workbook when the name ends in .xlsx and an Excel 97-2003 .xls workbook otherwise;
' Workbooks.Open reads either kind back through NPOI. Only values are kept; a date-formatted cell
' is read as a date, as Excel's Value gives it.
Imports System.Drawing
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

Namespace Global.Microsoft.Office.Interop.Excel

    Public Enum XlFileFormat
        xlExcel5 = 39
        xlExcel8 = 56
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum

    Public Enum XlBorderWeight
        xlMedium = -4138
    End Enum

    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Private ReadOnly Books As New Workbooks

        Public Property Visible As Boolean

        Public Property UserControl As Boolean

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return Books
            End Get
        End Property

        ''' <summary>
        ''' The worksheets of the last workbook added or opened.
        ''' </summary>
        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Books.Books.Last.Worksheets
            End Get
        End Property

        ''' <summary>
        ''' The last workbook added or opened.
        ''' </summary>
        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Books.Books.Last
            End Get
        End Property

        Public Sub Quit()
            Books.Books.Clear()
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly Books As New List(Of Workbook)

        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Dim Book As New Workbook
            Book.Worksheets.Sheets_.Add(New Worksheet(Book, "Sheet1"))
            Books.Add(Book)
            Return Book
        End Function

        Public Function Open(ByVal Filename As String) As Workbook
            Dim Book As New Workbook
            Using Fs As New FileStream(Filename, FileMode.Open, FileAccess.Read)
                Book.Read(Fs)
            End Using
            Books.Add(Book)
            Return Book
        End Function
    End Class

    Public Class Sheets
        Friend ReadOnly Sheets_ As New List(Of Worksheet)

        ''' <summary>
        ''' A 1-based number or a sheet name (any case); an unknown one throws.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then
                    Return Sheets_.First(Function(S) String.Equals(S.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                End If
                Return Sheets_(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Sheets_.Count
            End Get
        End Property

        ''' <summary>
        ''' A new worksheet after the one given, named Sheet and the next free number.
        ''' </summary>
        Public Function Add(Optional ByVal After As Object = Nothing) As Worksheet
            Dim N As Integer = Sheets_.Count + 1
            Do While Sheets_.Exists(Function(S) S.Name = "Sheet" & N)
                N += 1
            Loop
            Dim Ws As New Worksheet(Sheets_(0).Book, "Sheet" & N)
            Sheets_.Insert(If(After Is Nothing, Sheets_.Count, Sheets_.IndexOf(CType(After, Worksheet)) + 1), Ws)
            Return Ws
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Worksheets As New Sheets

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        Public Sub SaveAs(ByVal Filename As String, Optional ByVal FileFormat As Object = Nothing)
            Write(Filename)
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        End Sub

        Private Shared Function IsNumber(ByVal V As Object) As Boolean
            Return TypeOf V Is Double OrElse TypeOf V Is Single OrElse TypeOf V Is Decimal OrElse TypeOf V Is Integer OrElse TypeOf V Is Long OrElse TypeOf V Is Short OrElse TypeOf V Is Byte
        End Function

        ''' <summary>
        ''' Writes the cells through NPOI: an .xlsx workbook for a name ending in .xlsx, else an Excel
        ''' 97-2003 .xls workbook.
        ''' </summary>
        Private Sub Write(ByVal Filename As String)
            Dim Book As IWorkbook = If(Filename.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase), CType(New XSSFWorkbook(), IWorkbook), New HSSFWorkbook())
            For Each Ws In Worksheets.Sheets_
                Dim Sheet = Book.CreateSheet(Ws.Name)
                For Each P In Ws.Cells_.Keys
                    Dim Row = If(Sheet.GetRow(P.Y - 1), Sheet.CreateRow(P.Y - 1))
                    Dim Cell = Row.CreateCell(P.X - 1)
                    Dim V = Ws.Cells_(P)
                    If IsNumber(V) Then Cell.SetCellValue(CDbl(V)) Else Cell.SetCellValue(Convert.ToString(V, Globalization.CultureInfo.InvariantCulture))
                Next
            Next
            Using Fs As New FileStream(Filename, FileMode.Create)
                Book.Write(Fs)
            End Using
        End Sub

        ''' <summary>
        ''' Reads every sheet's values (numbers, dates for date-formatted numbers, text, true/false, a
        ''' formula's last result) through NPOI, which opens .xlsx and .xls workbooks.
        ''' </summary>
        Friend Sub Read(ByVal Fs As Stream)
            Dim Book As IWorkbook = WorkbookFactory.Create(Fs)
            For I = 0 To Book.NumberOfSheets - 1
                Dim Sheet = Book.GetSheetAt(I)
                Dim Ws As New Worksheet(Me, Sheet.SheetName)
                For Each Row As IRow In Sheet
                    For Each Cell In Row.Cells
                        Dim P As New Point(Cell.ColumnIndex + 1, Cell.RowIndex + 1)
                        Select Case If(Cell.CellType = CellType.Formula, Cell.CachedFormulaResultType, Cell.CellType)
                            Case CellType.Numeric
                                If DateUtil.IsCellDateFormatted(Cell) Then Ws.Cells_(P) = Cell.DateCellValue Else Ws.Cells_(P) = Cell.NumericCellValue
                            Case CellType.String
                                Ws.Cells_(P) = Cell.StringCellValue
                            Case CellType.Boolean
                                Ws.Cells_(P) = Cell.BooleanCellValue
                        End Select
                    Next
                Next
                Worksheets.Sheets_.Add(Ws)
            Next
        End Sub
    End Class

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Cells_ As New Dictionary(Of Point, Object)

        Public Property Name As String

        Friend Sub New(ByVal Parent As Workbook, ByVal SheetName As String)
            Book = Parent
            Name = SheetName
        End Sub

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, 1048576, 16384)
            End Get
        End Property

        ''' <summary>
        ''' An address such as "A1:C11", or the two corner cells such as ("b2", "e3").
        ''' </summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Dim Parts = CStr(Cell1).Split(":"c)
                Dim A = ParseRef(Parts(0))
                Dim B = ParseRef(If(Cell2 IsNot Nothing, CStr(Cell2), Parts(Parts.Length - 1)))
                Return New Range(Me, A.Y, A.X, B.Y - A.Y + 1, B.X - A.X + 1)
            End Get
        End Property

        Private Shared Function ParseRef(ByVal Ref As String) As Point
            Dim Col As Integer = 0, I As Integer = 0
            Do While Char.IsLetter(Ref(I))
                Col = Col * 26 + Asc(Char.ToUpper(Ref(I))) - 64
                I += 1
            Loop
            Return New Point(Col, CInt(Ref.Substring(I)))
        End Function

        ''' <summary>
        ''' From the first used row and column to the last; cell A1 when the sheet is empty.
        ''' </summary>
        Public ReadOnly Property UsedRange As Range
            Get
                If Cells_.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Dim R0 = Cells_.Keys.Min(Function(P) P.Y), C0 = Cells_.Keys.Min(Function(P) P.X)
                Return New Range(Me, R0, C0, Cells_.Keys.Max(Function(P) P.Y) - R0 + 1, Cells_.Keys.Max(Function(P) P.X) - C0 + 1)
            End Get
        End Property

        Public Sub SaveAs(ByVal Filename As String, Optional ByVal FileFormat As Object = Nothing)
            Book.SaveAs(Filename, FileFormat)
        End Sub
    End Class

    ''' <summary>
    ''' A block of cells of one worksheet: Row and Column are its top left cell (1-based).
    ''' </summary>
    Public Class Range
        Private ReadOnly Sheet As Worksheet
        Private ReadOnly Counting As Integer
        Public ReadOnly Row As Integer, Column As Integer
        Private ReadOnly NRows As Integer, NCols As Integer

        Friend Sub New(ByVal Ws As Worksheet, ByVal R As Integer, ByVal C As Integer, ByVal Rows As Integer, ByVal Cols As Integer, Optional ByVal CountBy As Integer = 0)
            Sheet = Ws : Row = R : Column = C : NRows = Rows : NCols = Cols : Counting = CountBy
        End Sub

        ''' <summary>
        ''' Getting gives the cell at (RowIndex, ColumnIndex) counted from this range's top left cell;
        ''' setting writes the value there.
        ''' </summary>
        Default Public Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
            Get
                Return New Range(Sheet, Row + CInt(RowIndex) - 1, Column + CInt(If(ColumnIndex, 1)) - 1, 1, 1)
            End Get
            Set(ByVal value As Object)
                CType(Item(RowIndex, ColumnIndex), Range).Value2 = value
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Sheet, Row, Column, NRows, NCols, 1)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, Row, Column, NRows, NCols, 2)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return If(Counting = 1, NRows, If(Counting = 2, NCols, NRows * NCols))
            End Get
        End Property

        ''' <summary>
        ''' A 2-D array fills the block from its top left cell; any other value goes into every cell,
        ''' the first element of a 1-D array standing for it.
        ''' </summary>
        Public WriteOnly Property Value2 As Object
            Set(ByVal value As Object)
                Dim A = TryCast(value, Array)
                If A IsNot Nothing AndAlso A.Rank = 2 Then
                    For R = 0 To Math.Min(NRows, A.GetLength(0)) - 1
                        For C = 0 To Math.Min(NCols, A.GetLength(1)) - 1
                            Put(Row + R, Column + C, A.GetValue(R, C))
                        Next
                    Next
                    Exit Property
                End If
                If A IsNot Nothing Then value = If(A.Length > 0, A.GetValue(0), Nothing)
                For R = 0 To NRows - 1
                    For C = 0 To NCols - 1
                        Put(Row + R, Column + C, value)
                    Next
                Next
            End Set
        End Property

        Private Sub Put(ByVal R As Integer, ByVal C As Integer, ByVal V As Object)
            If V Is Nothing OrElse (TypeOf V Is String AndAlso CStr(V) = "") Then
                Sheet.Cells_.Remove(New Point(C, R))
            Else
                Sheet.Cells_(New Point(C, R)) = V
            End If
        End Sub

        ''' <summary>
        ''' The cell's value (Nothing when empty, a date when a date-formatted cell was read); the
        ''' program reads one cell at a time. Setting it sets Value2.
        ''' </summary>
        Public Property Value As Object
            Get
                Dim V As Object = Nothing
                Sheet.Cells_.TryGetValue(New Point(Column, Row), V)
                Return V
            End Get
            Set(ByVal value As Object)
                Value2 = value
            End Set
        End Property

        Public WriteOnly Property FormulaR1C1 As Object
            Set(ByVal value As Object)
                Value2 = value
            End Set
        End Property

        Public ReadOnly Property Font As New Font

        ' Alignment, merging and borders are taken and not kept: the files hold values only.
        Public Property HorizontalAlignment As Object
        Public Property VerticalAlignment As Object

        Public Sub Merge()
        End Sub

        Public Sub BorderAround(Optional ByVal LineStyle As Object = Nothing, Optional ByVal Weight As XlBorderWeight = XlBorderWeight.xlMedium)
        End Sub
    End Class

    ''' <summary>
    ''' Taken and not kept: the files hold values only.
    ''' </summary>
    Public Class Font
        Public Property Bold As Object
        Public Property ColorIndex As Object
    End Class

End Namespace
