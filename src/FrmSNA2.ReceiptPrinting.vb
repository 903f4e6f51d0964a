' Draws a narrow right-to-left sales receipt on one printed page, using this form's controls, the
' DG1 grid and shared header, footer and charge settings. A running vertical offset i moves down
' after each block in turn: the logo or first header line, the other headers, an order-type
' banner, number and payment method, customer name and address, the item table, totals, discount,
' tax and extra charges, payment lines, print time and invoice number, and finally the footers.
' The customer address and each item's second name come from database lookups into DS, and DS is
' cleared after each lookup. HasMorePages is set to False, so everything goes on a single page.
Imports RESTAURANT.Module1

Partial Public Class FrmSNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' i is not declared in this method; it is a shared field that the logo branch resets at the
    ''' start of every page.
    ''' </summary>
    Private Sub PrintPageHandler2(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Font6 As New Font("Tahoma", 8)
        Dim Font7 As New Font("Tahoma", 8, FontStyle.Bold)
        Dim Font8 As New Font("Tahoma", 14, FontStyle.Bold)
        Dim Font9 As New Font("Tahoma", 10, FontStyle.Bold)

        ' Solid4 and Solid5 first hold each row's total and row height during the item loop. After
        ' the loop all three are reset and reused for the three configurable charges.
        Dim Solid3 As Double = 0
        Dim Solid4 As Double = 0
        Dim Solid5 As Double = 0
        Dim price1 As Double = 0
        Dim strFileName As String
        Dim I1 As Integer
        Dim strX As String
        Dim strY As String

        ' One StringFormat is shared by every block, so each block sets its own Alignment first.
        ' Because of the right-to-left flag, Near means the right edge of a box and Far the left
        ' edge.
        Dim SF2 As New StringFormat
        SF2.Alignment = StringAlignment.Center
        SF2.LineAlignment = StringAlignment.Center
        SF2.Trimming = StringTrimming.EllipsisCharacter
        SF2.FormatFlags = StringFormatFlags.DirectionRightToLeft

        strFileName = Application.StartupPath & "\Logo.Png"

        Dim test As Boolean


        ' With a logo, the image fills a 135 by 100 area at (70, 5) and text starts at 110.
        ' Without one, text starts at 10.
        test = System.IO.File.Exists(strFileName)
        If test = True Then
            Dim Logo As Image = Image.FromFile(strFileName)
            e.Graphics.DrawImage(Logo, 70, 5, 135, 100)
            ' The image is disposed straight after drawing, because Image.FromFile keeps the file
            ' locked until it is disposed.
            Logo.Dispose()
            i = 110
        Else
            i = 10
        End If

        SF2.Alignment = StringAlignment.Center
        If Users_ACC_T_Users_Header(0) <> "" And i = 10 Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(0), Font8, Brushes.Black, New RectangleF(5, i, 265, 20), SF2)
            i += 20
        End If

        If Users_ACC_T_Users_Header(1) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(1), Font6, Brushes.Black, New RectangleF(5, i, 265, 15), SF2)
            i += 15
        End If

        If Users_ACC_T_Users_Header(2) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(2), Font6, Brushes.Black, New RectangleF(5, i, 265, 15), SF2)
            i += 15
        End If

        If Users_ACC_T_Users_Header(3) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(3), Font6, Brushes.Black, New RectangleF(5, i, 265, 15), SF2)
            i += 15
        End If

        If Users_ACC_T_Users_Header(4) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(4), Font6, Brushes.Black, New RectangleF(5, i, 265, 15), SF2)
            i += 15
        End If


        ' NoInv index 0 gets a 15-unit banner in Font9, while indexes 1 and 2 get 30-unit banners
        ' in Font8. Any other index prints no banner.
        If NoInv.SelectedIndex = 0 Then
            e.Graphics.DrawString("*** فاتورة ***", Font9, Brushes.Black, New RectangleF(5, i, 265, 15), SF2)
            i += 15
        ElseIf NoInv.SelectedIndex = 1 Then
            e.Graphics.DrawString("*** سفري ***", Font8, Brushes.Black, New RectangleF(5, i, 265, 30), SF2)
            i += 30
        ElseIf NoInv.SelectedIndex = 2 Then
            e.Graphics.DrawString("*** توصيل ***", Font8, Brushes.Black, New RectangleF(5, i, 265, 30), SF2)
            i += 30
        End If

        SF2.Alignment = StringAlignment.Far
        i += 10

        ' The number and the payment method share one line, each placed at a fixed point; an
        ' unknown PayE index prints only the number.
        e.Graphics.DrawString("رقم : " & PayTime.Text, Font8, Brushes.Black, 40, i, SF2)
        If PayE.SelectedIndex = 0 Then
            e.Graphics.DrawString("(نقداً)", Font6, Brushes.Black, 220, i, SF2)
        ElseIf PayE.SelectedIndex = 1 Then
            e.Graphics.DrawString("(بطاقة إئتمان)", Font6, Brushes.Black, 180, i, SF2)
        ElseIf PayE.SelectedIndex = 2 Then
            e.Graphics.DrawString("(على الحساب)", Font6, Brushes.Black, 175, i, SF2)
        End If

        ' A rectangle one unit high serves as a horizontal rule, 20 units below the number line.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, i + 20, 265, 1))

        SF2.Alignment = StringAlignment.Near


        ' When the Customer box is empty, SName.Text is printed as the customer name instead.
        If Customer.Text = "" Then
            e.Graphics.DrawString("الزبون : " & SName.Text, Font7, Brushes.Black, New RectangleF(5, i + 20, 260, 30), SF2)

        Else
            e.Graphics.DrawString("الزبون : " & Customer.Text, Font7, Brushes.Black, New RectangleF(5, i + 20, 260, 30), SF2)

        End If

        ' The 50 units cover the 20-unit gap to the rule plus the 30-unit name box.
        i += 50

        ' Note.Text takes priority as the address line, and the database is read only when it is
        ' empty. With no Customer text, ACC_A is searched by SCode. With Customer text and a
        ' nonzero NCustomer, ACC_B is searched by CCode. With Customer text and NCustomer zero,
        ' only the note is used.
        gStr = Note.Text
        If Customer.Text = "" And gStr = "" Then
            ' Single quotes in the code are doubled so the value stays inside the SQL string
            ' literal.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' Non-empty fields are joined with " / " and empty ones are skipped. For example,
                ' Addr3 "A", Addr4 "", Addr6 "C" and Phone3 "P" give "A / C / P".
                gStr = DS.Tables("ACC_A").Rows(0)("Addr3").ToString
                If gStr <> "" And DS.Tables("ACC_A").Rows(0)("Addr4").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_A").Rows(0)("Addr4").ToString
                ElseIf gStr = "" And DS.Tables("ACC_A").Rows(0)("Addr4").ToString <> "" Then
                    gStr = DS.Tables("ACC_A").Rows(0)("Addr4").ToString
                End If
                If gStr <> "" And DS.Tables("ACC_A").Rows(0)("Addr6").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_A").Rows(0)("Addr6").ToString
                ElseIf gStr = "" And DS.Tables("ACC_A").Rows(0)("Addr6").ToString <> "" Then
                    gStr = DS.Tables("ACC_A").Rows(0)("Addr6").ToString
                End If
                If gStr <> "" And DS.Tables("ACC_A").Rows(0)("Phone3").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_A").Rows(0)("Phone3").ToString
                ElseIf gStr = "" And DS.Tables("ACC_A").Rows(0)("Phone3").ToString <> "" Then
                    gStr = DS.Tables("ACC_A").Rows(0)("Phone3").ToString
                End If
            End If
            DS.Clear()

        ElseIf NCustomer <> 0 And gStr = "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' The ACC_B lookup joins the same way as ACC_A but also includes Addr5 between
                ' Addr4 and Addr6.
                gStr = DS.Tables("ACC_B").Rows(0)("Addr3").ToString
                If gStr <> "" And DS.Tables("ACC_B").Rows(0)("Addr4").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_B").Rows(0)("Addr4").ToString
                ElseIf gStr = "" And DS.Tables("ACC_B").Rows(0)("Addr4").ToString <> "" Then
                    gStr = DS.Tables("ACC_B").Rows(0)("Addr4").ToString
                End If
                If gStr <> "" And DS.Tables("ACC_B").Rows(0)("Addr5").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_B").Rows(0)("Addr5").ToString
                ElseIf gStr = "" And DS.Tables("ACC_B").Rows(0)("Addr5").ToString <> "" Then
                    gStr = DS.Tables("ACC_B").Rows(0)("Addr5").ToString
                End If
                If gStr <> "" And DS.Tables("ACC_B").Rows(0)("Addr6").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_B").Rows(0)("Addr6").ToString
                ElseIf gStr = "" And DS.Tables("ACC_B").Rows(0)("Addr6").ToString <> "" Then
                    gStr = DS.Tables("ACC_B").Rows(0)("Addr6").ToString
                End If
                If gStr <> "" And DS.Tables("ACC_B").Rows(0)("Phone3").ToString <> "" Then
                    gStr = gStr & " / " & DS.Tables("ACC_B").Rows(0)("Phone3").ToString
                ElseIf gStr = "" And DS.Tables("ACC_B").Rows(0)("Phone3").ToString <> "" Then
                    gStr = DS.Tables("ACC_B").Rows(0)("Phone3").ToString
                End If
            End If
            DS.Clear()
        End If

        If gStr <> "" Then
            SF2.Alignment = StringAlignment.Center
            ' The address is centred in a box 40 units high, which is also how far i moves.
            e.Graphics.DrawString(gStr, Font6, Brushes.Black, New RectangleF(5, i, 265, 40), SF2)
            i += 40
        End If

        ' Users_EmpChk(93) picks the table style. True draws a box around every cell; False draws
        ' only horizontal rules between rows.
        If Users_EmpChk(93) = False Then
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, i, 265, 1))
        End If


        If Users_EmpChk(93) = True Then
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, i, 50, 20))
        End If
        SF2.Alignment = StringAlignment.Center
        ' The columns run from the left: x 5 (width 50) holds the row total, 55 (45) the unit
        ' price, 100 (30) column 8, and 130 (140) the item name. The row loop uses the same
        ' positions.
        e.Graphics.DrawString("إجمالي", Font7, Brushes.Black, New RectangleF(5, i, 50, 20), SF2)
        If Users_EmpChk(93) = True Then
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(55, i, 45, 20))
        End If
        SF2.Alignment = StringAlignment.Center
        e.Graphics.DrawString("إفرادي", Font7, Brushes.Black, New RectangleF(55, i, 45, 20), SF2)
        If Users_EmpChk(93) = True Then
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(100, i, 30, 20))
        End If
        SF2.Alignment = StringAlignment.Center
        e.Graphics.DrawString("كمية", Font7, Brushes.Black, New RectangleF(100, i, 30, 20), SF2)
        If Users_EmpChk(93) = True Then
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(130, i, 140, 20))
        End If
        SF2.Alignment = StringAlignment.Center
        e.Graphics.DrawString("الصنف", Font7, Brushes.Black, New RectangleF(130, i, 140, 20), SF2)

        i += 20


        If Users_EmpChk(93) = False Then
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, i, 265, 1))
        End If


        With DG1
            For I1 = 0 To .RowCount - 1
                ' Rows whose column 2 (the code looked up in Stock_A) is empty print nothing, but
                ' they still get the separator rule below.
                If .Item(2, I1).Value <> "" Then
                    If Users_Check(20) = True Then
                        ' When Users_Check(20) is True, column 10 is taken off column 12 as a
                        ' percentage. For example, 20 with 10 gives 20 - 2 = 18, which is then
                        ' rounded to Users_Digits.
                        price1 = Math.Round(Val(.Item(12, I1).Value) - Val(.Item(12, I1).Value) * Val(.Item(10, I1).Value) / 100, Users_Digits)
                    Else
                        price1 = Math.Round(Val(.Item(12, I1).Value), Users_Digits)
                    End If
                    Solid4 = Math.Round(Val(.Item(13, I1).Value), Users_Digits)

                    ' Users_Check(27) True gives a taller row that adds the item's NameE from
                    ' Stock_A below its name. The row is 50 units high, or 70 when column 15 holds
                    ' a note. Otherwise the row is 30 units, or 50 with a note.
                    If Users_Check(27) = True Then
                        If .Item(15, I1).Value <> "" Then
                            Solid5 = 70
                        Else
                            Solid5 = 50
                        End If
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, i, 50, Solid5))
                        End If
                        SF2.Alignment = StringAlignment.Near
                        e.Graphics.DrawString(Solid4, Font6, Brushes.Black, New RectangleF(5, i, 50, Solid5), SF2)
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(55, i, 45, Solid5))
                        End If
                        SF2.Alignment = StringAlignment.Near
                        e.Graphics.DrawString(price1, Font6, Brushes.Black, New RectangleF(55, i, 45, Solid5), SF2)
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(100, i, 30, Solid5))
                        End If
                        SF2.Alignment = StringAlignment.Center
                        e.Graphics.DrawString(.Item(8, I1).Value, Font7, Brushes.Black, New RectangleF(100, i, 30, Solid5), SF2)
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(130, i, 140, Solid5))
                        End If
                        SF2.Alignment = StringAlignment.Near
                        ' The item name box is always 30 units high, whatever the row height
                        ' Solid5 is.
                        e.Graphics.DrawString(.Item(3, I1).Value, Font6, Brushes.Black, New RectangleF(130, i, 140, 30), SF2)
                        ' Each printed row runs its own Stock_A query by code.
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(CStr(.Item(2, I1).Value), "'", "''") & "'", "Stock_A", DS)
                        If DS.Tables("Stock_A").Rows.Count > 0 Then
                            SF2.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(DS.Tables("Stock_A").Rows(0)("NameE").ToString, Font6, Brushes.Black, New RectangleF(130, i + 30, 140, 20), SF2)
                        End If
                        DS.Clear()
                        ' In this layout i moves 30 here, 20 more for a note and 20 at the end of
                        ' the row. That adds up to 70 with a note and 50 without, matching Solid5.
                        i += 30
                        If .Item(15, I1).Value <> "" Then
                            SF2.Alignment = StringAlignment.Near
                            ' The note goes 50 units below the row top, under the NameE line.
                            e.Graphics.DrawString(.Item(15, I1).Value, Font6, Brushes.Black, New RectangleF(130, i + 20, 140, 20), SF2)
                            i += 20
                        End If
                    Else
                        If .Item(15, I1).Value <> "" Then
                            Solid5 = 50
                        Else
                            Solid5 = 30
                        End If
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, i, 50, Solid5))
                        End If
                        SF2.Alignment = StringAlignment.Near
                        e.Graphics.DrawString(Solid4, Font6, Brushes.Black, New RectangleF(5, i, 50, Solid5), SF2)
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(55, i, 45, Solid5))
                        End If
                        SF2.Alignment = StringAlignment.Near
                        e.Graphics.DrawString(price1, Font6, Brushes.Black, New RectangleF(55, i, 45, Solid5), SF2)
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(100, i, 30, Solid5))
                        End If
                        SF2.Alignment = StringAlignment.Center
                        e.Graphics.DrawString(.Item(8, I1).Value, Font7, Brushes.Black, New RectangleF(100, i, 30, Solid5), SF2)
                        If Users_EmpChk(93) = True Then
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(130, i, 140, Solid5))
                        End If
                        SF2.Alignment = StringAlignment.Near
                        e.Graphics.DrawString(.Item(3, I1).Value, Font6, Brushes.Black, New RectangleF(130, i, 140, 30), SF2)
                        If .Item(15, I1).Value <> "" Then
                            SF2.Alignment = StringAlignment.Near
                            ' In the short layout the note sits 30 units below the row top, and i
                            ' moves by 20 for the note, then 10, then 20. That is 50 with a note
                            ' and 30 without, matching Solid5.
                            e.Graphics.DrawString(.Item(15, I1).Value, Font6, Brushes.Black, New RectangleF(130, i + 30, 140, 20), SF2)
                            i += 20
                        End If
                        i += 10
                    End If
                    i += 20
                End If

                ' The separator is drawn at the new i, so it marks the bottom of each row, skipped
                ' rows included.
                If Users_EmpChk(93) = False Then
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, i, 265, 1))
                End If
            Next
        End With

        Solid3 = 0
        Solid4 = 0
        Solid5 = 0

        If Users_ACC_T_Note2 <> "" And Users_ACC_T_NumDoc2 <> "" Then
            ' A NumDoc value without "%" is a fixed amount. With "%" it is a percentage of Total
            ' minus SolH. For example, Total 100, SolH 10 and "5%" give 90 * 5 / 100 = 4.5.
            If Users_ACC_T_NumDoc2.IndexOf("%") = -1 Then
                Solid3 = Val(Users_ACC_T_NumDoc2)
            Else
                Solid3 = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc2.Replace("%", "")) / 100, Users_Digits)
            End If
        End If
        If Users_ACC_T_Note3 <> "" And Users_ACC_T_NumDoc3 <> "" Then
            If Users_ACC_T_NumDoc3.IndexOf("%") = -1 Then
                Solid4 = Val(Users_ACC_T_NumDoc3)
            Else
                Solid4 = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc3.Replace("%", "")) / 100, Users_Digits)
            End If
        End If
        If Users_ACC_T_Note4 <> "" And Users_ACC_T_NumDoc4 <> "" Then
            If Users_ACC_T_NumDoc4.IndexOf("%") = -1 Then
                Solid5 = Val(Users_ACC_T_NumDoc4)
            Else
                Solid5 = Math.Round((Val(Total.Text) - Val(SolH.Text)) * Val(Users_ACC_T_NumDoc4.Replace("%", "")) / 100, Users_Digits)
            End If
        End If


        SF2.Alignment = StringAlignment.Near
        ' In the totals section the label sits on the right (x 65, width 205) and the amount on
        ' the left (x 5, width 60).
        e.Graphics.DrawString("المجموع", Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
        e.Graphics.DrawString(Total.Text, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
        ' The discount line appears only when SolH is nonzero, and it is printed with a trailing
        ' minus sign.
        If Val(SolH.Text) <> 0 Then
            i += 20
            e.Graphics.DrawString("الحسم", Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
            e.Graphics.DrawString(SolH.Text & "-", Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
        End If


        ' For NoInv index 0 the tax line shows MVAT minus the three charges, labelled with the
        ' Users_ACC_T_Amount1 percent. For example, MVAT 15 with charges of 4.5, 0 and 0 prints
        ' 10.5, followed by a separate 4.5 line.
        If NoInv.SelectedIndex = 0 Then
            If MVAT - (Solid3 + Solid4 + Solid5) <> 0 Then
                i += 20
                e.Graphics.DrawString("رسم إنفاق إستهلاكي " & Users_ACC_T_Amount1 & "%", Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                gStr = MVAT - (Solid3 + Solid4 + Solid5)
                e.Graphics.DrawString(gStr, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
            End If

            If Solid3 <> 0 Then
                i += 20
                e.Graphics.DrawString(Users_ACC_T_Note2, Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                e.Graphics.DrawString(Solid3, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
            End If
            If Solid4 <> 0 Then
                i += 20
                e.Graphics.DrawString(Users_ACC_T_Note3, Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                e.Graphics.DrawString(Solid4, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
            End If
            If Solid5 <> 0 Then
                i += 20
                e.Graphics.DrawString(Users_ACC_T_Note4, Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                e.Graphics.DrawString(Solid5, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
            End If
            If Val(SolOther.Text) <> 0 Then
                i += 20
                e.Graphics.DrawString("خدمات إضافية", Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                e.Graphics.DrawString(SolOther.Text, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
            End If

        ElseIf NoInv.SelectedIndex = 1 Then
            ' For index 1, an empty Users_ACC_T_Note5 prints the whole MVAT with the
            ' Users_ACC_T_Amount5 percent and no charge lines. Otherwise the index 0 breakdown is
            ' used.
            If Users_ACC_T_Note5 = "" Then
                If MVAT <> 0 Then
                    i += 20
                    e.Graphics.DrawString("رسم إنفاق إستهلاكي " & Users_ACC_T_Amount5 & "%", Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                    e.Graphics.DrawString(MVAT, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
                End If
            Else
                If MVAT - (Solid3 + Solid4 + Solid5) <> 0 Then
                    i += 20
                    e.Graphics.DrawString("رسم إنفاق إستهلاكي " & Users_ACC_T_Amount1 & "%", Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                    gStr = MVAT - (Solid3 + Solid4 + Solid5)
                    e.Graphics.DrawString(gStr, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
                End If
                If Solid3 <> 0 Then
                    i += 20
                    e.Graphics.DrawString(Users_ACC_T_Note2, Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                    e.Graphics.DrawString(Solid3, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
                End If
                If Solid4 <> 0 Then
                    i += 20
                    e.Graphics.DrawString(Users_ACC_T_Note3, Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                    e.Graphics.DrawString(Solid4, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
                End If
                If Solid5 <> 0 Then
                    i += 20
                    e.Graphics.DrawString(Users_ACC_T_Note4, Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                    e.Graphics.DrawString(Solid5, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
                End If
            End If
            If Val(SolOther.Text) <> 0 Then
                i += 20
                e.Graphics.DrawString("خدمات إضافية", Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                e.Graphics.DrawString(SolOther.Text, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
            End If

        ElseIf NoInv.SelectedIndex = 2 Then
            ' Index 2 follows the same rule using Users_ACC_T_Note6 and Users_ACC_T_Amount6. Its
            ' SolOther line carries a different label.
            If Users_ACC_T_Note6 = "" Then
                If MVAT <> 0 Then
                    i += 20
                    e.Graphics.DrawString("رسم إنفاق إستهلاكي " & Users_ACC_T_Amount6 & "%", Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                    e.Graphics.DrawString(MVAT, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
                End If
            Else
                If MVAT - (Solid3 + Solid4 + Solid5) <> 0 Then
                    i += 20
                    e.Graphics.DrawString("رسم إنفاق إستهلاكي " & Users_ACC_T_Amount1 & "%", Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                    gStr = MVAT - (Solid3 + Solid4 + Solid5)
                    e.Graphics.DrawString(gStr, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
                End If
                If Solid3 <> 0 Then
                    i += 20
                    e.Graphics.DrawString(Users_ACC_T_Note2, Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                    e.Graphics.DrawString(Solid3, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
                End If
                If Solid4 <> 0 Then
                    i += 20
                    e.Graphics.DrawString(Users_ACC_T_Note3, Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                    e.Graphics.DrawString(Solid4, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
                End If
                If Solid5 <> 0 Then
                    i += 20
                    e.Graphics.DrawString(Users_ACC_T_Note4, Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                    e.Graphics.DrawString(Solid5, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
                End If
            End If
            If Val(SolOther.Text) <> 0 Then
                i += 20
                e.Graphics.DrawString("أجور توصيل", Font6, Brushes.Black, New RectangleF(65, i, 205, 20), SF2)
                e.Graphics.DrawString(SolOther.Text, Font6, Brushes.Black, New RectangleF(5, i, 60, 20), SF2)
            End If
        End If

        ' i still points at the last totals line, so the grand total box is drawn 20 units below
        ' it.
        e.Graphics.DrawString("المجموع النهائي", Font9, Brushes.Black, New RectangleF(65, i + 20, 205, 20), SF2)
        e.Graphics.DrawString(SolNet.Text, Font9, Brushes.Black, New RectangleF(5, i + 20, 100, 20), SF2)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, i + 20, 100, 20))

        ' Take the grand total line as T. For PayE index 2, four lines print at T+20, T+40, T+60
        ' and T+80, and i moves 40 in all. That leaves the rule at i + 80 20 units below the last
        ' line, which is the same gap the two-line layout leaves.
        If PayE.SelectedIndex = 2 Then
            e.Graphics.DrawString("المقبوض (نقداً)", Font7, Brushes.Black, New RectangleF(65, i + 40, 205, 20), SF2)
            e.Graphics.DrawString(PCash.Text, Font7, Brushes.Black, New RectangleF(5, i + 40, 60, 20), SF2)
            i += 20
            e.Graphics.DrawString("المقبوض (بطاقة إئتمان)", Font7, Brushes.Black, New RectangleF(65, i + 40, 205, 20), SF2)
            e.Graphics.DrawString(PCredit.Text, Font7, Brushes.Black, New RectangleF(5, i + 40, 60, 20), SF2)
            e.Graphics.DrawString("على الحساب", Font7, Brushes.Black, New RectangleF(65, i + 60, 205, 20), SF2)
            e.Graphics.DrawString(PDebit.Text, Font7, Brushes.Black, New RectangleF(5, i + 60, 60, 20), SF2)
            e.Graphics.DrawString("الباقي", Font7, Brushes.Black, New RectangleF(65, i + 80, 205, 20), SF2)
            ' tMensure and tColor are shared fields, not controls, so whatever they hold when the
            ' page is drawn is what gets printed.
            e.Graphics.DrawString(tMensure, Font7, Brushes.Black, New RectangleF(5, i + 80, 60, 20), SF2)
            i += 20
        Else
            e.Graphics.DrawString("المقبوض", Font7, Brushes.Black, New RectangleF(65, i + 40, 205, 20), SF2)
            e.Graphics.DrawString(tColor, Font7, Brushes.Black, New RectangleF(5, i + 40, 60, 20), SF2)
            e.Graphics.DrawString("الباقي", Font7, Brushes.Black, New RectangleF(65, i + 60, 205, 20), SF2)
            e.Graphics.DrawString(tMensure, Font7, Brushes.Black, New RectangleF(5, i + 60, 60, 20), SF2)
        End If


        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, i + 80, 265, 1))

        SF2.Alignment = StringAlignment.Center


        If SalesMan.Text <> "" Then
            ' The printed date and time are the moment of printing, not the invoice date.
            strX = Now.ToShortDateString
            strY = Now.ToShortTimeString
            gStr = strX & " " & strY & " - " & SalesMan.Text
        Else
            strX = Now.ToShortDateString
            strY = Now.ToShortTimeString
            gStr = strX & " " & strY
        End If


        e.Graphics.DrawString(gStr, Font7, Brushes.Black, New RectangleF(5, i + 100, 265, 20), SF2)

        ' The invoice number is printed between asterisks, 20 units below the time line.
        gStr = "* " & NumInv.Text & " *"
        e.Graphics.DrawString(gStr, Font7, Brushes.Black, New RectangleF(5, i + 120, 265, 20), SF2)

        ' Moving i by 160 starts the footers 20 units below the invoice number line.
        i += 160

        SF2.Alignment = StringAlignment.Center

        ' There are five footer slots, 0 to 4, and each takes 15 units only when it is not empty.
        For I1 = 0 To 4
            If Users_ACC_T_Users_Footer(I1) <> "" Then
                e.Graphics.DrawString(Users_ACC_T_Users_Footer(I1), Font6, Brushes.Black, New RectangleF(5, i, 265, 15), SF2)
                i += 15
            End If
        Next

        ' Only one page is produced, so anything drawn below the page's printable area is not
        ' printed.
        e.HasMorePages = False
        Font6.Dispose()
        Font7.Dispose()
        Font8.Dispose()
        Font9.Dispose()
    End Sub

End Class
