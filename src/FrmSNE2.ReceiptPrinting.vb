' Draws a one-page sales receipt onto a print page, in a column 265 units wide that starts at x =
' 5. A single vertical cursor, sH, moves down after each block: logo or shop header, order-type
' banner, receipt number and payment type, customer name and contact line, the item table built
' from the rows of DG1, totals and charges, payment and change, date with salesman, invoice number
' and footer lines. Contact and item-name lookups go through Read_To_DataSet into the shared DS,
' which is cleared after each lookup. The shared gStr is reused as scratch text for several
' different lines along the way.
Imports System.Math
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports System.IO

Partial Public Class FrmSNE2
    Inherits System.Windows.Forms.Form

#Region "Print"
    ''' <summary>
    ''' PrintPage handler that lays out the whole receipt in one pass. Any block that adds height
    ''' must also advance sH, or every later block will overlap it. The method reads form controls,
    ''' the Users_* settings and MVAT as they stand when the page is printed.
    ''' </summary>
    Private Sub PrintPageHandler2(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' sH is the running y position. tva is the height of the current item row, used for its
        ' boxes and its vertically centered cells. stP and stN are the unit price and line amount.
        ' x, z and k are the three optional charges shown under the sub total.
        Dim i, j, sH, tva As Integer, stP, stN, x, z, k As Double
        Dim my_fontSmall, my_fontSmallbold, my_fontToltal As Font
        Dim Myfont As Font
        Dim MstringFormat As New StringFormat
        Myfont = New Font("Tahoma", 8)
        my_fontSmallbold = New Font("Tahoma", 8, FontStyle.Bold)
        my_fontToltal = New Font("Tahoma", 14, FontStyle.Bold)
        my_fontSmall = New Font("Tahoma", 10, FontStyle.Bold)
        ' One StringFormat is shared by every DrawString below, so each draw sets Alignment first.
        ' Ellipsis trimming cuts text that does not fit its rectangle and ends it with "...".
        MstringFormat.Alignment = StringAlignment.Center
        MstringFormat.LineAlignment = StringAlignment.Center
        MstringFormat.Trimming = StringTrimming.EllipsisCharacter
        ' The logo is read from the startup folder and disposed right after drawing, because
        ' Image.FromFile keeps the file locked while the image is alive. A logo takes the top 110
        ' units; without one the text starts at 10.
        If IO.File.Exists(Application.StartupPath & "\Logo.Png") = True Then
            Dim Logo As Image = Image.FromFile(Application.StartupPath & "\Logo.Png")
            e.Graphics.DrawImage(Logo, 70, 5, 135, 100)
            Logo.Dispose()
            sH = 110
        Else
            sH = 10
        End If
        MstringFormat.Alignment = StringAlignment.Center
        If Users_ACC_T_Users_Header(0) <> "" And sH = 10 Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(0), my_fontToltal, Brushes.Black, New RectangleF(5, sH, 265, 20), MstringFormat)
            sH = sH + 20
        End If
        If Users_ACC_T_Users_Header(1) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(1), Myfont, Brushes.Black, New RectangleF(5, sH, 265, 15), MstringFormat)
            sH = sH + 15
        End If
        If Users_ACC_T_Users_Header(2) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(2), Myfont, Brushes.Black, New RectangleF(5, sH, 265, 15), MstringFormat)
            sH = sH + 15
        End If
        If Users_ACC_T_Users_Header(3) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(3), Myfont, Brushes.Black, New RectangleF(5, sH, 265, 15), MstringFormat)
            sH = sH + 15
        End If
        If Users_ACC_T_Users_Header(4) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(4), Myfont, Brushes.Black, New RectangleF(5, sH, 265, 15), MstringFormat)
            sH = sH + 15
        End If
        ' The banner depends on NoInv: index 0 draws a 15-high line in the 10pt font, and indexes
        ' 1 and 2 draw 30-high lines in the 14pt font. Any other index draws no banner.
        If NoInv.SelectedIndex = 0 Then
            e.Graphics.DrawString("*** Invoice ***", my_fontSmall, Brushes.Black, New RectangleF(5, sH, 265, 15), MstringFormat)
            sH = sH + 15
        ElseIf NoInv.SelectedIndex = 1 Then
            e.Graphics.DrawString("*** TAKE AWAY ***", my_fontToltal, Brushes.Black, New RectangleF(5, sH, 265, 30), MstringFormat)
            sH = sH + 30
        ElseIf NoInv.SelectedIndex = 2 Then
            e.Graphics.DrawString("*** DELIVERY ***", my_fontToltal, Brushes.Black, New RectangleF(5, sH, 265, 30), MstringFormat)
            sH = sH + 30
        End If
        MstringFormat.Alignment = StringAlignment.Near
        ' Left-aligned from here. The receipt number is drawn at x = 20 from PayTime.Text. The
        ' payment label starts further left as it gets longer (220, 200, 180), so each one ends
        ' near the right edge.
        sH = sH + 10
        e.Graphics.DrawString("No : " & PayTime.Text, my_fontToltal, Brushes.Black, 20, sH, MstringFormat)
        If PayE.SelectedIndex = 0 Then
            e.Graphics.DrawString("(CASH)", Myfont, Brushes.Black, 220, sH, MstringFormat)
        ElseIf PayE.SelectedIndex = 1 Then
            e.Graphics.DrawString("(CREDIT CARD)", Myfont, Brushes.Black, 180, sH, MstringFormat)
        ElseIf PayE.SelectedIndex = 2 Then
            e.Graphics.DrawString("(CREDIT)", Myfont, Brushes.Black, 200, sH, MstringFormat)
        End If
        ' The rule and the customer line share sH + 20. Later, sH + 50 skips the 30-high customer
        ' box.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, sH + 20, 265, 1))
        ' An empty Customer box falls back to SName.Text, so a customer line is always printed,
        ' even if both are empty.
        If Customer.Text = "" Then
            e.Graphics.DrawString("Customer : " & SName.Text, my_fontSmallbold, Brushes.Black, New RectangleF(5, sH + 20, 260, 30), MstringFormat)
        Else
            e.Graphics.DrawString("Customer : " & Customer.Text, my_fontSmallbold, Brushes.Black, New RectangleF(5, sH + 20, 260, 30), MstringFormat)
        End If

        sH = sH + 50

        ' The contact line starts from Note. Only when Note is empty is it built from the
        ' database: from ACC_A by SCode when Customer is empty, or else from ACC_B by CCode when
        ' NCustomer is non-zero.
        gStr = Note.Text
        If Customer.Text = "" And gStr = "" Then
            ' Single quotes in the code are doubled before it is placed inside the SQL literal.
            ' Only Rows(0) is used if more than one row matches.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' Non-empty fields are joined with " / " in the order Addr3, Addr4, Addr6, Phone3.
                ' For example, Addr3 empty, Addr4 "North" and Phone3 "555" give "North / 555".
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
            ' Clearing DS removes this lookup's rows, so the Rows.Count and Rows(0) checks in
            ' later lookups on the same DS only see their own query.
            DS.Clear()
        ElseIf NCustomer <> 0 And gStr = "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' Same joining as for ACC_A, except that the ACC_B record also includes Addr5,
                ' giving the order Addr3, Addr4, Addr5, Addr6, Phone3.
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
        End If
        ' The contact line is centered in a 40-high box, so long text can wrap before the ellipsis
        ' trimming applies. When gStr is empty no space is reserved.
        If gStr <> "" Then
            MstringFormat.Alignment = StringAlignment.Center
            e.Graphics.DrawString(gStr, Myfont, Brushes.Black, New RectangleF(5, sH, 265, 40), MstringFormat)
            sH = sH + 40
        End If
        ' Users_EmpChk(93) picks one of two table styles. True draws a box around every cell.
        ' False draws only horizontal rules above and below the header and after each row.
        If Users_EmpChk(93) = False Then
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, sH, 265, 1))
        End If
        If Users_EmpChk(93) = True Then
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, sH, 140, 20))
        End If
        MstringFormat.Alignment = StringAlignment.Center
        ' The columns split the 265 width as Description 5–145, Qty 145–175, Price 175–220 and
        ' Amount 220–270. The header, the boxes and every row use these same x values.
        e.Graphics.DrawString("Description", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
        If Users_EmpChk(93) = True Then
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(145, sH, 30, 20))
        End If
        MstringFormat.Alignment = StringAlignment.Center
        e.Graphics.DrawString("Qty", my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 30, 20), MstringFormat)
        If Users_EmpChk(93) = True Then
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(175, sH, 45, 20))
        End If
        MstringFormat.Alignment = StringAlignment.Center
        e.Graphics.DrawString("Price", my_fontSmallbold, Brushes.Black, New RectangleF(175, sH, 45, 20), MstringFormat)
        If Users_EmpChk(93) = True Then
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(220, sH, 50, 20))
        End If
        MstringFormat.Alignment = StringAlignment.Center
        e.Graphics.DrawString("Amount", my_fontSmallbold, Brushes.Black, New RectangleF(220, sH, 50, 20), MstringFormat)
        sH = sH + 20
        If Users_EmpChk(93) = False Then
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, sH, 265, 1))
        End If
        With DG1
            ' Rows whose column 2 is empty or Nothing print nothing. In rule mode they still draw
            ' a rule at the current sH, which can stack rules at the same height.
            For j = 0 To .RowCount - 1
                If .Item(2, j).Value <> "" Then
                    ' When Users_Check(20) is True, the printed price is column 12 reduced by the
                    ' percent in column 10. For example, 10 with 15 gives 10 − 10·15/100 = 8.5,
                    ' rounded to Users_Digits places. Otherwise column 12 is printed as it is,
                    ' rounded.
                    If Users_Check(20) = True Then
                        stP = Val(.Item(12, j).Value) - (Val(.Item(12, j).Value) * Val(.Item(10, j).Value)) / 100
                        stP = Math.Round(stP, Users_Digits)
                    Else
                        stP = Math.Round(Val(.Item(12, j).Value), Users_Digits)
                    End If
                    ' The amount is column 13 as stored, only rounded. It is not recomputed from
                    ' qty and price, so the printed price times qty need not match it.
                    stN = Math.Round(Val(.Item(13, j).Value), Users_Digits)
                    ' With Users_Check(27) a second line holds the stock name, so the row height
                    ' is 30 for the description, 20 for the stock name and 20 for the note from
                    ' column 15. That gives tva 70 with a note and 50 without; sH advances by the
                    ' same 30 + 20 + 20 below.
                    If Users_Check(27) = True Then
                        If .Item(15, j).Value <> "" Then
                            tva = 70
                        Else
                            tva = 50
                        End If
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, sH, 140, tva))
                        End If
                        MstringFormat.Alignment = StringAlignment.Near
                        ' The description is drawn in a fixed 30-high box at the top of the row.
                        ' Qty, price and amount are vertically centered over the full tva height.
                        e.Graphics.DrawString(.Item(3, j).Value, Myfont, Brushes.Black, New RectangleF(5, sH, 140, 30), MstringFormat)
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(145, sH, 30, tva))
                        End If
                        MstringFormat.Alignment = StringAlignment.Center
                        e.Graphics.DrawString(.Item(8, j).Value, my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 30, tva), MstringFormat)
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(175, sH, 45, tva))
                        End If
                        MstringFormat.Alignment = StringAlignment.Far
                        e.Graphics.DrawString(Format(stP, "0.00"), Myfont, Brushes.Black, New RectangleF(175, sH, 45, tva), MstringFormat)
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(220, sH, 50, tva))
                        End If
                        MstringFormat.Alignment = StringAlignment.Far
                        e.Graphics.DrawString(Format(stN, "0.00"), Myfont, Brushes.Black, New RectangleF(220, sH, 50, tva), MstringFormat)
                        ' Each printed item triggers its own Stock_A query by its code. NameE is
                        ' drawn right-aligned under the description, and nothing is drawn in that
                        ' spot when the code has no match.
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & CStr(.Item(2, j).Value).Replace("'", "''") & "'", "Stock_A", DS)
                        If DS.Tables("Stock_A").Rows.Count > 0 Then
                            MstringFormat.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(DS.Tables("Stock_A").Rows(0).Item("NameE").ToString, Myfont, Brushes.Black, New RectangleF(5, sH + 30, 140, 20), MstringFormat)
                        End If
                        DS.Clear()
                        sH = sH + 30
                        ' The note sits at sH + 20 because sH has already moved past the 30-high
                        ' description line, which puts it below the stock-name line.
                        If .Item(15, j).Value <> "" Then
                            MstringFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString(.Item(15, j).Value, Myfont, Brushes.Black, New RectangleF(5, sH + 20, 140, 20), MstringFormat)
                            sH = sH + 20
                        End If
                    Else
                        ' Without the stock-name line, the row is 30 high, or 50 with a note. The
                        ' steps of 20 for the note, 10 and then 20 add up to the same 30 or 50
                        ' that tva boxed.
                        If .Item(15, j).Value <> "" Then
                            tva = 50
                        Else
                            tva = 30
                        End If
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, sH, 140, tva))
                        End If
                        MstringFormat.Alignment = StringAlignment.Near
                        e.Graphics.DrawString(.Item(3, j).Value, Myfont, Brushes.Black, New RectangleF(5, sH, 140, 30), MstringFormat)
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(145, sH, 30, tva))
                        End If
                        MstringFormat.Alignment = StringAlignment.Center
                        e.Graphics.DrawString(.Item(8, j).Value, my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 30, tva), MstringFormat)
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(175, sH, 45, tva))
                        End If
                        MstringFormat.Alignment = StringAlignment.Far
                        e.Graphics.DrawString(Format(stP, "0.00"), Myfont, Brushes.Black, New RectangleF(175, sH, 45, tva), MstringFormat)
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(220, sH, 50, tva))
                        End If
                        MstringFormat.Alignment = StringAlignment.Far
                        e.Graphics.DrawString(Format(stN, "0.00"), Myfont, Brushes.Black, New RectangleF(220, sH, 50, tva), MstringFormat)
                        If .Item(15, j).Value <> "" Then
                            MstringFormat.Alignment = StringAlignment.Near
                            e.Graphics.DrawString(.Item(15, j).Value, Myfont, Brushes.Black, New RectangleF(5, sH + 30, 140, 20), MstringFormat)
                            sH = sH + 20
                        End If
                        sH = sH + 10
                    End If
                    sH = sH + 20
                End If
                If Users_EmpChk(93) = False Then
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, sH, 265, 1))
                End If
            Next j
        End With
        ' The three charges start at zero, so an unconfigured charge is neither printed nor
        ' subtracted from MVAT.
        x = 0
        z = 0
        k = 0
        ' A charge counts only when both its label (Note2/3/4) and its value (NumDoc2/3/4) are
        ' set. A value without "%" is a fixed amount. With "%" it is that percent of Total minus
        ' SolH: Total 100, SolH 10 and "5%" give (100 − 10)·5/100 = 4.5.
        If Users_ACC_T_Note2 <> "" And Users_ACC_T_NumDoc2 <> "" Then
            If Users_ACC_T_NumDoc2.IndexOf("%") = -1 Then
                x = Val(Users_ACC_T_NumDoc2)
            Else
                x = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc2.Replace("%", "")) / 100), Users_Digits)
            End If
        End If
        If Users_ACC_T_Note3 <> "" And Users_ACC_T_NumDoc3 <> "" Then
            If Users_ACC_T_NumDoc3.IndexOf("%") = -1 Then
                z = Val(Users_ACC_T_NumDoc3)
            Else
                z = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc3.Replace("%", "")) / 100), Users_Digits)
            End If
        End If
        If Users_ACC_T_Note4 <> "" And Users_ACC_T_NumDoc4 <> "" Then
            If Users_ACC_T_NumDoc4.IndexOf("%") = -1 Then
                k = Val(Users_ACC_T_NumDoc4)
            Else
                k = Math.Round(((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc4.Replace("%", "")) / 100), Users_Digits)
            End If
        End If

        MstringFormat.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Sub Total", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
        MstringFormat.Alignment = StringAlignment.Far
        ' The sub total is Total.Text as shown on the form, formatted to two decimals. It is not
        ' summed from the printed rows.
        e.Graphics.DrawString(Format(Val(Total.Text), "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
        ' The discount line appears only when SolH is non-zero, and is printed with a trailing
        ' "-". Each optional line below moves sH by 20 before drawing, so skipped lines leave no
        ' gap.
        If Val(SolH.Text) <> 0 Then
            sH = sH + 20
            MstringFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Discount", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
            MstringFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Val(SolH.Text), "0.00") & "-", my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
        End If
        ' For NoInv 0 the charges are always split out of the VAT figure. MVAT 20 with x = 4.5
        ' prints VAT 15.50 and then a separate 4.50 line under Note2. The VAT line is left out
        ' when the difference is zero.
        If NoInv.SelectedIndex = 0 Then
            If MVAT - (x + z + k) <> 0 Then
                sH = sH + 20
                MstringFormat.Alignment = StringAlignment.Near
                e.Graphics.DrawString("VAT", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                gStr = Format(MVAT - (x + z + k), "0.00")
                MstringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(gStr, my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
            End If
            If x <> 0 Then
                sH = sH + 20
                MstringFormat.Alignment = StringAlignment.Near
                e.Graphics.DrawString(Users_ACC_T_Note2, my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                MstringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(Format(x, "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
            End If
            If z <> 0 Then
                sH = sH + 20
                MstringFormat.Alignment = StringAlignment.Near
                e.Graphics.DrawString(Users_ACC_T_Note3, my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                MstringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(Format(z, "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
            End If
            If k <> 0 Then
                sH = sH + 20
                MstringFormat.Alignment = StringAlignment.Near
                e.Graphics.DrawString(Users_ACC_T_Note4, my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                MstringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(Format(k, "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
            End If
            If Val(SolOther.Text) <> 0 Then
                sH = sH + 20
                MstringFormat.Alignment = StringAlignment.Near
                e.Graphics.DrawString("Extra", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                MstringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(Format(Val(SolOther.Text), "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
            End If
        ElseIf NoInv.SelectedIndex = 1 Then
            ' For NoInv 1 the split happens only when Note5 is non-empty. Otherwise the full MVAT
            ' is printed as VAT and the x, z and k lines are not shown.
            If Users_ACC_T_Note5 = "" Then
                If MVAT <> 0 Then
                    sH = sH + 20
                    MstringFormat.Alignment = StringAlignment.Near
                    e.Graphics.DrawString("VAT", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                    gStr = Format(MVAT, "0.00")
                    MstringFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(gStr, my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
                End If
            Else
                If MVAT - (x + z + k) <> 0 Then
                    sH = sH + 20
                    MstringFormat.Alignment = StringAlignment.Near
                    e.Graphics.DrawString("VAT", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                    gStr = Format(MVAT - (x + z + k), "0.00")
                    MstringFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(gStr, my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
                End If
                If x <> 0 Then
                    sH = sH + 20
                    MstringFormat.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(Users_ACC_T_Note2, my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                    MstringFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(Format(x, "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
                End If
                If z <> 0 Then
                    sH = sH + 20
                    MstringFormat.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(Users_ACC_T_Note3, my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                    MstringFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(Format(z, "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
                End If
                If k <> 0 Then
                    sH = sH + 20
                    MstringFormat.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(Users_ACC_T_Note4, my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                    MstringFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(Format(k, "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
                End If
            End If
            ' SolOther is labelled "Extra" for NoInv 0 and 1, and "Delivery" for NoInv 2.
            If Val(SolOther.Text) <> 0 Then
                sH = sH + 20
                MstringFormat.Alignment = StringAlignment.Near
                e.Graphics.DrawString("Extra", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                MstringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(Format(Val(SolOther.Text), "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
            End If
        ElseIf NoInv.SelectedIndex = 2 Then
            ' NoInv 2 follows the same rule as NoInv 1, but checks Note6 instead of Note5.
            If Users_ACC_T_Note6 = "" Then
                If MVAT <> 0 Then
                    sH = sH + 20
                    MstringFormat.Alignment = StringAlignment.Near
                    e.Graphics.DrawString("VAT", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                    gStr = Format(MVAT, "0.00")
                    MstringFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(gStr, my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
                End If
            Else
                If MVAT - (x + z + k) <> 0 Then
                    sH = sH + 20
                    MstringFormat.Alignment = StringAlignment.Near
                    e.Graphics.DrawString("VAT", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                    gStr = Format(MVAT - (x + z + k), "0.00")
                    MstringFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(gStr, my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
                End If
                If x <> 0 Then
                    sH = sH + 20
                    MstringFormat.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(Users_ACC_T_Note2, my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                    MstringFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(Format(x, "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
                End If
                If z <> 0 Then
                    sH = sH + 20
                    MstringFormat.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(Users_ACC_T_Note3, my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                    MstringFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(Format(z, "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
                End If
                If k <> 0 Then
                    sH = sH + 20
                    MstringFormat.Alignment = StringAlignment.Near
                    e.Graphics.DrawString(Users_ACC_T_Note4, my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                    MstringFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(Format(k, "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
                End If
            End If
            If Val(SolOther.Text) <> 0 Then
                sH = sH + 20
                MstringFormat.Alignment = StringAlignment.Near
                e.Graphics.DrawString("Delivery", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH, 140, 20), MstringFormat)
                MstringFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(Format(Val(SolOther.Text), "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH, 125, 20), MstringFormat)
            End If
        End If

        ' Balance is drawn at sH + 20 without moving sH. The payment lines below are placed by
        ' fixed offsets from this same sH.
        MstringFormat.Alignment = StringAlignment.Near
        e.Graphics.DrawString("Balance", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH + 20, 140, 20), MstringFormat)
        MstringFormat.Alignment = StringAlignment.Far
        e.Graphics.DrawString(Format(Val(SolNet.Text), "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH + 20, 125, 20), MstringFormat)

        ' PayE 2 prints four lines: cash, card, on account and change, at sH + 40, +60, +80 and
        ' +100 from the starting sH because of the step after the cash line. The two increments of
        ' 20 leave the closing rule 20 below the change line, the same gap as the two-line branch.
        If PayE.SelectedIndex = 2 Then
            MstringFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Cash Payment", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH + 40, 140, 20), MstringFormat)
            MstringFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(PCash.Text, "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH + 40, 125, 20), MstringFormat)
            sH = sH + 20
            MstringFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Credit Card Payment", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH + 40, 140, 20), MstringFormat)
            MstringFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(PCredit.Text, "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH + 40, 125, 20), MstringFormat)
            MstringFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString("On Account", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH + 60, 140, 20), MstringFormat)
            MstringFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(PDebit.Text, "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH + 60, 125, 20), MstringFormat)
            MstringFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Change", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH + 80, 140, 20), MstringFormat)
            MstringFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Val(tMensure), "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH + 80, 125, 20), MstringFormat)
            sH = sH + 20
        Else
            ' For other PayE values, tColor is printed as the payment and tMensure as the change,
            ' at +40 and +60. The rule at sH + 80 then lands 20 below the change line.
            MstringFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Payment", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH + 40, 140, 20), MstringFormat)
            MstringFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Val(tColor), "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH + 40, 125, 20), MstringFormat)
            MstringFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString("Change", my_fontSmallbold, Brushes.Black, New RectangleF(5, sH + 60, 140, 20), MstringFormat)
            MstringFormat.Alignment = StringAlignment.Far
            e.Graphics.DrawString(Format(Val(tMensure), "0.00"), my_fontSmallbold, Brushes.Black, New RectangleF(145, sH + 60, 125, 20), MstringFormat)
        End If

        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, sH + 80, 265, 1))
        MstringFormat.Alignment = StringAlignment.Center
        ' The date and time come from Now in the current culture's short formats. The salesman is
        ' appended only when one is entered.
        If SalesMan.Text <> "" Then
            gStr = Now.ToShortDateString & " " & Now.ToShortTimeString & " - " & SalesMan.Text
        Else
            gStr = Now.ToShortDateString & " " & Now.ToShortTimeString
        End If
        e.Graphics.DrawString(gStr, my_fontSmallbold, Brushes.Black, New RectangleF(5, sH + 100, 265, 20), MstringFormat)
        ' The invoice number is drawn in asterisks on the line below the date. Adding 160 to sH
        ' leaves a 20-unit gap under that line before the footer starts.
        gStr = "* " & NumInv.Text & " *"
        e.Graphics.DrawString(gStr, my_fontSmallbold, Brushes.Black, New RectangleF(5, sH + 120, 265, 20), MstringFormat)
        sH = sH + 160
        MstringFormat.Alignment = StringAlignment.Center
        ' Footer entries 0 to 4 are printed centered, 15 units apart, and empty entries are
        ' skipped without leaving a gap.
        For i = 0 To 4
            If Users_ACC_T_Users_Footer(i) <> "" Then
                e.Graphics.DrawString(Users_ACC_T_Users_Footer(i), Myfont, Brushes.Black, New RectangleF(5, sH, 265, 15), MstringFormat)
                sH = sH + 15
            End If
        Next
        ' The four fonts are created on every call, so they are disposed here before the handler
        ' returns.
        Myfont.Dispose()
        my_fontSmallbold.Dispose()
        my_fontToltal.Dispose()
        my_fontSmall.Dispose()
        ' False tells the print job this was the only page, so the handler is not raised again for
        ' this document.
        e.HasMorePages = False
    End Sub
#End Region
End Class
