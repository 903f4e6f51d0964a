' Runs the toolbar buttons of an invoice entry form whose item grid DG1 keeps quantity in column
' 8, a row percentage in 10, a second percentage in 11, unit price in 12, line total in 13 and the
' amount from column 11 in 14. Handlers that edit grid values rebuild each line the same way:
' quantity times price, less the column 10 percentage, then the column 11 percentage of that
' result. They then call SumNumbers(1) and SumNumbers(2) to refresh the totals. Dialog forms get
' their context through shared variables such as T_NumRec, tSolM and New_Edit, which are set
' before the dialog opens.
Partial Public Class FrmSNE1
    Inherits System.Windows.Forms.Form

#Region "تعريف المتغيرات"
#End Region

#Region "زر كمية"
    ''' <summary>
    ''' Multiplies the quantity of each row by a factor the user types, then rebuilds that row. With
    ''' factor 3, quantity 2, price 5, column 10 at 10 and column 11 at 15, the quantity becomes 6,
    ''' the total becomes 30 less 10% = 27, and column 14 becomes 27*15/100 = 4.05.
    ''' </summary>
    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        'زيادة او انقاص عدد المفردات 
        On Error Resume Next
        If DG1.RowCount > 0 Then
            ' A cancelled or non-numeric entry gives Val 0, and the next line then leaves without
            ' changing anything.
            j = Val(InputBox(LMessage(23), STitle, "1"))
            If j = 0 Then Exit Sub
            Dim x As Integer
            With DG1
                For x = 0 To .RowCount - 1
                    ' Rows with a zero quantity are skipped, which also protects the division
                    ' below.
                    If Val(.Item(8, x).Value) <> 0 Then
                        .Item(8, x).Value = Val(.Item(8, x).Value) * j
                        If Val(.Item(12, x).Value) <> 0 Then
                            .Item(13, x).Value = Val(.Item(8, x).Value) * Val(.Item(12, x).Value)
                            .Item(13, x).Value = Math.Round(Val(.Item(13, x).Value) - Val(.Item(13, x).Value) * Val(.Item(10, x).Value) / 100, Users_Digits)
                            .Item(14, x).Value = Math.Round(Val(.Item(13, x).Value) * Val(.Item(11, x).Value) / 100, Users_Digits)
                        Else
                            ' With no unit price, the price is worked back from the existing total
                            ' and the new quantity, e.g. total 30 with quantity 6 gives 5.
                            If Val(.Item(8, x).Value) <> 0 Then .Item(12, x).Value = Math.Round(Val(.Item(13, x).Value) / Val(.Item(8, x).Value), Users_Digits)
                        End If
                        'تحديث الاضافة المجانية
                        If Users_Check(19) = True And (NoInv.Text = "Sales" Or NoInv.Text = "Cash Sales") Then Call Add_Free_Item(NumRec, DG1, SCode.Text)
                    End If
                Next
            End With
            ' Totals are summed once, after every row is updated. On Error Resume Next lets a
            ' failing row be skipped without stopping the loop.
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End If
    End Sub
#End Region

#Region "زر خصم نسبة مئوية"
    ''' <summary>
    ''' Shows a Yes/No question (4+32), and only 6 (Yes) continues. The Discount percentage then
    ''' lowers every row's unit price before the line is rebuilt, e.g. price 20 at 10% becomes 18,
    ''' and quantity 3 gives 54.
    ''' </summary>
    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        'خصم نسبة مئوية من المفردات
        On Error Resume Next
        If MsgBox(LMessage(22), 4 + 32, STitle) = 6 Then
            Dim x As Integer
            With DG1
                For x = 0 To .RowCount - 1
                    .Item(12, x).Value = Math.Round(Val(.Item(12, x).Value) - Val(.Item(12, x).Value) * Val(Discount.Text) / 100, Users_Digits)
                    .Item(13, x).Value = (Val(.Item(8, x).Value) * Val(.Item(12, x).Value))
                    .Item(13, x).Value = Math.Round(Val(.Item(13, x).Value) - Val(.Item(13, x).Value) * Val(.Item(10, x).Value) / 100, Users_Digits)
                    .Item(14, x).Value = Math.Round(Val(.Item(13, x).Value) * Val(.Item(11, x).Value) / 100, Users_Digits)
                Next
            End With
            ' The percentage now sits inside the unit prices, so the form-level fields are zeroed
            ' before the totals are summed.
            Discount.Text = 0
            SolH.Text = 0
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End If
    End Sub
