' Draws a till Z report onto one printed receipt page. The page gets an optional logo or business
' name, up to four header lines, and a POS, date, staff and time block. Department sales follow,
' read from Stock_J for T_NumRec and grouped by CCode and Note, then payment lines and a grand
' total taken from the form's text boxes. The vertical cursor i and the table DT are not declared
' here and are shared with the rest of the form. DT must be empty when printing starts, and it is
' cleared again in the cleanup block.
Imports System.Drawing.Printing
Partial Public Class FrmBAE73
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Produces a single page; every draw advances i by the height of the box it used, so later
    ''' sections stack below earlier ones.
    ''' </summary>
    Private Sub PrintPageHandler(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' A statement that throws is skipped, so the page prints what could be drawn; only a failed
        ' query of the report's lines cancels the page and is shown.
        On Error Resume Next
        Dim R As Integer
        ' Holds the CCode of the group being printed; starting at 0 lets the first row with a
        ' non-zero code open a group.
        Dim G_Row As Integer
        Dim Discount As Double
        Dim n As New Font("Tahoma", 8)
        Dim npb As New Font("Tahoma", 8, FontStyle.Bold)
        Dim namefont As New Font("Tahoma", 14, FontStyle.Bold)
        ' True when the current row is the last of its CCode group, which triggers the group
        ' footer.
        Dim Break As Boolean
        Dim Extra As Double
        ' One StringFormat serves every draw, so its Alignment is set again before each call;
        ' centered vertically, with over-long text trimmed by an ellipsis.
        Dim strF As New StringFormat()
        Dim VAT As Double
        strF.Alignment = StringAlignment.Center
        strF.LineAlignment = StringAlignment.Center
        strF.Trimming = StringTrimming.EllipsisCharacter
        ' The logo is read from the application's startup folder and drawn 135 by 100 at the top;
        ' i then starts at 110 so text begins just below it.
        If IO.File.Exists(Application.StartupPath & "\Logo.Png") Then
            Dim logo As Image = Image.FromFile(Application.StartupPath & "\Logo.Png")
            e.Graphics.DrawImage(logo, 70, 5, 135, 100)
            logo.Dispose()
            i = 110
        Else
            i = 10
        End If
        strF.Alignment = StringAlignment.Center
        ' The bold business name in header slot 0 prints only when no logo was drawn (i still 10),
        ' since the logo takes that place.
        If USERS_ACC_T_Users_Header(0) <> "" And i = 10 Then
            e.Graphics.DrawString(USERS_ACC_T_Users_Header(0), namefont, Brushes.Black, New RectangleF(5, i, 265, 20), strF)
            i = i + 20
        End If
        ' Each non-empty header line uses a 15-high centered box; empty slots are skipped, so they
        ' leave no gap.
        If USERS_ACC_T_Users_Header(1) <> "" Then
            e.Graphics.DrawString(USERS_ACC_T_Users_Header(1), n, Brushes.Black, New RectangleF(5, i, 265, 15), strF)
            i = i + 15
        End If
        If USERS_ACC_T_Users_Header(2) <> "" Then
            e.Graphics.DrawString(USERS_ACC_T_Users_Header(2), n, Brushes.Black, New RectangleF(5, i, 265, 15), strF)
            i = i + 15
        End If
        If USERS_ACC_T_Users_Header(3) <> "" Then
            e.Graphics.DrawString(USERS_ACC_T_Users_Header(3), n, Brushes.Black, New RectangleF(5, i, 265, 15), strF)
            i = i + 15
        End If
        If USERS_ACC_T_Users_Header(4) <> "" Then
            e.Graphics.DrawString(USERS_ACC_T_Users_Header(4), n, Brushes.Black, New RectangleF(5, i, 265, 15), strF)
            i = i + 15
        End If
        strF.Alignment = StringAlignment.Near
        i = i + 10
        ' Near and Far alignment in the same rectangle place two items on one line, at its left
        ' and right edges.
        e.Graphics.DrawString("POS ID : 1", npb, Brushes.Black, New RectangleF(5, i, 265, 20), strF)
        strF.Alignment = StringAlignment.Far
        e.Graphics.DrawString("Date : " & SDate.Value, npb, Brushes.Black, New RectangleF(5, i, 265, 20), strF)
        strF.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Staff ID : " & Users_UserName, npb, Brushes.Black, New RectangleF(5, i + 20, 265, 20), strF)
        strF.Alignment = StringAlignment.Far
        e.Graphics.DrawString("Time : " & Now.ToShortTimeString, npb, Brushes.Black, New RectangleF(5, i + 20, 265, 20), strF)
        ' Frames the report-number line, which sits 40 below the block's top, below the two
        ' 20-high info lines.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, i + 40, 265, 20))
        strF.Alignment = StringAlignment.Center
        e.Graphics.DrawString("Z. Report : " & NumInv.Text, npb, Brushes.Black, New RectangleF(5, i + 40, 265, 20), strF)
        ' From here until the query is loaded, an error jumps to PrintFailed instead of being
        ' skipped.
        On Error GoTo PrintFailed
        ' All three providers run the same grouped query. Ordering by CCode first keeps each
        ' code's rows next to each other, which the grouping loop below depends on. DT.Load adds
        ' these rows to whatever DT already holds.
        If DatabaseType = DatabaseTypes.SQLServer Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT Note, Sum(Payment) AS SPayment, CCode FROM Stock_J Where NumInv = @NumInv Group By Note, CCode Order By CCode, Note", GSQLConnection)
            GSQLCmd.Parameters.AddWithValue("@NumInv", T_NumRec)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            GDR.Close()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            AccessCmd = New OleDb.OleDbCommand("SELECT Note, Sum(Payment) AS SPayment, CCode FROM Stock_J Where NumInv = @NumInv Group By Note, CCode Order By CCode, Note", AccessConnection)
            AccessCmd.Parameters.AddWithValue("@NumInv", T_NumRec)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            AccessDR.Close()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Note, Sum(Payment) AS SPayment, CCode FROM Stock_J Where NumInv = @NumInv Group By Note, CCode Order By CCode, Note", MySQLConnection)
            MySQLCmd.Parameters.AddWithValue("@NumInv", T_NumRec)
            MyDR = MySQLCmd.ExecuteReader
            DT.Load(MyDR)
            MyDR.Close()
        End If
        On Error Resume Next
        ' Skips past the two info lines and the framed report line, each 20 high.
        i = i + 60
        G_Row = 0
        Break = False
        strF.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Department Sales", npb, Brushes.Black, New RectangleF(5, i, 265, 20), strF)
        i = i + 20
        With DT
            For R = 0 To .Rows.Count - 1
                ' Val reads the leading number of CCode. A new code prints a heading only for 8, 9
                ' or 10; any other code leaves a blank 20-high gap. In both cases the group's
                ' accumulators restart at zero.
                If G_Row <> Val(.Rows(R).Item("CCode").ToString) Then
                    G_Row = Val(.Rows(R).Item("CCode").ToString)
                    strF.Alignment = StringAlignment.Near
                    If G_Row = 8 Then
                        e.Graphics.DrawString("Eat in", npb, Brushes.Black, New RectangleF(5, i, 265, 20), strF)
                    ElseIf G_Row = 9 Then
                        e.Graphics.DrawString("Takeaway", npb, Brushes.Black, New RectangleF(5, i, 265, 20), strF)
                    ElseIf G_Row = 10 Then
                        e.Graphics.DrawString("Delivery", npb, Brushes.Black, New RectangleF(5, i, 265, 20), strF)
                    End If
                    i = i + 20
                    Discount = 0
                    VAT = 0
                    Extra = 0
                End If

                ' Rows noted Discount, VAT or Extra are summed for the group footer rather than
                ' printed. Every other note prints as a line item with its summed payment.
                If .Rows(R).Item("Note").ToString = "Discount" Then
                    Discount = Discount + Val(.Rows(R).Item("SPayment").ToString)
                ElseIf .Rows(R).Item("Note").ToString = "VAT" Then
                    VAT = VAT + Val(.Rows(R).Item("SPayment").ToString)
                ElseIf .Rows(R).Item("Note").ToString = "Extra" Then
                    Extra = Extra + Val(.Rows(R).Item("SPayment").ToString)
                Else
                    strF.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(.Rows(R).Item("Note").ToString, n, Brushes.Black, New RectangleF(5, i, 185, 20), strF)
                    strF.Alignment = StringAlignment.Far
                    ' Negative amounts print as their absolute value with a trailing minus, e.g.
                    ' -3.5 becomes "3.50-".
                    If Val(.Rows(R).Item("SPayment").ToString) < 0 Then
                        e.Graphics.DrawString(Format(Math.Abs(Val(.Rows(R).Item("SPayment").ToString)), "0.00") & "-", npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
                    Else
                        e.Graphics.DrawString(Format(Val(.Rows(R).Item("SPayment").ToString), "0.00"), npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
                    End If
                    i = i + 20
                End If
                ' The footer is due when there is no next row or the next row's code differs. For
                ' codes 8, 8, 9 it falls after the second and third rows.
                If R + 1 = .Rows.Count Then
                    Break = True
                ElseIf G_Row <> Val(.Rows(R + 1).Item("CCode").ToString) Then
                    Break = True
                Else
                    Break = False
                End If
                If Break Then
                    ' The zero test uses the unrounded sum. The printed value is rounded to
                    ' Users_Digits, then formatted to two places: a Discount of -1.234 with
                    ' Users_Digits 2 becomes -1.23 and prints "1.23-".
                    If Discount <> 0 Then
                        strF.Alignment = StringAlignment.Near
                        e.Graphics.DrawString("Discount", npb, Brushes.Black, New RectangleF(5, i, 185, 20), strF)
                        strF.Alignment = StringAlignment.Far
                        If Math.Round(Discount, Users_Digits) < 0 Then
                            e.Graphics.DrawString(Format(Math.Abs(Math.Round(Discount, Users_Digits)), "0.00") & "-", npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
                        Else
                            e.Graphics.DrawString(Format(Math.Round(Discount, Users_Digits), "0.00"), npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
                        End If
                        i = i + 20
                    End If
                    ' VAT follows the same rounding and trailing-minus rule as Discount.
                    If VAT <> 0 Then
                        strF.Alignment = StringAlignment.Near
                        e.Graphics.DrawString("VAT", npb, Brushes.Black, New RectangleF(5, i, 185, 20), strF)
                        strF.Alignment = StringAlignment.Far
                        If Math.Round(VAT, Users_Digits) < 0 Then
                            e.Graphics.DrawString(Format(Math.Abs(Math.Round(VAT, Users_Digits)), "0.00") & "-", npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
                        Else
                            e.Graphics.DrawString(Format(Math.Round(VAT, Users_Digits), "0.00"), npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
                        End If
                        i = i + 20
                    End If
                    ' Extra follows the same rounding and trailing-minus rule as Discount.
                    If Extra <> 0 Then
                        strF.Alignment = StringAlignment.Near
                        e.Graphics.DrawString("Extra", npb, Brushes.Black, New RectangleF(5, i, 185, 20), strF)
                        strF.Alignment = StringAlignment.Far
                        If Math.Round(Extra, Users_Digits) < 0 Then
                            e.Graphics.DrawString(Format(Math.Abs(Math.Round(Extra, Users_Digits)), "0.00") & "-", npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
                        Else
                            e.Graphics.DrawString(Format(Math.Round(Extra, Users_Digits), "0.00"), npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
                        End If
                        i = i + 20
                    End If
                    ' The group total line prints the form-level Eatin, Takeaway or Delivery
                    ' value, not a sum of the rows drawn above it. No minus handling is applied to
                    ' it.
                    If G_Row = 8 Then
                        strF.Alignment = StringAlignment.Near
                        e.Graphics.DrawString("Eat in Total", npb, Brushes.Black, New RectangleF(5, i, 185, 20), strF)
                        strF.Alignment = StringAlignment.Far

                        e.Graphics.DrawString(Format(Math.Round(Eatin, Users_Digits), "0.00"), npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
                        i = i + 20
                    ElseIf G_Row = 9 Then
                        strF.Alignment = StringAlignment.Near
                        e.Graphics.DrawString("Takeaway Total", npb, Brushes.Black, New RectangleF(5, i, 185, 20), strF)
                        strF.Alignment = StringAlignment.Far
                        e.Graphics.DrawString(Format(Math.Round(Takeaway, Users_Digits), "0.00"), npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
                        i = i + 20
                    ElseIf G_Row = 10 Then
                        strF.Alignment = StringAlignment.Near
                        e.Graphics.DrawString("Delivery Total", npb, Brushes.Black, New RectangleF(5, i, 185, 20), strF)
                        strF.Alignment = StringAlignment.Far
                        e.Graphics.DrawString(Format(Math.Round(Delivery, Users_Digits), "0.00"), npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
                        i = i + 20
                    End If

                End If
            Next
        End With
        ' A rectangle one unit high serves as a rule line under the sales section.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, i, 265, 1))
        ' Each payment line comes from a form text box read with Val and prints only when
        ' non-zero: Money as Cash, SolM as Credit Card, RMoney as Credit.
        If Val(Money.Text) <> 0 Then
            strF.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Cash", npb, Brushes.Black, New RectangleF(5, i, 185, 20), strF)
            strF.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Val(Money.Text), "0.00"), npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
            i = i + 20
        End If
        If Val(SolM.Text) <> 0 Then
            strF.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Credit Card", npb, Brushes.Black, New RectangleF(5, i, 185, 20), strF)
            strF.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Val(SolM.Text), "0.00"), npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
            i = i + 20
        End If
        If Val(RMoney.Text) <> 0 Then
            strF.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Credit", npb, Brushes.Black, New RectangleF(5, i, 185, 20), strF)
            strF.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Val(RMoney.Text), "0.00"), npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
            i = i + 20
        End If
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, i, 265, 1))
        ' The grand total comes from the Total text box, not from the printed lines, and is
        ' omitted when it is zero.
        If Val(Total.Text) <> 0 Then
            strF.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Grand Total", npb, Brushes.Black, New RectangleF(5, i, 185, 20), strF)
            strF.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Val(Total.Text), "0.00"), npb, Brushes.Black, New RectangleF(190, i, 80, 20), strF)
            i = i + 20
        End If
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, i, 265, 1))
        ' The report is always a single page; the print job does not request another page.
        e.HasMorePages = False
' Reached both after a normal finish and through Resume PrintDone. Turning off error handling lets
' a failure during cleanup surface instead of being skipped.
PrintDone:
        On Error GoTo 0
        ' Clearing DT stops the next print from showing this report's rows again, since DT.Load
        ' adds to existing rows.
        DT.Clear()
        n.Dispose()
        npb.Dispose()
        namefont.Dispose()
        strF.Dispose()
        Exit Sub
' Runs only when the query block fails. Cancelling the event stops the print job. Whichever data
' readers are set are closed, and the error text is shown.
PrintFailed:
        e.Cancel = True
        e.HasMorePages = False
        If Not GDR Is Nothing Then GDR.Close()
        If Not AccessDR Is Nothing Then AccessDR.Close()
        If Not MyDR Is Nothing Then MyDR.Close()
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        ' Resume leaves the error state and continues into the shared cleanup, so fonts and the
        ' format are disposed on this path too.
        Resume PrintDone
    End Sub


End Class
