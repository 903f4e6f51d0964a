Imports System.Reflection

''' <summary>
''' Invoices menu: product invoices (I11 to I14) entered, saved, edited, deleted and printed through
''' FrmSAE1/FrmSNE1 and their Arabic twins, with the stock and the accounts they post to.
''' </summary>
Public Class InvoicesTests

    ''' <summary>
    ''' Every test starts here. FilesTests.Open_Company logs in as admin and makes the company
    ''' database only on its first call in a run, so the data below is made once and later logins
    ''' find it. That data is the group Drinks and the products 501 (Tea, sale price 5) and 602
    ''' (Juice, sale price 7), which the sales tests price their lines from, e.g. 3 of 501 and 2 of
    ''' 602 come to 15 + 14 = 29.
    ''' </summary>
    Private Shared Sub Login()
        FilesTests.Open_Company("admin", "secret")
        ' The screens size themselves to the main window, which a user has maximized.
        Ui.Start().Size = New Drawing.Size(1280, 1000)
        ' The product cards below put Drinks in SGroup, so that name goes in first through menu
        ' C3's list and card screens.
        Ui.Add(Of FrmCAE3, FrmCNE3)(Ui.Start().MenuC3, "Stock_W", "Drinks")
        ' A count below 2 means one or both codes are missing; the loop then goes through the card
        ' for both codes.
        If CLng(FilesTests.Scalar("SELECT COUNT(*) FROM Stock_A WHERE Code IN ('501', '602')")) < 2 Then
            ' The products, made through the product card as a user makes them.
            For Each P In {({"501", "Tea", "5"}), ({"602", "Juice", "7"})}
                ' Each pass registers the card and list handlers before clicking B1. The list's
                ' P05 opens a new card, the card saves the product and closes, then the list
                ' closes, so a product goes through the same screens a user takes.
                Ui.When(Of FrmBNE1)(Sub(F)
                                        F.SCode.Text = P(0)
                                        F.NameA.Text = P(1)
                                        F.SGroup.Text = "Drinks"
                                        F.Type2.Text = "Box"
                                        F.NumType.Text = "10"
                                        ' P(2) is the sale price that the invoice cards fill in by
                                        ' themselves when only a code and a quantity are typed: 5
                                        ' for 501, 7 for 602.
                                        F.Sale01.Text = P(2)
                                        F.CmdSave.PerformClick()
                                        F.Close()
                                    End Sub)
                Ui.When(Of FrmBAE1)(Sub(F)
                                        F.P05.PerformClick()
                                        F.Close()
                                    End Sub)
                Ui.Click(Ui.Start().MenuB1)
            Next
        End If
    End Sub

    ''' <summary>Runs a handler of the form as the key or click it handles would.</summary>
    Private Shared Sub Raise(ByVal F As Form, ByVal Handler As String, ByVal Sender As Object, ByVal E As EventArgs)
        ' The handler is looked up by name among the form's non-public instance methods and called
        ' with the given sender and arguments, as the event would call it. A misspelt name leaves
        ' GetMethod with Nothing, and the call then fails with a NullReferenceException.
        F.GetType().GetMethod(Handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(F, {Sender, E})
    End Sub

    ''' <summary>F2 on a cell of the items grid (or of another grid), the value typed into the editor that opens, Enter.</summary>
    Private Shared Sub Type(ByVal F As Form, ByVal Col As Integer, ByVal Row As Integer, ByVal Value As String, Optional ByVal Grid As String = "DG1")
        ' Find searches nested controls too and (0) takes the first match, so a name missing from
        ' the form throws on the index.
        Dim DG = CType(F.Controls.Find(Grid, True)(0), DataGridView)
        ' The current cell is set before the F2, so the key acts on column Col of row Row; e.g.
        ' Type(F, 8, 0, "4") puts 4 in column 8 of the first row.
        DG.CurrentCell = DG.Item(Col, Row)
        ' F2 goes through the grid's own KeyDown handler, whose name is built from the grid's:
        ' DG1_KeyDown by default, DG_KeyDown when Grid is "DG".
        Raise(F, Grid & "_KeyDown", DG, New KeyEventArgs(Keys.F2))
        Dim T = F.Controls.Find("Text1", True)(0)
        ' The editor is one of two controls: Text1 while it is visible, otherwise ACombo1, so
        ' cells edited with the combo are filled by the same call.
        If Not T.Visible Then T = F.Controls.Find("ACombo1", True)(0)
        T.Text = Value
        ' Enter is raised through the editor's own handler, Text1_KeyDown or ACombo1_KeyDown,
        ' built from the control's name, as a user ending the edit would press it.
        Raise(F, T.Name & "_KeyDown", T, New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>
    ''' The scalar comes back as a string for the assertions to compare. Statements with no result
    ''' set, such as INSERT and DELETE, give Nothing, which CStr leaves as Nothing, so those go
    ''' through here too.
    ''' </summary>
    Private Shared Function Sql(ByVal Text As String) As String
        Return CStr(FilesTests.Scalar(Text))
    End Function

    ''' <summary>
    ''' The whole life of a purchase invoice through menu I12: saved with two lines, edited, then
    ''' deleted. After each step the invoice, its lines, its journal voucher and the stock's
    ''' unposted counters are checked, and no message may be shown at any point.
    ''' </summary>
    <Fact>
    Public Sub I12_Purchase_Invoice_Save_Edit_Delete()
        Login()
        Ui.Messages.Clear()
        ' Before counts the purchase invoices already saved by earlier tests, and U holds the four
        ' unposted counters from Stock. Each later check is relative to these, so the test needs
        ' no empty database.
        Dim Before = CLng(Sql("SELECT COUNT(*) FROM Stock_F WHERE NoInvE = 'Purchases'")), U = Stock("UNumNow1")
        Dim Listed As Integer
        ' A new invoice: two products typed into the grid, saved.
        Ui.When(Of FrmSAE1)(Sub(F)
                                F.P05.PerformClick()
                                ' This is read after P05 has returned, which is after the card's
                                ' handler saved and closed it, so the row count already includes
                                ' the new invoice. Listed = Before + 1 below holds only if the
                                ' list refreshes when the card closes.
                                Listed = F.DG.RowCount
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE1)(Sub(F)
                                ' Purchases is the invoice kind and 101 its party account; the
                                ' voucher checked below credits 101 with the invoice's total.
                                F.NoInv.Text = "Purchases"
                                F.SCode.Text = "101"
                                ' Columns 2, 8 and 12 are code, quantity and price: 4 x 3 = 12 and
                                ' 2 x 6 = 12. The 24 in all is the figure the total, the net and
                                ' the voucher are checked against.
                                Type(F, 2, 0, "501")
                                Type(F, 8, 0, "4")
                                Type(F, 12, 0, "3")
                                Type(F, 2, 1, "602")
                                Type(F, 8, 1, "2")
                                Type(F, 12, 1, "6")
                                F.CmdSave.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuI12)
        ' The highest number is taken as the invoice just saved, so this relies on numbers growing
        ' with each save.
        Dim Inv = Sql("SELECT MAX(Number) FROM Stock_F")
        Assert.Equal(Before + 1, CLng(Sql("SELECT COUNT(*) FROM Stock_F WHERE NoInvE = 'Purchases'")))
        Assert.Equal(Listed, Before + 1)
        ' Total and net are both 24: no discount or expense is entered, so the net is the sum of
        ' the lines.
        Assert.Equal("Purchases 24 24", Sql("SELECT CONCAT_WS(' ', NoInvE, Total + 0, SolNet + 0) FROM Stock_F WHERE Number = " & Inv))
        ' Lines are joined in their Num order, so 501's line comes first, as it was typed in the
        ' first row.
        Assert.Equal("501:4x3=12 602:2x6=12", Sql("SELECT GROUP_CONCAT(CONCAT(Code, ':', Qty + 0, 'x', UPrice + 0, '=', Total + 0) ORDER BY Num SEPARATOR ' ') FROM Stock_G WHERE Number = " & Inv))
        ' The journal: purchases debited, the cash box credited, in balance.
        Dim Jv = Sql("SELECT NumRec FROM Stock_F WHERE Number = " & Inv)
        ' NumRec on the invoice links it to its journal voucher in ACC_D, whose debit and credit
        ' totals must both equal the invoice's 24.
        Assert.Equal("24 24", Sql("SELECT CONCAT_WS(' ', Maden + 0, Daen + 0) FROM ACC_D WHERE Number = " & Jv))
        ' Zero lines are filtered out, leaving 101 credited 24 and 402 debited 24, joined in code
        ' order.
        Assert.Equal("101:0-24 402:24-0", Sql("SELECT GROUP_CONCAT(CONCAT(Code, ':', Maden + 0, '-', Daen + 0) ORDER BY Code SEPARATOR ' ') FROM ACC_E WHERE Number = " & Jv & " And (Maden <> 0 Or Daen <> 0)"))
        ' Not confirmed: the quantities go to the unposted counters of the product and its warehouse.
        Assert.Equal(U.Select(Function(V, I) V + {4, 4, 2, 2}(I)), Stock("UNumNow1"))

        ' Edit from the list: the first line's quantity becomes 5.
        Ui.When(Of FrmSAE1)(Sub(F)
                                ' The last row is taken as the newest invoice and made current,
                                ' and that is the row the edit button P04 opens. The delete
                                ' further down selects the row instead.
                                F.DG.CurrentCell = F.DG.Rows(F.DG.RowCount - 1).Cells(1)
                                F.P04.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE1)(Sub(F)
                                ' Only the first line's quantity changes: 5 x 3 = 15, plus 602's
                                ' 12, gives the net of 27 checked below.
                                Type(F, 8, 0, "5")
                                F.CmdSave.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuI12)
        Assert.Equal("27", Sql("SELECT SolNet + 0 FROM Stock_F WHERE Number = " & Inv))
        ' The counters are the start plus 5 and 2, not plus 4, then 5, then 2, so saving the
        ' edited invoice replaces what it had posted rather than adding to it.
        Assert.Equal(U.Select(Function(V, I) V + {5, 5, 2, 2}(I)), Stock("UNumNow1"))
        Assert.Equal("27 27", Sql("SELECT CONCAT_WS(' ', Maden + 0, Daen + 0) FROM ACC_D WHERE Number = " & Jv))

        ' Delete from the list: invoice, lines and journal go, the stock comes back.
        Ui.When(Of FrmSAE1)(Sub(F)
                                ' The selection is cleared first so that only the last row, the
                                ' invoice just edited, is selected when the delete button P03
                                ' acts.
                                F.DG.ClearSelection()
                                F.DG.Rows(F.DG.RowCount - 1).Selected = True
                                F.P03.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuI12)
        ' Three counts in one query, the invoice, its lines and its voucher, and all three must be
        ' gone.
        Assert.Equal("0 0 0", Sql("SELECT CONCAT_WS(' ', (SELECT COUNT(*) FROM Stock_F WHERE Number = " & Inv & "), (SELECT COUNT(*) FROM Stock_G WHERE Number = " & Inv & "), (SELECT COUNT(*) FROM ACC_D WHERE Number = " & Jv & "))"))
        ' With the invoice deleted, the unposted counters are back to the values read before it
        ' was made.
        Assert.Equal(U, Stock("UNumNow1"))
        ' Messages were cleared at the start, so this shows the save, the edit and the delete went
        ' through without any message box.
        Assert.Empty(Ui.Messages)
    End Sub

    ''' <summary>I12's images of a saved invoice: a photo whose file name, its caption, is too long to store is told on save.</summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub I12_Image_Whose_Caption_Does_Not_Fit_Is_Told(ByVal Lang As Byte)
        ' Lang 1 runs the English screens and 0 the Arabic ones. Both go through the two lambdas
        ' below, which take the language's controls as arguments because the forms are of
        ' different types.
        Login()
        Ui.Messages.Clear()
        ' The invoice is saved before the image button is pressed, since the images belong to a
        ' saved invoice. Finally closes the card even when a step throws, so the flow goes on to
        ' the list.
        Dim Card = Sub(F As Form, SCode As TextBox, Save As Button, Image As Button)
                       Try
                           SCode.Text = "101"
                           Type(F, 2, 0, "501")
                           Type(F, 8, 0, "1")
                           Type(F, 12, 0, "3")
                           Save.PerformClick()
                           Image.PerformClick()
                       Finally
                           F.Close()
                       End Try
                   End Sub
        ' As the photo button fills a row: the file name, and the same as its caption.
        Dim Photo = Sub(F As Form, DG As DataGridView, Save As Button)
                        Try
                            ' A name of 120 x's and .jpg, 124 characters, goes into both the
                            ' file-name column and the caption column, as the photo button fills
                            ' them; the caption is the column the server refuses.
                            DG.Item(0, 0).Value = New String("x"c, 120) & ".jpg"
                            DG.Item(1, 0).Value = DG.Item(0, 0).Value
                            Save.PerformClick()
                        Finally
                            F.Close()
                        End Try
                    End Sub
        ' The program reads xLang to pick the Arabic or the English screens. Finally puts it back
        ' to 1, so the tests after this one open the English screens whatever happens here.
        xLang = Lang
        Try
            If Lang = 0 Then
                Ui.When(Of FrmSAA1)(Sub(F)
                                        F.P05.PerformClick()
                                        F.Close()
                                    End Sub)
                Ui.When(Of FrmSNA1)(Sub(F) Card(F, F.SCode, F.CmdSave, F.CmdImage))
                Ui.When(Of FrmSEA4)(Sub(F) Photo(F, F.DG, F.CmdSave))
            Else
                Ui.When(Of FrmSAE1)(Sub(F)
                                        F.P05.PerformClick()
                                        F.Close()
                                    End Sub)
                Ui.When(Of FrmSNE1)(Sub(F) Card(F, F.SCode, F.CmdSave, F.CmdImage))
                Ui.When(Of FrmSEE4)(Sub(F) Photo(F, F.DG, F.CmdSave))
            End If
            Ui.Click(Ui.Start().MenuI12)
        Finally
            xLang = 1
        End Try
        ' Exactly one message is expected, the server's own error about SDesc, so the failed save
        ' is told and nothing else is shown.
        Assert.Equal({"Data too long for column 'SDesc' at row 1"}, Ui.Messages)
    End Sub

    ''' <summary>I12: the line menu of a line whose product has no card, right-clicked after a line of 501, holds no product to edit.</summary>
    <Fact>
    Public Sub I12_Line_Menu_Of_A_Product_Without_A_Card_Edits_No_Earlier_Product()
        ' Rec starts at -1, so a handler that never ran fails the assertion instead of passing on
        ' a default 0.
        Login()
        Dim Rec As Integer = -1
        Ui.When(Of FrmSAE1)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE1)(Sub(F)
                                Try
                                    Type(F, 2, 0, "501")
                                    ' 999 is written straight into the cell value, not through the
                                    ' editor, so the second line carries a code that no product
                                    ' card matches.
                                    F.DG1.Item(2, 1).Value = "999"
                                    For R = 0 To 1
                                        ' The right-click lands 5 pixels inside column 2's cell of
                                        ' row R: first the 501 line, then the 999 line. The menu
                                        ' it opens is closed each time before the next click.
                                        Dim C = F.DG1.GetCellDisplayRectangle(2, R, False)
                                        Raise(F, "DG1_MouseDown", F.DG1, New MouseEventArgs(MouseButtons.Right, 1, C.X + 5, C.Y + 5, 0))
                                        F.PopMnu.Close()
                                    Next
                                    ' T_NumRec is read only after the second right-click. A 0
                                    ' shows that the menu for 999 was not left holding the record
                                    ' of the 501 line clicked before it.
                                    Rec = T_NumRec
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuI12)
        Assert.Equal(0, Rec)
    End Sub

    ''' <summary>I11 in English and in Arabic, 2 x 5 on credit with 4 paid: after Save the Balance box shows the 6 left.</summary>
    <Fact>
    Public Sub I11_Part_Paid_Sale_Shows_The_Balance_Left_After_Save()
        ' One Sale lambda serves both languages. Controls are found by name, since FrmSNE1 and
        ' FrmSNA1 share those names, and only the credit text and the Balance box come in as
        ' arguments.
        Login()
        Customer("10404")
        Dim Shown As New List(Of String)
        Dim Sale = Sub(F As Form, Credit As String, Balance As TextBox)
                       Try
                           ' No price is typed, so 501's card price of 5 is filled in: 2 x 5 = 10,
                           ' with 4 paid (SolD) and 6 left on credit as the balance.
                           Type(F, 2, 0, "501")
                           Type(F, 8, 0, "2")
                           F.Controls.Find("SCode", True)(0).Text = "10404"
                           F.Controls.Find("TPay", True)(0).Text = Credit
                           F.Controls.Find("SolD", True)(0).Text = "4"
                           CType(F.Controls.Find("CmdSave", True)(0), Button).PerformClick()
                           ' Balance is read right after Save, which is when it must already show
                           ' the 6 left.
                           Shown.Add(Balance.Text)
                       Finally
                           F.Close()
                       End Try
                   End Sub
        Ui.When(Of FrmSAE1)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE1)(Sub(F) Sale(F, "Credit", F.Balance))
        Ui.Click(Ui.Start().MenuI11)
        ' The second run uses the Arabic list and card, with the Arabic word for credit in TPay;
        ' xLang goes back to 1 in Finally.
        xLang = 0
        Try
            Ui.When(Of FrmSAA1)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNA1)(Sub(F) Sale(F, "على الحساب", F.Balance))
            Ui.Click(Ui.Start().MenuI11)
        Finally
            xLang = 1
        End Try
        Assert.Equal({"6", "6"}, Shown)
        ' Both invoices keep a net of 10 and a paid 4. No other test here uses 10404, so only
        ' these two rows match, and their order in the join does not matter.
        Assert.Equal("10 4, 10 4", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', SolNet + 0, SolPay + 0) SEPARATOR ', ') FROM Stock_F WHERE Code = '10404'"))
    End Sub

    ''' <summary>A customer account under 104 Customers, added in the chart of accounts (A1) as a user adds one.</summary>
    Friend Shared Sub Customer(ByVal Code As String, Optional ByVal Name As String = "Customer")
        ' An account that already exists is left alone, so tests that call this with the same code
        ' in one run add it only once.
        If CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_A WHERE Code = '" & Code & "'")) > 0 Then Return
        Ui.When(Of FrmAAE1)(Sub(F)
                                ' The chart's row whose second cell is 104 is made current, so P05
                                ' adds the new account under it; First throws if no such row is
                                ' listed.
                                F.DG.CurrentCell = F.DG.Rows.Cast(Of DataGridViewRow)().First(Function(R) CStr(R.Cells(1).Value) = "104").Cells(1)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmANE1)(Sub(C)
                                ' CodeR names 104 as the parent, and SCode is the new account's
                                ' code, the one the invoices later enter in their own SCode box.
                                C.Option2.Checked = True : C.CodeR.Text = "104" : C.SCode.Text = Code : C.SName.Text = Name
                                C.CmdSave.PerformClick()
                                C.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuA1)
    End Sub

    ''' <summary>A stock counter of product 501 then of its warehouse row, then of 602 and its warehouse row.</summary>
    Private Shared Function Stock(ByVal Column As String) As Double()
        ' Returns four numbers in a fixed order: 501's counter, the sum of its warehouse rows,
        ' then the same two for 602. Tests shift them element by element with arrays such as {4,
        ' 4, 2, 2}, so changing this order means changing those arrays. IFNULL gives 0 for a
        ' product with no warehouse row.
        Return {"501", "602"}.SelectMany(Function(C) {Val(Sql("SELECT " & Column & " FROM Stock_A WHERE Code = '" & C & "'")), Val(Sql("SELECT IFNULL(SUM(" & Column & "), 0) FROM Stock_B WHERE Code = '" & C & "'"))}).ToArray()
    End Function

    ''' <summary>Debit less credit of accounts.</summary>
    Private Shared Function Balances(ParamArray Codes() As String) As String
        ' Each account's debit less credit, rounded to 2 places and joined by spaces in the order
        ' the codes are given; e.g. Balances("10401", "404") gives the customer's figure, then the
        ' sales account's.
        Return String.Join(" ", Codes.Select(Function(C) Sql("SELECT ROUND(Maden - Daen, 2) + 0 FROM ACC_A WHERE Code = '" & C & "'")))
    End Function

    ''' <summary>
    ''' A credit sale through menu I11: refused without an account, then saved, confirmed, given a
    ''' currency rate and printed, and finally deleted, with the stock, the balances and the report
    ''' checked.
    ''' </summary>
    <Fact>
    Public Sub I11_Sales_Invoice_Posts_On_Credit_Prints_And_Deletes()
        Login()
        Customer("10401")
        Ui.Messages.Clear()
        ' These are the posted counters and the sales account's balance before the sale. Each
        ' check after the save is relative to them, and the delete must bring them back exactly.
        Dim Out = Stock("NumOut1"), Now1 = Stock("NumNow1"), Sales = Balances("404")
        Dim Shown As String = ""
        ' Right 37 is on only for this card and is turned off again in the card's Finally. The
        ' expected messages below include the confirm question asked while it is on.
        Users_Check(37) = True
        Ui.When(Of FrmSAE1)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE1)(Sub(F)
                                Try
                                    ' The sale price comes from the product card: 3 at 5, 2 at 7.
                                    Type(F, 2, 0, "501")
                                    Type(F, 8, 0, "3")
                                    Type(F, 2, 1, "602")
                                    Type(F, 8, 1, "2")
                                    ' The first Save has no customer yet and must be refused with
                                    ' the account-entry message. The second Save, after SCode and
                                    ' Credit are set, goes through.
                                    F.CmdSave.PerformClick()
                                    F.SCode.Text = "10401"
                                    F.TPay.Text = "Credit"
                                    F.CmdSave.PerformClick()
                                    ' 3 x 5 + 2 x 7 = 29 net. Nothing is paid on credit, so all 29
                                    ' is left as the balance.
                                    Shown = F.SolNet.Text & " " & F.SolD.Text & " " & F.Balance.Text
                                    ' Label40's click handler leads to the currency-rates screen
                                    ' handled below. CmdPrint then leads to FrmRepE and the report
                                    ' checked after the click.
                                    Raise(F, "Label40_Click", F.Label40, EventArgs.Empty)
                                    F.CmdPrint.PerformClick()
                                Finally
                                    Users_Check(37) = False
                                    F.Close()
                                End Try
                            End Sub)
        ' The invoice's currency rates: a rate typed on the grid's first blank row.
        Ui.When(Of FrmSEE3)(Sub(F)
                                Try
                                    ' SYP goes in column 0 of the rates grid's first row, and 1500
                                    ' in column 2.
                                    Type(F, 0, 0, "SYP", "DG")
                                    Type(F, 2, 0, "1500", "DG")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmRepE)(Sub(F) F.CmdOk.PerformClick())
        Ui.Click(Ui.Start().MenuI11)
        ' The refusal comes first, then the confirm question, and nothing else.
        Assert.Equal({"You cannot save, without the account entry", "Do you want to confirm invoice ?"}, Ui.Messages)
        ' On credit: nothing paid, the whole net left as the balance.
        Assert.Equal("29 0 29", Shown)
        Dim Inv = Sql("SELECT MAX(Number) FROM Stock_F")
        ' Send is 1 once the invoice is confirmed; paid is 0 and the net 29.
        Assert.Equal("Sales Credit 1 0 29", Sql("SELECT CONCAT_WS(' ', NoInvE, TPayE, Send, SolD + 0, SolNet + 0) FROM Stock_F WHERE Number = " & Inv))
        ' The rate row is stored against the invoice number with an empty CodeB.
        Assert.Equal("SYP SYP 1500", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', Money, Type, SolM + 0)) FROM Stock_D WHERE CodeB = '' AND NumInv = " & Inv))
        ' Confirmed: the stock goes out of the product and its warehouse, the customer owes the sale.
        Assert.Equal(Out.Select(Function(V, I) V + {3, 3, 2, 2}(I)), Stock("NumOut1"))
        Assert.Equal(Now1.Select(Function(V, I) V - {3, 3, 2, 2}(I)), Stock("NumNow1"))
        ' The customer owes the 29, and the sales account's debit-less-credit falls by 29.
        Assert.Equal("29 " & (Val(Sales) - 29), Balances("10401", "404"))
        ' Single requires exactly one open report, so each test closes its report in Finally to
        ' keep this true for the next one.
        Dim Report = Application.OpenForms.OfType(Of FrmReport)().Single()
        Try
            ' The viewer's first child holds a tab page per table, and the grid on the Stock_F_G
            ' page must hold the invoice's two lines.
            Dim Page = Report.CrystalReportViewer1.Controls(0).Controls.OfType(Of TabPage)().Single(Function(T) T.Text = "Stock_F_G")
            Assert.Equal(2, DirectCast(Page.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable).Rows.Count)
        Finally
            Report.Close()
        End Try

        ' Deleted from the list: the posted stock and balances are taken back.
        Ui.When(Of FrmSAE1)(Sub(F)
                                ' As in I12, the last row is the invoice just saved, and the
                                ' selection alone decides what P03 deletes.
                                F.DG.ClearSelection()
                                F.DG.Rows(F.DG.RowCount - 1).Selected = True
                                F.P03.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuI11)
        Assert.Equal("0", Sql("SELECT COUNT(*) FROM Stock_F WHERE Number = " & Inv))
        Assert.Equal(Out, Stock("NumOut1"))
        Assert.Equal(Now1, Stock("NumNow1"))
        ' Deleting a confirmed sale reverses its postings: the customer goes back to 0 and sales
        ' back to its starting balance.
        Assert.Equal("0 " & Sales, Balances("10401", "404"))
    End Sub

    ''' <summary>I11: deleting a sale takes back the whole journal voucher that one of its lines links to the sale, every line of it.</summary>
    <Fact>
    Public Sub I11_Deleting_A_Sale_Takes_Back_Every_Line_Of_Its_Voucher()
        Login()
        Customer("10407")
        Dim Before As String = ""
        ' Rights 12, 14 and 37 are on for both the sale and the voucher, and Finally turns them
        ' off whatever the screens do.
        Ui.Checks(True, 12, 14, 37)
        Try
            Ui.When(Of FrmSAE1)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNE1)(Sub(F)
                                    Try
                                        Type(F, 2, 0, "501")
                                        Type(F, 8, 0, "2")
                                        ' S19 is the invoice number that the voucher's customer
                                        ' line names, which links that line to this sale of 2 x 5
                                        ' = 10 on credit.
                                        F.NumInv.Text = "S19"
                                        F.SCode.Text = "10407"
                                        F.TPay.Text = "Credit"
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuI11)
            ' These are the cash box and capital after the sale but before the voucher; the final
            ' check expects exactly these values back.
            Before = Balances("101", "301")
            ' 10 into the cash box: 4 from the customer against S19, 6 from capital.
            Ui.When(Of FrmQAE1)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmQNE1)(Sub(F)
                                    Try
                                        ' AccountsTests.Type_Cell fills the voucher grid. Row 0
                                        ' has 101 with 10 in column 0; row 1 has 10407 with 4 in
                                        ' column 1 and S19 in column 8; row 2 has 301 with 6 in
                                        ' column 1. The debits and the credits both come to 10.
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 2, 0, "101")
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 0, 0, "10")
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 2, 1, "10407")
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 1, 1, "4")
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 8, 1, "S19")
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 2, 2, "301")
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 1, 2, "6")
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuQ1)
        Finally
            Ui.Checks(False, 12, 14, 37)
        End Try
        ' The voucher's lines tied to the sale through NumDoc add up to -4, the customer's 4 of
        ' credit.
        Assert.Equal("-4", Sql("SELECT SUM(Maden - Daen) FROM ACC_E WHERE NumDoc = (SELECT Number FROM Stock_F WHERE NumInv = 'S19')"))
        Ui.When(Of FrmSAE1)(Sub(F)
                                F.DG.ClearSelection()
                                F.DG.Rows(F.DG.RowCount - 1).Selected = True
                                F.P03.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuI11)
        ' After the delete, the customer is back to 0 and both 101 and 301 are back to Before. The
        ' capital line names no invoice, yet it went too, because the whole voucher is taken back.
        Assert.Equal("0 " & Before, Balances("10407", "101", "301"))
    End Sub

    <Fact>
    Public Sub I11_Arabic_Cash_Sale_Adds_VAT()
        Login()
        Customer("10402")
        Ui.Messages.Clear()
        ' A VAT of 10 on 602 is set straight in the table, before the card reads the product.
        FilesTests.Scalar("UPDATE Stock_A SET VAT = 10 WHERE Code = '602'")
        ' Before holds cash, sales and the VAT account 202 as separate strings, so each can be
        ' shifted by its own amount in the check below.
        Dim Before = Balances("101", "404", "202").Split(" "c), Out = Stock("NumOut1")
        Dim Shown As String = ""
        ' Rights 12 and 17 are on for the sale and are turned off again in Finally, together with
        ' the language.
        Ui.Checks(True, 12, 17)
        xLang = 0
        Try
            Ui.When(Of FrmSAA1)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNA1)(Sub(F)
                                         Try
                                             ' With Audit checked, VAT is added on top of the
                                             ' prices rather than taken out of them.
                                             F.Audit.Checked = True
                                             Type(F, 2, 0, "501")
                                             Type(F, 8, 0, "2")
                                             Type(F, 2, 1, "602")
                                             Type(F, 8, 1, "4")
                                             F.SCode.Text = "10402"
                                             ' The Arabic word for cash goes in TPay, so the whole
                                             ' net is paid at the save.
                                             F.TPay.Text = "نقدي"
                                             F.CmdSave.PerformClick()
                                             ' 2 x 5 + 4 x 7 = 38. 10% of 602's 28 is 2.8, so the
                                             ' net is 40.8, and all of it is paid.
                                             Shown = F.Total.Text & " " & F.SolNet.Text & " " & F.SolD.Text
                                         Finally
                                             F.Close()
                                         End Try
                                     End Sub)
            Ui.Click(Ui.Start().MenuI11)
        Finally
            xLang = 1
            Ui.Checks(False, 12, 17)
        End Try
        ' VAT of 10% on the juice is added on top (Audit): 38 + 2.8; paid in cash, so nothing is left owing.
        Assert.Equal("38 40.8 40.8", Shown)
        Assert.Empty(Ui.Messages)
        Dim Inv = Sql("SELECT MAX(Number) FROM Stock_F")
        ' Send 1 shows the invoice confirmed, with an MVAT of 2.8 and 40.8 paid.
        Assert.Equal("Cash 1 2.8 40.8", Sql("SELECT CONCAT_WS(' ', TPayE, Send, MVAT + 0, SolD + 0) FROM Stock_F WHERE Number = " & Inv))
        ' The voucher charges the customer 40.8 and takes it back as cash, so the customer has one
        ' debit line and one credit line of 40.8. The cash box is debited 40.8, and sales 38 and
        ' VAT 2.8 are credited.
        Assert.Equal("101:40.8-0 10402:0-40.8 10402:40.8-0 202:0-2.8 404:0-38", Sql("SELECT GROUP_CONCAT(CONCAT(Code, ':', Maden + 0, '-', Daen + 0) ORDER BY Code SEPARATOR ' ') FROM ACC_E WHERE (Maden <> 0 Or Daen <> 0) And Number = (SELECT NumRec FROM Stock_F WHERE Number = " & Inv & ")"))
        ' The customer ends at 0. Cash rises by 40.8 while sales and VAT fall by 38 and 2.8; e.g.
        ' a cash box at 100 must read 140.8.
        Assert.Equal("0 " & (Val(Before(0)) + 40.8) & " " & (Val(Before(1)) - 38) & " " & (Val(Before(2)) - 2.8), Balances("10402", "101", "404", "202"))
        Assert.Equal(Out.Select(Function(V, I) V + {2, 2, 4, 4}(I)), Stock("NumOut1"))

        ' Deleted from the Arabic list: balances and stock come back.
        xLang = 0
        Try
            Ui.When(Of FrmSAA1)(Sub(F)
                                    F.DG.ClearSelection()
                                    F.DG.Rows(F.DG.RowCount - 1).Selected = True
                                    F.P03.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuI11)
        Finally
            xLang = 1
        End Try
        ' Deleting from the Arabic list restores all four balances to the strings read before the
        ' sale.
        Assert.Equal("0 " & String.Join(" ", Before), Balances("10402", "101", "404", "202"))
        Assert.Equal(Out, Stock("NumOut1"))
    End Sub

    ''' <summary>A Products Out (or Returned Out) note with 10% VAT inside its prices (Audit unchecked), notes not exempt from VAT (87): its journal balances.</summary>
    <Theory, InlineData(1, "Products Out"), InlineData(0, "Products Out"), InlineData(1, "Returned Out"), InlineData(0, "Returned Out")>
    Public Sub I13_Products_Out_With_VAT_Journal_Balances(ByVal Lang As Byte, ByVal Kind As String)
        Login()
        Ui.Messages.Clear()
        FilesTests.Scalar("UPDATE Stock_A SET VAT = 10 WHERE Code = '602'")
        ' Right 87 is saved so that Finally can put it back as it was; for the note, 17 is set on
        ' and 87 off.
        Dim Exempt = Users_EmpChk(87)
        Ui.Checks(True, 17)
        Ui.Checks(False, 87)
        Dim Card = Sub(F As Form, Audit As CheckBox, SCode As TextBox, Save As Button)
                       Try
                           ' With Audit unchecked, VAT is inside the price: 4 x 11 = 44 includes
                           ' 44 x 10 / 110 = 4 of VAT, leaving 40 for the stock.
                           Audit.Checked = False
                           Type(F, 2, 0, "602")
                           Type(F, 8, 0, "4")
                           Type(F, 12, 0, "11")
                           SCode.Text = "101"
                           Save.PerformClick()
                       Finally
                           F.Close()
                       End Try
                   End Sub
        xLang = Lang
        Try
            If Lang = 0 Then
                Ui.When(Of FrmSAA1)(Sub(F)
                                        ' The Arabic list takes the kind as an Arabic word, one
                                        ' per kind, set in NoInv before P05 opens a card of that
                                        ' kind.
                                        F.NoInv.Text = If(Kind = "Products Out", "إخراج", "مر.إخراج")
                                        F.P05.PerformClick()
                                        F.Close()
                                    End Sub)
                Ui.When(Of FrmSNA1)(Sub(F) Card(F, F.Audit, F.SCode, F.CmdSave))
            Else
                Ui.When(Of FrmSAE1)(Sub(F)
                                        F.NoInv.Text = Kind
                                        F.P05.PerformClick()
                                        F.Close()
                                    End Sub)
                Ui.When(Of FrmSNE1)(Sub(F) Card(F, F.Audit, F.SCode, F.CmdSave))
            End If
            Ui.Click(Ui.Start().MenuI13)
        Finally
            ' Finally restores the language, right 17, right 87 and 602's VAT of 0, so later tests
            ' price 602 without VAT.
            xLang = 1
            Ui.Checks(False, 17)
            Ui.Checks(Exempt, 87)
            FilesTests.Scalar("UPDATE Stock_A SET VAT = 0 WHERE Code = '602'")
        End Try
        Assert.Empty(Ui.Messages)
        Dim Inv = Sql("SELECT MAX(Number) FROM Stock_F")
        ' The kind, the 44 total and the 4 of VAT.
        Assert.Equal(Kind & " 44 4", Sql("SELECT CONCAT_WS(' ', NoInvE, Total + 0, MVAT + 0) FROM Stock_F WHERE Number = " & Inv))
        ' 44 on the party's side; the 40 of stock and the 4 of VAT on the other.
        Assert.Equal("44 44", Sql("SELECT CONCAT_WS(' ', SUM(Maden) + 0, SUM(Daen) + 0) FROM ACC_E WHERE Number = (SELECT NumRec FROM Stock_F WHERE Number = " & Inv & ")"))
    End Sub

    <Fact>
    Public Sub I13_Products_In_With_Price_List_Expenses_And_Images_Then_I14_All_Invoices()
        Login()
        Ui.Messages.Clear()
        ' NumIn and Rased1 are read before the note; Rased1 is the counter that takes each line's
        ' value.
        Dim NumIn = Stock("NumIn1"), Value = Stock("Rased1")
        Dim Prices As New List(Of String)
        Users_Check(12) = True
        Ui.When(Of FrmSAE1)(Sub(F)
                                F.NoInv.Text = "Products In"
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE1)(Sub(F)
                                Try
                                    Type(F, 2, 0, "501")
                                    Type(F, 8, 0, "10")
                                    ' F4 on the price: the product's prices are offered, the first taken.
                                    F.DG1.CurrentCell = F.DG1.Item(12, 0)
                                    Raise(F, "DG1_KeyDown", F.DG1, New KeyEventArgs(Keys.F4))
                                    Type(F, 2, 1, "602")
                                    Type(F, 8, 1, "5")
                                    Type(F, 12, 1, "6")
                                    F.SCode.Text = "101"
                                    ' The note is saved first. The expenses button then opens
                                    ' FrmSEE1, the second save makes the expenses count in the net
                                    ' and the journal, and the image button opens FrmSEE4.
                                    F.CmdSave.PerformClick()
                                    F.CmdExp.PerformClick()
                                    F.CmdSave.PerformClick()
                                    F.CmdImage.PerformClick()
                                Finally
                                    Users_Check(12) = False
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmPriceE)(Sub(F)
                                  Prices.AddRange(F.List1.Items.Cast(Of String)())
                                  F.OK_Button.PerformClick()
                              End Sub)
        Ui.When(Of FrmSEE1)(Sub(F)
                                ' Freight 6 stays. Porterage 4 is added and then removed with F8
                                ' on its amount, so only 6 is saved as the note's other costs.
                                Type(F, 0, 0, "Freight", "DG")
                                Type(F, 1, 0, "6", "DG")
                                ' A second line deleted with F8 leaves the total at 6.
                                Type(F, 0, 1, "Porterage", "DG")
                                Type(F, 1, 1, "4", "DG")
                                F.DG.CurrentCell = F.DG.Item(1, 1)
                                Raise(F, "DG_KeyDown", F.DG, New KeyEventArgs(Keys.F8))
                                F.CmdSave.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSEE4)(Sub(F)
                                Type(F, 0, 0, "Delivery note", "DG")
                                F.CmdSave.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuI13)
        Assert.Empty(Ui.Messages)
        ' The first price offered is 501's sale price of 5, under the list's label.
        Assert.Equal("Eat in Price = 5", Prices(0))
        Dim Inv = Sql("SELECT MAX(Number) FROM Stock_F")
        ' The price taken from the list; the expenses add to the net and the journal.
        Assert.Equal("501:10x5=50 602:5x6=30", Sql("SELECT GROUP_CONCAT(CONCAT(Code, ':', Qty + 0, 'x', UPrice + 0, '=', Total + 0) ORDER BY Num SEPARATOR ' ') FROM Stock_G WHERE Number = " & Inv))
        ' 10 x 5 + 5 x 6 = 80, and with the 6 of freight the net is 86; Send 1 shows it confirmed.
        Assert.Equal("Products In 80 6 86 1", Sql("SELECT CONCAT_WS(' ', NoInvE, Total + 0, SolOther + 0, SolNet + 0, Send) FROM Stock_F WHERE Number = " & Inv))
        ' Stock_I holds both the expense row and the image row. The image row's Amount is -1, so
        ' ordering by amount puts it first.
        Assert.Equal("Delivery note:-1 Freight:6", Sql("SELECT GROUP_CONCAT(CONCAT(SDesc, ':', Amount + 0) ORDER BY Amount SEPARATOR ' ') FROM Stock_I WHERE Number = " & Inv))
        ' The party, 101, is credited the full 86, and 406 is debited the same.
        Assert.Equal("101:0-86 406:86-0", Sql("SELECT GROUP_CONCAT(CONCAT(Code, ':', Maden + 0, '-', Daen + 0) ORDER BY Code SEPARATOR ' ') FROM ACC_E WHERE (Maden <> 0 Or Daen <> 0) And Number = (SELECT NumRec FROM Stock_F WHERE Number = " & Inv & ")"))
        ' Confirmed: the quantities come in, and each line's value carries its share of the expenses (6 over 80).
        Assert.Equal(NumIn.Select(Function(V, I) V + {10, 10, 5, 5}(I)), Stock("NumIn1"))
        ' Expenses of 6 over 80 add 0.075 per unit of value: 501's 50 becomes 53.75 and 602's 30
        ' becomes 32.25, for the product and for its warehouse.
        Assert.Equal(Value.Select(Function(V, I) V + {53.75, 53.75, 32.25, 32.25}(I)), Stock("Rased1"))

        ' I14 All Invoices, in Arabic: every kind is listed, and the list prints as a grid and as a report.
        Dim Listed As Integer, Printed As String = ""
        ' I14 runs in Arabic. P06 prints the grid through a print preview and P10 the report
        ' through FrmRepA, both handled below.
        xLang = 0
        Try
            Ui.When(Of FrmSAA1)(Sub(F)
                                    Try
                                        Listed = F.DG.RowCount
                                        F.P06.PerformClick()
                                        F.P10.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            ' The preview's document name is recorded and compared as it stands with the title the
            ' list gives it.
            Ui.When(Of PrintPreviewDialog)(Sub(P)
                                               Printed = P.Document.DocumentName
                                               P.Close()
                                           End Sub)
            Ui.When(Of FrmRepA)(Sub(F) F.CmdOk.PerformClick())
            Ui.Click(Ui.Start().MenuI14)
        Finally
            xLang = 1
        End Try
        ' The all-invoices list shows every invoice whose CodeInv is below 3.
        Assert.Equal(CInt(Sql("SELECT COUNT(*) FROM Stock_F WHERE CodeInv < 3")), Listed)
        Assert.Equal("* قائمة فواتير المواد اليومية *", Printed)
        Dim Report = Application.OpenForms.OfType(Of FrmReport)().Single()
        Try
            Dim Page = Report.CrystalReportViewer1.Controls(0).Controls.OfType(Of TabPage)().Single(Function(T) T.Text = "Stock_F_G")
            ' The report's Stock_F_G table holds as many rows as the view does for the same
            ' invoices.
            Assert.Equal(CInt(Sql("SELECT COUNT(*) FROM Stock_F_G WHERE CodeInv < 3")), DirectCast(Page.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable).Rows.Count)
        Finally
            Report.Close()
        End Try
    End Sub

    ''' <summary>I14 with only the sales special-price right (66 of 56, 66, 76): a special-price sale shows when the Special box is ticked, in English and in Arabic.</summary>
    <Fact>
    Public Sub I14_Special_Price_Box_With_One_Of_The_Three_Rights()
        Login()
        Customer("10405")
        Dim Listed As New List(Of Integer)
        ' Ticks CheckBox5, the Special box, then counts the list's rows. The controls are found by
        ' name, so one lambda serves both languages.
        Dim Special = Sub(F As Form)
                          Try
                              CType(F.Controls.Find("CheckBox5", True)(0), CheckBox).Checked = True
                              Listed.Add(CType(F.Controls.Find("DG", True)(0), DataGridView).RowCount)
                          Finally
                              F.Close()
                          End Try
                      End Sub
        ' Rights 56 and 76 are saved and turned off, leaving 66 as it is, and Finally puts them
        ' back.
        Dim Rights = {Users_CheckL(56), Users_CheckL(76)}
        Users_CheckL(56) = False : Users_CheckL(76) = False
        Try
            Ui.When(Of FrmSAE1)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNE1)(Sub(F)
                                    Try
                                        Type(F, 2, 0, "501")
                                        Type(F, 8, 0, "1")
                                        F.SCode.Text = "10405"
                                        ' SP marks the sale as special-priced, and it is stored as
                                        ' SP = 1.
                                        F.SP.Checked = True
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuI11)
            Ui.When(Of FrmSAE1)(Special)
            Ui.Click(Ui.Start().MenuI14)
            xLang = 0
            Ui.When(Of FrmSAA1)(Special)
            Ui.Click(Ui.Start().MenuI14)
        Finally
            xLang = 1
            Users_CheckL(56) = Rights(0) : Users_CheckL(76) = Rights(1)
        End Try
        ' Saved > 0 keeps the check from passing on two empty lists; both languages must show
        ' every special sale.
        Dim Saved = CInt(Sql("SELECT COUNT(*) FROM Stock_F WHERE SP = 1 AND CodeInv < 3"))
        Assert.True(Saved > 0)
        Assert.Equal({Saved, Saved}, Listed)
    End Sub

    ''' <summary>I15 on a new company's own settings, where Close asks whether to save (option 3), the payment screens' only save.</summary>
    <Fact>
    Public Sub I15_Invoices_Payment_Pays_A_Credit_Sale()
        Login()
        Customer("10403")
        ' The -1 and empty-string starting values fail the checks if a handler never runs. Cash is
        ' the cash box before any payment.
        Dim Cash = Balances("101"), Offered As Integer = -1, Listed As Integer = -1, Rest As String = ""
        Dim Shown As Integer = -1, ShownA As Integer = -1
        Ui.Checks(True, 12)
        Try
            Ui.When(Of FrmSAE1)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNE1)(Sub(F)
                                    Try
                                        Type(F, 2, 0, "501")
                                        Type(F, 8, 0, "2")
                                        ' S15 is 2 x 5 = 10 on credit to 10403, the invoice paid
                                        ' below in two parts.
                                        F.NumInv.Text = "S15"
                                        F.SCode.Text = "10403"
                                        F.TPay.Text = "Credit"
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuI11)
            ' Messages are cleared after the sale, so the two counted at the end come from the
            ' payment screens.
            Ui.Messages.Clear()
            Ui.When(Of FrmSPE1)(Sub(F)
                                    F.P05.PerformClick()
                                    ' Read after P05 has returned from the payment card, so the
                                    ' count includes the payment just made.
                                    Shown = F.DG.RowCount
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSQE1)(Sub(F)
                                    Try
                                        ' The customer, then Enter into the invoice column: the customer's unpaid invoices are offered.
                                        Type(F, 1, 0, "10403", "DG")
                                        Raise(F, "DG_KeyDown", F.DG, New KeyEventArgs(Keys.Enter))
                                        Type(F, 5, 0, "4", "DG")
                                    Finally
                                        ' Exit is the only way the payment is saved, and it asks
                                        ' first. It is pressed in Finally, so the card is left
                                        ' even if a step fails.
                                        F.CmdExit.PerformClick()
                                    End Try
                                End Sub)
            Ui.When(Of FrmSLE1)(Sub(F)
                                    Offered = F.DG.RowCount
                                    F.P03.PerformClick()
                                End Sub)
            Ui.Click(Ui.Start().MenuI15)
            ' The list shows the payment when opened again, and prints it as a report.
            Ui.When(Of FrmSPE1)(Sub(F)
                                    Listed = F.DG.RowCount
                                    F.P10.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmRepE)(Sub(F) F.CmdOk.PerformClick())
            Ui.Click(Ui.Start().MenuI15)
            ' The rest, 6, paid in Arabic.
            xLang = 0
            Ui.When(Of FrmSPA1)(Sub(F)
                                    F.P05.PerformClick()
                                    ShownA = F.DG.RowCount
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSQA1)(Sub(F)
                                    Try
                                        Type(F, 1, 0, "10403", "DG")
                                        Raise(F, "DG_KeyDown", F.DG, New KeyEventArgs(Keys.Enter))
                                        ' Once the invoice is picked, column 5 holds what remains,
                                        ' 10 - 4 = 6, which Exit then saves as the second payment.
                                        Rest = F.DG.Item(5, 0).Value
                                    Finally
                                        F.CmdExit.PerformClick()
                                    End Try
                                End Sub)
            Ui.When(Of FrmSLA1)(Sub(F) F.P03.PerformClick())
            Ui.Click(Ui.Start().MenuI15)
        Finally
            xLang = 1
            Ui.Checks(False, 12)
        End Try
        Assert.Equal(2, Ui.Messages.Count)
        Assert.Equal(1, Offered)
        Assert.Equal(1, Listed)
        ' The list refreshes itself when the card closes after a save.
        Assert.Equal("1 2", Shown & " " & ShownA)
        ' 4 of the 10 paid, then the 6 left: the invoice keeps what was paid, each receipt voucher takes it from the customer into the cash box.
        Assert.Equal("6", Rest)
        ' The two parts add up: net 10, paid 10.
        Assert.Equal("10 10", Sql("SELECT CONCAT_WS(' ', SolNet + 0, SolPay + 0) FROM Stock_F WHERE NumInv = 'S15'"))
        ' Two receipt vouchers in number order, 4 then 6, each with the cash box 101 and Send 1.
        Assert.Equal("4 101 1, 6 101 1", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', Maden + 0, CodeD, Send) ORDER BY Number SEPARATOR ', ') FROM ACC_D WHERE NoInvE = 'Receipt Voucher'"))
        ' The customer ends at 0, and cash is up by 10.
        Assert.Equal("0 " & (Val(Cash) + 10), Balances("10403", "101"))
        Dim Report = Application.OpenForms.OfType(Of FrmReport)().Single()
        Try
            ' The ACC_D_E tab holds one row, because the report was printed when only the first
            ' payment existed.
            Dim Page = Report.CrystalReportViewer1.Controls(0).Controls.OfType(Of TabPage)().Single(Function(T) T.Text = "ACC_D_E")
            Assert.Equal(1, DirectCast(Page.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable).Rows.Count)
        Finally
            Report.Close()
        End Try
    End Sub

    ''' <summary>I15 in both languages: a payment whose voucher line cannot be written (its table out of reach, as a lost connection leaves it) is told, and moves nothing between the customer and the cash box.</summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub I15_Payment_Whose_Voucher_Line_Fails_Is_Told_And_Posts_Nothing(ByVal Lang As Byte)
        Login()
        Customer("10403")
        Ui.Checks(True, 12)
        Try
            Ui.When(Of FrmSAE1)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNE1)(Sub(F)
                                    Try
                                        Type(F, 2, 0, "501")
                                        Type(F, 8, 0, "2")
                                        ' The invoice number takes the language digit, S161 or
                                        ' S160, so both runs of the theory leave their own
                                        ' invoice.
                                        F.NumInv.Text = "S16" & Lang
                                        F.SCode.Text = "10403"
                                        F.TPay.Text = "Credit"
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuI11)
            ' Customer and cash balances before the payment; they must be unchanged after it
            ' fails.
            Dim Before = Balances("10403", "101")
            Ui.Messages.Clear()
            ' The customer, Enter, the invoice picked, then Close and save with the lines' table away.
            Dim Pay = Sub(F As Form, CmdExit As Button)
                          Try
                              Type(F, 1, 0, "10403", "DG")
                              Raise(F, "DG_KeyDown", F.Controls.Find("DG", True)(0), New KeyEventArgs(Keys.Enter))
                              ' ACC_E is renamed away just before Exit saves, so writing the
                              ' voucher's line fails. The inner Finally renames it back whatever
                              ' Exit does, so later tests find the table.
                              FilesTests.Scalar("RENAME TABLE ACC_E TO ACC_E_Away")
                              Try
                                  CmdExit.PerformClick()
                              Finally
                                  FilesTests.Scalar("RENAME TABLE ACC_E_Away TO ACC_E")
                              End Try
                          Finally
                              ' Exit may already have closed and disposed the form, and Close on a
                              ' disposed form would throw.
                              If Not F.IsDisposed Then F.Close()
                          End Try
                      End Sub
            xLang = Lang
            If Lang = 0 Then
                Ui.When(Of FrmSPA1)(Sub(F)
                                        F.P05.PerformClick()
                                        F.Close()
                                    End Sub)
                Ui.When(Of FrmSQA1)(Sub(F) Pay(F, F.CmdExit))
                Ui.When(Of FrmSLA1)(Sub(F) F.P03.PerformClick())
            Else
                Ui.When(Of FrmSPE1)(Sub(F)
                                        F.P05.PerformClick()
                                        F.Close()
                                    End Sub)
                Ui.When(Of FrmSQE1)(Sub(F) Pay(F, F.CmdExit))
                Ui.When(Of FrmSLE1)(Sub(F) F.P03.PerformClick())
            End If
            Ui.Click(Ui.Start().MenuI15)
            ' The message must name ACC_E, the table the failed write needed.
            Assert.Contains(Ui.Messages, Function(M) M.Contains("ACC_E"))
            ' Neither the customer nor the cash box moved.
            Assert.Equal(Before, Balances("10403", "101"))
        Finally
            xLang = 1
            Ui.Checks(False, 12)
        End Try
    End Sub

    ''' <summary>I12: a product priced in a currency at 500 to the invoice's is offered at its converted price, not at 0.</summary>
    <Fact>
    Public Sub I12_Price_List_Converts_At_A_Small_Ratio()
        Login()
        ' USD stands at 500 to the invoice's currency.
        Sql("INSERT INTO ACC_Y (Money, RMoney, PMoney, SolM, SolN, SolO) VALUES ('USD', 'USD', 'Cent', 500, 1, 100)")
        ' Product 591 is priced 1000 in USD, so its converted price is 1000 / 500 = 2.
        Sql("INSERT INTO Stock_A (Code, NameA, NameE, SGroup, Type1, Type2, NumType, Money, Sale01, Sale11) VALUES ('591', 'Steak', 'Steak', 'Drinks', 'Piece', 'Box', 10, 'USD', 1000, 1000)")
        Dim Prices As New List(Of String)
        Ui.When(Of FrmSAE1)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE1)(Sub(F)
                                Try
                                    Type(F, 2, 0, "591")
                                    F.DG1.CurrentCell = F.DG1.Item(12, 0)
                                    Raise(F, "DG1_KeyDown", F.DG1, New KeyEventArgs(Keys.F4))
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmPriceE)(Sub(F)
                                  Prices.AddRange(F.List1.Items.Cast(Of String)())
                                  ' Cancel closes the list without taking a price; only the
                                  ' offered items are checked.
                                  F.Cancel_Button.PerformClick()
                              End Sub)
        Try
            Ui.Click(Ui.Start().MenuI12)
        Finally
            ' Finally removes the product and the currency, so later tests' price lists never see
            ' them.
            Sql("DELETE FROM Stock_A WHERE Code = '591'")
            Sql("DELETE FROM ACC_Y WHERE Money = 'USD'")
        End Try
        ' 1000 / 500 = 2 is offered, not 0.
        Assert.Equal("Eat in Price = 2", Prices(0))
    End Sub

    ''' <summary>I12: a product priced in a currency with no rate gives a price list that fails to load; a double-click on the emptied list takes no price of 0.</summary>
    <Fact>
    Public Sub I12_Price_List_That_Fails_Takes_No_Price()
        Login()
        ' EUR has no rate (SolM is NULL), so the product's price list cannot be converted.
        Sql("INSERT INTO ACC_Y (Money, RMoney, PMoney, SolM, SolN, SolO) VALUES ('EUR', 'EUR', 'Cent', NULL, 1, 100)")
        Sql("INSERT INTO Stock_A (Code, NameA, NameE, SGroup, Type1, Type2, NumType, Money, Sale01, Sale11) VALUES ('592', 'Soup', 'Soup', 'Drinks', 'Piece', 'Box', 10, 'EUR', 8, 8)")
        Dim Price As Double = -1
        Ui.Messages.Clear()
        Ui.When(Of FrmSAE1)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE1)(Sub(F)
                                Try
                                    Type(F, 2, 0, "592")
                                    ' A price of 9 is typed first, so any 0 taken from the failed
                                    ' list would show in Price.
                                    Type(F, 12, 0, "9")
                                    F.DG1.CurrentCell = F.DG1.Item(12, 0)
                                    Raise(F, "DG1_KeyDown", F.DG1, New KeyEventArgs(Keys.F4))
                                    Price = Val(F.DG1.Item(12, 0).Value)
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmPriceE)(Sub(F)
                                  ' A double-click on the emptied list; if it leaves the dialog
                                  ' open, Cancel closes it.
                                  Raise(F, "List1_MouseDoubleClick", F.List1, New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
                                  If F.Visible Then F.Cancel_Button.PerformClick()
                              End Sub)
        Try
            Ui.Click(Ui.Start().MenuI12)
        Finally
            Sql("DELETE FROM Stock_A WHERE Code = '592'")
            Sql("DELETE FROM ACC_Y WHERE Money = 'EUR'")
        End Try
        ' The failure to load the list is told in a message.
        Assert.NotEmpty(Ui.Messages)
        ' The typed 9 stays in the price cell.
        Assert.Equal(9.0, Price)
    End Sub

End Class