#End Region

#Region "زر تحميل رقم الصنف..............................."
    ''' <summary>
    ''' Imports rows from the grid of the FrmExcelE dialog and inserts them after the current row.
    ''' Source columns are copied in order into DG1's visible columns only, so hidden columns are
    ''' skipped and j tracks the next source column.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        'تحميل أرقام الأصناف من ملف
        On Error Resume Next
        Dim FrmExcel1 As New FrmExcelE
        If FrmExcel1.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' i is the insertion point: row 0 for an empty grid, otherwise the current row. It is
            ' advanced before each insert so imported rows keep their order.
            If DG1.RowCount = 0 Then i = 0 Else i = DG1.CurrentRow.Index
            Dim S, N As Integer
            For S = 0 To FrmExcel1.DG.RowCount - 1
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i = i + 1
                    DG1.Rows.Insert(i)
                End If
                j = 0
                For N = 0 To DG1.ColumnCount - 1
                    If DG1.Columns(N).Visible Then
                        DG1.Item(N, i).Value = FrmExcel1.DG.Item(j, S).Value.ToString
                        j = j + 1
                    End If
                Next
                ' Keeps the form responsive while a long import runs.
                Application.DoEvents()
            Next
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Hands DG1 to the export dialog, which reads it directly.
    ''' </summary>
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ExpExcelE.DG = DG1
        ExpExcelE.ShowDialog(Me)
    End Sub
#End Region

#Region "زر حقول"
    ''' <summary>
    ''' Opens the field setup dialog with context 105. When it sets PassGo, the column settings are
    ''' reloaded, the grid is resized, and the first 18 headers are renamed from Caption2_List.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        'اطهار او اخفاء اعمدة في جدول البيانات
        T_NumRec = 105
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call DG_Size(1)
            Dim x As Integer
            For x = 0 To 17
                DG1.Columns(x).HeaderText = Caption2_List.Items(x)
            Next
        End If
    End Sub
#End Region

#Region "زر تطبيع.............................................."
    ''' <summary>
    ''' Sorts on column 3 so blank item rows come together at the top. It then removes rows from
    ''' index 0 while that cell is empty and adds 50 blank rows for entry.
    ''' </summary>
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        'ازالة اي فراغات بعد اخر عنصر في الجدول
        On Error Resume Next
        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        Dim x As Integer
        For x = 0 To DG1.RowCount - 1
            ' The loop always checks row 0 because each removal shifts the next row into that
            ' position.
            If (DG1.Item(3, 0).Value = "") Or (DG1.Item(3, 0).Value Is Nothing) Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next
        DG1.RowCount = DG1.RowCount + 50
        Call SumNumbers(1, False)
    End Sub
#End Region

