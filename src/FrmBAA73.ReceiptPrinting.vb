' Prints the daily sales report as a narrow single-page receipt from a PrintPage handler: a logo
' or header lines, cashier/date/user/time and the report number, then the grouped sales lines read
' from Stock_J, and finally payment and grand-total lines taken from the form's text boxes. The
' form-level fields i (vertical position) and MI (row index) carry state through the drawing, and
' the shared DataTable DT is filled by the query and emptied again once the page is done. The
' query runs against whichever of SQL Server, Access or MySQL DatabaseType selects, through that
' provider's shared command, reader and connection objects.
Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySqlBackup
Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing

Partial Public Class FrmBAA73
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the whole report on one page; every element sits in a 265-wide column starting at x =
    ''' 5, and i is advanced after each row so the next element lands below it.
    ''' </summary>
    Private Sub PrintPageHandler(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' A statement that throws is skipped, so the page prints what could be drawn; only a failed
        ' query of the report's lines cancels the page and is shown.
        On Error Resume Next
        Dim Note As String
        Dim Price As Double
        Dim Ft7 As New Font("Tahoma", 8)
        Dim Font8 As New Font("Tahoma", 8, FontStyle.Bold)
        Dim Font14 As New Font("Tahoma", 14, FontStyle.Bold)
        Dim Logo As Image = Nothing
        Dim Ft2CacType As Integer
        Dim Hasm, Tarib, Edafi As Double
        Dim Line As Boolean
        Dim strFormat As New StringFormat()
        strFormat.Alignment = StringAlignment.Center
        strFormat.LineAlignment = StringAlignment.Center
        strFormat.Trimming = StringTrimming.EllipsisCharacter
        ' With right-to-left direction, Near places text at the right edge and Far at the left,
        ' which is how labels end up on the right and amounts on the left.
        strFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft
        ' The logo occupies y 5 to 105, so text starts at 110; without a logo it starts at 10.
        If System.IO.File.Exists(Application.StartupPath & "\Logo.Png") Then
            Logo = Bitmap.FromFile(Application.StartupPath & "\Logo.Png")
            e.Graphics.DrawImage(Logo, 70, 5, 135, 100)
            i = 110
        Else
            i = 10
        End If
        strFormat.Alignment = StringAlignment.Center
        ' The first header line prints only when there is no logo, because i is still 10 only in
        ' that case.
        If Not Users_ACC_T_Users_Header(0) = "" And i = 10 Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(0), Font14, System.Drawing.Brushes.Black, New RectangleF(5, i, 265, 20), strFormat)
            i = i + 20
        End If
        If Not Users_ACC_T_Users_Header(1) = "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(1), Ft7, System.Drawing.Brushes.Black, New RectangleF(5, i, 265, 15), strFormat)
            i = i + 15
        End If
        If Not Users_ACC_T_Users_Header(2) = "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(2), Ft7, System.Drawing.Brushes.Black, New RectangleF(5, i, 265, 15), strFormat)
            i = i + 15
        End If
        If Not Users_ACC_T_Users_Header(3) = "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(3), Ft7, System.Drawing.Brushes.Black, New RectangleF(5, i, 265, 15), strFormat)
            i = i + 15
        End If
        If Not Users_ACC_T_Users_Header(4) = "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(4), Ft7, System.Drawing.Brushes.Black, New RectangleF(5, i, 265, 15), strFormat)
            i = i + 15
        End If
        strFormat.Alignment = StringAlignment.Near
        i = i + 10
        ' Cashier and date share one row and user and time the next, each row split by opposite
        ' alignments; the boxed title row sits 40 units below i.
        e.Graphics.DrawString("الكاشير : 1", Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 265, 20), strFormat)
        strFormat.Alignment = StringAlignment.Far
        e.Graphics.DrawString("التاريخ : " & SDate.Value, Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 265, 20), strFormat)
        strFormat.Alignment = StringAlignment.Near
        e.Graphics.DrawString("المحاسب : " & Users_UserName, Font8, System.Drawing.Brushes.Black, New RectangleF(5, i + 20, 265, 20), strFormat)
        strFormat.Alignment = StringAlignment.Far
        e.Graphics.DrawString("الوقت : " & Now.ToShortTimeString, Font8, System.Drawing.Brushes.Black, New RectangleF(5, i + 20, 265, 20), strFormat)
        e.Graphics.DrawRectangle(System.Drawing.Pens.Black, New Rectangle(5, i + 40, 265, 20))
        strFormat.Alignment = StringAlignment.Center
        e.Graphics.DrawString("تقرير المبيعات اليومي : " & NumInv.Text, Font8, System.Drawing.Brushes.Black, New RectangleF(5, i + 40, 265, 20), strFormat)
        ' Only the query block jumps to PrintFailed, so a database error cancels the page instead
        ' of printing an empty report.
        On Error GoTo PrintFailed
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' T_NumRec is concatenated into the SQL text. Ordering by CCode keeps each code's rows
            ' contiguous, which the grouping loop below relies on to print one heading and one
            ' subtotal block per code.
            GSQLCmd = New SqlCommand("SELECT Note, Sum(Payment) AS SPayment, CCode FROM Stock_J Where NumInv = " & T_NumRec & " Group By Note, CCode Order By CCode, Note", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            ' DT.Load appends rows, so any rows left in DT would print again; the DT.Clear at
            ' PrintDone keeps each print starting from an empty table.
            DT.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDbCommand("SELECT Note, Sum(Payment) AS SPayment, CCode FROM Stock_J Where NumInv = " & T_NumRec & " Group By Note, CCode Order By CCode, Note", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySqlCommand("SELECT Note, Sum(Payment) AS SPayment, CCode FROM Stock_J Where NumInv = " & T_NumRec & " Group By Note, CCode Order By CCode, Note", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            MyDR.Close()
        End If
        On Error Resume Next
        ' Skips past the 20-high title box drawn at i + 40.
        i = i + 60
        ' Ft2CacType starts at 0, so the first row opens a group unless its CCode reads as 0,
        ' since Val turns non-numeric text into 0.
        Ft2CacType = 0
        Line = False
        strFormat.Alignment = StringAlignment.Near
        e.Graphics.DrawString("قسم المبيعات", Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 265, 20), strFormat)
        i = i + 20
        With DT
            For MI = 0 To .Rows.Count - 1
                ' On a new code, a heading is drawn only for 8, 9 or 10, but i still advances 20,
                ' so any other code leaves a blank row; the three accumulators restart for the new
                ' group.
                If Not Ft2CacType = Val(.Rows(MI)("CCode").ToString) Then
                    Ft2CacType = Val(.Rows(MI)("CCode").ToString)
                    strFormat.Alignment = StringAlignment.Near
                    If Ft2CacType = 8 Then
                        e.Graphics.DrawString("طاولات", Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 265, 20), strFormat)
                    ElseIf Ft2CacType = 9 Then
                        e.Graphics.DrawString("سفري", Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 265, 20), strFormat)
                    ElseIf Ft2CacType = 10 Then
                        e.Graphics.DrawString("توصيل", Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 265, 20), strFormat)
                    End If
                    i = i + 20
                    Hasm = 0
                    Tarib = 0
                    Edafi = 0
                End If
                ' Rows with one of the three fixed Note labels are not printed as lines; their
                ' payments are summed and shown in the group's closing block.
                If .Rows(MI)("Note").ToString = "حسم" Then
                    Hasm = Hasm + Val(.Rows(MI)("SPayment").ToString)
                ElseIf .Rows(MI)("Note").ToString = "ضريبة" Then
                    Tarib = Tarib + Val(.Rows(MI)("SPayment").ToString)
                ElseIf .Rows(MI)("Note").ToString = "إضافي" Then
                    Edafi = Edafi + Val(.Rows(MI)("SPayment").ToString)
                Else
                    strFormat.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(.Rows(MI)("Note").ToString, Ft7, System.Drawing.Brushes.Black, New RectangleF(85, i, 185, 20), strFormat)
                    ' Negative amounts print as the absolute value with a trailing minus, e.g.
                    ' -12.345 with Users_Digits 2 prints "12.35-"; the note takes x 85 to 270 and
                    ' the amount x 5 to 85.
                    If Val(.Rows(MI)("SPayment").ToString) < 0 Then
                        e.Graphics.DrawString(Math.Abs(Math.Round(Val(.Rows(MI)("SPayment").ToString), Users_Digits)) & "-", Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
                    Else
                        e.Graphics.DrawString(Math.Round(Val(.Rows(MI)("SPayment").ToString), Users_Digits), Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
                    End If
                    i = i + 20
                End If
                ' A group closes on the last row or when the next row's CCode differs; testing the
                ' last row first keeps .Rows(MI + 1) from being read past the end.
                If MI + 1 = .Rows.Count Then
                    Line = True
                Else
                    If Not Ft2CacType = Val(.Rows(MI + 1)("CCode").ToString) Then
                        Line = True
                    Else
                        Line = False
                    End If
                End If
                If Line = True Then
                    ' Each accumulated value gets a line only when non-zero, and the sign test
                    ' uses the rounded value, so a total that rounds to zero is not shown with a
                    ' trailing minus.
                    If Not Hasm = 0 Then
                        strFormat.Alignment = StringAlignment.Near
                        e.Graphics.DrawString("حسم", Font8, System.Drawing.Brushes.Black, New RectangleF(85, i, 185, 20), strFormat)
                        If Math.Round(Hasm, Users_Digits) < 0 Then
                            e.Graphics.DrawString(Math.Abs(Math.Round(Hasm, Users_Digits)) & "-", Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
                        Else
                            e.Graphics.DrawString(Math.Round(Hasm, Users_Digits), Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
                        End If
                        i = i + 20
                    End If
                    If Not Tarib = 0 Then
                        strFormat.Alignment = StringAlignment.Near
                        e.Graphics.DrawString("ضريبة", Font8, System.Drawing.Brushes.Black, New RectangleF(85, i, 185, 20), strFormat)
                        If Math.Round(Tarib, Users_Digits) < 0 Then
                            e.Graphics.DrawString(Math.Abs(Math.Round(Tarib, Users_Digits)) & "-", Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
                        Else
                            e.Graphics.DrawString(Math.Round(Tarib, Users_Digits), Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
                        End If
                        i = i + 20
                    End If
                    If Not Edafi = 0 Then
                        strFormat.Alignment = StringAlignment.Near
                        e.Graphics.DrawString("إضافي", Font8, System.Drawing.Brushes.Black, New RectangleF(85, i, 185, 20), strFormat)
                        If Math.Round(Edafi, Users_Digits) < 0 Then
                            e.Graphics.DrawString(Math.Abs(Math.Round(Edafi, Users_Digits)) & "-", Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
                        Else
                            e.Graphics.DrawString(Math.Round(Edafi, Users_Digits), Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
                        End If
                        i = i + 20
                    End If
                    ' The group total comes from the form-level Eatin, Takeaway or Delivery
                    ' values, not from the rows summed here, and only codes 8, 9 and 10 get one.
                    If Ft2CacType = 8 Then
                        e.Graphics.DrawString("المجموع", Font8, System.Drawing.Brushes.Black, New RectangleF(115, i, 155, 20), strFormat)
                        e.Graphics.DrawString(Math.Round(Eatin, Users_Digits), Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
                        i = i + 20
                    ElseIf Ft2CacType = 9 Then
                        e.Graphics.DrawString("المجموع", Font8, System.Drawing.Brushes.Black, New RectangleF(115, i, 155, 20), strFormat)
                        e.Graphics.DrawString(Math.Round(Takeaway, Users_Digits), Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
                        i = i + 20
                    ElseIf Ft2CacType = 10 Then
                        e.Graphics.DrawString("المجموع", Font8, System.Drawing.Brushes.Black, New RectangleF(115, i, 155, 20), strFormat)
                        e.Graphics.DrawString(Math.Round(Delivery, Users_Digits), Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
                        i = i + 20
                    End If
                End If
            Next
        End With
        ' A one-unit-high rectangle serves as a horizontal rule between sections.
        e.Graphics.DrawRectangle(System.Drawing.Pens.Black, New Rectangle(5, i, 265, 1))
        ' Payment lines come from the text boxes through Val, so empty or non-numeric text gives 0
        ' and the line is left out.
        If Not Val(Money.Text) = 0 Then
            e.Graphics.DrawString("نقداً", Font8, System.Drawing.Brushes.Black, New RectangleF(115, i, 155, 20), strFormat)
            e.Graphics.DrawString(Val(Money.Text), Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
            i = i + 20
        End If
        If Not Val(SolM.Text) = 0 Then
            e.Graphics.DrawString("بطاقة إئتمان", Font8, System.Drawing.Brushes.Black, New RectangleF(115, i, 155, 20), strFormat)
            e.Graphics.DrawString(Val(SolM.Text), Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
            i = i + 20
        End If
        If Not Val(RMoney.Text) = 0 Then
            e.Graphics.DrawString("على الحساب", Font8, System.Drawing.Brushes.Black, New RectangleF(115, i, 155, 20), strFormat)
            e.Graphics.DrawString(Val(RMoney.Text), Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
            i = i + 20
        End If
        e.Graphics.DrawRectangle(System.Drawing.Pens.Black, New Rectangle(5, i, 265, 1))
        ' The grand total is likewise read from Total.Text rather than computed from the report
        ' rows.
        If Not Val(Total.Text) = 0 Then
            e.Graphics.DrawString("المجموع العام", Font8, System.Drawing.Brushes.Black, New RectangleF(115, i, 155, 20), strFormat)
            e.Graphics.DrawString(Val(Total.Text), Font8, System.Drawing.Brushes.Black, New RectangleF(5, i, 80, 20), strFormat)
            i = i + 20
        End If
        e.Graphics.DrawRectangle(System.Drawing.Pens.Black, New Rectangle(5, i, 265, 1))
        ' The report never spans pages; anything drawn below the printable area is simply cut off.
        e.HasMorePages = False
PrintDone:
        ' Cleanup runs with error trapping off, so a failure while releasing resources goes to the
        ' caller instead of being skipped silently.
        On Error GoTo 0
        ' Runs on both the success and the failure path, so DT is always emptied before the next
        ' print.
        DT.Clear()
        Ft7.Dispose()
        Font8.Dispose()
        Font14.Dispose()
        If Not Logo Is Nothing Then Logo.Dispose()
        Exit Sub
PrintFailed:
        ' Cancelling the event stops the print job; each reader that is still set is closed so its
        ' connection can be used again.
        e.Cancel = True
        e.HasMorePages = False
        If Not GDR Is Nothing Then GDR.Close()
        If Not AccessDR Is Nothing Then AccessDR.Close()
        If Not MyDR Is Nothing Then MyDR.Close()
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        ' Resume clears the pending error and continues at PrintDone, so the fonts and logo are
        ' disposed on this path too.
        Resume PrintDone
    End Sub
End Class
