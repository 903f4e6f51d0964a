Imports System.Reflection

''' <summary>
''' Invoices menu, point of sale and the documents beside it: I2 Point of Sale Cash (list FrmSAE2,
''' sale FrmSNE2), I3 Collection, I4 Transfers, I5 Quotes, I71..I76 purchases and expenses, their VAT
''' list and payment; stock, totals, VAT and payment that they post.
''' </summary>
Public Class PosTests

    ''' <summary>Logs in; two products, added through the product card, in the warehouse.</summary>
    Friend Shared Sub Login()
        ' Login only prepares state (company, the "Meals" warehouse, products P1 at 12 and P2 at
        ' 5), so each test starts from the same two products and registers its own form handlers
        ' afterwards.
        FilesTests.Open_Company("admin", "secret")
        Ui.Add(Of FrmCAE3, FrmCNE3)(Ui.Start().MenuC3, "Stock_W", "Meals")
        StockTests.Products("Meals", "P1", "Pizza", "12", "P2", "Salad", "5")
        ' Messages from the setup are dropped here, so later assertions on Ui.Messages see only
        ' what the test itself caused.
        Ui.Messages.Clear()
    End Sub

    ''' <summary>Types Text into a grid cell as a user does: a key on the cell opens the editor, Enter writes it.</summary>
    Friend Shared Sub Type(ByVal Grid As DataGridView, ByVal Editor As Control, ByVal Col As Integer, ByVal Row As Integer, ByVal Text As String)
        ' The current cell is set first so that the key press and the editor's Enter apply to the
        ' cell at (Col, Row) and not to whichever cell had focus.
        Grid.CurrentCell = Grid(Col, Row)
        ' A typed key (here q, whose code is F2's) opens the editor empty; Text is what Enter writes.
        Fire(Grid, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.F2)))
        Editor.Text = Text
        Fire(Editor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>
    ''' Calls a control's non-public instance handler such as OnKeyPress or OnMouseDown by
    ''' reflection, as if the event had come from the window. The parameter list is matched on E's
    ''' runtime type. If no such method is found, GetMethod returns Nothing and the Invoke call
    ''' throws.
    ''' </summary>
    Friend Shared Sub Fire(ByVal C As Control, ByVal Name As String, ByVal E As EventArgs)
        C.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {E.GetType()}, Nothing).Invoke(C, {E})
    End Sub

    ''' <summary>
    ''' Ui.When handlers are registered before Ui.Click, so each runs as its form opens. P05 on the
    ''' list opens the sale card, and the totals are read only after that, so they already include
    ''' the sale the card saved.
    ''' </summary>
    <Fact>
    Public Sub I2_Point_Of_Sale_Sells_And_Totals()
        Login()
        Dim Totals As String = ""
        Ui.When(Of FrmSAE2)(Sub(F)
                                ' Index 1 picks the sale kind that the later queries find as
                                ' CodeInv 8.
                                F.CodeInv.SelectedIndex = 1
                                F.P05.PerformClick()
                                F.P07.PerformClick()
                                ' The five labels are joined with "|" so that a single
                                ' Assert.Equal compares them all once the forms have closed.
                                Totals = F.TQty.Text & "|" & F.TCash.Text & "|" & F.TCredit.Text & "|" & F.TDebit.Text & "|" & F.STotal.Text
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE2)(Sub(F)
                                ' Try/Finally closes the card even when a typing step throws, so
                                ' the card does not stay open behind the list.
                                Try
                                    ' Column 2 takes the product code and column 8 the quantity.
                                    ' Row 1's P2 keeps its default quantity of 1, as the "2 1"
                                    ' stock assertions show.
                                    Type(F.DG1, F.Text1, 2, 0, "P1")
                                Type(F.DG1, F.Text1, 8, 0, "2")
                                Type(F.DG1, F.Text1, 2, 1, "P2")
                                ' This first save runs before SCode is set and is refused with the
                                ' account message asserted below. The second save, with SCode,
                                ' cash and card filled in, is the one that posts, which is why the
                                ' list counts one invoice.
                                F.CmdSave.PerformClick()
                                F.SCode.Text = "101"
                                F.PCash.Text = "20"
                                F.PCredit.Text = "5"
                                F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuI2)
        Assert.Contains("You cannot save, without the account entry", Ui.Messages)
        ' Eat in (tables) is kind 8; 29 paid 20 in cash, 5 by card, 4 left on credit.
        Assert.Equal("8 29 20 25", CStr(FilesTests.Scalar("SELECT CONCAT_WS(' ', CodeInv, SolNet + 0, SolD + 0, SolPay + 0) FROM Stock_F WHERE CodeInv = 8")))
        Assert.Equal("Invoices Total : 1|Cash : 20|Credit Card : 5|Credit : 4|Total Amount : 29", Totals)
        ' Saved unconfirmed: the sold quantities wait as unposted.
        Assert.Equal("2 1", CStr(FilesTests.Scalar("SELECT GROUP_CONCAT(UNumOut1 + 0 ORDER BY Code SEPARATOR ' ') FROM Stock_A WHERE Code IN ('P1', 'P2')")))
        ' And so they do in the user's warehouse.
        Assert.Equal("2 1", CStr(FilesTests.Scalar("SELECT GROUP_CONCAT(UNumOut1 + 0 ORDER BY Code SEPARATOR ' ') FROM Stock_B WHERE Code IN ('P1', 'P2') AND Stock = 'Warehouse'")))
    End Sub

    ''' <summary>
    ''' Setting xLang to 0 makes the menu open the Arabic forms (FrmSAA2, FrmSNA2, FrmCollA). The
    ''' Finally block sets it back to 1 so later tests get English forms even if this one fails.
    ''' </summary>
    <Fact>
    Public Sub I2_Arabic_Sale_Then_Invoices_Collecting()
        Login()
        ' Before is the kind-8 net already in the company, or 0 when there is none thanks to
        ' IFNULL, so the assertion holds whatever earlier table sales exist.
        Dim Before = CDbl(FilesTests.Scalar("SELECT IFNULL(SUM(SolNet), 0) FROM Stock_F WHERE CodeInv = 8"))
        xLang = 0
        Try
            Ui.When(Of FrmSAA2)(Sub(F)
                                    F.CodeInv.SelectedIndex = 1
                                    F.P05.PerformClick()
                                    F.P07.PerformClick()
                                    ' P10 opens the collecting form, and the FrmCollA handler
                                    ' confirms it with CmdOk, after the sale made through P05 has
                                    ' been saved.
                                    F.P10.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNA2)(Sub(F)
                                         Try
                                             Type(F.DG1, F.Text1, 2, 0, "P2")
                                             ' P2 at 5 × 2 gives 10, paid wholly in cash through
                                             ' PCash.
                                             Type(F.DG1, F.Text1, 8, 0, "2")
                                             F.SCode.Text = "101"
                                             F.PCash.Text = "10"
                                             F.CmdSave.PerformClick()
                                         Finally
                                             F.Close()
                                         End Try
                                     End Sub)
            Ui.When(Of FrmCollA)(Sub(F) F.CmdOk.PerformClick())
            Ui.Click(Ui.Start().MenuI2)
        Finally
            xLang = 1
        End Try
        ' The day's table sales are gathered into one invoice that keeps their total.
        Assert.Equal("1 " & (Before + 10), CStr(FilesTests.Scalar("SELECT CONCAT_WS(' ', COUNT(*), SUM(SolNet) + 0) FROM Stock_F WHERE CodeInv = 8")))
    End Sub

    ''' <summary>B74's Daily Totals show a day's point-of-sale takings, a sale of that day among them.</summary>
    <Fact>
    Public Sub B74_Daily_Totals_Show_The_Days_Sales()
        Login()
        Ui.When(Of FrmSAE2)(Sub(F)
                                F.CodeInv.SelectedIndex = 1
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE2)(Sub(F)
                                Try
                                    ' No quantity is typed, so P1 sells one unit at 12 and the 12
                                    ' in cash pays it in full.
                                    Type(F.DG1, F.Text1, 2, 0, "P1")
                                    F.SCode.Text = "101"
                                    F.PCash.Text = "12"
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuI2)
        ' The day is read from the saved invoice rather than the clock, so the report's range
        ' matches the date actually stored.
        Dim Day = CDate(FilesTests.Scalar("SELECT MAX(Date) FROM Stock_F WHERE CodeInv = 8"))
        Dim Totals As String = ""
        Ui.When(Of FrmBAE74)(Sub(F)
                                 F.FDate.Value = Day
                                 F.TDate.Value = Day
                                 F.Option2.Checked = True
                                 ' DG.RowCount is part of the text so the assertion also demands
                                 ' exactly one report row.
                                 Totals = F.DG.RowCount & " " & F.Cash.Text & " " & F.Card.Text & " " & F.Credit.Text & " " & F.Total.Text
                                 F.Close()
                             End Sub)
        Ui.Click(Ui.Start().MenuB74)
        ' The expected text is built from the same day's Stock_F rows with the split used by the
        ' I2 test: cash is SolD, card is SolPay − SolD, credit is SolNet − SolPay. If this is the
        ' day's only sale, it reads "1 12 0 0 12". The yyyy-MM-dd format keeps the SQL literal
        ' independent of the culture.
        Assert.Equal(CStr(FilesTests.Scalar("SELECT CONCAT_WS(' ', 1, SUM(SolD) + 0, SUM(SolPay - SolD) + 0, SUM(SolNet - SolPay) + 0, SUM(SolNet) + 0) FROM Stock_F WHERE Date = '" & Day.ToString("yyyy-MM-dd") & "'")), Totals)
    End Sub

    ''' <summary>I5: a right-click on the quote's first line, while the second is current, gives the line menu the first line's product.</summary>
    <Fact>
    Public Sub I5_Line_Menu_Takes_The_Right_Clicked_Line()
        Login()
        Dim Picked As String = ""
        Ui.When(Of FrmSAE5)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE5)(Sub(F)
                                Try
                                    ' The price list is chosen before typing, so each line gets a
                                    ' price when its code is entered.
                                    F.TSale.SelectedIndex = 0
                                    Type(F.DG, F.Text1, 2, 0, "P1")
                                    Type(F.DG, F.Text1, 2, 1, "P2")
                                    ' The current cell is moved to the second line so the test can
                                    ' tell whether the menu follows the current line or the
                                    ' clicked one.
                                    F.DG.CurrentCell = F.DG(2, 1)
                                    ' The rectangle of the first line's code cell is in grid
                                    ' coordinates. The +5 offsets put the click inside the cell
                                    ' rather than on its edge.
                                    Dim C = F.DG.GetCellDisplayRectangle(2, 0, False)
                                    ' The MouseEventArgs arguments are button, clicks, x, y and
                                    ' wheel delta: one right click at that point.
                                    Fire(F.DG, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, C.X + 5, C.Y + 5, 0))
                                    F.PopMnu.Close()
                                    ' tCode is the shared value that the line menu fills; it is
                                    ' read while the card is still open.
                                    Picked = tCode
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuI5)
        Assert.Equal("P1", Picked)
    End Sub

    ''' <summary>I5 in either language: a product whose DefType is empty takes its second unit when its code is typed.</summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub I5_Product_With_An_Empty_DefType_Takes_Its_Second_Unit(ByVal Lang As Byte)
        Login()
        Dim Unit As String = ""
        ' List and Card take the controls as parameters because the English and Arabic forms are
        ' different types, so one set of steps serves both.
        Dim List = Sub(F As Form, P05 As ToolStripButton)
                       P05.PerformClick()
                       F.Close()
                   End Sub
        Dim Card = Sub(F As Form, DG As DataGridView, Text1 As TextBox)
                       Try
                           Type(DG, Text1, 2, 0, "P2")
                           ' Column 9 holds the unit the line took once the code was entered.
                           Unit = DG(9, 0).Value
                       Finally
                           F.Close()
                       End Try
                   End Sub
        ' DefType is cleared before any form opens. The Finally block writes 1 back and resets
        ' xLang whatever the outcome.
        FilesTests.Scalar("UPDATE Stock_A SET DefType = NULL WHERE Code = 'P2'")
        xLang = Lang
        Try
            If Lang = 0 Then
                Ui.When(Of FrmSAA5)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSNA5)(Sub(F) Card(F, F.DG, F.Text1))
            Else
                Ui.When(Of FrmSAE5)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSNE5)(Sub(F) Card(F, F.DG, F.Text1))
            End If
            Ui.Click(Ui.Start().MenuI5)
        Finally
            xLang = 1
            FilesTests.Scalar("UPDATE Stock_A SET DefType = 1 WHERE Code = 'P2'")
        End Try
        Assert.Equal("Box", Unit)
    End Sub

    <Fact>
    Public Sub I5_Quote_Saves_Its_Lines()
        Login()
        Ui.When(Of FrmSAE5)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE5)(Sub(F)
                                Try
                                    ' The price list is picked first; a line's price comes from it.
                                    F.TSale.SelectedIndex = 0
                                    ' No quantity is typed, so each line holds one unit.
                                    Type(F.DG, F.Text1, 2, 0, "P1")
                                    Type(F.DG, F.Text1, 2, 1, "P2")
                                    ' SCode is filled before the save so the quote passes the
                                    ' account check that the first I2 test hits.
                                    F.SCode.Text = "101"
                                    F.CmdSave.PerformClick()
                                    ' The quote becomes a sales invoice with its voucher.
                                    F.CmdInv.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        ' The invoice form that CmdInv opens is closed as soon as it appears.
        Ui.When(Of FrmSNE1)(Sub(F) F.Close())
        Ui.Click(Ui.Start().MenuI5)
        ' 12 + 5 = 17 from one P1 and one P2. MAX(Number) with CodeInv 4 picks the newest quote.
        Assert.Equal("17", CStr(FilesTests.Scalar("SELECT SUM(Total) + 0 FROM Stock_G WHERE Number = (SELECT MAX(Number) FROM Stock_F WHERE CodeInv = 4)")))
        ' The voucher takes the next voucher number, not that number plus its line count.
        Assert.Equal("1", CStr(FilesTests.Scalar("SELECT NumB - (SELECT COALESCE(MAX(NumB), 0) FROM ACC_D WHERE Number <> D.Number) FROM ACC_D D WHERE Number = (SELECT NumRec FROM Stock_F WHERE Number = (SELECT MAX(Number) FROM Stock_F WHERE CodeInv = 0))")))
    End Sub

    ''' <summary>
    ''' I5 in either language: a quote made an invoice whose lines the database refuses (here a trigger)
    ''' tells of the error and does not show the invoice as made.
    ''' </summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub I5_Invoice_Whose_Lines_Are_Refused_Is_Reported(ByVal Lang As Byte)
        Login()
        ' Shown starts True, so the assertion fails if Card never runs.
        Dim Shown As Boolean = True
        Dim List = Sub(F As Form, P05 As ToolStripButton)
                       P05.PerformClick()
                       F.Close()
                   End Sub
        Dim Card = Sub(F As Form, DG As DataGridView, Text1 As TextBox)
                       ' The old Users_Check(10) value is kept so the Finally block restores it
                       ' whatever happens.
                       Dim Old = Users_Check(10)
                       Try
                           ' F is typed As Form, so controls are found by name, searching child
                           ' controls, and (0) takes the first match. This works the same on
                           ' either language's card.
                           CType(F.Controls.Find("TSale", True)(0), ComboBox).SelectedIndex = 0
                           Type(DG, Text1, 2, 0, "P1")
                           F.Controls.Find("SCode", True)(0).Text = "101"
                           CType(F.Controls.Find("CmdSave", True)(0), Button).PerformClick()
                           ' The trigger is created after the quote is saved, and its IF tests the
                           ' header's CodeInv. Only lines of a kind-0 invoice are refused; the
                           ' quote's own lines are not.
                           FilesTests.Scalar("CREATE TRIGGER Stock_G_Kept BEFORE INSERT ON Stock_G FOR EACH ROW IF (SELECT CodeInv FROM Stock_F WHERE Number = NEW.Number) = 0 THEN SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Stock_G is locked'; END IF")
                           ' The invoice opens beside the card, to be seen here.
                           Users_Check(10) = True
                           CType(F.Controls.Find("CmdInv", True)(0), Button).PerformClick()
                           ' The check runs right after CmdInv, while the card is still open, and
                           ' covers the invoice forms of both languages.
                           Shown = Application.OpenForms.Cast(Of Form)().Any(Function(O) TypeOf O Is FrmSNE1 OrElse TypeOf O Is FrmSNA1)
                       Finally
                           Users_Check(10) = Old
                           ' IF EXISTS lets the cleanup run even when CREATE TRIGGER itself
                           ' failed.
                           FilesTests.Scalar("DROP TRIGGER IF EXISTS Stock_G_Kept")
                           F.Close()
                       End Try
                   End Sub
        xLang = Lang
        Try
            If Lang = 0 Then
                Ui.When(Of FrmSAA5)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSNA5)(Sub(F) Card(F, F.DG, F.Text1))
            Else
                Ui.When(Of FrmSAE5)(Sub(F) List(F, F.P05))
                Ui.When(Of FrmSNE5)(Sub(F) Card(F, F.DG, F.Text1))
            End If
            Ui.Click(Ui.Start().MenuI5)
        Finally
            xLang = 1
        End Try
        Assert.Contains("Stock_G is locked", Ui.Messages)
        Assert.False(Shown)
    End Sub

    ''' <summary>
    ''' I5 where the regional order puts the month first: a quote reopened from the list and made an
    ''' invoice (saved first) keeps its line's dates, a day after the 12th too, on both.
    ''' </summary>
    <Fact>
    Public Sub I5_Reopened_Quote_Keeps_Line_Dates_With_Month_First_Dates()
        Login()
        ' The culture is kept so the Finally block can put it back after the month-first run.
        Dim Culture = Threading.Thread.CurrentThread.CurrentCulture
        Ui.When(Of FrmSAE5)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE5)(Sub(F)
                                Try
                                    F.TSale.SelectedIndex = 0
                                    Type(F.DG, F.Text1, 2, 0, "P1")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        ' The first Click saves the quote under the test's own culture; only the reopening runs
        ' month-first.
        Ui.Click(Ui.Start().MenuI5)
        Dim Dates = "SELECT CONCAT_WS(' ', DATE(Date1), DATE(Date2)) FROM Stock_G WHERE Number = (SELECT MAX(Number) FROM Stock_F WHERE CodeInv = "
        ' Days 13 and 14 cannot be months, so reading 2026-05-13 with day and month swapped would
        ' ask for month 13 and fail or change the date.
        FilesTests.Scalar("UPDATE Stock_G SET Date1 = '2026-05-13', Date2 = '2026-06-14' WHERE Number = (SELECT MAX(Number) FROM Stock_F WHERE CodeInv = 4)")
        ' Messages are cleared so Assert.Single counts only what the reopen and invoicing
        ' produced.
        Ui.Messages.Clear()
        Ui.When(Of FrmSAE5)(Sub(F)
                                ' With the last row's column 1 current, P04 opens the quote in
                                ' that row.
                                F.DG.CurrentCell = F.DG.Rows(F.DG.RowCount - 1).Cells(1)
                                F.P04.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE5)(Sub(F)
                                Try
                                    F.CmdInv.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmSNE1)(Sub(F) F.Close())
        ' en-US is set only around this Click, so the reopening and CmdInv read and write dates
        ' month-first.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Ui.Click(Ui.Start().MenuI5)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
        ' Only the question whether to make the invoice.
        Assert.Single(Ui.Messages)
        ' Dates ends with an open parenthesis that the kind and ")" complete. Kind 4 is the quote
        ' and kind 0 the invoice made from it, and both must keep the dates.
        Assert.Equal("2026-05-13 2026-06-14", CStr(FilesTests.Scalar(Dates & "4)")))
        Assert.Equal("2026-05-13 2026-06-14", CStr(FilesTests.Scalar(Dates & "0)")))
    End Sub

    ''' <summary>
    ''' I2 collecting (FrmCollA) of three table sales, P1 and P2, P3, and P2: the merged voucher's header
    ''' keeps the sum of all its entries, and the price row of the moved P3 line stays on the merged invoice.
    ''' </summary>
    <Fact>
    Public Sub I2_Collecting_Three_Sales_Keeps_Their_Voucher_Total_And_Price_Row()
        Login()
        ' P3 is added at 7 so the second sale has a product of its own.
        StockTests.Products("Meals", "P3", "Soup", "7")
        xLang = 0
        Try
            Ui.When(Of FrmSAA2)(Sub(F)
                                    F.CodeInv.SelectedIndex = 1
                                    ' Three P05 clicks open the card three times. The loop below
                                    ' registers one FrmSNA2 handler per sale.
                                    F.P05.PerformClick() : F.P05.PerformClick() : F.P05.PerformClick()
                                    F.P07.PerformClick()
                                    F.P10.PerformClick()
                                    F.Close()
                                End Sub)
            ' Each entry is the cash paid followed by the codes, each sold one unit: 17 = 12 + 5
            ' for P1 and P2, 7 for P3, and 5 for P2. Every sale is paid in full.
            For Each Sale In {"17 P1 P2", "7 P3", "5 P2"}
                ' S is declared inside the loop, so each handler's lambda keeps its own sale
                ' rather than the last one.
                Dim S = Sale.Split(" "c)
                Ui.When(Of FrmSNA2)(Sub(F)
                                             Try
                                                 For R = 1 To S.Length - 1
                                                     ' Code R goes to grid row R − 1, so "17 P1 P2" puts
                                                     ' P1 on row 0 and P2 on row 1.
                                                     Type(F.DG1, F.Text1, 2, R - 1, S(R))
                                                 Next
                                                 F.SCode.Text = "101"
                                                 F.PCash.Text = S(0)
                                                 F.CmdSave.PerformClick()
                                             Finally
                                                 F.Close()
                                             End Try
                                         End Sub)
            Next
            Ui.When(Of FrmCollA)(Sub(F) F.CmdOk.PerformClick())
            Ui.Click(Ui.Start().MenuI2)
        Finally
            xLang = 1
        End Try
        Dim Inv = " FROM Stock_F WHERE CodeInv = 8"
        Assert.Equal("1", CStr(FilesTests.Scalar("SELECT COUNT(*)" & Inv)))
        ' The merged voucher's header Maden minus the sum of its entries' Maden must be 0.
        Assert.Equal("0", CStr(FilesTests.Scalar("SELECT Maden - (SELECT SUM(Maden) FROM ACC_E WHERE Number = D.Number) + 0 FROM ACC_D D WHERE Number = (SELECT NumRec" & Inv & ")")))
        ' The moved P3 line must have its Stock_D row pointing at the merged invoice's number.
        Assert.Equal("1", CStr(FilesTests.Scalar("SELECT COUNT(*) FROM Stock_D WHERE CodeB = 'P3' AND NumInv = (SELECT Number" & Inv & ")")))
    End Sub

    ''' <summary>I2: a sale the database will not take whole (a typed customer name longer than its column) says so instead of passing as saved, in both languages.</summary>
    <Fact>
    Public Sub I2_A_Save_The_Database_Refuses_Is_Reported()
        Login()
        StockTests.Products("Meals", "P9", "Tea", "3")
        ' Sell takes the grid and editor as parameters and finds the rest by name, so one body
        ' serves both FrmSNE2 and FrmSNA2.
        Dim Sell = Sub(F As Form, DG1 As DataGridView, Text1 As Control)
                       Try
                           Type(DG1, Text1, 2, 0, "P9")
                           F.Controls.Find("SCode", True)(0).Text = "101"
                           F.Controls.Find("Customer", True)(0).Text = New String("x"c, 150)
                           F.Controls.Find("PCash", True)(0).Text = "3"
                           CType(F.Controls.Find("CmdSave", True)(0), Button).PerformClick()
                       Finally
                           F.Close()
                       End Try
                   End Sub
        Ui.When(Of FrmSAE2)(Sub(F)
                                F.CodeInv.SelectedIndex = 1
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        ' The English card runs first; the Arabic run follows under xLang 0, which the Finally
        ' block restores.
        Ui.When(Of FrmSNE2)(Sub(F) Sell(F, F.DG1, F.Text1))
        Ui.Click(Ui.Start().MenuI2)
        xLang = 0
        Try
            Ui.When(Of FrmSAA2)(Sub(F)
                                    F.CodeInv.SelectedIndex = 1
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNA2)(Sub(F) Sell(F, F.DG1, F.Text1))
            Ui.Click(Ui.Start().MenuI2)
        Finally
            xLang = 1
        End Try
        ' Exactly two "too long" messages means one per language: neither save passed silently,
        ' and neither was reported twice.
        Assert.Equal(2, Ui.Messages.Where(Function(M) M.Contains("too long")).Count())
    End Sub

    ''' <summary>I2, Arabic: a takeaway sale keeps a typed invoice number that holds a quote.</summary>
    <Fact>
    Public Sub I2_Arabic_Sale_Keeps_An_Invoice_Number_With_A_Quote()
        Login()
        StockTests.Products("Meals", "P9", "Tea", "3")
        xLang = 0
        Try
            Ui.When(Of FrmSAA2)(Sub(F)
                                    F.CodeInv.SelectedIndex = 2
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNA2)(Sub(F)
                                    Try
                                        Type(F.DG1, F.Text1, 2, 0, "P9")
                                        F.SCode.Text = "101"
                                        ' The apostrophe must reach the database whole; a saved
                                        ' row with this number shows it did.
                                        F.NumInv.Text = "T'7"
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuI2)
        Finally
            xLang = 1
        End Try
        ' The quote is doubled inside the SQL literal so it matches the stored T'7. COUNT(*) is
        ' compared as a Long.
        Assert.Equal(1L, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM Stock_F WHERE NumInv = 'T''7'")))
    End Sub

    ''' <summary>
    ''' I2 collecting (FrmCollE) of two takeaway sales whose lines cannot be moved (here a trigger refuses the
    ''' update): the error is shown, and no sale loses its lines.
    ''' </summary>
    <Fact>
    Public Sub I2_Collecting_That_Cannot_Move_A_Line_Shows_The_Error_And_Keeps_The_Lines()
        Login()
        StockTests.Products("Meals", "P3", "Soup", "7", "P4", "Tea", "2")
        ' Lines counts the lines of every kind-9 invoice. It is taken once the sales are saved and
        ' again after the failed collecting.
        Dim Lines = "SELECT COUNT(*) FROM Stock_G WHERE Number IN (SELECT Number FROM Stock_F WHERE CodeInv = 9)"
        Ui.When(Of FrmSAE2)(Sub(F)
                                F.CodeInv.SelectedIndex = 2
                                ' Two P05 clicks make two sales, each met by one of the handlers
                                ' registered in the loop.
                                F.P05.PerformClick() : F.P05.PerformClick()
                                F.Close()
                            End Sub)
        For Each Sale In {"P3 7", "P4 2"}
            Dim S = Sale.Split(" "c)
            Ui.When(Of FrmSNE2)(Sub(F)
                                    Try
                                        Type(F.DG1, F.Text1, 2, 0, S(0))
                                        F.SCode.Text = "101"
                                        F.PCash.Text = S(1)
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
        Next
        Ui.Click(Ui.Start().MenuI2)
        Dim Before = CStr(FilesTests.Scalar(Lines))
        ' The trigger is created after both sales are saved, so it only hits the collecting step,
        ' where it refuses every update of Stock_G.
        FilesTests.Scalar("CREATE TRIGGER Stock_G_Kept BEFORE UPDATE ON Stock_G FOR EACH ROW SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Stock_G is locked'")
        Try
            ' This second list run makes no sale; P07 and then P10 lead to FrmCollE.
            Ui.When(Of FrmSAE2)(Sub(F)
                                    F.CodeInv.SelectedIndex = 2
                                    F.P07.PerformClick()
                                    F.P10.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmCollE)(Sub(F) F.CmdOk.PerformClick())
            Ui.Click(Ui.Start().MenuI2)
        Finally
            ' The trigger is dropped in Finally so later tests can update Stock_G again.
            FilesTests.Scalar("DROP TRIGGER Stock_G_Kept")
        End Try
        Assert.Contains("Stock_G is locked", Ui.Messages)
        ' The same count as before shows that no line was removed or moved off the kind-9
        ' invoices.
        Assert.Equal(Before, CStr(FilesTests.Scalar(Lines)))
    End Sub

    ''' <summary>
    ''' A sale's quantity with the stock check on (Users_EmpChk(94), Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) off) and the
    ''' balance not loaded (Users_CheckL(Enum_CheckL.Balance_Stock) off) stays as typed: there is no balance to refuse it
    ''' against.
    ''' </summary>
    <Fact>
    Public Sub I2_Quantity_Stays_With_The_Stock_Check_And_No_Balance()
        Login()
        ' All three settings are kept so the Finally block restores them whatever happens.
        Dim Chk = Users_EmpChk(94), Free = Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice), Bal = Users_CheckL(Enum_CheckL.Balance_Stock)
        Dim Qty As Object = Nothing
        ' The stock check is on, selling below the buy price is off, and the balance is not
        ' loaded, which is the combination under test.
        Users_EmpChk(94) = True : Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = False : Users_CheckL(Enum_CheckL.Balance_Stock) = False
        Try
            Ui.When(Of FrmSAE2)(Sub(F)
                                    F.CodeInv.SelectedIndex = 1
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmSNE2)(Sub(F)
                                    Try
                                        Type(F.DG1, F.Text1, 2, 0, "P1")
                                        Type(F.DG1, F.Text1, 8, 0, "3")
                                        ' The cell is read right after Enter and before any save,
                                        ' so it holds what the quantity check left there.
                                        Qty = F.DG1(8, 0).Value
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuI2)
        Finally
            Users_EmpChk(94) = Chk : Users_CheckL(Enum_CheckL.Can_Sell_Price_Less_BuyPrice) = Free : Users_CheckL(Enum_CheckL.Balance_Stock) = Bal
        End Try
        ' The cell value is an Object, so CDbl converts it; the typed 3 must still be there.
        Assert.Equal(3.0, CDbl(Qty))
        Assert.DoesNotContain("The required quantity is more than available in warehouse", Ui.Messages)
    End Sub

End Class
