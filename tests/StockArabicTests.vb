''' <summary>
''' Warehouses menu in Arabic: the product card (FrmBNA1) and Change Prices (FrmChangeA) from the
''' products table (FrmBAA1), then the product's first opening stock (FrmBNA3).
''' </summary>
Public Class StockArabicTests

    ''' <summary>
    ''' Sets xLang to 0 so the menu opens the Arabic forms. The Finally puts it back to 1 even when
    ''' a step throws, because the other tests drive the English forms.
    ''' </summary>
    <Fact>
    Public Sub B1_B3_Arabic_Card_Change_Prices_And_Opening_Stock()
        FilesTests.Open_Company("admin", "secret")
        Ui.Add(Of FrmCAE3, FrmCNE3)(Ui.Start().MenuC3, "Stock_W", "Drinks")
        ' Cleared so that the message asserts at the end see only what this test raised.
        Ui.Messages.Clear()
        xLang = 0
        Try
            ' On the products table, P05 opens the card handled next, and the code filter with P07
            ' narrows the list to 401. P13 then opens Change Prices on that narrowed list.
            Ui.When(Of FrmBAA1)(Sub(F)
                                    F.P05.PerformClick()
                                    F.SCode.Text = "401"
                                    F.P07.PerformClick()
                                    F.P13.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmBNA1)(Sub(F)
                                    ' Saving the card while it is still empty is what should raise
                                    ' the Arabic message that the first assert looks for. The card
                                    ' is then filled and saved for real.
                                    F.CmdSave.PerformClick()
                                    F.SCode.Text = "401"
                                    F.NameA.Text = "شاي"
                                    F.SGroup.Text = "Drinks"
                                    F.Type2.Text = "علبة"
                                    F.NumType.Text = "10"
                                    F.Sale01.Text = "3"
                                    F.CmdSave.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmChangeA)(Sub(F)
                                       F.List1.SelectedItem = "مبيع طاولة وحدة1"
                                       F.Text1.Text = "4"
                                       F.OK_Button.PerformClick()
                                   End Sub)
            Ui.Click(Ui.Start().MenuB1)
            ' The unit is read back from the saved card's Type1, so the opening line names
            ' whatever first unit the card stored rather than a typed guess.
            Dim Unit = CStr(FilesTests.Scalar("SELECT Type1 FROM Stock_A WHERE Code = '401'"))
            Ui.When(Of FrmBNA3)(Sub(F)
                                    Dim First = Enumerable.Range(0, F.DG1.RowCount).First(Function(R) CStr(F.DG1.Item(2, R).Value) = "")
                                    ' Quantity 5 at 2 gives a total of 10, which is the debit and
                                    ' the credit sum that the journal check below expects.
                                    Dim Line = New Object() {"Warehouse", "Drinks", "401", "", "", "", "", "", "5", Unit, "2", "10"}
                                    For C = 0 To 11
                                        F.DG1.Item(C, First).Value = Line(C)
                                    Next
                                    F.CmdSave.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuB3)
            ' Opened again, the saved document comes back with both journal lines and saves as it is.
            Ui.When(Of FrmBNA3)(Sub(F)
                                    F.CmdSave.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuB3)
        Finally
            xLang = 1
        End Try
        Assert.Contains("أدخل إسم المادة أولاً", Ui.Messages)
        Assert.DoesNotContain("لا تستطيع التخزين والترحيل دون مساواة المجاميع", Ui.Messages)
        ' The opening document (CodeInv 5) must post exactly two journal lines whose debit and
        ' credit each sum to 10, so its totals balance.
        Assert.Equal("2 10 10", CStr(FilesTests.Scalar("SELECT CONCAT_WS(' ', COUNT(*), SUM(Maden) + 0, SUM(Daen) + 0) FROM ACC_E WHERE Number = (SELECT NumRec FROM Stock_F WHERE CodeInv = 5)")))
        ' Sale01 reads 4 from Change Prices, not the 3 typed on the card. UFNum1 holds the 5
        ' entered as opening stock.
        Assert.Equal("شاي Drinks علبة 4 5", CStr(FilesTests.Scalar("SELECT CONCAT_WS(' ', NameA, SGroup, Type2, Sale01 + 0, UFNum1 + 0) FROM Stock_A WHERE Code = '401'")))
    End Sub

End Class