#Region "زر طباعة"
    ''' <summary>
    ''' Writes the net amount in English words into a Save row and prints report 154 from it.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        'طباعة سند صرف خارجي
        On Error Resume Next
        Dim tSic As String = ""
        Dim tSpc As String = ""

        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SMoney.Text.Replace("'", "''") & "'", "ACC_Y", DS)

        ' With a decimal part, the whole and fractional parts are worded separately. For example,
        ' "12.5" with SolO 100 gives the words for 12 plus Money, then the words for 50 plus
        ' PMoney.
        If SolNet.Text.Contains(".") = True Then
            tSic = SolNet.Text.Substring(0, SolNet.Text.IndexOf("."))
            tSpc = Val(SolNet.Text.Substring(SolNet.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)

            tSic = NumberToEnWord(Val(tSic), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            tSpc = NumberToEnWord(Val(tSpc), True) & " " & DS.Tables("ACC_Y").Rows(0)("PMoney").ToString

            tSic = tSic & ", " & tSpc
        Else
            tSic = Val(SolNet.Text)
            tSic = NumberToEnWord(Val(tSic), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
        End If

        ' Save is emptied first, so the report reads only the single row inserted here, with the
        ' words in Text01.
        Call Data_Delete("Save", "")
        DS.Clear()
        Call Data_Insert("Save", "[CodeA], [FDate], [TDate], [SMoney], [AMoney], [SName], [Stock], SGroup , [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10]", "'', '" & Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & "', '', '', '', '', '', '" & tSic.Replace("'", "''") & "', '', '', '', '', '', '', '', '', ''")
        Read_To_DataSet("SELECT * FROM ACC_A Where [Number] = " & NumCode, "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Number] = " & NCustomer, "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_A", "Stock_A", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM [Save]", "Save", DS)
        Call ClassReportE.Print_Crystal(DS, 154, True)
        ' Clears DS after printing so these tables do not linger for the next query.
        DS.Clear()
    End Sub
#End Region

#Region "زر جديد"
    ''' <summary>
    ''' Starts a new record and can offer to save unsaved work first with a Yes/No/Cancel prompt
    ''' (3+32). 2 is Cancel and stops, while 6 is Yes and saves.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' انشاء عملية جديدة
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), 3 + 32, STitle)
            If T_NumRec = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            'افحص عملية الحفظ
            If T_NumRec = 6 Then Call S_Save(False)
        End If
        ' Ok was set to True on entry, so the record is reset unless S_Save, when called, leaves
        ' it False.
        If Ok = True Then
            New_Edit(9) = True
            ' NumRec 0 marks the record as not yet stored.
            NumRec = 0
            Call Fill_Card(Not Users_Check(24))
            NumInv.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "زر حفظ"
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' حفظ العملية الجارية
        Call S_Save(True)
    End Sub
#End Region

#Region "زر استعلام"
    ''' <summary>
    ''' Passes the query number through T_NumRec and opens the query form, modeless when
    ''' Users_Check(10) is set and modal otherwise.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        ' استدعاء شاشة الإستعلام
        On Error Resume Next
        Dim FrmQNE1 As New FrmQNE1

        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)

        If Users_Check(10) = True Then
            FrmQNE1.Show(Me)
        Else
            FrmQNE1.ShowDialog(Me)
        End If
    End Sub
#End Region

#Region "زر مصاريف"
    ''' <summary>
    ''' tSolM carries SolOther into the expenses dialog and brings the edited value back after it
    ''' closes.
    ''' </summary>
    Private Sub CmdExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExp.Click
        'اضافة مصاريف اخرى للفاتورة
        Dim FrmSEE1 As New FrmSEE1
        T_NumRec = NumRec
        tSolM = Val(SolOther.Text)
        FrmSEE1.ShowDialog(Me)
        SolOther.Text = tSolM
    End Sub
#End Region

#Region "زر صور"
    ''' <summary>
    ''' Images attach to a stored invoice, so nothing opens while NumRec is 0.
    ''' </summary>
    Private Sub CmdImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdImage.Click
        'اضافة صور للفاتورة
        If NumRec = 0 Then Exit Sub
        Dim FrmSEE4 As New FrmSEE4
        T_NumRec = NumRec
        FrmSEE4.ShowDialog(Me)
    End Sub
#End Region

#Region "Sub طباعة فاتورة المنتجات المباعة لعميل ببرنامج المطاعم"
    ''' <summary>
    ''' Prints the bill on the printer named in Users_Text01. The paid and balance texts reach
    ''' PrintPageHandler2 through the shared tColor and tMensure.
    ''' </summary>
    Private Sub CmdBillPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBillPrint.Click
        'طباعة فاتورة المنتجات المباعة لعميل
        On Error Resume Next
        'للتحكم في انواع الطابعات
        Dim printDocument3 As New Printing.PrintDocument
        tColor = SolPay.Text

        tMensure = Balance.Text
        'اختيار الطابعة
        printDocument3.PrinterSettings.PrinterName = Users_Text01
        AddHandler printDocument3.PrintPage, AddressOf PrintPageHandler2
        printDocument3.Print()
        RemoveHandler printDocument3.PrintPage, AddressOf PrintPageHandler2
    End Sub
#End Region

End Class
