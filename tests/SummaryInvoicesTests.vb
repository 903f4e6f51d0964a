''' <summary>
''' Invoices menu, summary invoices: I61 to I65 (list FrmSAE6/FrmSAA6, entry FrmSNE6/FrmSNA6)
''' and I67 their payment (FrmSPE6/FrmSQE6); totals, VAT and discount as the entry form works them
''' out, the journal they post when confirmed, and the payment that settles a credit invoice.
''' </summary>
Public Class SummaryInvoicesTests

    ''' <summary>Logs in; a customer account, Ali (1041), under Customers.</summary>
    Private Shared Sub Login()
        ' Each test starts from here, so the company is open and customer 1041 is in place before
        ' anything is entered against it.
        FilesTests.Open_Company("admin", "secret")
        InvoicesTests.Customer("1041", "Ali")
        ' Messages gathers the text of every message box the pump answers during the whole run.
        ' Clearing it here keeps an earlier test's messages from satisfying this test's
        ' Assert.Contains checks.
        Ui.Messages.Clear()
    End Sub

    Private Shared Function Sql(ByVal Text As String) As String
        ' Every query is read as one scalar turned to text. The same call also runs statements
        ' such as INSERT or CREATE TRIGGER, and their result is ignored.
        Return CStr(FilesTests.Scalar(Text))
    End Function

    ''' <summary>Types the invoice's lines (name, quantity, price) into the items grid.</summary>
    Private Shared Sub Lines(ByVal F As Form, ParamArray Values()() As String)
        ' Controls are looked up by name through the whole control tree, and the first match is
        ' taken, because F is a plain Form. That lets one helper fill both the English and the
        ' Arabic entry forms; a missing name throws at the (0) index.
        Dim Find = Function(Name As String) F.Controls.Find(Name, True)(0)
        For R = 0 To Values.Length - 1
            ' Grid row R gets Values(R). The name goes into column 0 through the combo editor, and
            ' quantity and price go into columns 1 and 2 through the text editor, so each value
            ' goes in as a user's edit would.
            PosTests.Type(Find("DG1"), Find("ACombo1"), 0, R, Values(R)(0))
            PosTests.Type(Find("DG1"), Find("Text1"), 1, R, Values(R)(1))
            PosTests.Type(Find("DG1"), Find("Text1"), 2, R, Values(R)(2))
        Next
    End Sub

    Private Shared Function Journal(ByVal Inv As String) As String
        ' Lists the voucher the invoice posted, found through Stock_L.NumRec, line by line in Num
        ' order as Code:debit-credit, leaving out lines that are zero on both sides. For example,
        ' "1041:35-0 404:0-35" means 1041 was debited 35 and 404 credited 35.
        Return Sql("SELECT GROUP_CONCAT(CONCAT(Code, ':', Maden + 0, '-', Daen + 0) ORDER BY Num SEPARATOR ' ') FROM ACC_E WHERE Number = (SELECT NumRec FROM Stock_L WHERE Number = " & Inv & ") And (Maden <> 0 Or Daen <> 0)")
    End Function

    <Fact>
    Public Sub I61_Sales_Summary_Invoice_Save_Edit_Print_Delete()
        Login()
        ' Constant 12 is switched on through the constants screen for this test only. The Finally
        ' below switches it off again even when an assertion fails, so later tests see the same
        ' setting.
        Ui.Checks(True, 12)
        Try
            ' Actions are registered before the menu click, because the click blocks while the
            ' modal list is open and the pump timer runs the actions from inside it. The list's
            ' Add (P05) opens the entry form as a dialog, so the list closes only after that
            ' dialog is done.
            Ui.When(Of FrmSAE6)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNE6)(Sub(F)
                                    Try
                                        Lines(F, {"Lunch", "2", "10"}, {"Dinner", "3", "5"})
                                        ' The first save has no account and must be refused with
                                        ' the message asserted below. Only the second save, after
                                        ' SCode is set, writes the invoice.
                                        F.CmdSave.PerformClick()
                                        F.SCode.Text = "1041"
                                        F.CmdSave.PerformClick()
                                        ' Print opens the report options form, whose registered
                                        ' action presses OK. The report window that follows stays
                                        ' open after the menu returns and is checked below.
                                        F.CmdPrint.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.When(Of FrmRepE)(Sub(F) F.CmdOk.PerformClick())
            Ui.Click(Ui.Start().MenuI61)
            Assert.Contains("You cannot save, without the account entry", Ui.Messages)
            ' The newest invoice is taken to be the highest Number in Stock_L.
            Dim Inv = Sql("SELECT MAX(Number) FROM Stock_L")
            ' 2 x 10 + 3 x 5 = 35 is both total and net, and SolD is 0 because nothing was paid on
            ' entry.
            Assert.Equal("Sales 1041 35 35 0", Sql("SELECT CONCAT_WS(' ', NoInvE, Code, Total + 0, SolNet + 0, SolD + 0) FROM Stock_L WHERE Number = " & Inv))
            Assert.Equal("Lunch:2x10=20 Dinner:3x5=15", Sql("SELECT GROUP_CONCAT(CONCAT(Name, ':', Qty + 0, 'x', UPrice + 0, '=', Total + 0) ORDER BY Num SEPARATOR ' ') FROM Stock_M WHERE Number = " & Inv))
            ' Confirmed: the customer is debited, sales credited, and the balances follow.
            Assert.Equal("1041:35-0 404:0-35", Journal(Inv))
            ' The customer reads 35/0 and sales 0/35, the same sides the journal shows.
            Assert.Equal("35/0 0/35", AccountsTests.Balance("1041") & " " & AccountsTests.Balance("404"))
            ' The printout gets the invoice's lines.
            Dim Report = Application.OpenForms.OfType(Of FrmReport)().Single()
            Try
                ' The viewer's first child holds tab pages whose grids show the report's tables;
                ' the invoice's table must carry its 2 lines.
                Dim Grids = Report.CrystalReportViewer1.Controls(0).Controls.OfType(Of TabPage)().SelectMany(Function(T) T.Controls.OfType(Of DataGridView)())
                Assert.Contains(Grids, Function(G) TypeOf G.DataSource Is DataTable AndAlso DirectCast(G.DataSource, DataTable).TableName = "Stock_L_M" AndAlso DirectCast(G.DataSource, DataTable).Rows.Count = 2)
            Finally
                Report.Close()
            End Try

            ' Edit from the list: the first line's quantity becomes 4; the old posting is taken back.
            Ui.When(Of FrmSAE6)(Sub(F)
                                    ' The invoice just made is taken to be the list's last row,
                                    ' and Edit (P04) opens it in the entry form.
                                    F.DG.CurrentCell = F.DG.Rows(F.DG.RowCount - 1).Cells(1)
                                    F.P04.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNE6)(Sub(F)
                                    Try
                                        ' Row 0's quantity of 4 gives a net of 4 x 10 + 3 x 5 =
                                        ' 55, still on 2 lines. Balances of 55 rather than 35 + 55
                                        ' = 90 show the first posting no longer counts.
                                        PosTests.Type(F.DG1, F.Text1, 1, 0, "4")
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuI61)
            Assert.Equal("55 2", Sql("SELECT CONCAT_WS(' ', SolNet + 0, (SELECT COUNT(*) FROM Stock_M WHERE Number = " & Inv & ")) FROM Stock_L WHERE Number = " & Inv))
            Assert.Equal("55/0 0/55", AccountsTests.Balance("1041") & " " & AccountsTests.Balance("404"))

            ' Delete from the list: invoice, lines and journal go, the balances come back.
            Ui.When(Of FrmSAE6)(Sub(F)
                                    ' The selection is cleared first so that Delete (P03) acts on
                                    ' the last row alone.
                                    F.DG.ClearSelection()
                                    F.DG.Rows(F.DG.RowCount - 1).Selected = True
                                    F.P03.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuI61)
            ' All three counts must be 0: the invoice header, its lines, and the voucher rows with
            ' code 9 tied to it.
            Assert.Equal("0 0 0", Sql("SELECT CONCAT_WS(' ', (SELECT COUNT(*) FROM Stock_L WHERE Number = " & Inv & "), (SELECT COUNT(*) FROM Stock_M WHERE Number = " & Inv & "), (SELECT COUNT(*) FROM ACC_D WHERE NumInv = " & Inv & " And Code = 9))"))
            Assert.Equal("0/0 0/0", AccountsTests.Balance("1041") & " " & AccountsTests.Balance("404"))
        Finally
            Ui.Checks(False, 12)
        End Try
    End Sub

    ''' <summary>A new summary invoice of the menu's kind through its list, as in I61; its Number.</summary>
    Private Shared Function Enter_Invoice(ByVal Item As ToolStripItem, ByVal Code As String, ByVal Number As String, ByVal Act As Action(Of FrmSNE6)) As String
        ' Only the English list and entry forms are handled, so the language must be English when
        ' this runs. The menu item passed in chooses the invoice's kind, and NumInv is the
        ' document number the payment screens later search for.
        Ui.When(Of FrmSAE6)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE6)(Sub(F)
                                Try
                                    F.NumInv.Text = Number
                                    F.SCode.Text = Code
                                    ' Act fills the lines and any extras before the single save.
                                    ' The form is closed in Finally even when Act throws, so the
                                    ' dialog never stays open and blocks the click.
                                    Act(F)
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Item)
        ' As in I61, the new invoice is taken to be the highest Number.
        Return Sql("SELECT MAX(Number) FROM Stock_L")
    End Function

    <Fact>
    Public Sub VAT_Discount_And_Payment_On_Entry_Post_Balanced_Orders_Post_Nothing()
        Login()
        ' Check 17 is switched on along with 12 for the VAT part only. Both are off again before
        ' the purchase order below is entered.
        Ui.Checks(True, 12, 17)
        Try
            ' Column 3 holds each line's VAT percent; the discount takes its share of the VAT off.
            Dim Inv = Enter_Invoice(Ui.Start().MenuI61, "1041", "V1", Sub(F)
                                                                     Lines(F, {"Room", "1", "100"}, {"Hall", "2", "50"})
                                                                     PosTests.Type(F.DG1, F.Text1, 3, 0, "15")
                                                                     F.SolH.Text = "20"
                                                                     F.SolD.Text = "50"
                                                                 End Sub)
            ' Prices hold their VAT (the company's inclusive setting): 100 - 100 / 1.15 = 13.04, scaled by
            ' 180 / 200 = 11.74, comes out of the sales; 200 less 20 is due and 50 of it paid in cash.
            Assert.Equal("200 180 20 50", Sql("SELECT CONCAT_WS(' ', Total + 0, SolNet + 0, SolH + 0, SolD + 0) FROM Stock_L WHERE Number = " & Inv))
            ' Debits are 200 + 20 + 50 = 270 and credits are 188.26 + 20 + 50 + 11.74 = 270. The
            ' sales line carries 200 less the 11.74 of VAT credited to 202, the discount is
            ' charged to 501 against the customer, and the cash paid goes to 101.
            Assert.Equal("1041:200-0 404:0-188.26 501:20-0 1041:0-20 101:50-0 1041:0-50 202:0-11.74", Journal(Inv))
            ' The voucher header's debit and credit totals are both 270, matching the sums of its
            ' lines.
            Assert.Equal("270 270", Sql("SELECT CONCAT_WS(' ', Maden + 0, Daen + 0) FROM ACC_D WHERE Number = (SELECT NumRec FROM Stock_L WHERE Number = " & Inv & ")"))
        Finally
            Ui.Checks(False, 12, 17)
        End Try
        ' A purchase order (and a quote) is a list of lines with no journal lines.
        Dim Order = Enter_Invoice(Ui.Start().MenuI64, "101", "O1", Sub(F) Lines(F, {"Flour", "5", "3"}, {"Oil", "2", "8"}))
        Assert.Equal("Purchase Order 31", Sql("SELECT CONCAT_WS(' ', NoInvE, SolNet + 0) FROM Stock_L WHERE Number = " & Order))
        Assert.Equal("0", Sql("SELECT COUNT(*) FROM ACC_E WHERE Number = (SELECT NumRec FROM Stock_L WHERE Number = " & Order & ")"))
    End Sub

    ''' <summary>I61: the sales line's account replaced by a dollar one and then by one in the invoice's currency posts at the invoice's rate.</summary>
    <Fact>
    Public Sub Journal_Line_Account_Replaced_By_One_In_The_Invoice_Currency_Drops_The_Foreign_Rate()
        Login()
        ' The database file is copied only when the main window is first started, so an earlier
        ' test in the same run may have left these rows. The NOT EXISTS guards make each insert
        ' add its row at most once.
        Sql("INSERT INTO ACC_Y (Money, RMoney, SolM) SELECT 'USD', 'Cent', 4 FROM DUAL WHERE NOT EXISTS (SELECT * FROM ACC_Y WHERE Money = 'USD')")
        Sql("INSERT INTO ACC_A (Code, Name, Money) SELECT '105', 'Dollar Box', 'USD' FROM DUAL WHERE NOT EXISTS (SELECT * FROM ACC_A WHERE Code = '105')")
        Ui.Checks(True, 12)
        Try
            Dim Inv = Enter_Invoice(Ui.Start().MenuI61, "1041", "R1", Sub(F)
                                                                     Lines(F, {"Lunch", "2", "10"}, {"Dinner", "3", "5"})
                                                                     ' Tab 1 shows the journal grid DG2. Row 1's account
                                                                     ' cell (column 2), the sales line, is set to the
                                                                     ' dollar account 105 and then back to 404 before
                                                                     ' saving.
                                                                     F.TabControl1.SelectedIndex = 1
                                                                     PosTests.Type(F.DG2, F.Text2, 2, 1, "105")
                                                                     PosTests.Type(F.DG2, F.Text2, 2, 1, "404")
                                                                 End Sub)
            ' The saved journal equals the one made with no change, 35 on each side, so nothing of
            ' the dollar account's currency remains.
            Assert.Equal("R1 1041:35-0 404:0-35", Sql("SELECT NumInv FROM Stock_L WHERE Number = " & Inv) & " " & Journal(Inv))
        Finally
            Ui.Checks(False, 12)
        End Try
    End Sub

    <Fact>
    Public Sub I67_Payment_Settles_A_Credit_Summary_Invoice()
        Login()
        Ui.Checks(True, 12)
        Try
            Dim Inv = Enter_Invoice(Ui.Start().MenuI61, "1041", "P7", Sub(F) Lines(F, {"Lunch", "2", "10"}, {"Dinner", "3", "5"}))
            ' Reads the customer's credit total and the cash account's debit total as numbers. The
            ' test compares changes against Before rather than fixed values, since earlier tests
            ' may already have moved these accounts.
            Dim Moved = Function() Sql("SELECT CONCAT((SELECT Daen FROM ACC_A WHERE Code = '1041') + 0, ' ', (SELECT Maden FROM ACC_A WHERE Code = '101') + 0)").Split(" "c).Select(Function(V) Val(V)).ToArray()
            Dim Before = Moved()
            Dim Listed As String = ""
            ' The invoice is picked by its number; 20 of its 35 is paid in cash, Enter at the row's end saves.
            Ui.When(Of FrmSPE6)(Sub(F)
                                    F.P05.PerformClick()
                                    F.SNumDoc.Text = "P7"
                                    F.P07.PerformClick()
                                    Listed = F.TQty.Text & "|" & F.Total.Text
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSQE6)(Sub(F)
                                    Try
                                        ' Column 3 takes the invoice number and column 5 the
                                        ' amount. Enter is raised through DG_KeyDown with column
                                        ' 11 current, the way a user saves the row.
                                        PosTests.Type(F.DG, F.Text1, 3, 0, "P7")
                                        PosTests.Type(F.DG, F.Text1, 5, 0, "20")
                                        F.DG.CurrentCell = F.DG(11, 0)
                                        AccountsTests.Raise(F, "DG_KeyDown", F.DG, New KeyEventArgs(Keys.Enter))
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuI67)
            Assert.Equal("35 20", Sql("SELECT CONCAT_WS(' ', SolNet + 0, SolD + 0) FROM Stock_L WHERE Number = " & Inv))
            ' One receipt voucher of 20 is written, noted as partly paid because 20 is less than
            ' the invoice's 35.
            Assert.Equal("Receipt Voucher 20 Partly Paid", Sql("SELECT CONCAT_WS(' ', NoInvE, Maden + 0, Note) FROM ACC_D WHERE Code = 2 And NoInvE = 'Receipt Voucher'"))
            ' Cash is debited and the customer credited with what was paid.
            Assert.Equal({Before(0) + 20, Before(1) + 20}, Moved())
            ' The list's footer counts 1 payment totalling 20.
            Assert.Equal("Payments Total : 1|Total Amount : 20", Listed)
            ' Deleting the payment from the list gives the invoice its balance back.
            Ui.When(Of FrmSPE6)(Sub(F)
                                    ' This time nothing is added; the list is brought up for P7
                                    ' and its first row deleted.
                                    F.SNumDoc.Text = "P7"
                                    F.P07.PerformClick()
                                    F.DG.Rows(0).Selected = True
                                    F.P03.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuI67)
            ' Paid is back to 0 and no receipt voucher remains.
            Assert.Equal("35 0 0", Sql("SELECT CONCAT_WS(' ', SolNet + 0, SolD + 0, (SELECT COUNT(*) FROM ACC_D WHERE Code = 2 And NoInvE = 'Receipt Voucher')) FROM Stock_L WHERE Number = " & Inv))
            Assert.Equal(Before, Moved())
        Finally
            Ui.Checks(False, 12)
        End Try
    End Sub

    ''' <summary>I67: a payment row saved again after another row was saved keeps its own voucher's number.</summary>
    <Fact>
    Public Sub I67_Payment_Row_Saved_Again_Keeps_Its_Voucher_Number()
        Login()
        Dim Before As String = "", After As String = ""
        Enter_Invoice(Ui.Start().MenuI61, "1041", "P8", Sub(F) Lines(F, {"Lunch", "2", "10"}))
        Ui.When(Of FrmSPE6)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSQE6)(Sub(F)
                                Try
                                    ' Column 13 holds a row's voucher Number once that row is
                                    ' saved. NumB collects both vouchers' NumB in Number order,
                                    ' and Val turns an empty cell into 0.
                                    Dim NumB = Function() Sql("SELECT GROUP_CONCAT(NumB ORDER BY Number) FROM ACC_D WHERE Number IN (" & Val(F.DG(13, 0).Value) & ", " & Val(F.DG(13, 1).Value) & ")")
                                    Dim Save = Sub(R As Integer)
                                                   F.DG.CurrentCell = F.DG(11, R)
                                                   AccountsTests.Raise(F, "DG_KeyDown", F.DG, New KeyEventArgs(Keys.Enter))
                                               End Sub
                                    ' 5 paid on each of two rows, Enter at a row's end saves it; then the first row is saved again.
                                    For R = 0 To 1
                                        PosTests.Type(F.DG, F.Text1, 3, R, "P8")
                                        PosTests.Type(F.DG, F.Text1, 5, R, "5")
                                        Save(R)
                                    Next
                                    ' Taken after both rows are saved, and asserted below to hold
                                    ' two different numbers.
                                    Before = NumB()
                                    ' Saving row 0 again after row 1 must leave both numbers
                                    ' unchanged.
                                    Save(0)
                                    After = NumB()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuI67)
        ' Both payments deleted from the list.
        Ui.When(Of FrmSPE6)(Sub(F)
                                F.SNumDoc.Text = "P8"
                                F.P07.PerformClick()
                                ' Both rows are selected so that one Delete removes both payments.
                                F.DG.SelectAll()
                                F.P03.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuI67)
        Assert.Equal(2, Before.Split(","c).Distinct().Count())
        Assert.Equal(Before, After)
    End Sub

    ''' <summary>I67: a payment whose voucher cannot be deleted (here a trigger refuses it) stays listed, and the error is shown.</summary>
    <Fact>
    Public Sub I67_Payment_Whose_Voucher_Delete_Fails_Stays_Listed_With_The_Error()
        Login()
        Dim Listed As Integer
        Enter_Invoice(Ui.Start().MenuI61, "1041", "P9", Sub(F) Lines(F, {"Lunch", "2", "10"}))
        Ui.When(Of FrmSPE6)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSQE6)(Sub(F)
                                Try
                                    PosTests.Type(F.DG, F.Text1, 3, 0, "P9")
                                    PosTests.Type(F.DG, F.Text1, 5, 0, "5")
                                    F.DG.CurrentCell = F.DG(11, 0)
                                    AccountsTests.Raise(F, "DG_KeyDown", F.DG, New KeyEventArgs(Keys.Enter))
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuI67)
        ' The trigger is created only after the payment is saved, so only the delete meets it.
        ' Every DELETE on ACC_D then fails with 'ACC_D is locked', and the message box the program
        ' shows with that text ends up in Messages.
        Sql("CREATE TRIGGER ACC_D_Kept BEFORE DELETE ON ACC_D FOR EACH ROW SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'ACC_D is locked'")
        Try
            Ui.When(Of FrmSPE6)(Sub(F)
                                    F.SNumDoc.Text = "P9"
                                    F.P07.PerformClick()
                                    F.DG.Rows(0).Selected = True
                                    F.P03.PerformClick()
                                    ' Counted after the failed delete; the payment must still be
                                    ' listed.
                                    Listed = F.DG.RowCount
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuI67)
        Finally
            ' Dropped in Finally, so that later tests can delete voucher rows again even if this
            ' one fails.
            Sql("DROP TRIGGER ACC_D_Kept")
        End Try
        Assert.Contains("ACC_D is locked", Ui.Messages)
        Assert.Equal(1, Listed)
    End Sub

    <Fact>
    Public Sub I62_Arabic_Purchases_Summary_Invoice_Asks_To_Confirm_Then_Posts()
        Login()
        ' Check 37 is set while the language is still English, through the English constants
        ' screen. xLang = 0 then makes every form opened afterwards the Arabic one, and the
        ' Finally restores 1 before unchecking 37 and 12 through the English screen.
        Ui.Checks(True, 37)
        xLang = 0
        Try
            Ui.When(Of FrmSAA6)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNA6)(Sub(F)
                                         Try
                                             Lines(F, {"Flour", "5", "3"}, {"Oil", "2", "8"})
                                             F.SCode.Text = "102"
                                             F.NumInv.Text = "A1"
                                             ' Saving asks whether to post the invoice. The pump
                                             ' answers Yes, as it does whenever no answer is
                                             ' queued, so the invoice is posted.
                                             F.CmdSave.PerformClick()
                                         Finally
                                             F.Close()
                                         End Try
                                     End Sub)
            Ui.Click(Ui.Start().MenuI62)
            ' I67 in Arabic: the purchase is paid in full, 31, from the cash box.
            Ui.Checks(True, 12)
            Ui.When(Of FrmSPA6)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSQA6)(Sub(F)
                                    Try
                                        ' No amount is typed; the assertions below show the
                                        ' invoice's full 31 being paid.
                                        PosTests.Type(F.DG, F.Text1, 3, 0, "A1")
                                        F.DG.CurrentCell = F.DG(11, 0)
                                        AccountsTests.Raise(F, "DG_KeyDown", F.DG, New KeyEventArgs(Keys.Enter))
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuI67)
        Finally
            xLang = 1
            Ui.Checks(False, 37, 12)
        End Try
        Dim Inv = Sql("SELECT MAX(Number) FROM Stock_L")
        Assert.Contains("هل تريد ترحيل الفاتورة ؟", Ui.Messages)
        Assert.Equal("مشتريات 31 31 1", Sql("SELECT CONCAT_WS(' ', NoInv, SolNet + 0, SolD + 0, Send + 0) FROM Stock_L WHERE Number = " & Inv))
        ' Purchases account 402 is debited and supplier 102 credited with the 31.
        Assert.Equal("402:31-0 102:0-31", Journal(Inv))
        Assert.Equal("Payment Voucher 31", Sql("SELECT CONCAT_WS(' ', NoInvE, Daen + 0) FROM ACC_D WHERE Code = 2 And NoInvE = 'Payment Voucher'"))
        ' The supplier's 31 credit from the invoice is matched by the 31 debit from the payment.
        Assert.Equal("31/31", AccountsTests.Balance("102"))
        ' I65 lists every kind, and its report gets every invoice's lines.
        Dim Listed As Integer
        Ui.When(Of FrmSAE6)(Sub(F)
                                ' The list opened from I65 is the same FrmSAE6, and its row count
                                ' must equal every invoice in Stock_L, of all kinds entered so
                                ' far.
                                Listed = F.DG.RowCount
                                ' P10 prints, and the report options form's OK is pressed by the
                                ' action registered below.
                                F.P10.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmRepE)(Sub(F) F.CmdOk.PerformClick())
        Ui.Click(Ui.Start().MenuI65)
        Assert.Equal(CInt(Sql("SELECT COUNT(*) FROM Stock_L")), Listed)
        Dim Report = Application.OpenForms.OfType(Of FrmReport)().Single()
        Try
            Dim Grids = Report.CrystalReportViewer1.Controls(0).Controls.OfType(Of TabPage)().SelectMany(Function(T) T.Controls.OfType(Of DataGridView)())
            ' The report's lines table must hold every line in Stock_M.
            Assert.Contains(Grids, Function(G) DirectCast(G.DataSource, DataTable).TableName = "Stock_L_M" AndAlso DirectCast(G.DataSource, DataTable).Rows.Count = CInt(Sql("SELECT COUNT(*) FROM Stock_M")))
        Finally
            Report.Close()
        End Try
    End Sub

End Class
