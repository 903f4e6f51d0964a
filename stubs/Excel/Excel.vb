' Stand-in for the Excel program reached through Microsoft.Office.Interop.Excel and
' CreateObject("Excel.Application"), which is not to be had here. A plain spreadsheet: a workbook
' holds worksheets of cell values; SaveAs writes it to the file named, as an Office Open XML workbook
' when the name ends in .xlsx and as an XML Spreadsheet 2003 file otherwise (LibreOffice opens both);
' Workbooks.Open reads either kind back. Only values and bold cells are kept.
Imports System.Drawing
Imports System.IO
Imports System.IO.Compression
Imports System.Security
Imports System.Xml.Linq

Namespace Global.Microsoft.Office.Interop.Excel

    Public Enum XlFileFormat
        xlExcel5 = 39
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

        Public Sub Quit()
            Books.Books.Clear()
        End Sub
    End Class

    Public Class Workbooks
        Implements IEnumerable
        Friend ReadOnly Books As New List(Of Workbook)

        Public ReadOnly Property Count As Integer
            Get
                Return Books.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Books.GetEnumerator()
        End Function

        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Dim Book As New Workbook
            Book.Worksheets.Sheets_.Add(New Worksheet(Book, "Sheet1"))
            Books.Add(Book)
            Return Book
        End Function

        Public Function Open(ByVal Filename As String) As Workbook
            Dim Book As New Workbook
            Using Fs As New FileStream(Filename, FileMode.Open, FileAccess.Read)
                If Fs.ReadByte() = &H50 Then
                    Fs.Position = 0
                    Book.ReadXlsx(Fs)
                Else
                    Fs.Position = 0
                    Book.ReadXml2003(XDocument.Load(Fs))
                End If
            End Using
            Books.Add(Book)
            Return Book
        End Function
    End Class

    Public Class Sheets
        Implements IEnumerable
        Friend ReadOnly Sheets_ As New List(Of Worksheet)

        Public ReadOnly Property Count As Integer
            Get
                Return Sheets_.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Sheets_.GetEnumerator()
        End Function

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
    End Class

    Public Class Workbook
        Public ReadOnly Worksheets As New Sheets

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        Public Sub SaveAs(ByVal Filename As String, Optional ByVal FileFormat As Object = Nothing)
            If Filename.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                WriteXlsx(Filename)
            Else
                WriteXml2003(Filename)
            End If
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        End Sub

        Private Shared Function Esc(ByVal V As Object) As String
            Dim S As String = Convert.ToString(V, Globalization.CultureInfo.InvariantCulture)
            Return SecurityElement.Escape(S)
        End Function

        Private Shared Function IsNumber(ByVal V As Object) As Boolean
            Return TypeOf V Is Double OrElse TypeOf V Is Single OrElse TypeOf V Is Decimal OrElse TypeOf V Is Integer OrElse TypeOf V Is Long OrElse TypeOf V Is Short OrElse TypeOf V Is Byte
        End Function

        Private Sub WriteXml2003(ByVal Filename As String)
            Dim Sb As New System.Text.StringBuilder
            Sb.AppendLine("<?xml version=""1.0"" encoding=""utf-8""?>")
            Sb.AppendLine("<?mso-application progid=""Excel.Sheet""?>")
            Sb.AppendLine("<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet"" xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet"">")
            Sb.AppendLine("<Styles><Style ss:ID=""b""><Font ss:Bold=""1""/></Style></Styles>")
            For Each Ws As Worksheet In Worksheets
                Sb.AppendLine("<Worksheet ss:Name=""" & Esc(Ws.Name) & """><Table>")
                For Each R In Ws.Cells_.Keys.Select(Function(P) P.Y).Distinct().OrderBy(Function(Y) Y)
                    Sb.Append("<Row ss:Index=""" & R & """>")
                    For Each P In Ws.Cells_.Keys.Where(Function(K) K.Y = R).OrderBy(Function(K) K.X)
                        Dim V = Ws.Cells_(P)
                        Sb.Append("<Cell ss:Index=""" & P.X & """" & If(Ws.Bold.Contains(P), " ss:StyleID=""b""", "") & "><Data ss:Type=""" & If(IsNumber(V), "Number", "String") & """>" & Esc(V) & "</Data></Cell>")
                    Next
                    Sb.AppendLine("</Row>")
                Next
                Sb.AppendLine("</Table></Worksheet>")
            Next
            Sb.AppendLine("</Workbook>")
            File.WriteAllText(Filename, Sb.ToString(), New System.Text.UTF8Encoding(False))
        End Sub

        Private Shared Function ColName(ByVal C As Integer) As String
            Dim S As String = ""
            Do While C > 0
                S = Chr(65 + (C - 1) Mod 26) & S
                C = (C - 1) \ 26
            Loop
            Return S
        End Function

        Private Sub WriteXlsx(ByVal Filename As String)
            Using Fs As New FileStream(Filename, FileMode.Create), Zip As New ZipArchive(Fs, ZipArchiveMode.Create)
                Dim Put = Sub(Name As String, Text As String)
                              Using W As New StreamWriter(Zip.CreateEntry(Name).Open(), New System.Text.UTF8Encoding(False))
                                  W.Write("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" & vbLf & Text)
                              End Using
                          End Sub
                Dim Types As String = "", Sheets As String = "", Rels As String = ""
                For I = 1 To Worksheets.Count
                    Types &= "<Override PartName=""/xl/worksheets/sheet" & I & ".xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/>"
                    Sheets &= "<sheet name=""" & Esc(Worksheets(I).Name) & """ sheetId=""" & I & """ r:id=""rId" & I & """/>"
                    Rels &= "<Relationship Id=""rId" & I & """ Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet"" Target=""worksheets/sheet" & I & ".xml""/>"
                Next
                Rels &= "<Relationship Id=""rIdS"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/styles"" Target=""styles.xml""/>"
                Put("[Content_Types].xml", "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/><Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/><Override PartName=""/xl/styles.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.styles+xml""/>" & Types & "</Types>")
                Put("_rels/.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument"" Target=""xl/workbook.xml""/></Relationships>")
                Put("xl/workbook.xml", "<workbook xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships""><sheets>" & Sheets & "</sheets></workbook>")
                Put("xl/_rels/workbook.xml.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">" & Rels & "</Relationships>")
                Put("xl/styles.xml", "<styleSheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><fonts count=""2""><font/><font><b/></font></fonts><fills count=""1""><fill/></fills><borders count=""1""><border/></borders><cellStyleXfs count=""1""><xf/></cellStyleXfs><cellXfs count=""2""><xf/><xf fontId=""1"" applyFont=""1""/></cellXfs></styleSheet>")
                For I = 1 To Worksheets.Count
                    Dim Ws = Worksheets(I)
                    Dim Sb As New System.Text.StringBuilder("<worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><sheetData>")
                    For Each R In Ws.Cells_.Keys.Select(Function(P) P.Y).Distinct().OrderBy(Function(Y) Y)
                        Sb.Append("<row r=""" & R & """>")
                        For Each P In Ws.Cells_.Keys.Where(Function(K) K.Y = R).OrderBy(Function(K) K.X)
                            Dim V = Ws.Cells_(P)
                            Dim Ref As String = ColName(P.X) & R & """" & If(Ws.Bold.Contains(P), " s=""1""", "")
                            If IsNumber(V) Then
                                Sb.Append("<c r=""" & Ref & "><v>" & Esc(V) & "</v></c>")
                            Else
                                Sb.Append("<c r=""" & Ref & " t=""inlineStr""><is><t xml:space=""preserve"">" & Esc(V) & "</t></is></c>")
                            End If
                        Next
                        Sb.Append("</row>")
                    Next
                    Put("xl/worksheets/sheet" & I & ".xml", Sb.ToString() & "</sheetData></worksheet>")
                Next
            End Using
        End Sub

        Friend Sub ReadXml2003(ByVal Doc As XDocument)
            Dim Ns As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
            For Each WsX In Doc.Root.Elements(Ns + "Worksheet")
                Dim Ws As New Worksheet(Me, CStr(WsX.Attribute(Ns + "Name")))
                Dim R As Integer = 0
                For Each RowX In WsX.Elements(Ns + "Table").Elements(Ns + "Row")
                    R = If(RowX.Attribute(Ns + "Index") Is Nothing, R + 1, CInt(RowX.Attribute(Ns + "Index")))
                    Dim C As Integer = 0
                    For Each CellX In RowX.Elements(Ns + "Cell")
                        C = If(CellX.Attribute(Ns + "Index") Is Nothing, C + 1, CInt(CellX.Attribute(Ns + "Index")))
                        Dim D = CellX.Element(Ns + "Data")
                        If D Is Nothing Then Continue For
                        If CStr(D.Attribute(Ns + "Type")) = "Number" Then
                            Ws.Cells_(New Point(C, R)) = Double.Parse(D.Value, Globalization.CultureInfo.InvariantCulture)
                        Else
                            Ws.Cells_(New Point(C, R)) = D.Value
                        End If
                    Next
                Next
                Worksheets.Sheets_.Add(Ws)
            Next
        End Sub

        Friend Sub ReadXlsx(ByVal Fs As Stream)
            Dim M As XNamespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
            Dim Rn As XNamespace = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"
            Dim Pr As XNamespace = "http://schemas.openxmlformats.org/package/2006/relationships"
            Using Zip As New ZipArchive(Fs, ZipArchiveMode.Read)
                Dim Part = Function(Name As String) As XDocument
                               Dim E = Zip.GetEntry(Name)
                               If E Is Nothing Then Return Nothing
                               Using S = E.Open()
                                   Return XDocument.Load(S)
                               End Using
                           End Function
                Dim Shared_ As New List(Of String)
                Dim Sst = Part("xl/sharedStrings.xml")
                If Sst IsNot Nothing Then
                    For Each Si In Sst.Root.Elements(M + "si")
                        Shared_.Add(String.Concat(Si.Descendants(M + "t").Select(Function(T) T.Value)))
                    Next
                End If
                Dim Rels = Part("xl/_rels/workbook.xml.rels").Root.Elements(Pr + "Relationship").ToDictionary(Function(E) CStr(E.Attribute("Id")), Function(E) CStr(E.Attribute("Target")))
                For Each Sh In Part("xl/workbook.xml").Root.Element(M + "sheets").Elements(M + "sheet")
                    Dim Ws As New Worksheet(Me, CStr(Sh.Attribute("name")))
                    Dim Target As String = Rels(CStr(Sh.Attribute(Rn + "id"))).TrimStart("/"c)
                    If Not Target.StartsWith("xl/") Then Target = "xl/" & Target
                    For Each CX In Part(Target).Descendants(M + "c")
                        Dim Ref As String = CStr(CX.Attribute("r"))
                        Dim Col As Integer = 0, I As Integer = 0
                        Do While Char.IsLetter(Ref(I))
                            Col = Col * 26 + Asc(Char.ToUpper(Ref(I))) - 64
                            I += 1
                        Loop
                        Dim P As New Point(Col, CInt(Ref.Substring(I)))
                        Dim V As String = CStr(CX.Element(M + "v"))
                        Select Case CStr(CX.Attribute("t"))
                            Case "s"
                                Ws.Cells_(P) = Shared_(CInt(V))
                            Case "inlineStr"
                                Ws.Cells_(P) = String.Concat(CX.Descendants(M + "t").Select(Function(T) T.Value))
                            Case "str", "e"
                                Ws.Cells_(P) = V
                            Case "b"
                                Ws.Cells_(P) = (V = "1")
                            Case Else
                                If V IsNot Nothing Then Ws.Cells_(P) = Double.Parse(V, Globalization.CultureInfo.InvariantCulture)
                        End Select
                    Next
                    Worksheets.Sheets_.Add(Ws)
                Next
            End Using
        End Sub
    End Class

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Cells_ As New Dictionary(Of Point, Object)
        Friend ReadOnly Bold As New HashSet(Of Point)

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
        ''' One cell gives its value (Nothing when empty); a block gives a 2-D array. Setting a 2-D array
        ''' fills the block from its top left cell; any other value goes into every cell, the first
        ''' element of a 1-D array standing for it.
        ''' </summary>
        Public Property Value2 As Object
            Get
                If NRows = 1 AndAlso NCols = 1 Then
                    Dim V As Object = Nothing
                    Sheet.Cells_.TryGetValue(New Point(Column, Row), V)
                    Return V
                End If
                Dim A(NRows - 1, NCols - 1) As Object
                For R = 0 To NRows - 1
                    For C = 0 To NCols - 1
                        Sheet.Cells_.TryGetValue(New Point(Column + C, Row + R), A(R, C))
                    Next
                Next
                Return A
            End Get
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

        Public Property Value As Object
            Get
                Return Value2
            End Get
            Set(ByVal value As Object)
                Value2 = value
            End Set
        End Property

        Public Property FormulaR1C1 As Object
            Get
                Return Value2
            End Get
            Set(ByVal value As Object)
                Value2 = value
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Friend Sub SetBold(ByVal On_ As Boolean)
            For R = Row To Row + NRows - 1
                For C = Column To Column + NCols - 1
                    If On_ Then Sheet.Bold.Add(New Point(C, R)) Else Sheet.Bold.Remove(New Point(C, R))
                Next
            Next
        End Sub

        Friend Function IsBold() As Boolean
            Return Sheet.Bold.Contains(New Point(Column, Row))
        End Function

        ' Alignment, merging and borders are taken and not kept: the files hold values and bold only.
        Public Property HorizontalAlignment As Object
        Public Property VerticalAlignment As Object

        Public Sub Merge()
        End Sub

        Public Sub BorderAround(Optional ByVal LineStyle As Object = Nothing, Optional ByVal Weight As XlBorderWeight = XlBorderWeight.xlMedium)
        End Sub
    End Class

    Public Class Font
        Private ReadOnly Cells As Range

        Friend Sub New(ByVal Owner As Range)
            Cells = Owner
        End Sub

        Public Property Bold As Object
            Get
                Return Cells.IsBold()
            End Get
            Set(ByVal value As Object)
                Cells.SetBold(CBool(value))
            End Set
        End Property

        ''' <summary>
        ''' Taken and not kept.
        ''' </summary>
        Public Property ColorIndex As Object
    End Class

End Namespace
