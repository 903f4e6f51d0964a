' Draws a narrow, single-page receipt for the invoice currently shown on the form, as the handler
' for a print document's PrintPage event. A vertical cursor, Y1, moves down the page through each
' block in turn: logo, header lines, invoice title and number, customer, address or note, column
' headings, one block per grid row, totals, timestamp and footer lines. Values come from form
' controls, the shared user-settings arrays and per-row lookups made through Read_To_DataSet into
' the shared dataset DS, which is cleared after each read. Everything is drawn inside a
' 265-unit-wide strip starting at x = 5, and HasMorePages is set False so the receipt never
' continues onto a second page.
Imports System.Data.SQLite
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Math
Imports System.IO


Partial Public Class FrmSNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The fonts and StringFormat created here are disposed at the end. StrFormat is a single
    ''' object whose Alignment is reset before most draws, so each new draw must set the alignment
    ''' it needs rather than rely on the previous one.
    ''' </summary>
    Private Sub PrintPageHandler2(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        ' NewSN holds the unit price shown in the Price column. NewSV holds the line amount.
        ' NewCount holds the height of the row's cells.
        Dim NewSN As Double
        Dim NewSV As Double
        Dim NewCount As Integer = 0
        Dim Y1 As Integer
        Dim FntA As New Font("Tahoma", 8)
        Dim FntAB As New Font("Tahoma", 8, FontStyle.Bold)
        Dim FntE As New Font("Tahoma", 14, FontStyle.Bold)
        Dim FntV As New Font("Tahoma", 10, FontStyle.Bold)
        Dim StrFormat As New StringFormat()
        StrFormat.Alignment = StringAlignment.Center
        StrFormat.LineAlignment = StringAlignment.Center
        ' Text that does not fit its rectangle is cut off with an ellipsis instead of spilling
        ' into the next column.
        StrFormat.Trimming = StringTrimming.EllipsisCharacter

        '-----------------------------------------------------------------------------------------
        Dim BlnFileExists As Boolean = File.Exists(Application.StartupPath & "\Logo.Png")
        ' When the logo file exists, it fills a 135x100 box and the text starts at 110, just below
        ' it. Without the logo, text starts at 10.
        If BlnFileExists = True Then
            Dim Logo As Image = Image.FromFile(Application.StartupPath & "\Logo.Png")
            e.Graphics.DrawImage(Logo, 70, 5, 135, 100)
            ' Disposing the image releases the file handle that Image.FromFile keeps open on the
            ' logo.
            Logo.Dispose()
            Y1 = 110
        Else
            Y1 = 10
        End If
        '-----------------------------------------------------------------------------------------
        StrFormat.Alignment = StringAlignment.Center
        If Users_ACC_T_Users_Header(0) <> "" And Y1 = 10 Then e.Graphics.DrawString(Users_ACC_T_Users_Header(0), FntE, Brushes.Black, New RectangleF(5, Y1, 265, 20), StrFormat) : Y1 += 20
        If Users_ACC_T_Users_Header(1) <> "" Then e.Graphics.DrawString(Users_ACC_T_Users_Header(1), FntA, Brushes.Black, New RectangleF(5, Y1, 265, 15), StrFormat) : Y1 += 15
        If Users_ACC_T_Users_Header(2) <> "" Then e.Graphics.DrawString(Users_ACC_T_Users_Header(2), FntA, Brushes.Black, New RectangleF(5, Y1, 265, 15), StrFormat) : Y1 += 15
        If Users_ACC_T_Users_Header(3) <> "" Then e.Graphics.DrawString(Users_ACC_T_Users_Header(3), FntA, Brushes.Black, New RectangleF(5, Y1, 265, 15), StrFormat) : Y1 += 15
        If Users_ACC_T_Users_Header(4) <> "" Then e.Graphics.DrawString(Users_ACC_T_Users_Header(4), FntA, Brushes.Black, New RectangleF(5, Y1, 265, 15), StrFormat) : Y1 += 15
        '-----------------------------------------------------------------------------------------
        If NoInv.Text = "Sales" Or NoInv.Text = "Returned Sales" Or NoInv.Text = "Cash Sales" Or NoInv.Text = "Returned Cash Sales" Or NoInv.Text = "Purchases" Or NoInv.Text = "Returned Purchases" Then
            ' The six known invoice kinds get a suffix. For example, "Sales" prints as "Sales
            ' Invoice". Any other text is printed as it is.
            e.Graphics.DrawString(NoInv.Text & " Invoice", FntV, Brushes.Black, New RectangleF(5, Y1, 265, 15), StrFormat) : Y1 += 15
        Else
            e.Graphics.DrawString(NoInv.Text, FntV, Brushes.Black, New RectangleF(5, Y1, 265, 15), StrFormat) : Y1 += 15
        End If
        StrFormat.Alignment = StringAlignment.Near
        ' This adds a 10-unit gap before the invoice number.
        Y1 += 10
        ' The number is drawn at a point, (20, Y1), rather than in a rectangle, so only its left
        ' edge is fixed.
        e.Graphics.DrawString("No : " & NumInv.Text, FntE, Brushes.Black, 20, Y1, StrFormat)
        ' A rectangle one unit high serves as a horizontal rule, drawn 20 units below the top of
        ' the number.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Y1 + 20, 265, 1))
        ' When the Customer box is empty, the name from SName is printed instead.
        If Customer.Text = "" Then
            e.Graphics.DrawString("Customer : " & SName.Text, FntAB, Brushes.Black, New RectangleF(5, Y1 + 20, 260, 30), StrFormat)
        Else
            e.Graphics.DrawString("Customer : " & Customer.Text, FntAB, Brushes.Black, New RectangleF(5, Y1 + 20, 260, 30), StrFormat)
        End If

        ' This skips the number line and the 30-unit customer box beneath it.
        Y1 += 50
        ' The shared gStr is used as scratch space here. A non-empty note wins, and no address
        ' lookup is made.
        gStr = Note.Text
        If Customer.Text = "" And gStr = "" Then
            'Sales
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' The address is built by joining non-empty fields. The first non-empty field
                ' starts the text, and each later one is appended after " / ". For example, with
                ' Addr3 "", Addr4 "A", Addr6 "B" and Phone3 "", the result is "A / B".
                gStr = DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString
                If gStr <> "" And DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString
                ElseIf gStr = "" And DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString <> "" Then
                    gStr = DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString
                End If
                If gStr <> "" And DS.Tables("ACC_A").Rows(0).Item("Addr6").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_A").Rows(0).Item("Addr6").ToString
                ElseIf gStr = "" And DS.Tables("ACC_A").Rows(0).Item("Addr6").ToString <> "" Then
                    gStr = DS.Tables("ACC_A").Rows(0).Item("Addr6").ToString
                End If
                If gStr <> "" And DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString
                ElseIf gStr = "" And DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString <> "" Then
                    gStr = DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString
                End If
            End If
            ' Clearing DS removes the rows of its tables, so the next lookup does not see this
            ' account's row.
            DS.Clear()
            'Sales
        ElseIf NCustomer <> 0 And gStr = "" Then
            'Purchases
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "'", "ACC_B", DS)
            ' This branch is reached only when Customer has text, the note is empty and NCustomer
            ' is non-zero. It reads the account for CCode from ACC_B and joins the same way as
            ' above, with Addr5 also included.
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                gStr = DS.Tables("ACC_B").Rows(0).Item("Addr3").ToString
                If gStr <> "" And DS.Tables("ACC_B").Rows(0).Item("Addr4").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_B").Rows(0).Item("Addr4").ToString
                ElseIf gStr = "" And DS.Tables("ACC_B").Rows(0).Item("Addr4").ToString <> "" Then
                    gStr = DS.Tables("ACC_B").Rows(0).Item("Addr4").ToString
                End If
                If gStr <> "" And DS.Tables("ACC_B").Rows(0).Item("Addr5").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_B").Rows(0).Item("Addr5").ToString
                ElseIf gStr = "" And DS.Tables("ACC_B").Rows(0).Item("Addr5").ToString <> "" Then
                    gStr = DS.Tables("ACC_B").Rows(0).Item("Addr5").ToString
                End If
                If gStr <> "" And DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString
                ElseIf gStr = "" And DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString <> "" Then
                    gStr = DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString
                End If
                If gStr <> "" And DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString
                ElseIf gStr = "" And DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString <> "" Then
                    gStr = DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString
                End If
            End If
            DS.Clear()
            'Purchases
        End If

        ' The address or note is centred in a box 40 units high that may wrap onto several lines.
        ' The box takes no space when gStr is empty.
        If gStr <> "" Then
            StrFormat.Alignment = StringAlignment.Center
            e.Graphics.DrawString(gStr, FntA, Brushes.Black, New RectangleF(5, Y1, 265, 40), StrFormat)
            Y1 += 40
        End If
        ' Users_EmpChk(93) chooses between two layouts. True draws a bordered cell around every
        ' heading and row column. False draws only full-width rules above and below the headings
        ' and after each row.
        If Users_EmpChk(93) = False Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Y1, 265, 1))
        If Users_EmpChk(93) = True Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Y1, 140, 20))
        StrFormat.Alignment = StringAlignment.Center
        ' The columns span Description 5–145, Qty 145–175, Price 175–220 and Amount 220–270.
        ' Together they fill the 265-unit strip.
        e.Graphics.DrawString("Description", FntAB, Brushes.Black, New RectangleF(5, Y1, 140, 20), StrFormat)
        If Users_EmpChk(93) = True Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(145, Y1, 30, 20))
        StrFormat.Alignment = StringAlignment.Center
        e.Graphics.DrawString("Qty", FntAB, Brushes.Black, New RectangleF(145, Y1, 30, 20), StrFormat)
        If Users_EmpChk(93) = True Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(175, Y1, 45, 20))
        StrFormat.Alignment = StringAlignment.Center
        e.Graphics.DrawString("Price", FntAB, Brushes.Black, New RectangleF(175, Y1, 45, 20), StrFormat)
        If Users_EmpChk(93) = True Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(220, Y1, 50, 20))
        StrFormat.Alignment = StringAlignment.Center
        e.Graphics.DrawString("Amount", FntAB, Brushes.Black, New RectangleF(220, Y1, 50, 20), StrFormat)
        Y1 += 20
        If Users_EmpChk(93) = False Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Y1, 265, 1))

        '====================================================================Start Print MidSection
        For I As Integer = 0 To DG1.RowCount - 1 Step 1
            ' Rows whose column 2 is empty print nothing, but they still get the separator rule at
            ' the end of the loop. Column 2 is also the code used for the Stock_A lookup.
            If DG1.Item(2, I).Value <> "" Then
                If Users_Check(20) = True Then
                    ' With Users_Check(20) set, column 12 is reduced by the percentage in column
                    ' 10. For example, 50 and 10 give 50 - 50*10/100 = 45. The result is rounded
                    ' to Users_Digits places but always shown with two decimals.
                    NewSN = Val(DG1.Item(12, I).Value) - Val(DG1.Item(12, I).Value) * Val(DG1.Item(10, I).Value) / 100
                    NewSN = Round(NewSN, Users_Digits)
                Else
                    NewSN = Round(Val(DG1.Item(12, I).Value), Users_Digits)
                End If
                ' The Amount column shows column 13 as stored. It is not recomputed from NewSN.
                NewSV = Round(Val(DG1.Item(13, I).Value), Users_Digits)
                ' Users_Check(27) adds a second name line from Stock_A under the description. This
                ' makes the row 50 units high, or 70 when column 15 holds a remark.
                If Users_Check(27) = True Then
                    If DG1.Item(15, I).Value <> "" Then
                        NewCount = 70
                    Else
                        NewCount = 50
                    End If
                    If Users_EmpChk(93) = True Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Y1, 140, NewCount))
                    StrFormat.Alignment = StringAlignment.Near
                    ' The description box is always 30 high, whatever the cell height, so long
                    ' descriptions are trimmed to that space.
                    e.Graphics.DrawString(DG1.Item(3, I).Value, FntA, Brushes.Black, New RectangleF(5, Y1, 140, 30), StrFormat)
                    If Users_EmpChk(93) = True Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(145, Y1, 30, NewCount))
                    StrFormat.Alignment = StringAlignment.Center
                    e.Graphics.DrawString(DG1.Item(8, I).Value, FntAB, Brushes.Black, New RectangleF(145, Y1, 30, NewCount), StrFormat)
                    If Users_EmpChk(93) = True Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(175, Y1, 45, NewCount))
                    StrFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(Format(NewSN, "0.00"), FntA, Brushes.Black, New RectangleF(175, Y1, 45, NewCount), StrFormat)
                    If Users_EmpChk(93) = True Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(220, Y1, 50, NewCount))
                    StrFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(Format(NewSV, "0.00"), FntA, Brushes.Black, New RectangleF(220, Y1, 50, NewCount), StrFormat)

                    ' One query is made per printed row to fetch that item's NameE.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Convert.ToString(DG1.Item(2, I).Value).Replace("'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        StrFormat.Alignment = StringAlignment.Far
                        ' NameE is right-aligned in the 20 units below the description.
                        e.Graphics.DrawString(DS.Tables("Stock_A").Rows(0).Item("NameE").ToString, FntA, Brushes.Black, New RectangleF(5, Y1 + 30, 140, 20), StrFormat)
                    End If
                    DS.Clear()
                    ' The cursor advance adds up to the cell height. It is 30 here, plus 20 for a
                    ' remark, plus 20 after the branch, giving 50 or 70. This matches NewCount.
                    Y1 += 30
                    If DG1.Item(15, I).Value <> "" Then
                        StrFormat.Alignment = StringAlignment.Near
                        e.Graphics.DrawString(DG1.Item(15, I).Value, FntA, Brushes.Black, New RectangleF(5, Y1 + 20, 140, 20), StrFormat)
                        Y1 += 20
                    End If
                Else
                    ' Without the second name line, the row is 30 high, or 50 with a remark.
                    If DG1.Item(15, I).Value <> "" Then
                        NewCount = 50
                    Else
                        NewCount = 30
                    End If
                    If Users_EmpChk(93) = True Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Y1, 140, NewCount))
                    StrFormat.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(DG1.Item(3, I).Value, FntA, Brushes.Black, New RectangleF(5, Y1, 140, 30), StrFormat)
                    If Users_EmpChk(93) = True Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(145, Y1, 30, NewCount))
                    StrFormat.Alignment = StringAlignment.Center
                    e.Graphics.DrawString(DG1.Item(8, I).Value, FntAB, Brushes.Black, New RectangleF(145, Y1, 30, NewCount), StrFormat)
                    If Users_EmpChk(93) = True Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(175, Y1, 45, NewCount))
                    StrFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(Format(NewSN, "0.00"), FntA, Brushes.Black, New RectangleF(175, Y1, 45, NewCount), StrFormat)
                    If Users_EmpChk(93) = True Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(220, Y1, 50, NewCount))
                    StrFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(Format(NewSV, "0.00"), FntA, Brushes.Black, New RectangleF(220, Y1, 50, NewCount), StrFormat)
                    If DG1.Item(15, I).Value <> "" Then
                        StrFormat.Alignment = StringAlignment.Near
                        ' The remark sits under the description, at Y1 + 30.
                        e.Graphics.DrawString(DG1.Item(15, I).Value, FntA, Brushes.Black, New RectangleF(5, Y1 + 30, 140, 20), StrFormat)
                        Y1 += 20
                    End If
                    ' This advance is 20 for a remark, plus 10, plus 20 after the branch, giving
                    ' 30 or 50. This again matches NewCount.
                    Y1 += 10
                End If
                Y1 += 20
            End If

            ' This rule is drawn after every grid row, including rows skipped above.
            If Users_EmpChk(93) = False Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Y1, 265, 1))
        Next
        '-------------------------------------------------------------------------------End of "For"
        StrFormat.Alignment = StringAlignment.Near
        ' Totals use two columns: a label from 5 to 145 and a right-aligned value from 145 to 270.
        e.Graphics.DrawString("Sub Total", FntAB, Brushes.Black, New RectangleF(5, Y1, 140, 20), StrFormat)
        StrFormat.Alignment = StringAlignment.Far
        ' Val reads the leading numeric part of the text, so an empty or non-numeric box prints
        ' 0.00.
        e.Graphics.DrawString(Format(Val(Total.Text), "0.00"), FntAB, Brushes.Black, New RectangleF(145, Y1, 125, 20), StrFormat)
        ' The Discount and Extra lines appear only when their value is non-zero. Each moves Y1
        ' down 20 before it is drawn.
        If Val(SolH.Text) <> 0 Then
            Y1 += 20
            StrFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Discount", FntAB, Brushes.Black, New RectangleF(5, Y1, 140, 20), StrFormat)
            StrFormat.Alignment = StringAlignment.Far
            ' The trailing "-" marks the discount as subtracted.
            e.Graphics.DrawString(Format(Val(SolH.Text), "0.00") & "-", FntAB, Brushes.Black, New RectangleF(145, Y1, 125, 20), StrFormat)
        End If
        If MVAT <> 0 Then
            Y1 += 20
            StrFormat.Alignment = StringAlignment.Near
            ' When Users_ACC_T_VAT is non-zero, the rate is shown in the label. For example, 15
            ' gives "VAT (15%)".
            If Users_ACC_T_VAT = 0 Then
                e.Graphics.DrawString("VAT", FntA, Brushes.Black, New RectangleF(5, Y1, 140, 20), StrFormat)
            Else
                e.Graphics.DrawString("VAT (" & Users_ACC_T_VAT & "%)", FntA, Brushes.Black, New RectangleF(5, Y1, 140, 20), StrFormat)
            End If
            ' gStr is reused again, here to hold the formatted VAT amount.
            gStr = Format(MVAT, "0.00")
            StrFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(gStr, FntA, Brushes.Black, New RectangleF(145, Y1, 125, 20), StrFormat)
        End If

        If Val(SolOther.Text) <> 0 Then
            Y1 += 20
            StrFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Extra", FntAB, Brushes.Black, New RectangleF(5, Y1, 140, 20), StrFormat)
            StrFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Val(SolOther.Text), "0.00"), FntAB, Brushes.Black, New RectangleF(145, Y1, 125, 20), StrFormat)
        End If

        StrFormat.Alignment = StringAlignment.Near
        ' The last three total lines are placed at Y1+20, Y1+40 and Y1+60 without moving Y1. The
        ' rule follows at +80 and the timestamp at +100, and then Y1 jumps 140 past all of them.
        e.Graphics.DrawString("Balance", FntAB, Brushes.Black, New RectangleF(5, Y1 + 20, 140, 20), StrFormat)
        StrFormat.Alignment = StringAlignment.Far
        e.Graphics.DrawString(Format(Val(SolNet.Text), "0.00"), FntAB, Brushes.Black, New RectangleF(145, Y1 + 20, 125, 20), StrFormat)

        StrFormat.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Payment", FntAB, Brushes.Black, New RectangleF(5, Y1 + 40, 140, 20), StrFormat)
        StrFormat.Alignment = StringAlignment.Far
        ' The values tColor and tMensure are read through Val, so non-numeric text prints as 0.00.
        e.Graphics.DrawString(Format(Val(tColor), "0.00"), FntAB, Brushes.Black, New RectangleF(145, Y1 + 40, 125, 20), StrFormat)

        StrFormat.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Balance", FntAB, Brushes.Black, New RectangleF(5, Y1 + 60, 140, 20), StrFormat)
        StrFormat.Alignment = StringAlignment.Far
        e.Graphics.DrawString(Format(Val(tMensure), "0.00"), FntAB, Brushes.Black, New RectangleF(145, Y1 + 60, 125, 20), StrFormat)

        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, Y1 + 80, 265, 1))
        StrFormat.Alignment = StringAlignment.Center
        If SalesMan.Text <> "" Then
            ' The time printed is the moment the page is drawn. The salesman's name is appended
            ' only when one is set.
            gStr = Now.ToShortDateString & " " & Now.ToShortTimeString & " - " & SalesMan.Text
        Else
            gStr = Now.ToShortDateString & " " & Now.ToShortTimeString
        End If
        e.Graphics.DrawString(gStr, FntAB, Brushes.Black, New RectangleF(5, Y1 + 100, 265, 20), StrFormat) : Y1 += 140
        '-----------------------------------------------------------------------------------------
        StrFormat.Alignment = StringAlignment.Center
        ' Up to five footer lines are printed, each taking 15 units only when it is non-empty.
        For I As Integer = 0 To 4 Step 1
            If Users_ACC_T_Users_Footer(I) <> "" Then e.Graphics.DrawString(Users_ACC_T_Users_Footer(I), FntA, Brushes.Black, New RectangleF(5, Y1, 265, 15), StrFormat) : Y1 += 15
        Next
        ' The receipt always ends on this page, however long the grid is.
        e.HasMorePages = False
        ' The fonts and StringFormat are released here because they are created anew on every
        ' call.
        FntA.Dispose() : FntAB.Dispose() : FntE.Dispose() : FntV.Dispose() : StrFormat.Dispose()

    End Sub
End Class
