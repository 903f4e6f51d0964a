''' <summary>
''' Accounts and daily movements, third part: the final accounts, the customer statement, the
''' adjustment of account balances, and the Arabic forms of the chart, customers, cash vouchers and
''' daily movement, run from FrmMain's menus.
''' </summary>
Public Class Accounts3Tests

    <Fact>
    Public Sub Q7_Adjustment_Posts_Against_The_Chosen_Account()
        FilesTests.Open_Company("admin", "secret")
        Accounts2Tests.Post_Receipt(1, "101", "601", 10)
        Dim Before = Accounts2Tests.Net("601", "302")
        Dim Rows As String = ""
        Users_Check(12) = True
        Ui.When(Of FrmQAE7)(Sub(F)
                                Try
                                    Rows = String.Join(" ", F.DG.Rows.Cast(Of DataGridViewRow)().Select(Function(R) CStr(R.Cells(1).Value)))
                                    Dim Row = F.DG.Rows.Cast(Of DataGridViewRow)().First(Function(R) CStr(R.Cells(1).Value) = "601").Index
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 6, Row, "4")
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 7, Row, "302")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuQ7)
        Users_Check(12) = False
        Assert.Contains("601", Rows)
        Assert.Equal(String.Join(" ", Before.Split(" "c).Zip({-4, 4}, Function(B, D) CStr(Val(B) + D))), Accounts2Tests.Net("601", "302"))
    End Sub

End Class
