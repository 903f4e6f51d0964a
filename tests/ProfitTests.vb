''' <summary>
''' Profit and cost of a confirmed sale: posting (setting 12 on) prices each sold line at the cost
''' that the product's pricing method names, and the earnings and movement reports read it.
''' </summary>
Public Class ProfitTests

    <Fact>
    Public Sub Posted_Sale_Costs_The_Products_Last_Cost_Price()
        FilesTests.Open_Company("admin", "secret")
        Ui.Add(Of FrmCAE3, FrmCNE3)(Ui.Start().MenuC3, "Stock_W", "Meals")
        FilesTests.Scalar("INSERT INTO Stock_A (Code, NameA, NameE, SGroup, Type1, Type2, NumType, Money, Sale01, DefType, NoTK, NoTKE, Pur02, Pur12) VALUES ('P7', 'Pasta', 'Pasta', 'Meals', 'Piece', 'Box', 10, 'SYP', 12, 1, 'آخر سعر تكلفة', 'Last Cost Price', 4, 0.4)")
        Ui.Checks(True, 12)
        Try
            Ui.When(Of FrmSAE2)(Sub(F)
                                    F.CodeInv.SelectedIndex = 1
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNE2)(Sub(F)
                                    Try
                                        PosTests.Type(F.DG1, F.Text1, 2, 0, "P7")
                                        PosTests.Type(F.DG1, F.Text1, 8, 0, "2")
                                        F.SCode.Text = "101"
                                        F.PCash.Text = "24"
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuI2)
        Finally
            Ui.Checks(False, 12)
        End Try
        ' 2 sold at 12 that cost 4 each: 16 profit on the line, the invoice and the product; 8 cost.
        Assert.Equal("16 16 16", CStr(FilesTests.Scalar("SELECT CONCAT_WS(' ', G.SolRet + 0, F.SolRet + 0, A.SolRet + 0) FROM Stock_G G JOIN Stock_F F ON F.Number = G.Number JOIN Stock_A A ON A.Code = G.Code")))
        Dim M = Ui.Start()
        Assert.EndsWith("Profit Total : 16", EarningsTests.Report(Of FrmBAE51)(M.MenuB51))
        Assert.Contains("Output Cost : 8 ; Output Value : 24 ;", EarningsTests.Report(Of FrmBAE62)(M.MenuB62))
    End Sub

End Class
