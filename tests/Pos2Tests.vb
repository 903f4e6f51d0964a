''' <summary>
''' Invoices menu, the documents beside the point of sale: I3 Collection, I4 Transfers, I71..I74
''' purchases and expenses (one line an invoice), I75 their VAT list and I76 their payment.
''' </summary>
Public Class Pos2Tests

    ''' <summary>
    ''' A null result comes back as an empty string, so callers can compare or Val it without a null
    ''' check.
    ''' </summary>
    Private Shared Function Sql(ByVal Text As String) As String
        Return Convert.ToString(FilesTests.Scalar(Text))
    End Function

    ''' <summary>Each Stock_L invoice as NumInv:Total/VAT/Net, and its journal lines as Code:Debit-Credit.</summary>
    Private Shared Function Invoices(ByVal Kind As String) As String
        ' The inner query lists the journal lines whose Number is the invoice's NumRec, ordered by
        ' Num; the outer query joins the invoices of one kind in Number order with " | ". So A1
        ' with Total 100, VAT 10 and Net 110 reads "A1:100/10/110" followed by its lines, such as
        ' "402:100-0".
        Return Sql("SELECT GROUP_CONCAT(CONCAT(L.NumInv, ':', L.Total + 0, '/', L.SolH + 0, '/', L.SolNet + 0, ' ', (SELECT GROUP_CONCAT(CONCAT(E.Code, ':', E.Maden + 0, '-', E.Daen + 0) ORDER BY E.Num SEPARATOR ' ') FROM ACC_E E WHERE E.Number = L.NumRec)) ORDER BY L.Number SEPARATOR ' | ') FROM Stock_L L WHERE L.NoInvE = '" & Kind & "'")
    End Function

    ''' <summary>Posted quantities of P1 and P2 (first unit) in the two warehouses, as P1 Warehouse|P1 Kitchen|P2 Warehouse|P2 Kitchen.</summary>
    Private Shared Function Stock_B() As Double()
        ' The nested From clauses yield P1 Warehouse, P1 Kitchen, P2 Warehouse, P2 Kitchen in that
        ' order; Val turns a missing row's empty text into 0.
        Return (From P In {"P1", "P2"} From W In {"Warehouse", "Kitchen"} Select Val(Sql("SELECT NumNow1 FROM Stock_B WHERE Code = '" & P & "' AND Stock = '" & W & "'"))).ToArray()
    End Function

    Private Shared Function Moved(ByVal Before() As Double) As String
        ' Subtracts index by index, so Before must come from Stock_B in the same order: before 10
        ' 0 5 0 and after 7 3 4 1 give "-3 3 -1 1".
        Return String.Join(" ", Stock_B().Select(Function(Q, I) Q - Before(I)))
    End Function

    <Fact>
    Public Sub I71_Purchases_Then_VAT_List_And_Payment()
        ' Every test starts from a login; the handlers below are registered before the menu click
        ' that shows their forms.
        PosTests.Login()
        ' VAT in use: its columns show in the grid.
        Ui.Checks(True, 17)
        Dim Totals As String = ""
        Ui.When(Of FrmSAE7)(Sub(F)
                                F.P05.PerformClick()
                                ' Read after P05 returns, when the card below has already saved,
                                ' so the totals count both invoices.
                                Totals = F.TQty.Text & "|" & F.STotal.Text & "|" & F.SBalance.Text
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSME7)(Sub(F)
                                Try
                                    ' One invoice a line: the supplier's account, the number, the amount, VAT %.
                                    PosTests.Type(F.DG, F.Text1, 1, 0, "101")
                                    PosTests.Type(F.DG, F.Text1, 3, 0, "A1")
                                    PosTests.Type(F.DG, F.Text1, 6, 0, "100")
                                    PosTests.Type(F.DG, F.Text1, 7, 0, "10")
                                    PosTests.Type(F.DG, F.Text1, 1, 1, "101")
                                    PosTests.Type(F.DG, F.Text1, 3, 1, "A2")
                                    PosTests.Type(F.DG, F.Text1, 6, 1, "50")
                                    F.CmdSave.PerformClick()
                                Finally
                                    ' Closing in Finally lets P05 return to the list handler even
                                    ' if typing or saving throws.
                                    F.Close()
                                End Try
                            End Sub)
        Dim VAT As String = ""
        ' This handler serves the VAT list opened by MenuI75.
        Ui.When(Of FrmSVE7)(Sub(F)
                                VAT = F.TQty.Text & "|" & F.STotal.Text & "|" & F.MVAT.Text
                                F.Close()
                            End Sub)
        Try
            ' I71 must save its invoices before I75 lists their VAT.
            Ui.Click(Ui.Start().MenuI71)
            Ui.Click(Ui.Start().MenuI75)
        Finally
            ' Reset in Finally so later tests do not start with VAT columns shown.
            Ui.Checks(False, 17)
        End Try
        ' Purchases (402) and VAT (202) debited, the supplier credited with the net.
        Assert.Equal("A1:100/10/110 402:100-0 202:10-0 101:0-110 | A2:50/0/50 402:50-0 101:0-50", Invoices("Purchase Invoice"))
        ' Both invoices are counted, and their amounts before VAT add up as 100 + 50 = 150.
        Assert.Equal("Invoices Total : 2|Total Amount : 150|Total Balance : 150", Totals)
        ' The VAT list holds only the invoices that carry VAT.
        Assert.Equal("Invoices Total : 1|Total Amount : 110|VAT Amount : 10", VAT)

        ' I76: 60 of invoice A1 paid in cash, posted; the payments list shows it.
        Ui.Checks(True, 12)
        ' Read after the payment card has saved, so 1 means the new payment is listed.
        Dim Listed As Integer
        Ui.When(Of FrmSPE7)(Sub(F)
                                F.P05.PerformClick()
                                Listed = F.DG.RowCount
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSQE7)(Sub(F)
                                Try
                                    ' Column 3 picks the invoice by its number and column 5 takes
                                    ' the amount paid, 60 of A1's net 110.
                                    PosTests.Type(F.DG, F.Text1, 3, 0, "A1")
                                    PosTests.Type(F.DG, F.Text1, 5, 0, "60")
                                    ' Enter on the row's last column saves it.
                                    PosTests.Type(F.DG, F.Text1, 11, 0, CStr(F.DG(11, 0).Value))
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Try
            Ui.Click(Ui.Start().MenuI76)
        Finally
            ' Reset in Finally so the setting does not leak into later tests.
            Ui.Checks(False, 12)
        End Try
        Assert.Equal(1, Listed)
        ' Only A1 has a paid amount that is not zero, and its payment is recorded as Cash.
        Assert.Equal("A1 60 Cash", Sql("SELECT CONCAT_WS(' ', NumInv, SolD + 0, CCode) FROM Stock_L WHERE SolD <> 0"))
        ' The voucher header's Daen holds 60, and its journal line debits supplier 101 with 60.
        Assert.Equal("Payment Voucher 60 101:60-0", Sql("SELECT CONCAT(D.NoInvE, ' ', D.Daen + 0, ' ', E.Code, ':', E.Maden + 0, '-', E.Daen + 0) FROM ACC_D D JOIN ACC_E E ON E.Number = D.Number WHERE D.NoInvE = 'Payment Voucher'"))
    End Sub

    ''' <summary>I76: a payment saved again after the next row's keeps its own voucher number.</summary>
    <Fact>
    Public Sub I76_Payment_Saved_Again_Keeps_Its_Number()
        ' This test does not set option 12; it only needs two unpaid invoices and their payments.
        PosTests.Login()
        Ui.When(Of FrmSAE7)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSME7)(Sub(F)
                                Try
                                    ' Two invoices, K1 for 100 and K2 for 50, both for supplier
                                    ' 101 and both without VAT.
                                    PosTests.Type(F.DG, F.Text1, 1, 0, "101")
                                    PosTests.Type(F.DG, F.Text1, 3, 0, "K1")
                                    PosTests.Type(F.DG, F.Text1, 6, 0, "100")
                                    PosTests.Type(F.DG, F.Text1, 1, 1, "101")
                                    PosTests.Type(F.DG, F.Text1, 3, 1, "K2")
                                    PosTests.Type(F.DG, F.Text1, 6, 1, "50")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        ' The invoices must be saved before the payment card is opened, so that it can find K1 and
        ' K2.
        Ui.Click(Ui.Start().MenuI71)
        Ui.When(Of FrmSPE7)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSQE7)(Sub(F)
                                Try
                                    ' Each row picks one invoice, so each row saves its own
                                    ' voucher.
                                    PosTests.Type(F.DG, F.Text1, 3, 0, "K1")
                                    PosTests.Type(F.DG, F.Text1, 3, 1, "K2")
                                    ' Enter on a row's last column saves it: row 0, row 1, then row 0 again.
                                    For Each Row As Integer In {0, 1, 0}
                                        ' Row 0 is saved a second time after row 1 has taken the
                                        ' next number.
                                        PosTests.Type(F.DG, F.Text1, 11, Row, CStr(F.DG(11, Row).Value))
                                    Next
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuI76)
        ' Two distinct NumB values show that the two payments kept separate vouchers; had row 0
        ' taken row 1's number on its second save, the count would be 1.
        Assert.Equal("2", Sql("SELECT COUNT(DISTINCT D.NumB) FROM ACC_D D JOIN ACC_E E ON E.Number = D.Number WHERE D.NoInvE = 'Payment Voucher' AND E.SNumDoc IN ('K1', 'K2')"))
    End Sub

    ''' <summary>
    ''' I71 in either language: the supplier O'Brien found by the name pasted into its cell, with a
    ''' note that holds an apostrophe; the invoice and its journal are saved with both.
    ''' </summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub I71_Supplier_And_Note_With_An_Apostrophe(ByVal Lang As Byte)
        PosTests.Login()
        ' NOT EXISTS keeps the second theory run from adding the account twice; the doubled quote
        ' stores a single apostrophe, and Money is copied from account 101.
        FilesTests.Scalar("INSERT INTO ACC_A (Code, Name, CodeR, Money) SELECT '20101', 'O''Brien', '201', Money FROM ACC_A WHERE Code = '101' AND NOT EXISTS (SELECT * FROM ACC_A WHERE Code = '20101')")
        ' Q1 and Q0 keep each language's invoice apart, so each run's assertions find only their
        ' own row.
        Dim Inv = "Q" & Lang
        ' The English and Arabic forms are different types, so this lambda and List below take the
        ' controls as parameters and serve both.
        Dim Card = Sub(F As Form, DG As DataGridView, Text1 As TextBox, Save As Button)
                       Try
                           ' Column 2 takes the supplier's name rather than its code, column 6 the
                           ' amount and column 12 the note.
                           PosTests.Type(DG, Text1, 2, 0, "O'Brien")
                           PosTests.Type(DG, Text1, 3, 0, Inv)
                           PosTests.Type(DG, Text1, 6, 0, "20")
                           PosTests.Type(DG, Text1, 12, 0, "O'Brien's crates")
                           Save.PerformClick()
                       Finally
                           F.Close()
                       End Try
                   End Sub
        Dim List = Sub(F As Form, P05 As ToolStripButton)
                       P05.PerformClick()
                       F.Close()
                   End Sub
        ' xLang 0 selects the Arabic forms FrmSAA7 and FrmSMA7, and any other value the English
        ' ones; Finally sets it back to 1 for the tests that follow.
        xLang = Lang
        Try
            If Lang = 0 Then
                Ui.When(Of FrmSAA7)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSMA7)(Sub(F) Card(F, F.DG, F.Text1, F.CmdSave))
            Else
                Ui.When(Of FrmSAE7)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSME7)(Sub(F) Card(F, F.DG, F.Text1, F.CmdSave))
            End If
            Ui.Click(Ui.Start().MenuI71)
        Finally
            xLang = 1
        End Try
        ' The code 20101 was found from the name, and the note kept its apostrophe.
        Assert.Equal("20101|O'Brien|O'Brien's crates|20", Sql("SELECT CONCAT_WS('|', Code, Name, Note, Total + 0) FROM Stock_L WHERE NumInv = '" & Inv & "'"))
        ' Purchases 402 are debited and the supplier 20101 is credited with the same 20, since no
        ' VAT was typed.
        Assert.Equal("402:20-0 20101:0-20", Sql("SELECT GROUP_CONCAT(CONCAT(Code, ':', Maden + 0, '-', Daen + 0) ORDER BY Num SEPARATOR ' ') FROM ACC_E WHERE Number = (SELECT NumRec FROM Stock_L WHERE NumInv = '" & Inv & "')"))
    End Sub

    ''' <summary>
    ''' I71 in either language, saved again after another workstation deleted the invoice from the
    ''' list: the save tells of its failure instead of passing for done.
    ''' </summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub I71_Saved_Again_After_A_Delete_Elsewhere_Tells_Of_It(ByVal Lang As Byte)
        PosTests.Login()
        Dim Inv = "D" & Lang
        Dim Card = Sub(F As Form, DG As DataGridView, Text1 As TextBox, Save As Button)
                       Try
                           PosTests.Type(DG, Text1, 1, 0, "101")
                           PosTests.Type(DG, Text1, 3, 0, Inv)
                           PosTests.Type(DG, Text1, 6, 0, "20")
                           Save.PerformClick()
                           ' Deleting the row straight from the database stands for the other
                           ' workstation; clearing Messages leaves only what the second save
                           ' reports.
                           FilesTests.Scalar("DELETE FROM Stock_L WHERE NumInv = '" & Inv & "'")
                           Ui.Messages.Clear()
                           Save.PerformClick()
                       Finally
                           F.Close()
                       End Try
                   End Sub
        Dim List = Sub(F As Form, P05 As ToolStripButton)
                       P05.PerformClick()
                       F.Close()
                   End Sub
        xLang = Lang
        Try
            If Lang = 0 Then
                Ui.When(Of FrmSAA7)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSMA7)(Sub(F) Card(F, F.DG, F.Text1, F.CmdSave))
            Else
                Ui.When(Of FrmSAE7)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSME7)(Sub(F) Card(F, F.DG, F.Text1, F.CmdSave))
            End If
            Ui.Click(Ui.Start().MenuI71)
        Finally
            xLang = 1
        End Try
        ' Exactly one message, the second save's report that it failed.
        Assert.Single(Ui.Messages)
    End Sub

    <Fact>
    Public Sub I73_Arabic_Expenses_Save_Then_Edit()
        PosTests.Login()
        ' xLang 0 runs the Arabic forms; Finally sets it back to 1.
        xLang = 0
        Try
            Ui.When(Of FrmSAA7)(Sub(F)
                                    F.P05.PerformClick()
                                    ' By now P05's card has saved E1, so row 0 is selected and P04
                                    ' opens it in FrmSNA7 for editing.
                                    F.DG.CurrentCell = F.DG(1, 0)
                                    F.P04.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSMA7)(Sub(F)
                                    Try
                                        ' A new company names no expenses account: the user types it.
                                        F.E_Code.Text = "601"
                                        PosTests.Type(F.DG, F.Text1, 1, 0, "101")
                                        PosTests.Type(F.DG, F.Text1, 3, 0, "E1")
                                        PosTests.Type(F.DG, F.Text1, 6, 0, "30")
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.When(Of FrmSNA7)(Sub(F)
                                         Try
                                             ' The edit raises the amount from 30 to 45, and the
                                             ' assertion checks that the journal follows it.
                                             F.Total.Text = "45"
                                             F.CmdSave.PerformClick()
                                         Finally
                                             F.Close()
                                         End Try
                                     End Sub)
            Ui.Click(Ui.Start().MenuI73)
        Finally
            xLang = 1
        End Try
        ' Saved from the list's new card, then edited in the invoice card: its journal follows the new amount.
        Assert.Equal("E1:45/0/45 601:45-0 101:0-45", Invoices("Expenses Invoice"))
        ' Neither the save nor the edit reported an error.
        Assert.Empty(Ui.Messages)
    End Sub

    <Fact>
    Public Sub I4_Transfer_Moves_Stock_Between_Warehouses()
        PosTests.Login()
        ' Adds a Kitchen warehouse through its list and card, so that it can be chosen as the
        ' transfer's target.
        Ui.Add(Of FrmCAE6, FrmCNE6)(Ui.Start().MenuC6, "Stock_V", "Kitchen")
        ' Quantities before the transfer; Moved measures every later change from this snapshot.
        Dim Before = Stock_B()
        Dim Listed As Integer
        Ui.Checks(True, 12)
        Ui.When(Of FrmSAE4)(Sub(F)
                                F.P05.PerformClick()
                                ' Read after the card has saved, so 1 is the new transfer.
                                Listed = F.DG.RowCount
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE4)(Sub(F)
                                Try
                                    ' Column 2 takes the item, column 8 the quantity and column 10
                                    ' the target warehouse through ACombo1; the P2 row gets no
                                    ' quantity and is saved with 1.
                                    PosTests.Type(F.DG, F.Text1, 2, 0, "P1")
                                    PosTests.Type(F.DG, F.Text1, 8, 0, "3")
                                    PosTests.Type(F.DG, F.ACombo1, 10, 0, "Kitchen")
                                    PosTests.Type(F.DG, F.Text1, 2, 1, "P2")
                                    PosTests.Type(F.DG, F.ACombo1, 10, 1, "Kitchen")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Try
            Ui.Click(Ui.Start().MenuI4)
        Finally
            Ui.Checks(False, 12)
        End Try
        Assert.Equal(1, Listed)
        ' A line is two Stock_G rows, out of the user's warehouse and into the other.
        Assert.Equal("Warehouse P1 3|Kitchen P1 3 X|Warehouse P2 1|Kitchen P2 1 X", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', Stock, Code, Qty + 0, NULLIF(TypeE, '')) ORDER BY Num SEPARATOR '|') FROM Stock_G WHERE Number = (SELECT MAX(Number) FROM Stock_F WHERE CodeInv = 7)"))
        ' P1 moves 3 and P2 moves 1, from Warehouse into Kitchen.
        Assert.Equal("-3 3 -1 1", Moved(Before))

        ' Edited from the list: the old movement is taken back before the new one is made.
        Ui.Checks(True, 12)
        Ui.When(Of FrmSAE4)(Sub(F)
                                ' The last row is the transfer just saved, and P04 opens it for
                                ' editing.
                                F.DG.CurrentCell = F.DG(1, F.DG.RowCount - 1)
                                F.P04.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE4)(Sub(F)
                                Try
                                    PosTests.Type(F.DG, F.Text1, 8, 0, "2")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Try
            Ui.Click(Ui.Start().MenuI4)
        Finally
            Ui.Checks(False, 12)
        End Try
        ' Measured from the first snapshot: the old 3 was taken back before the new 2 was made,
        ' which gives -2 and 2; without the reversal both would be counted, giving -5 and 5.
        Assert.Equal("-2 2 -1 1", Moved(Before))
        ' Posted, the counters of every document (U) move as the posted ones: a transfer takes the
        ' quantity off the In of one warehouse and adds it to the other's, the item's totals stay.
        Assert.Equal("0", Sql("SELECT COUNT(*) FROM Stock_B WHERE UNumIn1 <> NumIn1 OR UNumOut1 <> NumOut1 OR UNumNow1 <> NumNow1"))
        Assert.Equal("0", Sql("SELECT COUNT(*) FROM Stock_A WHERE UNumIn1 <> NumIn1 OR UNumOut1 <> NumOut1 OR UNumNow1 <> NumNow1"))
        ' Neither the save nor the edit reported an error.
        Assert.Empty(Ui.Messages)
    End Sub

    <Fact>
    Public Sub I4_Quantity_Button_Multiplies_Line_Totals()
        PosTests.Login()
        ' The card prices a line at the item's average cost (the user's purchase price), 4 here.
        Dim Cost As String = Sql("SELECT Pur04 FROM Stock_A WHERE Code = 'P1'")
        FilesTests.Scalar("UPDATE Stock_A SET Pur04 = 4 WHERE Code = 'P1'")
        Dim Line As String = ""
        Ui.Checks(True, 12)
        Ui.When(Of FrmSAE4)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE4)(Sub(F)
                                Try
                                    PosTests.Type(F.DG, F.Text1, 2, 0, "P1")
                                    PosTests.Type(F.DG, F.Text1, 8, 0, "2")
                                    ' The factor is asked in an InputBox, a plain form.
                                    Ui.When(Of Form)(Sub(B)
                                                         B.Controls.OfType(Of TextBox)().First().Text = "3"
                                                         B.AcceptButton.PerformClick()
                                                     End Sub)
                                    F.CmdQty.PerformClick()
                                    ' Column 8 is the quantity, 14 the price and 15 the line
                                    ' total.
                                    Line = F.DG(8, 0).Value & " " & F.DG(14, 0).Value & " " & F.DG(15, 0).Value
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Try
            Ui.Click(Ui.Start().MenuI4)
        Finally
            Ui.Checks(False, 12)
            ' Val gives 0 if the old price read as empty text.
            FilesTests.Scalar("UPDATE Stock_A SET Pur04 = " & Val(Cost) & " WHERE Code = 'P1'")
        End Try
        ' Quantity 2 times 3, and the line's total with it.
        Assert.Equal("6 4 24", Line)
    End Sub

    <Fact>
    Public Sub I3_Collection_Makes_A_Product_From_Others()
        PosTests.Login()
        Dim Before = Stock_B()
        ' Ordering by Code puts P1 at index 0 and P2 at index 1.
        Dim Totals = Sql("SELECT GROUP_CONCAT(NumNow1 ORDER BY Code) FROM Stock_A WHERE Code IN ('P1', 'P2')").Split(","c)
        Dim Kind As String = ""
        Ui.Checks(True, 12)
        Ui.When(Of FrmSAE3)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE3)(Sub(F)
                                Try
                                    ' Read as the card opens, before anything is typed.
                                    Kind = F.NoInv.Text
                                    ' Used: 2 of P1 (first tab); made: 4 of P2 (second tab).
                                    PosTests.Type(F.DG1, F.Text1, 2, 0, "P1")
                                    PosTests.Type(F.DG1, F.Text1, 8, 0, "2")
                                    ' Switching to the second tab before typing in DG2, the grid
                                    ' of made items.
                                    F.TabControl1.SelectedIndex = 1
                                    PosTests.Type(F.DG2, F.Text2, 2, 0, "P2")
                                    PosTests.Type(F.DG2, F.Text2, 8, 0, "4")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Try
            Ui.Click(Ui.Start().MenuI3)
        Finally
            Ui.Checks(False, 12)
        End Try
        Assert.Equal("Collection Of Items", Kind)
        ' The newest document with CodeInv 6 is the one just saved.
        Assert.Equal("Collection Of Items", Sql("SELECT NoInvE FROM Stock_F WHERE Number = (SELECT MAX(Number) FROM Stock_F WHERE CodeInv = 6)"))
        ' Posted: the materials leave the warehouse, the product comes in.
        Assert.Equal("-2 0 4 0", Moved(Before))
        ' The item totals move by the same amounts: P1 drops by 2 and P2 rises by 4, so 10 and 5
        ' would become 8 and 9.
        Assert.Equal((Val(Totals(0)) - 2) & " " & (Val(Totals(1)) + 4), Sql("SELECT GROUP_CONCAT(NumNow1 + 0 ORDER BY Code SEPARATOR ' ') FROM Stock_A WHERE Code IN ('P1', 'P2')"))
        ' After posting, the U counters of both items match the posted ones, in Stock_A and in
        ' every Stock_B row.
        Assert.Equal("0", Sql("SELECT COUNT(*) FROM Stock_A A JOIN Stock_B B ON B.Code = A.Code WHERE A.Code IN ('P1', 'P2') AND (A.UNumIn1 <> A.NumIn1 OR A.UNumOut1 <> A.NumOut1 OR B.UNumIn1 <> B.NumIn1 OR B.UNumOut1 <> B.NumOut1)"))
        Assert.Empty(Ui.Messages)

        ' Deleted from the list: it is taken back in the currency its lines were booked in (kept on its header).
        Ui.When(Of FrmSAE3)(Sub(F)
                                ' Clearing the selection first means P03 deletes only the last
                                ' row, the document just saved.
                                F.DG.ClearSelection()
                                F.DG.Rows(F.DG.RowCount - 1).Selected = True
                                F.P03.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuI3)
        ' The delete took back every movement in both warehouses.
        Assert.Equal("0 0 0 0", Moved(Before))
        ' The item totals are back to their values before the test.
        Assert.Equal(Val(Totals(0)) & " " & Val(Totals(1)), Sql("SELECT GROUP_CONCAT(NumNow1 + 0 ORDER BY Code SEPARATOR ' ') FROM Stock_A WHERE Code IN ('P1', 'P2')"))
    End Sub

    ''' <summary>
    ''' I3 in either language: a product whose DefType is empty, as a row that never set it holds,
    ''' takes its second unit when its code is typed, with the rest of its line.
    ''' </summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub I3_Product_With_An_Empty_DefType_Takes_Its_Second_Unit(ByVal Lang As Byte)
        PosTests.Login()
        Dim Line As String = ""
        Dim Card = Sub(F As Form, DG1 As DataGridView, Text1 As TextBox)
                       Try
                           ' Typing the code fills the rest of the line; column 9 holds the unit
                           ' and column 8 the quantity.
                           PosTests.Type(DG1, Text1, 2, 0, "P2")
                           Line = DG1(9, 0).Value & " " & DG1(8, 0).Value
                       Finally
                           F.Close()
                       End Try
                   End Sub
        Dim List = Sub(F As Form, P05 As ToolStripButton)
                       P05.PerformClick()
                       F.Close()
                   End Sub
        ' A null DefType stands for a row that never set it; Finally restores it to 1.
        FilesTests.Scalar("UPDATE Stock_A SET DefType = NULL WHERE Code = 'P2'")
        xLang = Lang
        Try
            If Lang = 0 Then
                Ui.When(Of FrmSAA3)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSNA3)(Sub(F) Card(F, F.DG1, F.Text1))
            Else
                Ui.When(Of FrmSAE3)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSNE3)(Sub(F) Card(F, F.DG1, F.Text1))
            End If
            Ui.Click(Ui.Start().MenuI3)
        Finally
            xLang = 1
            FilesTests.Scalar("UPDATE Stock_A SET DefType = 1 WHERE Code = 'P2'")
        End Try
        ' The unit column shows Box and the quantity shows 1.
        Assert.Equal("Box 1", Line)
        Assert.Empty(Ui.Messages)
    End Sub

    ''' <summary>I3 in English: a product whose name holds an apostrophe is saved with its line.</summary>
    <Fact>
    Public Sub I3_Product_Named_With_An_Apostrophe_Keeps_Its_Line()
        PosTests.Login()
        ' Creates P4 in the Meals group, with an apostrophe in its name.
        StockTests.Products("Meals", "P4", "Cook's Rice", "6")
        Ui.Checks(True, 12)
        Ui.When(Of FrmSAE3)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE3)(Sub(F)
                                Try
                                    PosTests.Type(F.DG1, F.Text1, 2, 0, "P4")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Try
            Ui.Click(Ui.Start().MenuI3)
        Finally
            Ui.Checks(False, 12)
        End Try
        Assert.Empty(Ui.Messages)
        ' The newest collection's line holds P4 under its full name, apostrophe included.
        Assert.Equal("P4 Cook's Rice", Sql("SELECT GROUP_CONCAT(CONCAT(Code, ' ', Name)) FROM Stock_G WHERE Number = (SELECT MAX(Number) FROM Stock_F WHERE CodeInv = 6)"))
    End Sub

    ''' <summary>
    ''' I3 in either language, saved again after another workstation deleted it from the list: the
    ''' save tells of its failure instead of passing for done.
    ''' </summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub I3_Saved_Again_After_A_Delete_Elsewhere_Tells_Of_It(ByVal Lang As Byte)
        PosTests.Login()
        Dim Card = Sub(F As Form, DG1 As DataGridView, Text1 As TextBox, Save As Button)
                       Try
                           PosTests.Type(DG1, Text1, 2, 0, "P1")
                           Save.PerformClick()
                           ' Removes the lines, then the header of the document just saved, as
                           ' another workstation's delete would.
                           Dim N = Sql("SELECT MAX(Number) FROM Stock_F WHERE CodeInv = 6")
                           FilesTests.Scalar("DELETE FROM Stock_G WHERE Number = " & N)
                           FilesTests.Scalar("DELETE FROM Stock_F WHERE Number = " & N)
                           ' Only the second save's messages are counted.
                           Ui.Messages.Clear()
                           Save.PerformClick()
                       Finally
                           F.Close()
                       End Try
                   End Sub
        Dim List = Sub(F As Form, P05 As ToolStripButton)
                       P05.PerformClick()
                       F.Close()
                   End Sub
        xLang = Lang
        Ui.Checks(True, 12)
        Try
            If Lang = 0 Then
                Ui.When(Of FrmSAA3)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSNA3)(Sub(F) Card(F, F.DG1, F.Text1, F.CmdSave))
            Else
                Ui.When(Of FrmSAE3)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSNE3)(Sub(F) Card(F, F.DG1, F.Text1, F.CmdSave))
            End If
            Ui.Click(Ui.Start().MenuI3)
        Finally
            Ui.Checks(False, 12)
            xLang = 1
        End Try
        ' Exactly one message, the failed save's report.
        Assert.Single(Ui.Messages)
    End Sub

    ''' <summary>
    ''' I3 in either language where the regional order puts the month first: a card reopened from the
    ''' list and saved again keeps its lines' dates, a day after the 12th too, and tells of no error.
    ''' </summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub I3_Saved_Again_With_Month_First_Dates_Keeps_Line_Dates(ByVal Lang As Byte)
        PosTests.Login()
        ' Kept so that Finally can restore the thread's culture for the tests that follow.
        Dim Culture = Threading.Thread.CurrentThread.CurrentCulture
        ' SQL text for the newest collection, reused in the update and in the final check.
        Dim Last = "(SELECT MAX(Number) FROM Stock_F WHERE CodeInv = 6)"
        Dim List = Sub(F As Form, DG As DataGridView, P As ToolStripButton)
                       ' On the second pass the newest document is selected, so that P04 reopens
                       ' it.
                       If DG.RowCount > 0 Then DG.CurrentCell = DG.Rows(DG.RowCount - 1).Cells(1)
                       P.PerformClick()
                       F.Close()
                   End Sub
        Dim Card = Sub(F As Form, DG1 As DataGridView, Text1 As TextBox, Save As Button)
                       Try
                           ' Types P1 only when the line is empty, so a reopened card keeps the
                           ' line it loaded.
                           If DG1(2, 0).Value = "" Then PosTests.Type(DG1, Text1, 2, 0, "P1")
                           Save.PerformClick()
                       Finally
                           F.Close()
                       End Try
                   End Sub
        xLang = Lang
        Ui.Checks(True, 12)
        Try
            ' Saved new, its line dated 13 May and 14 June, then reopened and saved again.
            For Each Edit In {False, True}
                If Edit Then
                    ' The dates are set directly in the database, then the culture is switched to
                    ' month first; a day of 13 or more cannot be read as a month, so swapping day
                    ' and month would show up.
                    FilesTests.Scalar("UPDATE Stock_G SET Date1 = '2026-05-13', Date2 = '2026-06-14' WHERE Number = " & Last)
                    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
                End If
                If Lang = 0 Then
                    Ui.When(Of FrmSAA3)(Sub(F) List(F, F.DG, If(Edit, F.P04, F.P05)))
                    Ui.When(Of FrmSNA3)(Sub(F) Card(F, F.DG1, F.Text1, F.CmdSave))
                Else
                    Ui.When(Of FrmSAE3)(Sub(F) List(F, F.DG, If(Edit, F.P04, F.P05)))
                    Ui.When(Of FrmSNE3)(Sub(F) Card(F, F.DG1, F.Text1, F.CmdSave))
                End If
                Ui.Click(Ui.Start().MenuI3)
            Next
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            Ui.Checks(False, 12)
            xLang = 1
        End Try
        Assert.Empty(Ui.Messages)
        ' DATE drops any time part, so only the days are compared.
        Assert.Equal("2026-05-13 2026-06-14", Sql("SELECT CONCAT_WS(' ', DATE(Date1), DATE(Date2)) FROM Stock_G WHERE Number = " & Last))
    End Sub

End Class
