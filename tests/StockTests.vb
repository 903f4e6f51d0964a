''' <summary>
''' Warehouses menu: the products table and card (B1) and the opening stock (B3), run from FrmMain's
''' menu; the stock quantities and the Stock_F_G movement columns that the reports read.
''' </summary>
Public Class StockTests

    Private Shared Sub Login()
        If Environment.GetEnvironmentVariable("STOCK_KEEP") = "1" Then Ui.Start().MenuF2.Tag = FilesTests.Company
        FilesTests.Open_Company("admin", "secret")
        FilesTests.Scalar("INSERT INTO Stock_W (Code, Name, Note, UserName, LastDate) SELECT '1', 'Drinks', '', 'admin', NOW() FROM DUAL WHERE NOT EXISTS (SELECT * FROM Stock_W WHERE Name = 'Drinks')")
    End Sub

    ''' <summary>Fills a new product card and saves it.</summary>
    Private Shared Sub Card(ByVal F As FrmBNE1, ByVal Code As String, ByVal Name As String, ByVal Price As String)
        F.SCode.Text = Code
        F.NameA.Text = Name
        F.SGroup.Text = "Drinks"
        F.Type2.Text = "Box"
        F.NumType.Text = "10"
        F.Sale01.Text = Price
        F.CmdSave.PerformClick()
    End Sub

    Private Shared Function Product(ByVal Code As String, ByVal Field As String) As String
        Return CStr(FilesTests.Scalar("SELECT IFNULL(MAX(" & Field & "), '-') FROM Stock_A WHERE Code = '" & Code & "'"))
    End Function

    <Fact>
    Public Sub B1_Products_Add_Edit_Delete()
        Login()
        Ui.Messages.Clear()
        Dim Rows As Integer
        Ui.When(Of FrmBAE1)(Sub(F)
                                F.P05.PerformClick()
                                F.P05.PerformClick()
                                Rows = F.DG.RowCount
                                ' Edit the first product (sorted by code), then delete the second.
                                F.DG.CurrentCell = F.DG.Rows(0).Cells(1)
                                F.P04.PerformClick()
                                F.DG.ClearSelection()
                                F.DG.Rows(1).Selected = True
                                F.P03.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmBNE1)(Sub(F)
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
                                F.CmdSave.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuB1)
        Assert.Contains("Type the product name !", Ui.Messages)
        Assert.Equal(2, Rows)
        Assert.Equal("Tea", Product("101", "NameA"))
        Assert.Equal(6.0, CDbl(Product("101", "Sale01")))
        Assert.Equal("-", Product("102", "NameA"))
        Assert.Equal(0L, CLng(FilesTests.Scalar("SELECT CAST(Net AS SIGNED) FROM Users WHERE UserName = 'admin'")))
    End Sub

End Class
