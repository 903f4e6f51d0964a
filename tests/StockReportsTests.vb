Imports System.Reflection

''' <summary>
''' Warehouses menu: warehouse inventory (B2) and the movement reports (B4), run from FrmMain's menu
''' on opening stock entered through First Period Inventory (B3): 10 Piece at 3 and 2 Box at 25 of
''' product 301, in warehouse "Warehouse".
''' </summary>
Public Class StockReportsTests

    Private Shared Entered As Boolean

    Private Shared Sub Opening_Stock()
        FilesTests.Open_Company("admin", "secret")
        If Entered Then Return
        FilesTests.Scalar("INSERT INTO Stock_A (Code, NameA, NoPec, NoPecE, SGroup, Type1, Type2, NumType, Money, Sale01, Sale11) SELECT '301', 'Cola', 'مخزنية', 'Stock', 'Drinks', 'Piece', 'Box', 10, 'SYP', 5, 50 FROM DUAL WHERE NOT EXISTS (SELECT * FROM Stock_A WHERE Code = '301')")
        Ui.When(Of FrmBNE3)(Sub(F)
                                Dim Lines = {New Object() {"Warehouse", "Drinks", "301", "Cola", "", "", "", "", "10", "Piece", "3", "30"},
                                             New Object() {"Warehouse", "Drinks", "301", "Cola", "", "", "", "", "2", "Box", "25", "50"}}
                                For R = 0 To 1
                                    For C = 0 To 11
                                        F.DG1.Item(C, R).Value = Lines(R)(C)
                                    Next
                                Next
                                F.CmdSave.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuB3)
        Entered = True
    End Sub

    ''' <summary>Raises a control's event through the form's own handler, as a key press does.</summary>
    Private Shared Sub Raise(ByVal F As Form, ByVal Handler As String, ByVal Sender As Object, ByVal E As EventArgs)
        F.GetType().GetMethod(Handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(F, {Sender, E})
    End Sub

    Private Shared Function Texts(ByVal S As StatusStrip) As String
        Return String.Join(" ; ", S.Items.Cast(Of ToolStripItem).Select(Function(X) X.Text))
    End Function

    <Fact>
    Public Sub B2_Warehouse_Inventory_Totals_And_Adjustment()
        Opening_Stock()
        Dim Totals As String = "", Rows As Integer, Store As String = ""
        Ui.When(Of FrmBAE2)(Sub(F)
                                F.SCode.Text = "301"
                                F.Option6.Checked = True
                                F.PriceType.Text = "Eat in Price"
                                ' Not confirmed: the opening stock is in the unposted counters.
                                F.Check4.Checked = False
                                Totals = Texts(F.SubTotal)
                                F.P12.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmBNE2)(Sub(F)
                                Try
                                    Rows = F.DG.RowCount
                                    Store = CStr(F.DG.Item(1, 1).Value)
                                    ' The count finds 8 pieces where 10 were: 2 go out.
                                    F.DG.CurrentCell = F.DG.Item(8, 0)
                                    Raise(F, "DG_KeyDown", F.DG, New KeyEventArgs(Keys.F2))
                                    F.Text1.Text = "8"
                                    Raise(F, "Text1_KeyDown", F.Text1, New KeyEventArgs(Keys.Enter))
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmSNE1)(Sub(F) F.Close())
        Ui.Click(Ui.Start().MenuB2)
        Assert.Equal("Products Total : 1 ; Total Amount : 150 SYP", Totals)
        Assert.Equal(2, Rows)
        Assert.Equal("Warehouse", Store)
        Assert.Equal("2 Piece Warehouse", CStr(FilesTests.Scalar("SELECT CONCAT_WS(' ', Qty + 0, Type, Stock) FROM Stock_F_G WHERE NoInv = 'إخراج' AND G_Code = '301'")))
    End Sub

End Class
