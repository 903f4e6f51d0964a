Imports System.Reflection

''' <summary>
''' Warehouses menu: warehouse inventory (B2) and the movement reports (B4), run from FrmMain's menu
''' on opening stock entered through First Period Inventory (B3): 10 Piece at 3 and 2 Box at 25 of
''' product 301, in warehouse "Warehouse".
''' </summary>
Public Class StockReportsTests

    ''' <summary>
    ''' Shared across the class's tests, so the opening lines are entered once per run and later
    ''' tests reuse them instead of adding a second pair to the same document.
    ''' </summary>
    Private Shared Entered As Boolean

    Private Shared Sub Opening_Stock()
        FilesTests.Open_Company("admin", "secret")
        ' Open_Company runs before the check, so every test logs in even when the stock is already
        ' there.
        If Entered Then Return
        Ui.Add(Of FrmCAE3, FrmCNE3)(Ui.Start().MenuC3, "Stock_W", "Drinks")
        ' The WHERE NOT EXISTS keeps the insert from failing or duplicating when product 301 is
        ' already stored. It gives the product Piece and Box units, 10 pieces per box, and prices
        ' 5 and 50, from which the B2 totals below are derived.
        FilesTests.Scalar("INSERT INTO Stock_A (Code, NameA, NoPec, NoPecE, SGroup, Type1, Type2, NumType, Money, Sale01, Sale11) SELECT '301', 'Cola', 'مخزنية', 'Stock', 'Drinks', 'Piece', 'Box', 10, 'SYP', 5, 50 FROM DUAL WHERE NOT EXISTS (SELECT * FROM Stock_A WHERE Code = '301')")
        Ui.When(Of FrmBNE3)(Sub(F)
                                ' Columns are warehouse, category, code, name, four blanks,
                                ' quantity, unit, unit price and total. The two lines cost 30 and
                                ' 50, 80 in all, and bring 12 units in, the figures the B4 reports
                                ' assert.
                                Dim Lines = {New Object() {"Warehouse", "Drinks", "301", "Cola", "", "", "", "", "10", "Piece", "3", "30"},
                                             New Object() {"Warehouse", "Drinks", "301", "Cola", "", "", "", "", "2", "Box", "25", "50"}}
                                ' The opening stock is one document: lines go after those already in it.
                                Dim First = Enumerable.Range(0, F.DG1.RowCount).First(Function(R) CStr(F.DG1.Item(2, R).Value) = "")
                                For R = 0 To 1
                                    For C = 0 To 11
                                        F.DG1.Item(C, First + R).Value = Lines(R)(C)
                                    Next
                                Next
                                F.CmdSave.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuB3)
        ' Set only after the click returns, so a failed entry is tried again by the next test.
        Entered = True
    End Sub

    ''' <summary>Raises a control's event through the form's own handler, as a key press does.</summary>
    Private Shared Sub Raise(ByVal F As Form, ByVal Handler As String, ByVal Sender As Object, ByVal E As EventArgs)
        ' Calls the form's private handler by name through reflection, because PerformClick cannot
        ' stand for a key press. A misspelt name makes GetMethod return Nothing, and the call then
        ' fails.
        F.GetType().GetMethod(Handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(F, {Sender, E})
    End Sub

    Private Shared Function Texts(ByVal S As StatusStrip) As String
        ' Joins every status item's text with " ; ", which is the exact layout the totals
        ' assertions compare against.
        Return String.Join(" ; ", S.Items.Cast(Of ToolStripItem).Select(Function(X) X.Text))
    End Function

    <Fact>
    Public Sub B2_Warehouse_Inventory_Totals_And_Adjustment()
        Opening_Stock()
        Dim Totals As String = "", Rows As Integer, Store As String = ""
        ' Each handler runs when its form opens from the B2 menu click below. The list form's P12
        ' opens the count form, and saving the count opens FrmSNE1.
        Ui.When(Of FrmBAE2)(Sub(F)
                                F.SCode.Text = "301"
                                F.Option6.Checked = True
                                F.PriceType.Text = "Eat in Price"
                                ' Not confirmed: the opening stock is in the unposted counters.
                                F.Check4.Checked = False
                                ' Read before P12. The expected 150 SYP is 10 × 5 + 2 × 50, which
                                ' is equally the 30 pieces (10 plus 2 boxes of 10) at 5.
                                Totals = Texts(F.SubTotal)
                                F.P12.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmBNE2)(Sub(F)
                                Try
                                    ' Captured before any edit: one row per entered unit, and the
                                    ' warehouse name in the second row's column 1.
                                    Rows = F.DG.RowCount
                                    Store = CStr(F.DG.Item(1, 1).Value)
                                    ' The count finds 8 pieces where 10 were: 2 go out.
                                    F.DG.CurrentCell = F.DG.Item(8, 0)
                                    Raise(F, "DG_KeyDown", F.DG, New KeyEventArgs(Keys.F2))
                                    F.Text1.Text = "8"
                                    Raise(F, "Text1_KeyDown", F.Text1, New KeyEventArgs(Keys.Enter))
                                    F.CmdSave.PerformClick()
                                Finally
                                    ' Closing in Finally keeps a failed step from leaving the
                                    ' count form open for the next test.
                                    F.Close()
                                End Try
                            End Sub)
        ' The save opens FrmSNE1, which is closed at once.
        Ui.When(Of FrmSNE1)(Sub(F) F.Close())
        Ui.Click(Ui.Start().MenuB2)
        Assert.Equal("Products Total : 1 ; Total Amount : 150 SYP", Totals)
        Assert.Equal(2, Rows)
        Assert.Equal("Warehouse", Store)
        ' Counting 8 where 10 were leaves an out-movement of 2 pieces in the warehouse, found
        ' under the asserted NoInv value.
        Assert.Equal("2 Piece Warehouse", CStr(FilesTests.Scalar("SELECT CONCAT_WS(' ', Qty + 0, Type, Stock) FROM Stock_F_G WHERE NoInv = 'إخراج' AND G_Code = '301'")))
    End Sub

    ''' <summary>
    ''' B2's adjustment of a product whose code was changed meanwhile (its card is on the row's menu)
    ''' is told and keeps the form open; saved again once the code is back, it goes through.
    ''' </summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub B2_Adjustment_Of_A_Product_Whose_Code_Changed_Is_Told(ByVal Lang As Byte)
        Opening_Stock()
        Ui.Messages.Clear()
        Dim Voucher As Boolean
        ' List and Count take the controls as parameters, so the same steps drive the Arabic
        ' (FrmBAA2, FrmBNA2) and English (FrmBAE2, FrmBNE2) forms, whose types differ.
        Dim List = Sub(F As Form, SCode As TextBox, Option6 As RadioButton, Check4 As CheckBox, P12 As ToolStripItem)
                       SCode.Text = "301"
                       Option6.Checked = True
                       Check4.Checked = False
                       P12.PerformClick()
                       F.Close()
                   End Sub
        Dim Count = Sub(F As Form, DG As DataGridView, Text1 As TextBox, Save As Button)
                        Try
                            DG.CurrentCell = DG.Item(8, 0)
                            Raise(F, "DG_KeyDown", DG, New KeyEventArgs(Keys.F2))
                            Text1.Text = "8"
                            Raise(F, "Text1_KeyDown", Text1, New KeyEventArgs(Keys.Enter))
                            ' Renaming the product after the count is typed makes the first save
                            ' refer to a code that Stock_A no longer holds.
                            FilesTests.Scalar("UPDATE Stock_A SET Code = '301X' WHERE Code = '301'")
                            Try
                                Save.PerformClick()
                            Finally
                                ' Restoring in Finally puts the code back even when that save
                                ' throws, so the database stays as the other tests expect it.
                                FilesTests.Scalar("UPDATE Stock_A SET Code = '301' WHERE Code = '301X'")
                            End Try
                            ' The second save runs with the code back and is the one expected to
                            ' open the voucher form.
                            Save.PerformClick()
                        Finally
                            F.Close()
                        End Try
                    End Sub
        ' InlineData 0 picks the Arabic forms and 1 the English ones, and the If below registers
        ' the matching handlers.
        xLang = Lang
        Try
            If Lang = 0 Then
                Ui.When(Of FrmBAA2)(Sub(F) List(F, F.SCode, F.Option6, F.Check4, F.P12))
                Ui.When(Of FrmBNA2)(Sub(F) Count(F, F.DG, F.Text1, F.CmdSave))
                Ui.When(Of FrmSNA1)(Sub(F)
                                        Voucher = True
                                        F.Close()
                                    End Sub)
            Else
                Ui.When(Of FrmBAE2)(Sub(F) List(F, F.SCode, F.Option6, F.Check4, F.P12))
                Ui.When(Of FrmBNE2)(Sub(F) Count(F, F.DG, F.Text1, F.CmdSave))
                Ui.When(Of FrmSNE1)(Sub(F)
                                        Voucher = True
                                        F.Close()
                                    End Sub)
            End If
            Ui.Click(Ui.Start().MenuB2)
        Finally
            xLang = 1
        End Try
        ' The whole message sequence is compared in order, so an extra, missing or reordered
        ' message fails the test.
        Assert.Equal({LMessage(25), "There is no row at position 0.", LMessage(25)}, Ui.Messages)
        ' Set only by the voucher form's handler, so this proves that a save went through after
        ' the code was restored.
        Assert.True(Voucher)
    End Sub

    ''' <summary>Narrows a report to product Cola, refreshes it and gives its status line.</summary>
    Private Shared Function Cola(ByVal F As Form, ByVal BName As TextBox, ByVal Refresh As ToolStripItem, ByVal Totals As StatusStrip) As String
        ' The Finally closes the report even if the refresh throws, so no report stays open for
        ' the next one.
        Try
            BName.Text = "Cola"
            Refresh.PerformClick()
            Return Texts(Totals)
        Finally
            F.Close()
        End Try
    End Function

    <Fact>
    Public Sub B41_To_B49_Movement_Totals()
        Opening_Stock()
        ' Slots 0 to 2 hold B41 to B43 and slots 3 to 5 hold B47 to B49. Each handler is
        ' registered just before the click that opens its form.
        Dim T(5) As String
        Ui.When(Of FrmBAE41)(Sub(F) T(0) = Cola(F, F.BName, F.P07, F.SubTotal)) : Ui.Click(Ui.Start().MenuB41)
        Ui.When(Of FrmBAE42)(Sub(F) T(1) = Cola(F, F.BName, F.P07, F.SubTotal)) : Ui.Click(Ui.Start().MenuB42)
        Ui.When(Of FrmBAE43)(Sub(F) T(2) = Cola(F, F.BName, F.P07, F.SubTotal)) : Ui.Click(Ui.Start().MenuB43)
        Ui.When(Of FrmBAE47)(Sub(F) T(3) = Cola(F, F.BName, F.P07, F.SubTotal)) : Ui.Click(Ui.Start().MenuB47)
        Ui.When(Of FrmBAE48)(Sub(F) T(4) = Cola(F, F.BName, F.P07, F.SubTotal)) : Ui.Click(Ui.Start().MenuB48)
        Ui.When(Of FrmBAE49)(Sub(F) T(5) = Cola(F, F.BName, F.P07, F.SubTotal)) : Ui.Click(Ui.Start().MenuB49)
        ' 12 in: 10 pieces and 2 boxes, costing 30 + 50.
        For I = 0 To 2
            ' Units are counted without converting boxes to pieces: 10 + 2 = 12 in, worth 30 + 50
            ' = 80.
            Assert.StartsWith("Total In : 12 ; Input Value : 80 ;", T(I))
        Next
        For I = 3 To 5
            ' These reports put the opening stock under Opening Cost, so Input Cost stays 0.
            Assert.StartsWith("Opening Cost : 80 ; Input Cost : 0 ;", T(I))
        Next
    End Sub

    ''' <summary>B41's product lookup (F4 on the code) lists a cancelled product only while its "available only" box is unticked.</summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub B41_Lookup_Lists_Cancelled_Products_When_Unticked(ByVal Lang As Byte)
        Opening_Stock()
        ' Product 309 gets Style 'X' and no stock, and the NOT EXISTS guard lets the Theory's two
        ' runs share it.
        FilesTests.Scalar("INSERT INTO Stock_A (Code, NameA, NameE, SGroup, Style) SELECT '309', 'Old Cola', 'Old Cola', 'Drinks', 'X' FROM DUAL WHERE NOT EXISTS (SELECT * FROM Stock_A WHERE Code = '309')")
        Dim Listed As New List(Of Boolean)
        Dim Look As Action(Of Form) = Sub(L)
                                          ' The grid and the check box are found by name, because
                                          ' the Arabic and English lookups are different types.
                                          ' Code 309 is searched in column 1.
                                          Dim Has = Function() CType(L.Controls.Find("DG", True)(0), DataGridView).Rows.Cast(Of DataGridViewRow)().Any(Function(R) CStr(R.Cells(1).Value) = "309")
                                          Try
                                              Listed.Add(Has())
                                              ' The first reading is taken with the box as the
                                              ' lookup opens it, and the second after unticking
                                              ' it. The expected False then True fixes that order.
                                              CType(L.Controls.Find("Style", True)(0), CheckBox).Checked = False
                                              Listed.Add(Has())
                                          Finally
                                              L.Close()
                                          End Try
                                      End Sub
        Dim Lookup As Action(Of Form) = Sub(F)
                                            ' F4 is raised on the code box through its private
                                            ' handler, and the lookup that opens is handled by
                                            ' Look.
                                            Raise(F, "F_Code_KeyDown", F.Controls.Find("F_Code", True)(0), New KeyEventArgs(Keys.F4))
                                            F.Close()
                                        End Sub
        xLang = Lang
        Try
            ' In a single-line If, both statements joined by the colon after Then belong to that
            ' branch, and both after Else to the other.
            If Lang = 0 Then Ui.When(Of FrmBAA41)(Lookup) : Ui.When(Of FrmBLA1)(Look) Else Ui.When(Of FrmBAE41)(Lookup) : Ui.When(Of FrmBLE1)(Look)
            Ui.Click(Ui.Start().MenuB41)
        Finally
            xLang = 1
        End Try
        Assert.Equal({False, True}, Listed)
    End Sub

    <Fact>
    Public Sub B49_Unticking_A_Document_Type_Refreshes_The_Totals()
        Opening_Stock()
        Dim T(1) As String
        Ui.When(Of FrmBAE49)(Sub(F)
                                 Try
                                     F.BName.Text = "Cola"
                                     F.P07.PerformClick()
                                     T(0) = Texts(F.SubTotal)
                                     ' Unticks only the Opening Inventory document type, the type
                                     ' of every line behind this product's totals.
                                     F.List1.SetItemChecked(F.List1.Items.IndexOf("Opening Inventory"), False)
                                     ' Lets any refresh queued by the uncheck run before the
                                     ' totals are read a second time.
                                     Application.DoEvents()
                                     T(1) = Texts(F.SubTotal)
                                 Finally
                                     F.Close()
                                 End Try
                             End Sub)
        Ui.Click(Ui.Start().MenuB49)
        Assert.StartsWith("Opening Cost : 80 ;", T(0))
        ' With opening documents excluded, the same product shows no opening cost, so the totals
        ' must have been recomputed.
        Assert.StartsWith("Opening Cost : 0 ;", T(1))
    End Sub

    ''' <summary>The statement grid's visible headers, its rows and its status line.</summary>
    Private Shared Function Statement(ByVal DG As DataGridView, ByVal Totals As StatusStrip) As String
        ' Only visible columns are listed. The result is headers, row count and status line joined
        ' by "|", so one string checks all three.
        Dim Heads = DG.Columns.Cast(Of DataGridViewColumn).Where(Function(C) C.Visible).Select(Function(C) C.HeaderText)
        Return String.Join(",", Heads) & "|" & DG.RowCount & "|" & Texts(Totals)
    End Function

    <Fact>
    Public Sub B44_To_B46_Statements_List_The_Movements_And_Reach_The_Report()
        Opening_Stock()
        Dim T(2) As String, Rows As Integer = -1
        Ui.When(Of FrmBAE44)(Sub(F)
                                 F.BCode.Text = "301"
                                 ' The start date is moved a year back, widening the period the
                                 ' statement covers.
                                 F.Check09.Checked = True
                                 F.FDate.Value = Today.AddYears(-1)
                                 F.CmdOk.PerformClick()
                                 F.Close()
                             End Sub)
        Ui.When(Of FrmBNE44)(Sub(F)
                                 Try
                                     T(0) = Statement(F.DG, F.SubTotal)
                                     ' P12 opens FrmRepE, whose OK opens FrmReport. That report
                                     ' stays open past the click and is found through
                                     ' Application.OpenForms.
                                     F.P12.PerformClick()
                                 Finally
                                     F.Close()
                                 End Try
                             End Sub)
        Ui.When(Of FrmRepE)(Sub(F) F.CmdOk.PerformClick())
        Ui.Click(Ui.Start().MenuB44)
        ' Single throws when there is no report or more than one, so a stray report fails the test
        ' here.
        Dim Report = Application.OpenForms.OfType(Of FrmReport)().Single()
        Try
            ' The viewer's first control holds tab pages, and the one named FrmIN24 has a grid
            ' bound to the DataTable behind the report. Its row count is compared with the
            ' statement's.
            Dim Page = Report.CrystalReportViewer1.Controls(0).Controls.OfType(Of TabPage)().Single(Function(P) P.Text = "FrmIN24")
            Rows = DirectCast(Page.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable).Rows.Count
        Finally
            Report.Close()
        End Try
        Ui.When(Of FrmBAE45)(Sub(F)
                                 F.SGroup.Text = "Drinks"
                                 F.Check09.Checked = True
                                 F.FDate.Value = Today.AddYears(-1)
                                 F.CmdOk.PerformClick()
                                 F.Close()
                             End Sub)
        Ui.When(Of FrmBNE45)(Sub(F)
                                 T(1) = Statement(F.DG, F.SubTotal)
                                 F.Close()
                             End Sub)
        Ui.Click(Ui.Start().MenuB45)
        Ui.When(Of FrmBAE46)(Sub(F)
                                 F.SStock.Text = "Warehouse"
                                 F.Check09.Checked = True
                                 F.FDate.Value = Today.AddYears(-1)
                                 F.CmdOk.PerformClick()
                                 F.Close()
                             End Sub)
        Ui.When(Of FrmBNE46)(Sub(F)
                                 T(2) = Statement(F.DG, F.SubTotal)
                                 F.Close()
                             End Sub)
        Ui.Click(Ui.Start().MenuB46)
        ' One product: a line per unit with its running balance; a category or a warehouse: a line per document.
        Assert.Equal("Date,Document,Document No,Account Code,Account,Unit,Qty In,Qty Out,Unit Price,Total,Balance 1|2|Total In : 2/10 ; Input Value : 80.00 ;", T(0).Substring(0, T(0).IndexOf(" Total Out")))
        Assert.Equal(2, Rows)
        For I = 1 To 2
            ' The category and warehouse statements give one line for the whole opening document,
            ' with the 12 units summed.
            Assert.StartsWith("Date,Document,Document No,Account Code,Account,Qty In,Qty Out,Total,Note|1|Total In : 12 ; Input Value : 80.00 ;", T(I))
        Next
    End Sub

    <Fact>
    Public Sub B46_Rate_Below_One_Is_Taken_As_Typed()
        Opening_Stock()
        Dim Rate As String = ""
        Ui.When(Of FrmBAE46)(Sub(F)
                                 F.SStock.Text = "Warehouse"
                                 ' Typed key by key over the shown rate, as a user types it.
                                 F.SolM.SelectAll()
                                 For Each K In "0.5"
                                     F.SolM.SelectedText = K
                                 Next
                                 F.CmdOk.PerformClick()
                                 ' Read after OK, so any change the confirmation makes to the rate
                                 ' would show in the assert.
                                 Rate = F.SolM.Text
                                 F.Close()
                             End Sub)
        Ui.When(Of FrmBNE46)(Sub(F) F.Close())
        Ui.Click(Ui.Start().MenuB46)
        Assert.Equal("0.5", Rate)
    End Sub

    <Fact>
    Public Sub B3_And_Q1_Headings_Name_Their_Columns()
        Opening_Stock()
        Dim B3 As String = "", Q1 As String = ""
        Ui.When(Of FrmBNE3)(Sub(F)
                                ' Row 0 of the grid is the first line of the opening document, so
                                ' its warehouse and code cells give "Warehouse" and 301.
                                B3 = F.DG1.Columns(0).HeaderText & "," & F.DG1.Columns(2).HeaderText & "," & CStr(F.DG1.Item(0, 0).Value) & "," & CStr(F.DG1.Item(2, 0).Value)
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuB3)
        Ui.When(Of FrmQAE1)(Sub(F)
                                ' P05 on the list opens FrmQNE1, whose first two column headings
                                ' are read.
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmQNE1)(Sub(F)
                                Q1 = F.DG.Columns(0).HeaderText & "," & F.DG.Columns(1).HeaderText
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuQ1)
        ' I6 holds its discount in SolH and the first payment in Discount; I7 its payment method in
        ' CCode, its category in Customer (sub-category in SalesMan) and its VAT % in Discount.
        Dim I6 As String = "", I7 As String = ""
        Ui.When(Of FrmSAE6)(Sub(F)
                                Try
                                    I6 = F.DG.Columns("SolH").HeaderText & "," & F.DG.Columns("Discount").HeaderText
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuI61)
        Ui.When(Of FrmSAE7)(Sub(F)
                                Try
                                    ' Label3 and Label6 are read along with the named columns,
                                    ' which is where the last two expected words, Category and
                                    ' Sub-Category, come from.
                                    I7 = String.Join(",", {"CCode", "Customer", "Discount"}.Select(Function(C) F.DG.Columns(C).HeaderText)) & "," & F.Label3.Text & "," & F.Label6.Text
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuI71)
        Assert.Equal("Warehouse,Product Code,Warehouse,301", B3)
        Assert.Equal("Debit,Credit", Q1)
        Assert.Equal("Discount,First Payment", I6)
        Assert.Equal("Method Of Pay,Category,VAT %,Category,Sub-Category", I7)
    End Sub

    <Fact>
    Public Sub B42_Drill_Down_Opens_The_Category_Of_The_Row()
        Opening_Stock()
        Dim Category As String = "", Group As String = ""
        Ui.When(Of FrmBAE42)(Sub(F)
                                 Try
                                     F.BName.Text = "Cola"
                                     F.P07.PerformClick()
                                     ' The first visible cell of row 0 is made current, because a
                                     ' DataGridView rejects an invisible cell as the current one.
                                     ' The row's hidden SGroup value is still read by column name.
                                     F.DG.CurrentCell = F.DG.Rows(0).Cells.Cast(Of DataGridViewCell).First(Function(C) C.Visible)
                                     Category = CStr(F.DG.Rows(0).Cells("SGroup").Value)
                                     ' P11 opens FrmBAE45, whose category box must hold the
                                     ' category read from the row.
                                     F.P11.PerformClick()
                                 Finally
                                     F.Close()
                                 End Try
                             End Sub)
        Ui.When(Of FrmBAE45)(Sub(F)
                                 Group = F.SGroup.Text
                                 F.Close()
                             End Sub)
        Ui.Click(Ui.Start().MenuB42)
        Assert.Equal("Drinks", Category)
        Assert.Equal(Category, Group)
    End Sub

    <Fact>
    Public Sub B2_Arabic_Warehouse_Inventory()
        Opening_Stock()
        Dim Totals As String = "", Rows As Integer
        xLang = 0
        Try
            Ui.When(Of FrmBAA2)(Sub(F)
                                    F.SCode.Text = "301"
                                    F.Option6.Checked = True
                                    ' The Arabic price type, set in place of the English "Eat in
                                    ' Price".
                                    F.PriceType.Text = "مبيع طاولة"
                                    F.Check4.Checked = False
                                    Totals = Texts(F.SubTotal)
                                    F.P12.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmBNA2)(Sub(F)
                                    Rows = F.DG.RowCount
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuB2)
        Finally
            xLang = 1
        End Try
        ' The Arabic status line must give the same count and 150 SYP total as the English B2
        ' test.
        Assert.Equal("عدد المواد : 1 ; القيمة الإجمالية : 150 SYP", Totals)
        Assert.Equal(2, Rows)
    End Sub

End Class
