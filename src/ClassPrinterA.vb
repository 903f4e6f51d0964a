''' <summary>
''' Prints a grid as it stands on the screen: the Header global as a title on every page, the
''' visible columns in their display order scaled to the page width, the visible rows over as
''' many pages as they need, the Footer global under the last row and the page number at the
''' foot of each page. The printout opens in a print preview, from which it goes to the printer.
''' The Arabic printout runs right to left; ClassPrinterE prints the English one.
''' </summary>
Public Class ClassPrinterA

    Private Shared Grid_Columns As List(Of DataGridViewColumn)
    Private Shared Grid_Rows As List(Of DataGridViewRow)
    Private Shared Grid_Arabic As Boolean
    Private Shared Row_Index As Integer
    Private Shared Page_Number As Integer

    Public Shared Sub Print_DataGridView(ByVal DG As DataGridView)
        Print_Grid(DG, True)
    End Sub

    Friend Shared Sub Print_Grid(ByVal DG As DataGridView, ByVal Arabic As Boolean)
        Grid_Arabic = Arabic
        Grid_Columns = New List(Of DataGridViewColumn)
        For Each Col As DataGridViewColumn In DG.Columns
            If Col.Visible Then Grid_Columns.Add(Col)
        Next
        Grid_Columns.Sort(Function(C1, C2) C1.DisplayIndex.CompareTo(C2.DisplayIndex))
        Grid_Rows = New List(Of DataGridViewRow)
        For Each Row As DataGridViewRow In DG.Rows
            If Row.Visible And Not Row.IsNewRow Then Grid_Rows.Add(Row)
        Next

        Dim Doc As New Printing.PrintDocument
        Doc.DocumentName = Header
        ' A grid wider than a portrait page is printed across the page.
        Dim Width As Integer = 0
        For Each Col As DataGridViewColumn In Grid_Columns
            Width += Col.Width
        Next
        Doc.DefaultPageSettings.Landscape = Width > 750
        AddHandler Doc.BeginPrint, AddressOf Begin_Print
        AddHandler Doc.PrintPage, AddressOf Print_Page

        Dim Pre As New PrintPreviewDialog
        Pre.Document = Doc
        Pre.WindowState = FormWindowState.Maximized
        If Arabic Then Pre.RightToLeft = RightToLeft.Yes
        Pre.ShowDialog()
        Doc.Dispose()
    End Sub

    ''' <summary>
    ''' Every run of the document, the preview's and the printer's, starts again from the first row.
    ''' </summary>
    Private Shared Sub Begin_Print(ByVal sender As Object, ByVal e As Printing.PrintEventArgs)
        Row_Index = 0
        Page_Number = 1
    End Sub

    Private Shared Sub Print_Page(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        Dim G As Graphics = e.Graphics
        Dim M As Rectangle = e.MarginBounds
        Dim TFont As New Font("Tahoma", 8)
        Dim TFont_Bold As New Font("Tahoma", 8, FontStyle.Bold)
        Dim TFont_Bold_14 As New Font("Tahoma", 14, FontStyle.Bold)

        Dim StrFormat As New StringFormat()
        StrFormat.LineAlignment = StringAlignment.Center
        StrFormat.Trimming = StringTrimming.EllipsisCharacter
        StrFormat.FormatFlags = StringFormatFlags.NoWrap
        If Grid_Arabic Then StrFormat.FormatFlags = StrFormat.FormatFlags Or StringFormatFlags.DirectionRightToLeft
        Dim CenterFormat As New StringFormat(StrFormat)
        CenterFormat.Alignment = StringAlignment.Center

        Dim RowH As Single = TFont.GetHeight(G) + 6
        Dim Y As Single = M.Top
        If Header <> "" Then
            Dim TitleH As Single = TFont_Bold_14.GetHeight(G) + 4
            G.DrawString(Header, TFont_Bold_14, Brushes.Black, New RectangleF(M.Left, Y, M.Width, TitleH), CenterFormat)
            Y += TitleH + 6
        End If

        ' Column widths keep their screen proportions across the printable width.
        Dim Total As Single = 0
        For Each Col As DataGridViewColumn In Grid_Columns
            Total += Col.Width
        Next
        If Total = 0 Then Total = 1
        Dim Widths(Grid_Columns.Count - 1) As Single
        Dim Texts(Grid_Columns.Count - 1) As String
        For I As Integer = 0 To Grid_Columns.Count - 1
            Widths(I) = Grid_Columns(I).Width * M.Width / Total
            Texts(I) = Grid_Columns(I).HeaderText
        Next
        Draw_Row(G, M, Y, RowH, Widths, Texts, TFont_Bold, CenterFormat, True)
        Y += RowH

        ' Room is kept at the foot of the page for the footer and the page number.
        Dim Bottom As Single = M.Bottom - 2 * RowH
        Do While Row_Index < Grid_Rows.Count
            If Y + RowH > Bottom Then Exit Do
            For I As Integer = 0 To Grid_Columns.Count - 1
                Texts(I) = Convert.ToString(Grid_Rows(Row_Index).Cells(Grid_Columns(I).Index).FormattedValue)
            Next
            Draw_Row(G, M, Y, RowH, Widths, Texts, TFont, StrFormat, False)
            Y += RowH
            Row_Index += 1
        Loop

        e.HasMorePages = Row_Index < Grid_Rows.Count
        If Not e.HasMorePages And Footer <> "" Then
            G.DrawString(Footer, TFont_Bold, Brushes.Black, New RectangleF(M.Left, Y + 4, M.Width, RowH), CenterFormat)
        End If
        G.DrawString(IIf(Grid_Arabic, "صفحة ", "Page ") & Page_Number, TFont, Brushes.Black, New RectangleF(M.Left, M.Bottom - RowH, M.Width, RowH), CenterFormat)
        Page_Number += 1
    End Sub

    ''' <summary>
    ''' One line of cells: from the left margin rightwards, or for Arabic from the right margin
    ''' leftwards, so the first column stands where the grid shows it.
    ''' </summary>
    Private Shared Sub Draw_Row(ByVal G As Graphics, ByVal M As Rectangle, ByVal Y As Single, ByVal RowH As Single, ByVal Widths() As Single, ByVal Texts() As String, ByVal TFont As Font, ByVal StrFormat As StringFormat, ByVal Shade As Boolean)
        Dim X As Single = IIf(Grid_Arabic, M.Right, M.Left)
        For I As Integer = 0 To Widths.Length - 1
            If Grid_Arabic Then X -= Widths(I)
            Dim R As New RectangleF(X, Y, Widths(I), RowH)
            If Shade Then G.FillRectangle(Brushes.Gainsboro, R)
            G.DrawRectangle(Pens.Black, R.X, R.Y, R.Width, R.Height)
            G.DrawString(Texts(I), TFont, Brushes.Black, New RectangleF(R.X + 2, R.Y, R.Width - 4, R.Height), StrFormat)
            If Not Grid_Arabic Then X += Widths(I)
        Next
    End Sub

End Class
