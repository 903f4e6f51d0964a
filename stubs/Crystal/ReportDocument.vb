' Stand-in for the Crystal Reports engine (CrystalDecisions.CrystalReports.Engine.ReportDocument and the
' export types of CrystalDecisions.Shared), which is a renderer not to be had here. A plain renderer:
' the document keeps the .rpt name given to Load and the data set given to SetDataSource; it lays out
' each table's columns and rows as lines of text; Export writes them to the file named in the export
' options as a simple PDF (one image per page); the viewer prints them through a PrintDocument.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text

Namespace Global.CrystalDecisions.Shared

    Public Enum ExportDestinationType
        NoDestination = 0
        DiskFile = 1
    End Enum

    Public Enum ExportFormatType
        NoFormat = 0
        PortableDocFormat = 1
    End Enum

    Public Class DiskFileDestinationOptions
        Public Property DiskFileName As String = ""
    End Class

    Public Class ExportOptions
        Public Property DestinationOptions As Object
        Public Property ExportDestinationType As ExportDestinationType
        Public Property ExportFormatType As ExportFormatType
    End Class

End Namespace

Namespace Global.CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument

        Private ReadOnly Options As New CrystalDecisions.Shared.ExportOptions
        Private Data As New DataSet
        Private RptName As String = ""

        Public ReadOnly Property ExportOptions As CrystalDecisions.Shared.ExportOptions
            Get
                Return Options
            End Get
        End Property

        ''' <summary>
        ''' Only the name is kept: the layout of the .rpt file is not read.
        ''' </summary>
        Public Sub Load(ByVal filename As String)
            RptName = filename
        End Sub

        ''' <summary>
        ''' The rows are copied, as the report takes them in: a caller that clears its data set after
        ''' showing the report leaves the report's rows be.
        ''' </summary>
        Public Sub SetDataSource(ByVal dataSet As DataSet)
            Data = dataSet.Copy()
        End Sub

        ''' <summary>
        ''' The rows given are let go.
        ''' </summary>
        Public Sub Close()
            Data = New DataSet
        End Sub

        Public Sub Dispose()
            Close()
        End Sub

        Friend ReadOnly Property DataSource As DataSet
            Get
                Return Data
            End Get
        End Property

        ''' <summary>
        ''' Each table gives its name, a line of column names and a line per row, columns split by " | ".
        ''' </summary>
        Friend Function ReportLines() As List(Of String)
            Dim Lines As New List(Of String)
            Lines.Add(Path.GetFileNameWithoutExtension(RptName.Replace("\", "/")))
            For Each T As DataTable In Data.Tables
                Lines.Add("")
                Lines.Add(T.TableName)
                Lines.Add(String.Join(" | ", T.Columns.Cast(Of DataColumn).Select(Function(C) C.ColumnName)))
                For Each R As DataRow In T.Rows
                    Lines.Add(String.Join(" | ", R.ItemArray.Select(Function(V) Convert.ToString(V))))
                Next
            Next
            Return Lines
        End Function

        ''' <summary>
        ''' Draws lines from First on until the page is full; returns the index of the first line left.
        ''' </summary>
        Friend Shared Function DrawPage(ByVal G As Graphics, ByVal Lines As List(Of String), ByVal First As Integer, ByVal Area As RectangleF) As Integer
            Using F As New Font("Tahoma", 8.0!), Fmt As New StringFormat(StringFormatFlags.NoWrap)
                Dim H As Single = F.GetHeight(G)
                Dim Y As Single = Area.Top
                Do While First < Lines.Count AndAlso Y + H <= Area.Bottom
                    G.DrawString(Lines(First), F, Brushes.Black, New RectangleF(Area.Left, Y, Area.Width, H), Fmt)
                    Y += H
                    First += 1
                Loop
            End Using
            Return First
        End Function

        Friend Sub Print()
            Dim Lines = ReportLines()
            Dim Nxt As Integer = 0
            Using Doc As New PrintDocument
                Doc.DocumentName = RptName
                AddHandler Doc.PrintPage, Sub(s, e)
                                              Nxt = DrawPage(e.Graphics, Lines, Nxt, e.MarginBounds)
                                              e.HasMorePages = Nxt < Lines.Count
                                          End Sub
                Doc.Print()
            End Using
        End Sub

        ''' <summary>
        ''' Writes the report to the disk file of the export options as a PDF of A4 pages, each page one
        ''' JPEG image (so any script the font holds is kept).
        ''' </summary>
        Public Sub Export()
            Dim Target As String = CType(Options.DestinationOptions, CrystalDecisions.Shared.DiskFileDestinationOptions).DiskFileName
            Dim Lines = ReportLines()
            Dim Pages As New List(Of Byte())
            Dim Nxt As Integer = 0
            Do
                Using Bmp As New Bitmap(827, 1169), G As Graphics = Graphics.FromImage(Bmp), Ms As New MemoryStream
                    Bmp.SetResolution(100, 100)
                    G.Clear(Color.White)
                    G.PageUnit = GraphicsUnit.Display
                    Nxt = DrawPage(G, Lines, Nxt, New RectangleF(50, 50, 727, 1069))
                    Bmp.Save(Ms, ImageFormat.Jpeg)
                    Pages.Add(Ms.ToArray())
                End Using
            Loop While Nxt < Lines.Count

            ' Objects: 1 catalog, 2 page tree, then per page: page, content, image.
            Dim Offsets As New List(Of Long)
            Using Fs As New FileStream(Target, FileMode.Create)
                Dim Put = Sub(S As String)
                              Dim B = Encoding.ASCII.GetBytes(S)
                              Fs.Write(B, 0, B.Length)
                          End Sub
                Put("%PDF-1.4" & vbLf)
                Offsets.Add(Fs.Position) : Put("1 0 obj << /Type /Catalog /Pages 2 0 R >> endobj" & vbLf)
                Dim Kids As New StringBuilder
                For I = 0 To Pages.Count - 1
                    Kids.Append(3 + I * 3 & " 0 R ")
                Next
                Offsets.Add(Fs.Position) : Put("2 0 obj << /Type /Pages /Kids [" & Kids.ToString() & "] /Count " & Pages.Count & " >> endobj" & vbLf)
                For I = 0 To Pages.Count - 1
                    Dim N As Integer = 3 + I * 3
                    Dim Content As String = "q 595 0 0 842 0 0 cm /Im0 Do Q"
                    Offsets.Add(Fs.Position)
                    Put(N & " 0 obj << /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Contents " & N + 1 & " 0 R /Resources << /XObject << /Im0 " & N + 2 & " 0 R >> >> >> endobj" & vbLf)
                    Offsets.Add(Fs.Position)
                    Put(N + 1 & " 0 obj << /Length " & Content.Length & " >> stream" & vbLf & Content & vbLf & "endstream endobj" & vbLf)
                    Offsets.Add(Fs.Position)
                    Put(N + 2 & " 0 obj << /Type /XObject /Subtype /Image /Width 827 /Height 1169 /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & Pages(I).Length & " >> stream" & vbLf)
                    Fs.Write(Pages(I), 0, Pages(I).Length)
                    Put(vbLf & "endstream endobj" & vbLf)
                Next
                Dim XRef As Long = Fs.Position
                Put("xref" & vbLf & "0 " & Offsets.Count + 1 & vbLf & "0000000000 65535 f " & vbLf)
                For Each O In Offsets
                    Put(O.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                Put("trailer << /Size " & Offsets.Count + 1 & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & XRef & vbLf & "%%EOF" & vbLf)
            End Using
        End Sub

    End Class

End Namespace
