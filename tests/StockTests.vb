''' <summary>
''' Warehouses menu: the products table and card (B1) and the opening stock (B3), run from FrmMain's
''' menu; the stock quantities and the Stock_F_G movement columns that the reports read.
''' </summary>
Public Class StockTests

    ''' <summary>
    ''' Every test logs in and adds the Drinks entry through C3 before its own steps.
    ''' </summary>
    Private Shared Sub Login()
        FilesTests.Open_Company("admin", "secret")
        Ui.Add(Of FrmCAE3, FrmCNE3)(Ui.Start().MenuC3, "Stock_W", "Drinks")
    End Sub

    ''' <summary>Fills a new product card and saves it.</summary>
    Private Shared Sub Card(ByVal F As FrmBNE1, ByVal Code As String, ByVal Name As String, ByVal Price As String, Optional ByVal Group As String = "Drinks")
        ' Only the code, name, category and price vary. The card is always given unit Box with 10
        ' per box.
        F.SCode.Text = Code
        F.NameA.Text = Name
        F.SGroup.Text = Group
        F.Type2.Text = "Box"
        F.NumType.Text = "10"
        F.Sale01.Text = Price
        F.CmdSave.PerformClick()
    End Sub

    Private Shared Function Product(ByVal Code As String, ByVal Field As String) As String
        ' MAX over no matching row is NULL, so IFNULL returns "-" for a missing product, as it
        ' does for a NULL field. Code and Field are pasted into the SQL, so they must be plain
        ' literals.
        Return CStr(FilesTests.Scalar("SELECT IFNULL(MAX(" & Field & "), '-') FROM Stock_A WHERE Code = '" & Code & "'"))
    End Function

    ''' <summary>Products of category Group, each a code, name (Arabic and English) and price, added through B1's card as a user adds them, unless there.</summary>
    Friend Shared Sub Products(ByVal Group As String, ByVal ParamArray Items() As String)
        ' Items come in code, name, price triples, and integer division drops a trailing
        ' incomplete one. Only indexes whose code has no NameA stored are kept.
        Dim Missing = Enumerable.Range(0, Items.Length \ 3).Where(Function(I) Product(Items(3 * I), "NameA") = "-").ToList()
        ' P05 is clicked once per missing product, each click opening a card taken by the next
        ' FrmBNE1 handler registered below, in order. With nothing missing, the table just opens
        ' and closes.
        Ui.When(Of FrmBAE1)(Sub(F)
                                For Each I In Missing
                                    F.P05.PerformClick()
                                Next
                                F.Close()
                            End Sub)
        For Each I In Missing
            Ui.When(Of FrmBNE1)(Sub(F)
                                    ' NameE gets the same name because Card fills only NameA.
                                    F.NameE.Text = Items(3 * I + 1)
                                    Card(F, Items(3 * I), Items(3 * I + 1), Items(3 * I + 2), Group)
                                    F.Close()
                                End Sub)
        Next
        Ui.Click(Ui.Start().MenuB1)
    End Sub

    <Fact>
    Public Sub B1_Products_Add_Edit_Delete()
        Login()
        Ui.Messages.Clear()
        Dim Rows As Integer
        Ui.When(Of FrmBAE1)(Sub(F)
                                ' Two new cards open, and then P04 opens a third card for editing.
                                ' The three FrmBNE1 handlers below take them in that order.
                                F.P05.PerformClick()
                                F.P05.PerformClick()
                                ' Read after both new cards are saved, so the count includes 101
                                ' and 102 besides the products already stored.
                                Rows = F.DG.RowCount
                                ' Edit the first product (sorted by code), then delete the second.
                                F.DG.CurrentCell = F.DG.Rows(0).Cells(1)
                                F.P04.PerformClick()
                                F.DG.ClearSelection()
                                ' Only row 1, product 102 after sorting by code, is selected for
                                ' P03, which is why 102 is expected gone.
                                F.DG.Rows(1).Selected = True
                                F.P03.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmBNE1)(Sub(F)
                                ' An empty save is what must raise "Type the product name !", and
                                ' the card is then filled as product 101.
                                F.CmdSave.PerformClick()
                                Card(F, "101", "Tea", "5")
                                F.Close()
                            End Sub)
        Ui.When(Of FrmBNE1)(Sub(F)
                                Card(F, "102", "Juice", "7")
                                F.Close()
                            End Sub)
        Ui.When(Of FrmBNE1)(Sub(F)
                                F.Sale01.Text = "6"
                                ' Purchase price 20 for a box of 10 is what should give Pur11 2
                                ' below.
                                F.Pur01.Text = "20"
                                F.CmdSave.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuB1)
        Assert.Contains("Type the product name !", Ui.Messages)
        ' Rows was read before the delete, so it is the other products plus both new ones.
        Assert.Equal(2 + CInt(FilesTests.Scalar("SELECT COUNT(*) FROM Stock_A WHERE Code NOT IN ('101', '102')")), Rows)
        Assert.Equal("Tea", Product("101", "NameA"))
        Assert.Equal(6.0, CDbl(Product("101", "Sale01")))
        ' The first purchase price of a box of 10 gives the price of one piece.
        Assert.Equal(2.0, CDbl(Product("101", "Pur11")))
        Assert.Equal("-", Product("102", "NameA"))
        Assert.Equal(0L, CLng(FilesTests.Scalar("SELECT CAST(Net AS SIGNED) FROM Users WHERE UserName = 'admin'")))
    End Sub

    <Fact>
    Public Sub B3_Opening_Inventory_Sets_Stock()
        Login()
        ' Milk is added with an empty price, since only the stock quantities matter here.
        Products("Drinks", "201", "Milk", "")
        Ui.Messages.Clear()
        Ui.When(Of FrmBNE3)(Sub(F)
                                ' 20 pieces at 2 (40) and 3 boxes at 15 (45): 23 units worth 85,
                                ' the numbers checked below.
                                Dim Lines = {New Object() {"Warehouse", "Drinks", "201", "Milk", "", "", "", "", "20", "Piece", "2", "40"},
                                             New Object() {"Warehouse", "Drinks", "201", "Milk", "", "", "", "", "3", "Box", "15", "45"}}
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
        ' The account shown by default (First Period Inventory) is taken without retyping it.
        Assert.DoesNotContain("You cannot save, without the account entry", Ui.Messages)
        ' Not confirmed (settings 12 and 37 off): the quantities go to the unposted U counters.
        Assert.Equal("20 3 20 3 0", CStr(FilesTests.Scalar("SELECT CONCAT_WS(' ', UFNum1 + 0, UFNum2 + 0, UNumNow1 + 0, UNumNow2 + 0, FNum1 + 0) FROM Stock_A WHERE Code = '201'")))
        ' Stock_B holds the same unposted quantities per warehouse.
        Assert.Equal("20 3", CStr(FilesTests.Scalar("SELECT CONCAT_WS(' ', SUM(UFNum1), SUM(UFNum2)) FROM Stock_B WHERE Code = '201' And Stock = 'Warehouse'")))
        ' The movement view that the reports read: opening stock comes in, at its cost.
        Assert.Equal("23 0 85 85 0", CStr(FilesTests.Scalar("SELECT CONCAT_WS(' ', SUM(QtyIn), SUM(QtyOut), SUM(SFQty), SUM(SumIn3), SUM(SumIn1)) FROM Stock_F_G WHERE G_Code = '201'")))
    End Sub

    <Fact>
    Public Sub B3_Second_Save_Keeps_The_First_Lines()
        Login()
        Products("Drinks", "211", "Water", "", "212", "Soda", "")
        ' Other tests may already have put lines in the opening document, so its total is taken
        ' first and the check below adds to it.
        Dim Before = CDbl(FilesTests.Scalar("SELECT IFNULL(SUM(Total), 0) FROM Stock_F WHERE CodeInv = 5"))
        For Each Code In {"211", "212"}
            Ui.When(Of FrmBNE3)(Sub(F)
                                    ' Each pass opens B3 again and appends one line after the rows
                                    ' already saved, 2 pieces at 3, totalling 6.
                                    Dim First = Enumerable.Range(0, F.DG1.RowCount).First(Function(R) CStr(F.DG1.Item(2, R).Value) = "")
                                    Dim Line = New Object() {"Warehouse", "Drinks", Code, "", "", "", "", "", "2", "Piece", "3", "6"}
                                    For C = 0 To 11
                                        F.DG1.Item(C, First).Value = Line(C)
                                    Next
                                    F.CmdSave.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuB3)
        Next
        ' One opening document holds both lines and their total; the first product's stock is not lost.
        Assert.Equal("1 " & (Before + 12), CStr(FilesTests.Scalar("SELECT CONCAT_WS(' ', COUNT(*), SUM(Total) + 0) FROM Stock_F WHERE CodeInv = 5")))
        Assert.Equal("211 212", CStr(FilesTests.Scalar("SELECT GROUP_CONCAT(Code ORDER BY Code SEPARATOR ' ') FROM Stock_G WHERE Code IN ('211', '212')")))
        Assert.Equal("2 2", CStr(FilesTests.Scalar("SELECT GROUP_CONCAT(UFNum1 + 0 ORDER BY Code SEPARATOR ' ') FROM Stock_A WHERE Code IN ('211', '212')")))
    End Sub

    <Fact>
    Public Sub B3_F11_Finds_The_Next_Match()
        Login()
        Products("Drinks", "231", "Cocoa", "")
        Dim First As Integer, Found As New List(Of Integer)
        Ui.When(Of FrmBNE3)(Sub(F)
                                Try
                                    First = Enumerable.Range(0, F.DG1.RowCount).First(Function(R) CStr(F.DG1.Item(2, R).Value) = "")
                                    Dim Line = New Object() {"Warehouse", "Drinks", "231", "Cocoa", "", "", "", "", "1", "Piece", "2", "2"}
                                    ' The same line is written into two rows in a row, so the
                                    ' search has a second match to move to.
                                    For R = 0 To 1
                                        For C = 0 To 11
                                            F.DG1.Item(C, First + R).Value = Line(C)
                                        Next
                                    Next
                                    ' Starting at the top-left cell makes the find land on the
                                    ' first matching row.
                                    F.DG1.CurrentCell = F.DG1.Item(0, 0)
                                    ' Find asks for the text in an InputBox, a plain form, and goes to the first match; F11 then finds the next.
                                    Ui.When(Of Form)(Sub(B)
                                                         B.Controls.OfType(Of TextBox)().First().Text = "Cocoa"
                                                         B.AcceptButton.PerformClick()
                                                     End Sub)
                                    F.CmdFind.PerformClick()
                                    Found.Add(F.DG1.CurrentCell.RowIndex)
                                    ' F11 is raised through the form's private KeyDown handler, as
                                    ' a key press would do.
                                    GetType(FrmBNE3).GetMethod("FrmBNE3_KeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(F, {F, New KeyEventArgs(Keys.F11)})
                                    Found.Add(F.DG1.CurrentCell.RowIndex)
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuB3)
        Assert.Equal({First, First + 1}, Found)
    End Sub

    <Fact>
    Public Sub B3_Edit_Of_A_New_Code_Opens_No_Other_Product()
        Login()
        Products("Drinks", "241", "Mocha", "")
        Dim Shown As String = Nothing
        ' Records the name shown on the opened card. If no card opens, Shown stays Nothing and the
        ' assert against "" fails.
        Ui.When(Of FrmBNE1)(Sub(C)
                                Shown = C.NameA.Text
                                C.Close()
                            End Sub)
        Ui.When(Of FrmBNE3)(Sub(F)
                                Try
                                    Dim First = Enumerable.Range(0, F.DG1.RowCount).First(Function(R) CStr(F.DG1.Item(2, R).Value) = "")
                                    ' A known product, then a code that the save would make a new product of.
                                    Dim Lines = {New Object() {"Warehouse", "Drinks", "241", "Mocha"}, New Object() {"Warehouse", "Drinks", "242", "Latte"}}
                                    For R = 0 To 1
                                        For C = 0 To 3
                                            F.DG1.Item(C, First + R).Value = Lines(R)(C)
                                        Next
                                    Next
                                    ' The row menu's Edit opens the card of the right-clicked row's product.
                                    For R = 0 To 1
                                        F.DG1.CurrentCell = F.DG1.Item(2, First + R)
                                        GetType(FrmBNE3).GetMethod("DG1_MouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(F, {F.DG1, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
                                        F.PopMnu.Close()
                                    Next
                                    ' Edit should open an empty card for 242, not the card of 241.
                                    F.Edit_E.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuB3)
        Assert.Equal("", Shown)
    End Sub

    <Fact>
    Public Sub B1_Change_Prices_Of_The_Listed_Category()
        Login()
        ' A second category, so the narrowed list can be told apart from the Drinks products.
        Ui.Add(Of FrmCAE3, FrmCNE3)(Ui.Start().MenuC3, "Stock_W", "Sweets")
        Products("Sweets", "C1", "Cake", "5", "C2", "Tart", "7.5")
        Products("Drinks", "C3", "Lemonade", "9")
        Ui.When(Of FrmBAE1)(Sub(F)
                                ' Only Sweets products are listed before Change Prices opens on
                                ' that list.
                                F.SGroup.Text = "Sweets"
                                F.P07.PerformClick()
                                F.P13.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmChangeE)(Sub(F)
                                   F.List1.SelectedItem = "Eat in Price Type1"
                                   F.ComboBox1.SelectedItem = "= Field × Value"
                                   ' "= Field × Value" with 2 doubles the listed prices: 5 becomes
                                   ' 10 and 7.5 becomes 15, while C3 keeps 9.
                                   F.Text1.Text = "2"
                                   F.OK_Button.PerformClick()
                               End Sub)
        Ui.Click(Ui.Start().MenuB1)
        ' Only the listed category's products change.
        Assert.Equal("10 15 9", CStr(FilesTests.Scalar("SELECT GROUP_CONCAT(Sale01 + 0 ORDER BY Code SEPARATOR ' ') FROM Stock_A WHERE Code IN ('C1', 'C2', 'C3')")))
    End Sub

End Class
