''' <summary>
''' Warehouses menu: earnings (B5), various (B6) and sales (B7) reports, read from FrmMain's menu
''' after one sale entered through the point of sale: 2 Pizza at 12 and 1 Salad at 5.
''' </summary>
Public Class EarningsTests

    ''' <summary>
    ''' Shared across every test in the class, so the sale is entered only once; it is set only
    ''' after the sale's forms have run, so a sale that throws is tried again by the next test.
    ''' </summary>
    Private Shared Sold As Boolean

    ''' <summary>
    ''' The company is reopened on every call, before the flag is checked. Only the first call then
    ''' adds the Meals category and its two products, and enters the sale. Each Ui.When handler is
    ''' registered before the click that opens its form. The sale comes to 2 × 12 + 1 × 5 = 29, paid
    ''' exactly in cash.
    ''' </summary>
    Private Shared Sub Sale()
        FilesTests.Open_Company("admin", "secret")
        If Sold Then Return
        ' The category's UserName is set to admin, which the Z report later shows in the
        ' category's place.
        Ui.Add(Of FrmCAE3, FrmCNE3)(Ui.Start().MenuC3, "Stock_W", "Meals", Sub(C) C.UserName.Text = "admin")
        StockTests.Products("Meals", "P1", "Pizza", "12", "P2", "Salad", "5")
        ' The first form the point of sale shows: its CodeInv list is set to the second entry and
        ' P05 is clicked before it closes.
        Ui.When(Of FrmSAE2)(Sub(F)
                                F.CodeInv.SelectedIndex = 1
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE2)(Sub(F)
                                Try
                                    ' Column 2 takes a product code and column 8 a quantity, so
                                    ' row 0 is 2 Pizza and row 1 is Salad with no quantity typed.
                                    PosTests.Type(F.DG1, F.Text1, 2, 0, "P1")
                                    PosTests.Type(F.DG1, F.Text1, 8, 0, "2")
                                    PosTests.Type(F.DG1, F.Text1, 2, 1, "P2")
                                    F.SCode.Text = "101"
                                    F.PCash.Text = "29"
                                    F.CmdSave.PerformClick()
                                Finally
                                    ' Closed in Finally so that a failed step still lets the menu
                                    ' click return.
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuI2)
        Sold = True
    End Sub

    ''' <summary>Opens a report from the menu, refreshes it and gives its visible headers, rows and status line.</summary>
    Friend Shared Function Report(Of T As Form)(ByVal Item As ToolStripMenuItem) As String
        ' Filled by the handler when Item's click opens the form; an exception's text takes its
        ' place, so a failing assert shows the error instead of an empty string.
        Dim Result As String = ""
        Ui.When(Of T)(Sub(F)
                          Try
                              ' Only ToolStrips placed directly on the form are searched for P07;
                              ' a form without one is read as it opened.
                              Dim Refresh = F.Controls.OfType(Of ToolStrip)().SelectMany(Function(B) B.Items.Cast(Of ToolStripItem)()).FirstOrDefault(Function(I) I.Name = "P07")
                              If Refresh IsNot Nothing Then Refresh.PerformClick()
                              ' Find searches nested controls; a missing grid throws on index 0
                              ' and is caught below.
                              Dim DG = CType(F.Controls.Find("DG", True)(0), DataGridView)
                              Dim Heads = DG.Columns.Cast(Of DataGridViewColumn).Where(Function(C) C.Visible).Select(Function(C) C.HeaderText)
                              Dim S = CType(F.Controls.Find("SubTotal", True)(0), StatusStrip)
                              ' Gives "visible headers|row count|status texts", for example
                              ' "...,Profit|1|Purchases Total : 0 ; Sales Total : 29 ; Profits
                              ' Total : 0".
                              Result = String.Join(",", Heads) & "|" & DG.RowCount & "|" & String.Join(" ; ", S.Items.Cast(Of ToolStripItem).Select(Function(X) X.Text))
                          Catch E As Exception
                              Result = E.ToString()
                          Finally
                              F.Close()
                          End Try
                      End Sub)
        Ui.Click(Item)
        Return Result
    End Function

    <Fact>
    Public Sub B51_To_B55_Earnings_Follow_The_Sale()
        Sale()
        Dim M = Ui.Start()
        ' One row for each product sold, Pizza and Salad.
        Assert.Equal("Code,Name,Foreign Name,Category,Unit,Qty Out,Qty Now,Purchase Price,Sale Price,Profit,Select|2|Products Total : 2 ; Profit Total : 0", Report(Of FrmBAE51)(M.MenuB51))
        ' The single row holds the whole 29 of the sale.
        Assert.Equal("Code,Name,Purchases,Sales,Profit|1|Purchases Total : 0 ; Sales Total : 29 ; Profits Total : 0", Report(Of FrmBAE52)(M.MenuB52))
        ' The sale has no customer: the customers list is empty.
        Assert.StartsWith("Customer Code,Customer,Purchases,Sales,Profit|0|", Report(Of FrmBAE53)(M.MenuB53))
        ' One invoice line of 29, matching the cash paid.
        Assert.Equal("Date,Document,Document No,Code,Name,Customer Code,Customer,Currency,Net,Profit|1|Invoices Total : 1 ; Total Amount : 29 ; Profits Total : 0", Report(Of FrmBAE54)(M.MenuB54))
        Assert.StartsWith("Date,Document,Document No,Code,Name,Customer Code,Customer,Currency,Net,VAT|", Report(Of FrmBAE55)(M.MenuB55))
    End Sub

    <Fact>
    Public Sub B61_To_B75_Movement_And_Sales_Reports_Follow_The_Sale()
        Sale()
        Dim M = Ui.Start()
        ' Both products moved: none is rigid; both are among the most moved.
        Assert.StartsWith("Warehouse,Category,Product Code,Product Name,Unit,Qty In,Qty Out,Qty Now,", Report(Of FrmBAE61)(M.MenuB61))
        ' The report is opened a second time; its row count of 0 is the empty rigid list.
        Assert.Contains("|0|", Report(Of FrmBAE61)(M.MenuB61))
        ' Two product rows, and the whole sale shows as output cost and value of 29.
        Assert.Contains("|2|Opening Cost : 0 ; Input Cost : 0 ; Output Cost : 29 ; Output Value : 29 ;", Report(Of FrmBAE62)(M.MenuB62))
        ' One row per product, one per category below, and one per day in the last report, all
        ' paid in cash.
        Assert.Equal("Category,Product Name,Type,Qty,Total Amount,Invoice Type|2|Cash : 29 ; Credit Card : 0 ; Credit : 0 ; Discount : 0 ; VAT : 0 ; Extra : 0 ; Grand Total : 29", Report(Of FrmBAE71)(M.MenuB71))
        Assert.Equal("Category,Qty,Total Amount,Invoice Type|1|Cash : 29 ; Credit Card : 0 ; Credit : 0 ; Discount : 0 ; VAT : 0 ; Extra : 0 ; Grand Total : 29", Report(Of FrmBAE72)(M.MenuB72))
        Assert.Equal("Day,Month,Year,Eat In Sale,Takeaway Sale,Delivery Sale,Total Sales,Invoices Qty|1|Eat In : 29 ; Takeaway : 0 ; Delivery : 0 ; Total Sales : 29", Report(Of FrmBAE75)(M.MenuB75))
    End Sub

    ''' <summary>The Z report's grid and totals as text.</summary>
    Private Shared Function Z(ByVal DG As DataGridView, ParamArray Totals() As Control) As String
        ' Reads the first 7 cells of each row joined by commas, joins the rows by ";", then adds
        ' "|" and the controls' texts joined by spaces, giving for example "Eat
        ' in,admin,29,0,Cash,08,0|29 0 0 29".
        Dim Rows = Enumerable.Range(0, DG.RowCount).Select(Function(R) String.Join(",", Enumerable.Range(0, 7).Select(Function(C) DG.Item(C, R).Value)))
        Return String.Join(";", Rows) & "|" & String.Join(" ", Totals.Select(Function(T) T.Text))
    End Function

    <Fact>
    Public Sub B73_Z_Report_Totals_The_Day_Is_Saved_And_Listed_In_B74()
        Sale()
        ' The latest stock date found is set on the screen below, since the report's day rule can
        ' move a sale to the day before.
        Dim Day = CDate(FilesTests.Scalar("SELECT MAX(Date) FROM Stock_F"))
        ' T collects one text from each of the four screens, and Previews counts the print
        ' previews opened.
        Dim T(3) As String, Previews As Integer
        Ui.When(Of FrmBAE73)(Sub(F)
                                 Try
                                     ' A sale made before 6 in the morning belongs to the day before.
                                     F.SDate.Value = Day
                                     T(0) = Z(F.DG, F.Money, F.SolM, F.RMoney, F.Total) & "|" & F.SEatin.Text
                                     ' Saving writes the report as Z1000001, which the SQL check
                                     ' and the B74 list read back below.
                                     F.CmdSave.PerformClick()
                                     ' Opens one print preview, caught by the handler that is
                                     ' registered before the menu click.
                                     F.P06.PerformClick()
                                 Finally
                                     F.Close()
                                 End Try
                             End Sub)
        Ui.When(Of PrintPreviewDialog)(Sub(P)
                                           Previews += 1
                                           P.Close()
                                       End Sub)
        Ui.Click(Ui.Start().MenuB73)
        Ui.When(Of FrmBAE74)(Sub(F)
                                 ' B74 lists one saved report: its number, the count text and the
                                 ' total.
                                 T(1) = F.DG.RowCount & " " & F.DG.Item(1, 0).Value & " " & F.TQty.Text & " " & F.Total.Text
                                 F.Close()
                             End Sub)
        Ui.Click(Ui.Start().MenuB74)
        ' The Arabic screens read the saved report back from its lines.
        xLang = 0
        Try
            Ui.When(Of FrmBAA73)(Sub(F)
                                     Try
                                         ' Picking the saved number makes the screen load the
                                         ' stored lines instead of totalling the day afresh.
                                         F.NumInv.Text = "Z1000001"
                                         T(2) = Z(F.DG, F.Money, F.Total)
                                     Finally
                                         F.Close()
                                     End Try
                                 End Sub)
            Ui.Click(Ui.Start().MenuB73)
            Ui.When(Of FrmBAA74)(Sub(F)
                                     T(3) = F.DG.RowCount & " " & F.Total.Text
                                     F.Close()
                                 End Sub)
            Ui.Click(Ui.Start().MenuB74)
        Finally
            xLang = 1
        End Try
        ' The category's display name (Stock_W.UserName) stands for it; eat in, paid in cash.
        Assert.Equal("Eat in,admin,29,0,Cash,08,0|29 0 0 29|Eat in : 29", T(0))
        Assert.Equal(1, Previews)
        ' The saved header and its journal line both carry 29, and the note holds the category's
        ' display name.
        Assert.Equal("Z1000001 29 29 29 admin", CStr(FilesTests.Scalar("SELECT CONCAT_WS(' ', S.NumInv, S.Total + 0, S.Money + 0, J.Payment + 0, J.Note) FROM ACC_S S JOIN Stock_J J ON J.NumInv = S.Number")))
        Assert.Equal("1 Z1000001 Reports : 1 29", T(1))
        Assert.Equal("طاولات,admin,29,0,نقداً,08,0|29 29", T(2))
        Assert.Equal("1 29", T(3))
    End Sub

    <Fact>
    Public Sub B73_Z_Report_That_Cannot_Read_A_Category_Shows_The_Error_And_No_Lines()
        Sale()
        Dim Day = CDate(FilesTests.Scalar("SELECT MAX(Date) FROM Stock_F"))
        ' Starts at -1, so a handler that never runs fails the row-count check.
        Dim Rows As Integer = -1
        ' Cleared so that only this test's messages are searched.
        Ui.Messages.Clear()
        ' The day totalled afresh (no saved report picked) with the categories' table out of reach,
        ' as a lost connection leaves it.
        Ui.When(Of FrmBAE73)(Sub(F)
                                 Try
                                     F.SDate.Value = Day
                                     ' No saved number is picked, so P07 totals the day from the
                                     ' tables.
                                     F.NumInv.Text = ""
                                     ' Renamed inside the Try, so Finally puts the table back
                                     ' before the form closes, even when the refresh throws.
                                     FilesTests.Scalar("RENAME TABLE Stock_W TO Stock_W_Away")
                                     F.P07.PerformClick()
                                     Rows = F.DG.RowCount
                                 Finally
                                     FilesTests.Scalar("RENAME TABLE Stock_W_Away TO Stock_W")
                                     F.Close()
                                 End Try
                             End Sub)
        Ui.Click(Ui.Start().MenuB73)
        ' The error shown names the missing table.
        Assert.Contains(Ui.Messages, Function(M) M.Contains("Stock_W"))
        Assert.Equal(0, Rows)
    End Sub

    ''' <summary>Edits the Z report's first note with F2, as a user does, and gives the VAT total.</summary>
    Private Shared Function Note_VAT(ByVal F As Form, ByVal Text As String) As String
        ' Controls are found by name, so the same code drives both the English and the Arabic
        ' form.
        Dim DG = CType(F.Controls.Find("DG", True)(0), DataGridView), Text1 = F.Controls.Find("Text1", True)(0)
        ' Pressing F2 on cell (1, 0) opens the editor in Text1; Enter then commits the typed note.
        DG.CurrentCell = DG(1, 0)
        PosTests.Fire(DG, "OnKeyDown", New KeyEventArgs(Keys.F2))
        Text1.Text = Text
        PosTests.Fire(Text1, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        ' NoInv shows the VAT total after the edit.
        Return F.Controls.Find("NoInv", True)(0).Text
    End Function

    <Fact>
    Public Sub B73_Z_Report_Counts_A_Line_Renamed_VAT_In_The_VAT_Total()
        Sale()
        ' Option 22 lets the Z report's lines be edited.
        Ui.Checks(True, 22)
        Dim Day = CDate(FilesTests.Scalar("SELECT MAX(Date) FROM Stock_F"))
        Dim T(1) As String
        Ui.When(Of FrmBAE73)(Sub(F)
                                 Try
                                     F.SDate.Value = Day
                                     T(0) = Note_VAT(F, "VAT")
                                 Finally
                                     F.Close()
                                 End Try
                             End Sub)
        Ui.Click(Ui.Start().MenuB73)
        xLang = 0
        Try
            Ui.When(Of FrmBAA73)(Sub(F)
                                     Try
                                         F.SDate.Value = Day
                                         T(1) = Note_VAT(F, "ضريبة")
                                     Finally
                                         F.Close()
                                     End Try
                                 End Sub)
            Ui.Click(Ui.Start().MenuB73)
        Finally
            xLang = 1
        End Try
        Ui.Checks(False, 22)
        ' The 29 of the sale's only line is now the VAT line, in both languages.
        Assert.Equal({"29", "29"}, T)
    End Sub

End Class
