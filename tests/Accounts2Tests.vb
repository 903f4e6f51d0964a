''' <summary>
''' Accounts and daily movements, second part: cash vouchers, receipts and payments, the customers
''' table, the account and customer statements, the final accounts and the daily movement screens,
''' run from FrmMain's menus.
''' </summary>
Public Class Accounts2Tests

    ''' <summary>Debits less credits of each account, as ACC_A holds them.</summary>
    Friend Shared Function Net(ParamArray Codes() As String) As String
        ' Runs one SELECT per code and joins the rounded nets with single spaces in the order
        ' given, so Net("601", "203") with 601 at 30 debit and 203 at 20 credit gives "30 -20".
        ' The tests compare such strings whole, or split them back on spaces and add to each part
        ' with Val.
        Return String.Join(" ", Codes.Select(Function(C) CStr(FilesTests.Scalar("SELECT ROUND(Maden - Daen) FROM ACC_A WHERE Code = '" & C & "'"))))
    End Function

    <Fact>
    Public Sub Q2_Cash_Voucher_Needs_Cash_Box_Posts_Two_Lines_And_Delete_Takes_Them_Back()
        FilesTests.Open_Company("admin", "secret")
        ' Cleared first, so Assert.Contains on Ui.Messages below matches only what this test's
        ' screens raised.
        Ui.Messages.Clear()
        ' Check 37 is switched on for the screens this test drives and off again once the menu
        ' click has returned.
        Ui.Checks(True, 37)
        Dim Posted As String = ""
        ' The steps for both screens are handed to Ui.When before MenuQ2 is clicked. P05 comes
        ' first and the FrmQNE2 steps save the voucher, so Posted holds the nets with the voucher
        ' posted, read before P03 is clicked on the last row, which must take them back.
        Ui.When(Of FrmQAE2)(Sub(F)
                                Try
                                    F.P05.PerformClick()
                                    Posted = Net("601", "203", "101")
                                    ' ClearSelection first, so that the last row is the only one
                                    ' selected when P03 is clicked.
                                    F.DG.ClearSelection()
                                    F.DG.Rows(F.DG.RowCount - 1).Selected = True
                                    F.P03.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmQNE2)(Sub(F)
                                Try
                                    ' The first save runs with no cash box and must be refused
                                    ' with the message asserted below; the second, with 101 as
                                    ' cash box, is the one that posts.
                                    F.CodeD.Text = ""
                                    ' Type_Cell's two numbers pick column then row: column 2 takes
                                    ' the account and column 1 the amount. The lines are 601 for
                                    ' 30 and 203 for 20, and the cash box 101 takes the other
                                    ' side, 50.
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 2, 0, "601")
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 1, 0, "30")
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 2, 1, "203")
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 1, 1, "20")
                                    F.CmdSave.PerformClick()
                                    F.CodeD.Text = "101"
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        ' Read before the click, while the voucher does not exist yet. Expected adds 30, 20 and
        ' -50 to the parts in order, so "100 -5 40" becomes "130 15 -10", the nets that Posted
        ' must show after the save.
        Dim Before = Net("601", "203", "101")
        Dim Expected = String.Join(" ", Before.Split(" "c).Zip({30, 20, -50}, Function(B, D) CStr(Val(B) + D)))
        Ui.Click(Ui.Start().MenuQ2)
        Ui.Checks(False, 37)
        Assert.Contains("You may not save, without the cash box account", Ui.Messages)
        ' Posted proves the save posted both lines and the cash side. The next two asserts prove
        ' that the delete restored every net and left no ACC_D line of kind Cash Voucher.
        Assert.Equal(Expected, Posted)
        Assert.Equal(Before, Net("601", "203", "101"))
        Assert.Equal(0L, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_D WHERE NoInvE = 'Cash Voucher'")))
    End Sub

    <Fact>
    Public Sub Q2_Cash_Voucher_Whose_Stock_Lines_Cannot_Be_Deleted_Stays_Listed_With_The_Error()
        FilesTests.Open_Company("admin", "secret")
        Ui.Messages.Clear()
        ' Listed(0) and Listed(1) hold the list's row count before and after P03.
        Dim Listed(1) As Integer
        Ui.When(Of FrmQAE2)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        ' A one-line voucher (cash box 101, account 601 for 15) is saved first, with every table
        ' in place, so there is a row for the failing delete to act on.
        Ui.When(Of FrmQNE2)(Sub(F)
                                Try
                                    F.CodeD.Text = "101"
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 2, 0, "601")
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 1, 0, "15")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuQ2)
        ' The stock lines' table out of reach, as a lost connection leaves it, so their delete fails.
        FilesTests.Scalar("RENAME TABLE Stock_D TO Stock_D_Away")
        ' Finally puts Stock_D back even when the screens fail, so that later use of the company
        ' finds the table.
        Try
            Ui.When(Of FrmQAE2)(Sub(F)
                                    Listed(0) = F.DG.RowCount
                                    F.DG.ClearSelection()
                                    F.DG.Rows(F.DG.RowCount - 1).Selected = True
                                    F.P03.PerformClick()
                                    Listed(1) = F.DG.RowCount
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuQ2)
        Finally
            FilesTests.Scalar("RENAME TABLE Stock_D_Away TO Stock_D")
        End Try
        ' The delete's error must name the table it could not reach, and the voucher must still be
        ' listed: the row count is the same after P03 as before.
        Assert.Contains(Ui.Messages, Function(M) M.Contains("Stock_D"))
        Assert.Equal(Listed(0), Listed(1))
    End Sub

    ''' <summary>Q2 in both languages: a cash voucher whose line accounts cannot be read (their table out of reach, as a lost connection leaves it) keeps no line, and is told as not saved.</summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub Q2_Cash_Voucher_Whose_Accounts_Cannot_Be_Read_Is_Told(ByVal Lang As Byte)
        FilesTests.Open_Company("admin", "secret")
        Ui.Messages.Clear()
        ' FrmQNA2 and FrmQNE2 are different types, so the card's steps take its controls as
        ' arguments and serve both languages.
        Dim Card = Sub(F As Form, CodeD As TextBox, DG As DataGridView, Text1 As TextBox, Save As Button)
                       Try
                           CodeD.Text = "101"
                           AccountsTests.Type_Cell(F, DG, Text1, 2, 0, "601")
                           AccountsTests.Type_Cell(F, DG, Text1, 1, 0, "15")
                           ' ACC_A is renamed only after the line is typed, so the save alone
                           ' meets the missing table. The inner Finally restores the name before
                           ' the card is closed, whether or not the save throws.
                           FilesTests.Scalar("RENAME TABLE ACC_A TO ACC_A_Away")
                           Try
                               Save.PerformClick()
                           Finally
                               FilesTests.Scalar("RENAME TABLE ACC_A_Away TO ACC_A")
                           End Try
                       Finally
                           F.Close()
                       End Try
                   End Sub
        ' xLang is set to the case's language. The test drives the Arabic screens when it is 0 and
        ' the English ones otherwise, and Finally sets it back to 1 even if a screen fails.
        xLang = Lang
        Try
            If Lang = 0 Then
                Ui.When(Of FrmQAA2)(Sub(F)
                                        F.P05.PerformClick()
                                        F.Close()
                                    End Sub)
                Ui.When(Of FrmQNA2)(Sub(F) Card(F, F.CodeD, F.DG, F.Text1, F.CmdSave))
            Else
                Ui.When(Of FrmQAE2)(Sub(F)
                                        F.P05.PerformClick()
                                        F.Close()
                                    End Sub)
                Ui.When(Of FrmQNE2)(Sub(F) Card(F, F.CodeD, F.DG, F.Text1, F.CmdSave))
            End If
            Ui.Click(Ui.Start().MenuQ2)
        Finally
            xLang = 1
        End Try
        Assert.Contains(If(Lang = 0, "لم يتم حفظ السند بالكامل ، قم بالحفظ من جديد", "The voucher was not saved completely, save again !"), Ui.Messages)
    End Sub

    <Fact>
    Public Sub Q3_Receipt_Needs_Account_Posts_And_Edit_Reposts()
        FilesTests.Open_Company("admin", "secret")
        Ui.Messages.Clear()
        Ui.Checks(True, 37)
        ' NoInv index 0 picks a receipt, as Post_Receipt's Kind 0 does.
        Ui.When(Of FrmQAE3)(Sub(F)
                                F.NoInv.SelectedIndex = 0
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmQNE3)(Sub(F)
                                Try
                                    ' There are three saves on one card. Without SCode the first
                                    ' must be refused for lacking the account. With 302 the second
                                    ' posts 70, and after Amount is changed to 50 the third must
                                    ' repost it as 50.
                                    F.CodeD.Text = "101"
                                    F.Amount.Text = "70"
                                    F.CmdSave.PerformClick()
                                    F.SCode.Text = "302"
                                    F.CmdSave.PerformClick()
                                    F.Amount.Text = "50"
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        ' Read before the click, so the asserts measure only this receipt: cash 101 gains 50 and
        ' 302 loses 50, with nothing left of the 70 once it was reposted.
        Dim Before = Net("101", "302")
        Ui.Click(Ui.Start().MenuQ3)
        Ui.Checks(False, 37)
        Assert.Contains("You may not save, without the account Name", Ui.Messages)
        Assert.Equal(String.Join(" ", Before.Split(" "c).Zip({50, -50}, Function(B, D) CStr(Val(B) + D))), Net("101", "302"))
        ' SUM of a MySQL comparison counts the rows where it holds, so "1/0" means one ACC_E
        ' credit line of 50 for 302 and none of 70 left from the earlier save.
        Assert.Equal("1/0", CStr(FilesTests.Scalar("SELECT CONCAT(SUM(Daen = 50), '/', SUM(Daen = 70)) FROM ACC_E WHERE Code = '302'")))
    End Sub

    <Fact>
    Public Sub Q3_Arabic_Payment_Posts()
        FilesTests.Open_Company("admin", "secret")
        Ui.Checks(True, 37)
        xLang = 0
        Try
            Ui.When(Of FrmQAA3)(Sub(F)
                                    ' Index 1 picks a payment, which credits the cash box, so 101
                                    ' must lose 15 and 203 gain 15.
                                    F.NoInv.SelectedIndex = 1
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmQNA3)(Sub(F)
                                    Try
                                        F.CodeD.Text = "101"
                                        F.SCode.Text = "203"
                                        F.Amount.Text = "15"
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Dim Before = Net("101", "203")
            Ui.Click(Ui.Start().MenuQ3)
            Assert.Equal(String.Join(" ", Before.Split(" "c).Zip({-15, 15}, Function(B, D) CStr(Val(B) + D))), Net("101", "203"))
        Finally
            ' Restored in Finally, so a failed assert leaves neither the Arabic language nor check
            ' 37 on for the next test.
            xLang = 1
            Ui.Checks(False, 37)
        End Try
    End Sub

    ''' <summary>Saves and posts a receipt (Kind 0) or payment (Kind 1) through Daily Movements > Receipts, for Customer if one is named.</summary>
    Friend Shared Sub Post_Receipt(ByVal Kind As Integer, ByVal Cash As String, ByVal Account As String, ByVal Amount As Integer, Optional ByVal Customer As String = "")
        ' Kind goes straight to NoInv's SelectedIndex, and Customer goes to CCode, which stays
        ' empty when no customer is named. A receipt debits the cash box and credits Account, and
        ' a payment does the reverse, as the Q3 tests assert. Check 37 is on only while the
        ' screens run.
        Ui.Checks(True, 37)
        Ui.When(Of FrmQAE3)(Sub(F)
                                F.NoInv.SelectedIndex = Kind
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmQNE3)(Sub(F)
                                F.CodeD.Text = Cash
                                F.SCode.Text = Account
                                F.CCode.Text = Customer
                                F.Amount.Text = CStr(Amount)
                                F.CmdSave.PerformClick()
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuQ3)
        Ui.Checks(False, 37)
    End Sub

    ''' <summary>The statement's rows as "Maden/Daen/Rased SRased", and its three totals.</summary>
    Private Shared Function Statement(ByVal DG As DataGridView, ByVal Maden As ToolStripItem, ByVal Daen As ToolStripItem, ByVal Rased As ToolStripItem) As List(Of String)
        ' Columns are found by DataPropertyName, not by position, so the grid's column order does
        ' not matter; the first column whose property matches is used.
        Dim Col = Function(Name As String) DG.Columns.Cast(Of DataGridViewColumn)().First(Function(C) C.DataPropertyName = Name).Index
        ' Each row becomes a string such as "80/0/80 Debit". The totals line is added last, and
        ' callers drop it with Take(Count - 1) when they read only the rows.
        Dim Lines = DG.Rows.Cast(Of DataGridViewRow)().Select(Function(R) CStr(R.Cells(Col("Maden")).Value & "/" & R.Cells(Col("Daen")).Value & "/" & R.Cells(Col("Rased")).Value & " " & R.Cells(Col("SRased")).Value)).ToList()
        Lines.Add(Maden.Text & " " & Daen.Text & " " & Rased.Text)
        Return Lines
    End Function

    <Fact>
    Public Sub A2_Account_Statement_Runs_The_Balance_And_Reaches_The_Report()
        FilesTests.Open_Company("admin", "secret")
        ' A receipt of 80 and a payment of 30 on cash box 102 give the statement both a debit row
        ' and a credit row.
        Post_Receipt(0, "102", "601", 80)
        Post_Receipt(1, "102", "601", 30)
        Dim Lines As List(Of String) = Nothing, InView As Boolean
        Ui.When(Of FrmAAE2)(Sub(F)
                                F.SCode.Text = "102"
                                F.CmdOk.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmANE2)(Sub(F)
                                Try
                                    Lines = Statement(F.DG, F.Maden, F.Daen, F.Rased)
                                    ' The lines are read from the grid the user sees: it starts inside the window.
                                    InView = F.ClientRectangle.Contains(F.DG.Location)
                                    ' P12 leads to FrmRepE, whose OK is clicked, and the FrmReport
                                    ' opened from it is checked after the menu click returns.
                                    F.P12.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmRepE)(Sub(F) F.CmdOk.PerformClick())
        Ui.Click(Ui.Start().MenuA2)
        Assert.True(InView)
        ' Each row's balance is the one before it plus its debit less its credit; the totals are the account's.
        Dim Run As Double = 0
        ' Run repeats the statement's arithmetic over every row but the totals line. Rows 80/0
        ' then 0/30 give 80 Debit, then 50 Debit, and a negative Run shows as its absolute value
        ' with Credit.
        For Each L In Lines.Take(Lines.Count - 1)
            ' Splitting on both '/' and ' ' gives four parts: debit, credit, balance and its side.
            Dim P = L.Split("/"c, " "c)
            Run += Val(P(0)) - Val(P(1))
            Assert.Equal(Math.Abs(Run) & " " & If(Run >= 0, "Debit", "Credit"), P(2) & " " & P(3))
        Next
        ' MySQL's FORMAT gives two decimals and may add thousands commas but no spaces, so
        ' splitting on spaces yields exactly the three totals, in the text the screen is expected
        ' to show.
        Dim Totals = CStr(FilesTests.Scalar("SELECT CONCAT(FORMAT(Maden, 2), ' ', FORMAT(Daen, 2), ' ', FORMAT(ABS(Maden - Daen), 2)) FROM ACC_A WHERE Code = '102'")).Split(" "c)
        Assert.Equal("Debits Total : " & Totals(0) & " Credits Total : " & Totals(1) & " Balance : " & Totals(2) & " Debit", Lines.Last())
        Assert.Contains("80/0/80 Debit", Lines)
        ' Exactly one report must be open. It is closed in Finally, so a leftover window cannot
        ' break a later Single().
        Dim Report = Application.OpenForms.OfType(Of FrmReport)().Single()
        Try
            ' The viewer's first control holds tab pages, and the page named FrmAN2 carries a
            ' grid. Its table must have one row per statement row, the totals line left out.
            Dim Page = Report.CrystalReportViewer1.Controls(0).Controls.OfType(Of TabPage)().Single(Function(T) T.Text = "FrmAN2")
            Assert.Equal(Lines.Count - 1, DirectCast(Page.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable).Rows.Count)
        Finally
            Report.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Balance conformity (P10) flags the statement's rows, and a statement that leaves out the
    ''' conformed rows (Check16) lists them no more.
    ''' </summary>
    <Fact>
    Public Sub A2_Balance_Conformity_Leaves_Its_Rows_Out_Of_The_Next_Statement()
        FilesTests.Open_Company("admin", "secret")
        Post_Receipt(0, "102", "601", 45)
        Dim Lines As New List(Of String)
        ' There are two passes. The first lists the statement with Check16 off and conforms it
        ' with P10; the second lists it again with Check16 on.
        For Each Conform In {True, False}
            Ui.When(Of FrmAAE2)(Sub(F)
                                    F.SCode.Text = "102"
                                    F.Check16.Checked = Not Conform
                                    F.CmdOk.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmANE2)(Sub(F)
                                    Try
                                        ' NumRec is found by column property name, and each pass
                                        ' keeps its values joined with '|' in Lines.
                                        Dim Col = F.DG.Columns.Cast(Of DataGridViewColumn)().First(Function(C) C.DataPropertyName = "NumRec").Index
                                        Lines.Add(String.Join("|", F.DG.Rows.Cast(Of DataGridViewRow)().Select(Function(R) CStr(R.Cells(Col).Value))))
                                        If Conform Then
                                            ' The Yes is queued before P10 is clicked, ready for
                                            ' the question P10 asks.
                                            Ui.Answers.Enqueue(DialogResult.Yes)
                                            F.P10.PerformClick()
                                        End If
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuA2)
        Next
        ' The receipt's row has its voucher's number; the opening balance row that may stand for it has 0.
        Assert.Contains(Lines(0).Split("|"c), Function(N) Val(N) <> 0)
        Assert.DoesNotContain(Lines(1).Split("|"c), Function(N) Val(N) <> 0)
    End Sub

    <Fact>
    Public Sub A2_Arabic_Account_Statement_Lists_The_Movements()
        FilesTests.Open_Company("admin", "secret")
        Post_Receipt(0, "101", "302", 12)
        Dim Lines As List(Of String) = Nothing
        xLang = 0
        Try
            Ui.When(Of FrmAAA2)(Sub(F)
                                    F.SCode.Text = "302"
                                    F.CmdOk.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmANA2)(Sub(F)
                                    Lines = Statement(F.DG, F.Maden, F.Daen, F.Rased)
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuA2)
        Finally
            xLang = 1
        End Try
        ' The receipt of 12 credits 302, so a row of 0 debit and 12 credit must appear. The
        ' balance after it is not checked, since earlier rows may change it.
        Assert.Contains("0/12/", String.Join("|", Lines))
    End Sub

    ''' <summary>
    ''' With invoices summed up (Check03) but no invoice details (Check02), the statement's query
    ''' has no invoice flag column; Enter on a receipt's row opens that receipt. The screens open
    ''' beside each other (Check10).
    ''' </summary>
    <Fact>
    Public Sub A2_Statement_Summing_Invoices_Opens_The_Receipt_Of_The_Row()
        FilesTests.Open_Company("admin", "secret")
        Post_Receipt(0, "102", "601", 70)
        Dim Opened As New List(Of String)
        ' Check10 is on here and turned off in the outer Finally. The screens are found in
        ' Application.OpenForms after the click and driven directly, with no Ui.When steps.
        Ui.Checks(True, 10)
        Try
            Ui.Click(Ui.Start().MenuA2)
            Dim A = Application.OpenForms.OfType(Of FrmAAE2)().Single()
            Try
                A.SCode.Text = "102"
                ' Check02 off with Check03 on is the case whose query has no invoice flag column.
                A.Check02.Checked = False
                A.Check03.Checked = True
                A.CmdOk.PerformClick()
                Dim F = Application.OpenForms.OfType(Of FrmANE2)().Single()
                Dim Col = F.DG.Columns.Cast(Of DataGridViewColumn)().First(Function(C) C.DataPropertyName = "Maden").Index
                F.DG.Focus()
                ' The last row with a debit of 70 is made current, in a focused grid, before Enter
                ' is raised through DG_KeyDown.
                F.DG.CurrentCell = F.DG.Rows.Cast(Of DataGridViewRow)().Last(Function(R) Val(CStr(R.Cells(Col).Value)) = 70).Cells(Col)
                AccountsTests.Raise(F, "DG_KeyDown", F.DG, New KeyEventArgs(Keys.Enter))
                ' ToList takes a copy first, since closing a form removes it from OpenForms while
                ' the loop runs. Only forms owned by the statement count, each recorded by name
                ' and, for a receipt card, its amount; the assert expects one FrmQNE3 showing 70.
                For Each O In Application.OpenForms.Cast(Of Form)().Where(Function(X) X.Owner Is F).ToList()
                    Opened.Add(O.Name & If(TypeOf O Is FrmQNE3, " " & DirectCast(O, FrmQNE3).Amount.Text, ""))
                    O.Close()
                Next
                F.Close()
            Finally
                A.Close()
            End Try
        Finally
            Ui.Checks(False, 10)
        End Try
        Assert.Equal({"FrmQNE3 70"}, Opened)
    End Sub

    ''' <summary>
    ''' This year is rotated into the next (The Final Accounts), whose Public Constants take this
    ''' year through Browse and Save as the previous database; there E2's Individual Account with
    ''' Previous Years shows this year's line above next year's, which open at this year's closing
    ''' balance, each grid with its running balance.
    ''' </summary>
    <Fact>
    Public Sub E2_Previous_Years_Shows_The_Year_That_Public_Constants_Browse_Saved()
        FilesTests.Open_Company("admin", "secret")
        ' Huda is added as a customer through MenuE1, and her code is read back for the receipts
        ' and the statement.
        Ui.Add(Of FrmEAE1, FrmENE1)(Ui.Start().MenuE1, "ACC_B", "Huda")
        Dim Code = CStr(FilesTests.Scalar("SELECT Code FROM ACC_B WHERE Name = 'Huda'"))
        ' The receipt of 40 on account 404 for Huda is this year's line: 40 credit on her
        ' statement.
        Post_Receipt(0, "101", "404", 40, Code)
        Dim NextYear = FilesTests.Company & "_YEAR2", Kept = "", Old As List(Of String) = Nothing, Lines As List(Of String) = Nothing
        ' Drop uses its own server connection, so it works whichever database the program has
        ' open.
        Dim Drop = Sub()
                       Using C As New MySql.Data.MySqlClient.MySqlConnection("Server=localhost;User Id=restaurant;Password=restaurant")
                           C.Open()
                           Call New MySql.Data.MySqlClient.MySqlCommand("DROP DATABASE IF EXISTS " & NextYear, C).ExecuteNonQuery()
                       End Using
                   End Sub
        ' One left by a run that was stopped would be refused as existing.
        Drop()
        ' The Balance Sheet's P03 rotates the year and FrmNDocE names the new database; F2 then
        ' opens that database and logs in.
        Ui.When(Of FrmAAE4)(Sub(F)
                                F.NameKh.Text = "Balance Sheet"
                                F.CmdOk.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmANE4)(Sub(F)
                                F.P03.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmNDocE)(Sub(F)
                                 F.SFile.Text = NextYear
                                 F.OK_Button.PerformClick()
                             End Sub)
        Ui.Click(Ui.Start().MenuA4)
        Ui.When(Of FrmOpenE)(Sub(F)
                                 ' Cell 2 holds the database name, and the current cell is set in
                                 ' column 1 of the matching row before OK.
                                 F.DG.CurrentCell = F.DG.Rows.Cast(Of DataGridViewRow)().First(Function(R) CStr(R.Cells(2).Value) = NextYear).Cells(1)
                                 F.CmdOk.PerformClick()
                             End Sub)
        Ui.When(Of FrmPassE)(Sub(F)
                                 F.CmbUserName.Text = "admin"
                                 F.TxtPassword.Text = "secret"
                                 F.CmdConnect.PerformClick()
                             End Sub)
        Ui.Click(Ui.Start().MenuF2)
        ' Server is kept so that Finally can undo the timer's change.
        Dim Server = SrvrConnectionString
        ' A time limit: past it the server is named at a port that refuses, so that reading the
        ' earlier years without end stops at the program's own failed connection.
        Dim Limit As New Timer With {.Interval = 20000}
        ' The Tick handler only appends Port=1 to the kept string. The timer starts just before
        ' the statement's OK, so the limit covers only the reading of the earlier years.
        AddHandler Limit.Tick, Sub() SrvrConnectionString = Server & "Port=1;"
        Try
            Ui.When(Of FrmCNE1)(Sub(F)
                                    Try
                                        F.TabControl1.SelectedTab = F.TabPage3
                                        F.CmdEdit.PerformClick()
                                        ' Save works through the company's connection, which the list of databases leaves as it was.
                                        Kept = MySQLConnection.Database
                                        ' Save is clicked only while the open database is the new
                                        ' year, so a wrong connection writes nothing, and the
                                        ' assert after the click reports it.
                                        If Kept = NextYear Then F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            ' The list of databases answers with this year's company, the one that Public
            ' Constants keeps as the previous database.
            Ui.When(Of FrmLServer)(Sub(F)
                                       F.List1.Text = FilesTests.Company
                                       F.OK_Button.PerformClick()
                                   End Sub)
            Ui.Click(Ui.Start().MenuC1)
            Assert.Equal(NextYear, Kept)
            ' The payment of 15 is made in the new year, so the new year's statement has a debit
            ' row after its opening balance.
            Post_Receipt(1, "101", "404", 15, Code)
            Ui.When(Of FrmEAE2)(Sub(F)
                                    F.SCode.Text = Code
                                    F.Check19.Checked = True
                                    Limit.Start()
                                    F.CmdOk.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmENE2)(Sub(F)
                                    Old = Statement(F.OldDG, F.Maden, F.Daen, F.Rased)
                                    Lines = Statement(F.DG, F.Maden, F.Daen, F.Rased)
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuE2)
        Finally
            ' Finally stops the timer, puts the server back, reopens the test company and drops
            ' the new year. Later tests then run on the usual company, and a later run can create
            ' the year again.
            Limit.Dispose()
            SrvrConnectionString = Server
            FilesTests.Open_Company("admin", "secret")
            Drop()
        End Try
        Assert.Equal({"0/40/40 Credit"}, Old.Take(Old.Count - 1))
        ' The new year opens at this year's closing 40 credit, and its payment of 15 debit leaves
        ' 40 - 15 = 25 credit.
        Assert.Equal({"0/40/40 Credit", "15/0/25 Credit"}, Lines.Take(Lines.Count - 1))
    End Sub

    <Fact>
    Public Sub Q4_Daily_Movement_Lists_And_Totals_The_Posted_Lines()
        FilesTests.Open_Company("admin", "secret")
        Post_Receipt(0, "101", "203", 7)
        Dim Shown As String = ""
        Ui.When(Of FrmQAE4)(Sub(F)
                                ' The three totals are read as the screen shows them on opening,
                                ' and the regex below takes them apart.
                                Shown = F.TQty.Text & " " & F.Maden.Text & " " & F.Daen.Text
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuQ4)
        ' Every posted line shows with its other side, so the day's debits and credits agree.
        Dim M = System.Text.RegularExpressions.Regex.Match(Shown, "^Movement Total : (\d+) Debits Total : ([\d.]+) Credits Total : ([\d.]+)$")
        ' If the text does not match the pattern, every group is empty and Val gives 0, so this
        ' assert fails instead of two blanks passing as equal totals.
        Assert.True(Val(M.Groups(1).Value) >= 1)
        Assert.Equal(M.Groups(2).Value, M.Groups(3).Value)
        ' At least 7 of debit, since the receipt of 7 is among the posted lines.
        Assert.True(Val(M.Groups(2).Value) >= 7)
    End Sub

    <Fact>
    Public Sub A5_Customers_Table_Adds_Main_And_Sub_And_Keeps_A_Main_With_Subs()
        FilesTests.Open_Company("admin", "secret")
        Ui.Messages.Clear()
        ' P05 opens the customer card first (the FrmANE5 steps), so C1 exists when it is then
        ' selected in the list. The delete by P03 must then be refused, because C101 hangs under
        ' it.
        Ui.When(Of FrmAAE5)(Sub(F)
                                Try
                                    F.P05.PerformClick()
                                    F.DG.ClearSelection()
                                    F.DG.Rows.Cast(Of DataGridViewRow)().First(Function(R) CStr(R.Cells(1).Value) = "C1").Selected = True
                                    F.P03.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmANE5)(Sub(F)
                                Try
                                    ' Option1 makes a main customer and Option2 a sub under CodeR.
                                    ' The first save has no name and must be refused with "Type
                                    ' customer name !".
                                    F.Option1.Checked = True
                                    F.SCode.Text = "C1"
                                    F.CmdSave.PerformClick()
                                    F.SName.Text = "Regulars"
                                    F.CmdSave.PerformClick()
                                    F.CmdNew.PerformClick()
                                    F.Option2.Checked = True
                                    F.CodeR.Text = "C1"
                                    F.SCode.Text = "C101"
                                    F.SName.Text = "Ali"
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuA5)
        Assert.Contains("Type customer name !", Ui.Messages)
        Assert.Contains("You can't delete the customer for the existence of the customers of subsidiary", Ui.Messages)
        ' The sub keeps its main's code and name, with Mos 2 and NoName 0. The main C1 must
        ' remain, with NoName 1, after the refused delete.
        Assert.Equal("Ali:C1:Regulars:2:0", CStr(FilesTests.Scalar("SELECT CONCAT(Name, ':', CodeR, ':', NameR, ':', Mos, ':', NoName) FROM ACC_B WHERE Code = 'C101'")))
        Assert.Equal(1L, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_B WHERE Code = 'C1' AND NoName = 1")))
    End Sub

End Class
