''' <summary>
''' Invoices menu, the documents beside the point of sale in their Arabic screens (I3, I4, I71 with
''' its VAT list I75 and payment I76), and the English purchase returns I72 and all invoices I74.
''' </summary>
Public Class Pos3Tests

    ''' <summary>
    ''' Runs one scalar query through FilesTests.Scalar and turns the result into a string, so the
    ''' assertions can compare database values as text.
    ''' </summary>
    Private Shared Function Sql(ByVal Text As String) As String
        Return Convert.ToString(FilesTests.Scalar(Text))
    End Function

    ''' <summary>
    ''' Arabic, posted: I3 uses 2 of P1 to make 4 of P2, I4 moves 3 of P1 to the kitchen, I71 a
    ''' purchase of 100 with 10% VAT that I75 lists and I76 pays 60 of, the invoice picked with F4.
    ''' </summary>
    <Fact>
    Public Sub Arabic_Collection_Transfer_Purchase_VAT_List_And_Payment()
        ' Every test starts from a login. Each test reaches its screens only through the handlers
        ' registered with Ui.When before the Ui.Click that opens a menu.
        PosTests.Login()
        Ui.Add(Of FrmCAE6, FrmCNE6)(Ui.Start().MenuC6, "Stock_V", "Kitchen")
        Dim VAT As String = "", Listed As Integer
        ' xLang 0 selects the Arabic forms (the FrmS…A… types used below). The Finally at 98 puts
        ' it back to 1, so a failure here does not leave later tests on Arabic screens.
        xLang = 0
        ' Options 12 and 17 are switched on only for this test, and the Finally at 99 switches
        ' them off again.
        Ui.Checks(True, 12, 17)
        Try
            ' Both I3 handlers are registered before the click at 40. P05 on the list form leads
            ' to FrmSNA3, whose handler is queued next.
            Ui.When(Of FrmSAA3)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNA3)(Sub(F)
                                         Try
                                             ' In Type, the numbers give the column and then the
                                             ' row. Column 2 takes the item code and column 8 the
                                             ' quantity: 2 of P1 are used up on the first grid.
                                             PosTests.Type(F.DG1, F.Text1, 2, 0, "P1")
                                             PosTests.Type(F.DG1, F.Text1, 8, 0, "2")
                                             ' DG2 sits on the second tab, so that tab is selected
                                             ' before the produced item (4 of P2) is typed into
                                             ' it.
                                             F.TabControl1.SelectedIndex = 1
                                             PosTests.Type(F.DG2, F.Text2, 2, 0, "P2")
                                             PosTests.Type(F.DG2, F.Text2, 8, 0, "4")
                                             F.CmdSave.PerformClick()
                                         Finally
                                             ' The form is closed in Finally, so an exception
                                             ' while typing still lets the test go on to its later
                                             ' handlers.
                                             F.Close()
                                         End Try
                                     End Sub)
            Ui.Click(Ui.Start().MenuI3)
            Ui.When(Of FrmSAA4)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNA4)(Sub(F)
                                         Try
                                             PosTests.Type(F.DG, F.Text1, 2, 0, "P1")
                                             PosTests.Type(F.DG, F.Text1, 8, 0, "3")
                                             PosTests.Type(F.DG, F.ACombo1, 10, 0, "Kitchen")
                                             F.CmdSave.PerformClick()
                                         Finally
                                             F.Close()
                                         End Try
                                     End Sub)
            Ui.Click(Ui.Start().MenuI4)
            Ui.When(Of FrmSAA7)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSMA7)(Sub(F)
                                    Try
                                        ' Row 0 of the purchase: column 1 is account 101, column 3
                                        ' is invoice B1, column 6 is the amount 100 and column 7
                                        ' is the VAT percent 10. These are the values the
                                        ' assertions at 105 and 107 expect.
                                        PosTests.Type(F.DG, F.Text1, 1, 0, "101")
                                        PosTests.Type(F.DG, F.Text1, 3, 0, "B1")
                                        PosTests.Type(F.DG, F.Text1, 6, 0, "100")
                                        PosTests.Type(F.DG, F.Text1, 7, 0, "10")
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuI71)
            Ui.When(Of FrmSVA7)(Sub(F)
                                    ' The three labels are read while the VAT list is open and
                                    ' checked at 105 in their Arabic wording.
                                    VAT = F.TQty.Text & "|" & F.STotal.Text & "|" & F.MVAT.Text
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuI75)
            Ui.When(Of FrmSPA7)(Sub(F)
                                    F.P05.PerformClick()
                                    ' The row count is read after P05 has returned, so the steps
                                    ' it triggers have already finished. It is checked against 1
                                    ' at 106.
                                    Listed = F.DG.RowCount
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSQA7)(Sub(F)
                                    Try
                                        ' The invoice column must be the current cell for the F4
                                        ' key to open the invoice picker handled by FrmSLA7.
                                        F.DG.CurrentCell = F.DG(3, 0)
                                        ' F4 is delivered by raising DG_KeyDown directly, not by
                                        ' sending a real keystroke.
                                        AccountsTests.Raise(F, "DG_KeyDown", F.DG, New KeyEventArgs(Keys.F4))
                                        ' Column 5 takes the 60 to pay, against the 110 owed.
                                        PosTests.Type(F.DG, F.Text1, 5, 0, "60")
                                        ' Column 11 is typed again with the value it already
                                        ' holds, so its content stays the same.
                                        PosTests.Type(F.DG, F.Text1, 11, 0, CStr(F.DG(11, 0).Value))
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.When(Of FrmSLA7)(Sub(F)
                                    ' Last picks the latest row that holds B1 in any cell, and it
                                    ' throws if no row does. Column 1 of that row becomes current
                                    ' before P03 is clicked.
                                    F.DG.CurrentCell = F.DG.Rows.Cast(Of DataGridViewRow)().Last(Function(R) R.Cells.Cast(Of DataGridViewCell)().Any(Function(C) Convert.ToString(C.Value) = "B1")).Cells(1)
                                    F.P03.PerformClick()
                                End Sub)
            Ui.Click(Ui.Start().MenuI76)
        Finally
            xLang = 1
            Ui.Checks(False, 12, 17)
        End Try
        ' Any message box shown during the run would appear in Ui.Messages. An empty list means
        ' the steps raised no error.
        Assert.Empty(Ui.Messages)
        ' Only posted documents (Send = 1) are listed, ordered by Number: the collection and the
        ' transfer. Their type names are stored in English even though the screens were Arabic.
        Assert.Equal("6 Collection Of Items|7 Transfers Of Items", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', CodeInv, NoInvE) ORDER BY Number SEPARATOR '|') FROM Stock_F WHERE Send = 1"))
        ' Posted: P1 Warehouse, P1 Kitchen, P2 Warehouse.
        Assert.Equal("-5 3 4", Sql("SELECT CONCAT_WS(' ', (SELECT NumNow1 + 0 FROM Stock_B WHERE Code = 'P1' AND Stock = 'Warehouse'), (SELECT NumNow1 + 0 FROM Stock_B WHERE Code = 'P1' AND Stock = 'Kitchen'), (SELECT NumNow1 + 0 FROM Stock_B WHERE Code = 'P2' AND Stock = 'Warehouse'))"))
        ' 100 plus 10% VAT gives 10 of tax and 110 net for the single invoice.
        Assert.Equal("عدد الفواتير : 1|صافي الفواتير : 110|إجمالي الضريبة : 10", VAT)
        Assert.Equal(1, Listed)
        ' After the payment of 60, the invoice keeps SolNet 110, SolD becomes 60, and CCode is
        ' Cash.
        Assert.Equal("B1 110 60 Cash", Sql("SELECT CONCAT_WS(' ', NumInv, SolNet + 0, SolD + 0, CCode) FROM Stock_L WHERE NumInv = 'B1'"))
        ' The payment voucher has 60 in Daen on its ACC_D line, and its ACC_E line debits account
        ' 101 with 60.
        Assert.Equal("60 101:60-0", Sql("SELECT CONCAT(D.Daen + 0, ' ', E.Code, ':', E.Maden + 0, '-', E.Daen + 0) FROM ACC_D D JOIN ACC_E E ON E.Number = D.Number WHERE D.NoInvE = 'Payment Voucher'"))
    End Sub

    ''' <summary>
    ''' I71 in either language: a purchase edited from the list whose journal lines the database
    ''' refuses (here a trigger) tells of the error instead of passing as saved.
    ''' </summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub I71_Edit_Whose_Journal_Is_Refused_Is_Reported(ByVal Lang As Byte)
        PosTests.Login()
        ' The steps are written once against plain Form and control parameters, so the same code
        ' drives both the Arabic and the English forms. The invoice number J0 or J1 keeps each
        ' theory case's row distinct.
        Dim Add = Sub(F As Form, DG As DataGridView, Text1 As TextBox)
                      Try
                          PosTests.Type(DG, Text1, 1, 0, "101")
                          PosTests.Type(DG, Text1, 3, 0, "J" & Lang)
                          PosTests.Type(DG, Text1, 6, 0, "50")
                          ' Controls.Find searches nested controls. Indexing (0) throws if no
                          ' CmdSave exists.
                          CType(F.Controls.Find("CmdSave", True)(0), Button).PerformClick()
                      Finally
                          F.Close()
                      End Try
                  End Sub
        Dim List = Sub(F As Form, P05 As ToolStripItem)
                       P05.PerformClick()
                       F.Close()
                   End Sub
        Dim Pick = Sub(F As Form, DG As DataGridView, P04 As ToolStripItem)
                       ' First picks the earliest row holding this case's invoice number, and it
                       ' throws if the list does not show it.
                       DG.CurrentCell = DG.Rows.Cast(Of DataGridViewRow)().First(Function(R) R.Cells.Cast(Of DataGridViewCell)().Any(Function(C) Convert.ToString(C.Value) = "J" & Lang)).Cells(1)
                       P04.PerformClick()
                       F.Close()
                   End Sub
        Dim Edit = Sub(F As Form)
                       ' The trigger is created only inside Edit, after the invoice was first
                       ' saved, so the first save's journal lines went in. Any insert into ACC_E
                       ' from here on fails with SQLSTATE 45000 and the text checked at 168.
                       FilesTests.Scalar("CREATE TRIGGER ACC_E_Kept BEFORE INSERT ON ACC_E FOR EACH ROW SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'ACC_E is locked'")
                       Try
                           F.Controls.Find("Total", True)(0).Text = "45"
                           CType(F.Controls.Find("CmdSave", True)(0), Button).PerformClick()
                       Finally
                           ' The trigger is dropped in Finally, even if the save throws, so later
                           ' inserts into ACC_E work again.
                           FilesTests.Scalar("DROP TRIGGER ACC_E_Kept")
                           F.Close()
                       End Try
                   End Sub
        xLang = Lang
        Try
            ' Language 0 drives the FrmS…A7 forms and language 1 the FrmS…E7 forms. The steps are
            ' the same in both branches.
            If Lang = 0 Then
                Ui.When(Of FrmSAA7)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSMA7)(Sub(F) Add(F, F.DG, F.Text1))
                ' This click uses the list and entry handlers above. The list handler registered
                ' next is then left for the second click at 162, which opens the list again to
                ' pick and edit the invoice.
                Ui.Click(Ui.Start().MenuI71)
                Ui.When(Of FrmSAA7)(Sub(F) Pick(F, F.DG, F.P04))
                Ui.When(Of FrmSNA7)(Edit)
            Else
                Ui.When(Of FrmSAE7)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSME7)(Sub(F) Add(F, F.DG, F.Text1))
                Ui.Click(Ui.Start().MenuI71)
                Ui.When(Of FrmSAE7)(Sub(F) Pick(F, F.DG, F.P04))
                Ui.When(Of FrmSNE7)(Edit)
            End If
            Ui.Click(Ui.Start().MenuI71)
        Finally
            xLang = 1
        End Try
        ' The save ran on past the refused lines.
        Assert.Equal("45", Sql("SELECT Total + 0 FROM Stock_L WHERE NumInv = 'J" & Lang & "'"))
        ' The trigger's message reaching Ui.Messages shows that the refusal was reported to the
        ' user.
        Assert.Contains("ACC_E is locked", Ui.Messages)
    End Sub

    ''' <summary>I4 in Arabic printed for a company whose title holds an apostrophe: the report shows it.</summary>
    <Fact>
    Public Sub Arabic_Transfer_Printed_Under_A_Title_With_An_Apostrophe()
        PosTests.Login()
        Ui.Add(Of FrmCAE6, FrmCNE6)(Ui.Start().MenuC6, "Stock_V", "Kitchen")
        ' The company title is kept and put back at 199, so the apostrophe does not carry over
        ' into other tests.
        Dim Title = Users_Title1
        Users_Title1 = "O'Brien's Diner"
        xLang = 0
        Try
            Ui.When(Of FrmSAA4)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNA4)(Sub(F)
                                    Try
                                        PosTests.Type(F.DG, F.Text1, 2, 0, "P1")
                                        PosTests.Type(F.DG, F.Text1, 8, 0, "1")
                                        PosTests.Type(F.DG, F.ACombo1, 10, 0, "Kitchen")
                                        F.CmdSave.PerformClick()
                                        ' Printing right after the save opens FrmRepA, whose
                                        ' handler at 195 confirms with CmdOk.
                                        F.CmdPrint.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.When(Of FrmRepA)(Sub(F) F.CmdOk.PerformClick())
            Ui.Click(Ui.Start().MenuI4)
        Finally
            xLang = 1
            Users_Title1 = Title
        End Try
        Assert.Empty(Ui.Messages)
        ' Single fails if no report form is open, or more than one.
        Dim Report = Application.OpenForms.OfType(Of FrmReport)().Single()
        Try
            Dim Page = Report.CrystalReportViewer1.Controls(0).Controls.OfType(Of TabPage)().Single(Function(T) T.Text = "Constants")
            ' Row 0 of the report's constants table must hold the title with both apostrophes
            ' unchanged.
            Assert.Equal("O'Brien's Diner", CStr(DirectCast(Page.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable).Rows(0)("Title1")))
        Finally
            ' The report is closed in Finally, so a later test's Single sees no leftover report.
            Report.Close()
        End Try
    End Sub

    ''' <summary>
    ''' I72 two purchase returns, confirmed at the question; I74 lists them beside the other kinds and
    ''' edits one from the list: its journal follows the new amount.
    ''' </summary>
    <Fact>
    Public Sub I72_Purchase_Returns_Then_All_Invoices_Edit_One()
        PosTests.Login()
        Ui.When(Of FrmSAE7)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        ' Rows 0 and 1 hold two returns: R1 for 40 and R2 for 20, both against account 101.
        Ui.When(Of FrmSME7)(Sub(F)
                                Try
                                    PosTests.Type(F.DG, F.Text1, 1, 0, "101")
                                    PosTests.Type(F.DG, F.Text1, 3, 0, "R1")
                                    PosTests.Type(F.DG, F.Text1, 6, 0, "40")
                                    PosTests.Type(F.DG, F.Text1, 1, 1, "101")
                                    PosTests.Type(F.DG, F.Text1, 3, 1, "R2")
                                    PosTests.Type(F.DG, F.Text1, 6, 1, "20")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Checks(True, 37)
        Try
            Ui.Click(Ui.Start().MenuI72)
        Finally
            Ui.Checks(False, 37)
        End Try
        Dim Kinds As String = "", Totals As String = ""
        Ui.When(Of FrmSAE7)(Sub(F)
                                ' The kind names are joined as they appear in the NoInv combo,
                                ' including its first item.
                                Kinds = String.Join("|", F.NoInv.Items.Cast(Of String)())
                                ' The totals are read before the edit below changes R1.
                                Totals = F.TQty.Text & "|" & F.STotal.Text
                                F.DG.CurrentCell = F.DG.Rows.Cast(Of DataGridViewRow)().First(Function(R) R.Cells.Cast(Of DataGridViewCell)().Any(Function(C) Convert.ToString(C.Value) = "R1")).Cells(1)
                                F.P04.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE7)(Sub(F)
                                Try
                                    ' R1's total goes from 40 to 45. The final query expects the
                                    ' invoice and its journal lines to show 45 after this save.
                                    F.Total.Text = "45"
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuI74)
        Assert.Equal("Do you want to confirm invoices ?", String.Join(" ", Ui.Messages))
        ' The leading "|" comes from an empty first item in the kind list, ahead of the three
        ' kinds.
        Assert.Equal("|Purchase Invoice|Purchase Return|Expenses Invoice", Kinds)
        ' Every invoice of every kind listed, R1 still at 40 before its edit to 45.
        Assert.Equal(Sql("SELECT CONCAT('Invoices Total : ', COUNT(*), '|Total Amount : ', SUM(Total) - 5) FROM Stock_L"), Totals)
        ' The supplier debited, purchase returns (403) credited; R1 edited to 45.
        Assert.Equal("R1:45/45 1 101:45-0 403:0-45 | R2:20/20 1 101:20-0 403:0-20", Sql("SELECT GROUP_CONCAT(CONCAT(L.NumInv, ':', L.Total + 0, '/', L.SolNet + 0, ' ', L.Send + 0, ' ', (SELECT GROUP_CONCAT(CONCAT(E.Code, ':', E.Maden + 0, '-', E.Daen + 0) ORDER BY E.Num SEPARATOR ' ') FROM ACC_E E WHERE E.Number = L.NumRec)) ORDER BY L.Number SEPARATOR ' | ') FROM Stock_L L WHERE L.NoInvE = 'Purchase Return'"))
    End Sub

End Class
