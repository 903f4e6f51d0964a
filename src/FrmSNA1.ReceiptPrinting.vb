' Draws a one-page receipt for the current document onto the print page, reading the form's
' controls, the item grid DG1 and the configured header and footer arrays. PrintPageHandler2 works
' downward with a running Y coordinate: logo or first header line, title, number and customer, an
' optional address line, a column header, one block per item row, totals, a timestamp and the
' footer lines. The address and the English item names come from lookups that fill the shared
' DataSet DS and clear it right after. gStr is reused as scratch text, so printing overwrites it
' as well. All text uses one right-to-left StringFormat, so Near alignment means the right edge of
' a box.
Imports System.IO
Partial Public Class FrmSNA1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Every full-width box spans x = 5 to 270 and only Y changes, so each block must add exactly
    ''' the height it drew or the blocks after it overlap.
    ''' </summary>
    Private Sub PrintPageHandler2(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim NormalPrice As Double, Price As Double
        Dim s As Integer = 0
        ' The fonts and the StringFormat are created on each page call and are all disposed
        ' together at the end of the method.
        Dim Font As New Font("Tahoma", 8)
        Dim FBold As New Font("Tahoma", 8, FontStyle.Bold)
        Dim FBoldB As New Font("Tahoma", 14, FontStyle.Bold)
        Dim FBoldU As New Font("Tahoma", 10, FontStyle.Bold)
        Dim sF As New StringFormat
        sF.Alignment = StringAlignment.Center
        sF.LineAlignment = StringAlignment.Center
        sF.Trimming = StringTrimming.EllipsisCharacter
        ' With right-to-left direction, Near places text against the right side of its rectangle
        ' and Far against the left, and the item and totals rows rely on this.
        sF.FormatFlags = StringFormatFlags.DirectionRightToLeft
        Dim Y As Integer
        ' The logo is read from the program folder and drawn 135 by 100 at x = 70, so Y starts at
        ' 110 below it, or at 10 when there is no logo.
        If IO.File.Exists(Application.StartupPath & "\Logo.Png") Then
            Dim Logo As Image = Image.FromFile(Application.StartupPath & "\Logo.Png")
            e.Graphics.DrawImage(Logo, 70, 5, 135, 100)
            ' Image.FromFile keeps the file open until the image is disposed, so the file is
            ' released straight after drawing.
            Logo.Dispose()
            Y = 110
        Else
            Y = 10
        End If
        sF.Alignment = StringAlignment.Center
        If Users_ACC_T_Users_Header(0) <> "" And Y = 10 Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(0), FBoldB, Brushes.Black, New RectangleF(5, Y, 265, 20), sF)
            Y = Y + 20
        End If
        If Users_ACC_T_Users_Header(1) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(1), Font, Brushes.Black, New RectangleF(5, Y, 265, 15), sF)
            Y = Y + 15
        End If
        If Users_ACC_T_Users_Header(2) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(2), Font, Brushes.Black, New RectangleF(5, Y, 265, 15), sF)
            Y = Y + 15
        End If
        If Users_ACC_T_Users_Header(3) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(3), Font, Brushes.Black, New RectangleF(5, Y, 265, 15), sF)
            Y = Y + 15
        End If
        If Users_ACC_T_Users_Header(4) <> "" Then
            e.Graphics.DrawString(Users_ACC_T_Users_Header(4), Font, Brushes.Black, New RectangleF(5, Y, 265, 15), sF)
            Y = Y + 15
        End If
        ' The title depends on NoInv.Text: the sales, cash sales and purchases types get the word
        ' for invoice in front, the three return types get full return titles, and any other type
        ' is printed with the word for memo in front.
        If NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مشتريات" Then
            e.Graphics.DrawString("فاتورة " & NoInv.Text, FBoldU, Brushes.Black, New RectangleF(5, Y, 265, 15), sF)
            Y = Y + 15
        ElseIf NoInv.Text = "مر.مبيعات" Then
            e.Graphics.DrawString("فاتورة مرتجع مبيعات", FBoldU, Brushes.Black, New RectangleF(5, Y, 265, 15), sF)
            Y = Y + 15
        ElseIf NoInv.Text = "مر.مبيعات نقدية" Then
            e.Graphics.DrawString("فاتورة مرتجع مبيعات نقدية", FBoldU, Brushes.Black, New RectangleF(5, Y, 265, 15), sF)
            Y = Y + 15
        ElseIf NoInv.Text = "مر.مشتريات" Then
            e.Graphics.DrawString("فاتورة مرتجع مشتريات", FBoldU, Brushes.Black, New RectangleF(5, Y, 265, 15), sF)
            Y = Y + 15
        Else
            e.Graphics.DrawString("مذكرة " & NoInv.Text, FBoldU, Brushes.Black, New RectangleF(5, Y, 265, 15), sF)
            Y = Y + 15
        End If
        sF.Alignment = StringAlignment.Far
        Y = Y + 10
        ' The number is drawn at a point rather than in a box, 10 units below the title, and the
        ' rule under it sits at Y + 20.
        e.Graphics.DrawString("رقم : " & NumInv.Text, FBoldB, Brushes.Black, 30, Y, sF)
        e.Graphics.DrawRectangle(Pens.Black, 5, Y + 20, 265, 1)
        sF.Alignment = StringAlignment.Near
        ' When Customer is blank, the account name in SName is printed as the customer.
        If Customer.Text = "" Then
            e.Graphics.DrawString("الزبون : " & SName.Text, FBold, Brushes.Black, New RectangleF(5, Y + 20, 260, 30), sF)
        Else
            e.Graphics.DrawString("الزبون : " & Customer.Text, FBold, Brushes.Black, New RectangleF(5, Y + 20, 260, 30), sF)
        End If
        ' The name box is 30 high and starts at Y + 20, so adding 50 moves past both the number
        ' and the name.
        Y = Y + 50
        ' The address line prefers Note.Text. If Customer and Note are both blank, it is built
        ' from the ACC_A row for SCode. Otherwise, if NCustomer is non-zero and Note is blank, it
        ' comes from the ACC_B row for CCode. Non-blank fields are joined with " / " and blank
        ' ones are skipped, so Addr3 "A", Addr4 blank, Addr6 "B" and Phone3 "1" give "A / B / 1".
        gStr = Note.Text
        If Customer.Text = "" And gStr = "" Then
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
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
            ' DS is shared by every lookup in this method, so its rows are cleared once the values
            ' have been copied into gStr.
            DS.Clear()
        ElseIf NCustomer <> 0 And gStr = "" Then
            ' This branch also reads Addr5, which the ACC_A branch leaves out.
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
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
        ' When there is an address, it gets a centred box 40 units high.
        If gStr <> "" Then
            sF.Alignment = StringAlignment.Center
            e.Graphics.DrawString(gStr, Font, Brushes.Black, New RectangleF(5, Y, 265, 40), sF)
            Y = Y + 40
        End If
        ' Flag 93 chooses the table style: when it is set, each cell is boxed; when it is clear,
        ' rows are separated by full-width rules. The columns are amount 5–55, unit price 55–100,
        ' quantity 100–130 and item 130–270, and the item rows below use the same x ranges.
        If Not Users_EmpChk(93) Then
            e.Graphics.DrawRectangle(Pens.Black, 5, Y, 265, 1)
        End If
        If Users_EmpChk(93) Then
            e.Graphics.DrawRectangle(Pens.Black, 5, Y, 50, 20)
        End If
        sF.Alignment = StringAlignment.Center
        e.Graphics.DrawString("إجمالي", FBold, Brushes.Black, New RectangleF(5, Y, 50, 20), sF)
        If Users_EmpChk(93) Then
            e.Graphics.DrawRectangle(Pens.Black, 55, Y, 45, 20)
        End If
        sF.Alignment = StringAlignment.Center
        e.Graphics.DrawString("إفرادي", FBold, Brushes.Black, New RectangleF(55, Y, 45, 20), sF)
        If Users_EmpChk(93) Then
            e.Graphics.DrawRectangle(Pens.Black, 100, Y, 30, 20)
        End If
        sF.Alignment = StringAlignment.Center
        e.Graphics.DrawString("كمية", FBold, Brushes.Black, New RectangleF(100, Y, 30, 20), sF)
        If Users_EmpChk(93) Then
            e.Graphics.DrawRectangle(Pens.Black, 130, Y, 140, 20)
        End If
        sF.Alignment = StringAlignment.Center
        e.Graphics.DrawString("الصنف", FBold, Brushes.Black, New RectangleF(130, Y, 140, 20), sF)
        Y = Y + 20
        If Not Users_EmpChk(93) Then
            e.Graphics.DrawRectangle(Pens.Black, 5, Y, 265, 1)
        End If
        With DG1
            ' Only grid rows with a code in column 2 are printed, but the rule at the end of the
            ' loop body is drawn for every row.
            For I As Integer = 0 To .RowCount - 1
                If .Item(2, I).Value <> "" Then
                    ' With Users_Check(20), the unit price shown is column 12 less the column 10
                    ' percentage, so 25 with 10 gives 22.5; the amount shown is column 13. Both
                    ' are rounded to Users_Digits.
                    If Users_Check(20) Then
                        NormalPrice = Math.Round(Val(.Item(12, I).Value) - Val(.Item(12, I).Value) * Val(.Item(10, I).Value) / 100, Users_Digits)
                    Else
                        NormalPrice = Math.Round(Val(.Item(12, I).Value), Users_Digits)
                    End If
                    Price = Math.Round(Val(.Item(13, I).Value), Users_Digits)
                    ' Users_Check(27) selects a taller block with an extra line holding the item's
                    ' NameE from Stock_A. The block height s is then 50, or 70 when column 15 has
                    ' text, against 30 or 50 in the short layout.
                    If Users_Check(27) Then
                        If .Item(15, I).Value <> "" Then
                            s = 70
                        Else
                            s = 50
                        End If
                        If Users_EmpChk(93) Then
                            e.Graphics.DrawRectangle(Pens.Black, 5, Y, 50, s)
                        End If
                        sF.Alignment = StringAlignment.Near
                        e.Graphics.DrawString(Price, Font, Brushes.Black, New RectangleF(5, Y, 50, s), sF)
                        If Users_EmpChk(93) Then
                            e.Graphics.DrawRectangle(Pens.Black, 55, Y, 45, s)
                        End If

                        sF.Alignment = StringAlignment.Near
                        e.Graphics.DrawString(NormalPrice, Font, Brushes.Black, New RectangleF(55, Y, 45, s), sF)
                        If Users_EmpChk(93) Then
                            e.Graphics.DrawRectangle(Pens.Black, 100, Y, 30, s)
                        End If
                        sF.Alignment = StringAlignment.Center
                        e.Graphics.DrawString(.Item(8, I).Value, FBold, Brushes.Black, New RectangleF(100, Y, 30, s), sF)
                        If Users_EmpChk(93) Then
                            e.Graphics.DrawRectangle(Pens.Black, 130, Y, 140, s)
                        End If
                        sF.Alignment = StringAlignment.Near
                        ' The item name from column 3 takes the top 30 units of the block, and the
                        ' NameE line and the column 15 line are drawn beneath it.
                        e.Graphics.DrawString(.Item(3, I).Value, Font, Brushes.Black, New RectangleF(130, Y, 140, 30), sF)

                        ' In this layout one Stock_A query is made for every printed row.
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, I).Value.ToString, "'", "''") & "'", "Stock_A", DS)
                        If DS.Tables("Stock_A").Rows.Count > 0 Then
                            sF.Alignment = StringAlignment.Far
                            e.Graphics.DrawString(DS.Tables("Stock_A").Rows(0)("NameE").ToString, Font, Brushes.Black, New RectangleF(130, Y + 30, 140, 20), sF)
                        End If
                        DS.Clear()

                        ' Y advances by the same s used for the boxes: 30, plus 20 when column 15
                        ' has text, plus the 20 added after the branch, gives 50 or 70.
                        Y = Y + 30
                        If .Item(15, I).Value <> "" Then
                            sF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString(.Item(15, I).Value, Font, Brushes.Black, New RectangleF(130, Y + 20, 140, 20), sF)
                            Y = Y + 20
                        End If
                    Else
                        If .Item(15, I).Value <> "" Then
                            s = 50
                        Else
                            s = 30
                        End If
                        If Users_EmpChk(93) Then
                            e.Graphics.DrawRectangle(Pens.Black, 5, Y, 50, s)
                        End If
                        sF.Alignment = StringAlignment.Near
                        e.Graphics.DrawString(Price, Font, Brushes.Black, New RectangleF(5, Y, 50, s), sF)
                        If Users_EmpChk(93) Then
                            e.Graphics.DrawRectangle(Pens.Black, 55, Y, 45, s)
                        End If
                        sF.Alignment = StringAlignment.Near
                        e.Graphics.DrawString(NormalPrice, Font, Brushes.Black, New RectangleF(55, Y, 45, s), sF)
                        If Users_EmpChk(93) Then
                            e.Graphics.DrawRectangle(Pens.Black, 100, Y, 30, s)
                        End If
                        sF.Alignment = StringAlignment.Center
                        e.Graphics.DrawString(.Item(8, I).Value, FBold, Brushes.Black, New RectangleF(100, Y, 30, s), sF)
                        If Users_EmpChk(93) Then
                            e.Graphics.DrawRectangle(Pens.Black, 130, Y, 140, s)
                        End If
                        sF.Alignment = StringAlignment.Near
                        e.Graphics.DrawString(.Item(3, I).Value, Font, Brushes.Black, New RectangleF(130, Y, 140, 30), sF)
                        ' In the short layout the column 15 line sits at Y + 30, and the steps of
                        ' 20 (when that line is present), 10 and the final 20 add up to s, which
                        ' is 30 or 50.
                        If .Item(15, I).Value <> "" Then
                            sF.Alignment = StringAlignment.Near
                            e.Graphics.DrawString(.Item(15, I).Value, Font, Brushes.Black, New RectangleF(130, Y + 30, 140, 20), sF)
                            Y = Y + 20
                        End If
                        Y = Y + 10
                    End If
                    Y = Y + 20
                End If
                If Not Users_EmpChk(93) Then
                    e.Graphics.DrawRectangle(Pens.Black, 5, Y, 265, 1)
                End If
            Next I
        End With

        ' Totals use a label box at 65–270 and a value box at 5–65. Discount, VAT and the extra
        ' charge each take a new 20-unit line only when non-zero, and the discount is shown with a
        ' trailing minus sign.
        sF.Alignment = StringAlignment.Near
        e.Graphics.DrawString("المجموع", Font, Brushes.Black, New RectangleF(65, Y, 205, 20), sF)
        e.Graphics.DrawString(Total.Text, Font, Brushes.Black, New RectangleF(5, Y, 60, 20), sF)
        If Val(SolH.Text) <> 0 Then
            Y = Y + 20
            e.Graphics.DrawString("الحسم", Font, Brushes.Black, New RectangleF(65, Y, 205, 20), sF)
            e.Graphics.DrawString(SolH.Text & "-", Font, Brushes.Black, New RectangleF(5, Y, 60, 20), sF)
        End If
        If MVAT <> 0 Then
            Y = Y + 20
            ' A non-zero Users_ACC_T_VAT adds the rate to the label, so 15 gives "(15%)".
            If Users_ACC_T_VAT = 0 Then
                e.Graphics.DrawString("ضريبة القيمة المضافة", Font, Brushes.Black, New RectangleF(65, Y, 205, 20), sF)
            Else
                e.Graphics.DrawString("ضريبة القيمة المضافة (" & Users_ACC_T_VAT & "%)", Font, Brushes.Black, New RectangleF(65, Y, 205, 20), sF)
            End If
            e.Graphics.DrawString(MVAT, Font, Brushes.Black, New RectangleF(5, Y, 60, 20), sF)
        End If
        If Val(SolOther.Text) <> 0 Then
            Y = Y + 20
            e.Graphics.DrawString("الإضافي", Font, Brushes.Black, New RectangleF(65, Y, 205, 20), sF)
            e.Graphics.DrawString(SolOther.Text, Font, Brushes.Black, New RectangleF(5, Y, 60, 20), sF)
        End If

        ' The net total, the tColor value on the received line and the tMensure value on the
        ' remaining line are placed at Y + 20, Y + 40 and Y + 60 without moving Y. The closing
        ' rule follows at Y + 80 and the timestamp at Y + 100, after which Y jumps 140 to the
        ' footer.
        e.Graphics.DrawString("المجموع النهائي", FBoldU, Brushes.Black, New RectangleF(65, Y + 20, 205, 20), sF)
        e.Graphics.DrawString(SolNet.Text, FBoldU, Brushes.Black, New RectangleF(5, Y + 20, 100, 20), sF)
        e.Graphics.DrawRectangle(Pens.Black, 5, Y + 20, 100, 20)

        e.Graphics.DrawString("المقبوض", FBold, Brushes.Black, New RectangleF(65, Y + 40, 205, 20), sF)
        e.Graphics.DrawString(tColor, FBold, Brushes.Black, New RectangleF(5, Y + 40, 60, 20), sF)

        e.Graphics.DrawString("الباقي", FBold, Brushes.Black, New RectangleF(65, Y + 60, 205, 20), sF)
        e.Graphics.DrawString(tMensure, FBold, Brushes.Black, New RectangleF(5, Y + 60, 60, 20), sF)

        e.Graphics.DrawRectangle(Pens.Black, 5, Y + 80, 265, 1)
        sF.Alignment = StringAlignment.Center
        If SalesMan.Text <> "" Then
            ' gStr is reused here for the date and time, with SalesMan.Text appended when it is
            ' not blank.
            gStr = Now.ToShortDateString & " " & Now.ToShortTimeString & " - " & SalesMan.Text
        Else
            gStr = Now.ToShortDateString & " " & Now.ToShortTimeString
        End If
        e.Graphics.DrawString(gStr, FBold, Brushes.Black, New RectangleF(5, Y + 100, 265, 20), sF)
        Y = Y + 140
        sF.Alignment = StringAlignment.Center
        ' Up to five footer lines are printed at 15 units each, and blank ones are skipped.
        For I As Integer = 0 To 4
            If Users_ACC_T_Users_Footer(I) <> "" Then
                e.Graphics.DrawString(Users_ACC_T_Users_Footer(I), Font, Brushes.Black, New RectangleF(5, Y, 265, 15), sF)
                Y = Y + 15
            End If
        Next
        ' No further pages are requested, so the job ends after this page however far Y has run.
        e.HasMorePages = False
        Font.Dispose() : FBold.Dispose() : FBoldB.Dispose() : FBoldU.Dispose() : sF.Dispose()
    End Sub


End Class
