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
        Ui.Checks(True, 12)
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
        Ui.Checks(False, 12)
        Assert.Contains("601", Rows)
        ' Net returns one value per account, separated by spaces, and each is shifted by its
        ' delta. For example, a Before of "10 0" must become "6 4" after the save.
        Assert.Equal(String.Join(" ", Before.Split(" "c).Zip({-4, 4}, Function(B, D) CStr(Val(B) + D))), Accounts2Tests.Net("601", "302"))
    End Sub

    ''' <summary>Runs Accounts > The Final Accounts for each statement, giving FrmANE4's three totals.</summary>
    Friend Shared Function Final_Accounts(ParamArray Kinds() As String) As List(Of String)
        ' Totals are appended in the order of Kinds, one entry for each report form that opens.
        Dim Totals As New List(Of String)
        Ui.When(Of FrmAAE4)(Sub(F)
                                Try
                                    For Each K In Kinds
                                        ' The FrmANE4 handler is registered again inside the loop,
                                        ' ahead of each CmdOk click. That way each statement's
                                        ' report is caught, read into one "debits credits
                                        ' difference" line and closed before the next kind is
                                        ' chosen.
                                        Ui.When(Of FrmANE4)(Sub(N)
                                                                Totals.Add(N.Maden.Text & " " & N.Daen.Text & " " & N.Betwen.Text)
                                                                N.Close()
                                                            End Sub)
                                        ' The statement is chosen by its text in NameKh, so the
                                        ' strings passed in must match what the form expects.
                                        F.NameKh.Text = K
                                        F.CmdOk.PerformClick()
                                    Next
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        ' Nothing runs until this click opens FrmAAE4. Only after that do the queued handlers fill
        ' Totals.
        Ui.Click(Ui.Start().MenuA4)
        Return Totals
    End Function

    <Fact>
    Public Sub A4_Final_Accounts_Balance_For_The_Vouchers_Entered()
        FilesTests.Open_Company("admin", "secret")
        Accounts2Tests.Post_Receipt(0, "101", "404", 120)
        Accounts2Tests.Post_Receipt(1, "101", "601", 25)
        Dim Totals = Final_Accounts("Income Statement", "Balance Sheet")
        ' The income statement nets the revenue and expense accounts; the balance sheet takes that
        ' net as its balancing line, so its debits and credits agree.
        Dim Net = CDbl(FilesTests.Scalar("SELECT SUM(Daen - Maden) FROM ACC_A WHERE NoName = 0 AND NameKhE <> 'Balance Sheet'"))
        ' EndsWith compares the text against the Double's default string form, so the form has to
        ' show the net the same way (no fixed decimals).
        Assert.EndsWith("Net Gains : " & Net, Totals(0))
        ' The back-reference \1 makes the credits total repeat the debits total digit for digit.
        ' The pattern allows digits only, so a decimal point in either total fails the match.
        Assert.Matches("^Debits Total : (\d+) Credits Total : \1 Difference$", Totals(1))
    End Sub

    <Fact>
    Public Sub A1_Arabic_Accounts_Table_Adds_Under_Parent()
        FilesTests.Open_Company("admin", "secret")
        xLang = 0
        Try
            Ui.When(Of FrmAAA1)(Sub(F)
                                    Try
                                        F.DG.Focus()
                                        ' The row coded 601 is made the current cell so that P05
                                        ' adds the new account under it. The grid is focused
                                        ' first.
                                        F.DG.CurrentCell = F.DG.Rows.Cast(Of DataGridViewRow)().First(Function(R) CStr(R.Cells("Code").Value) = "601").Cells("Code")
                                        F.P05.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.When(Of FrmANA1)(Sub(F)
                                    Try
                                        F.SName.Text = "Cleaning"
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuA1)
        Finally
            xLang = 1
        End Try
        ' CodeR and Mos are concatenated so a single scalar query checks both columns of the new
        ' account.
        Assert.Equal("6:2", CStr(FilesTests.Scalar("SELECT CONCAT(CodeR, ':', Mos) FROM ACC_A WHERE Name = 'Cleaning'")))
    End Sub

    <Fact>
    Public Sub Q2_Arabic_Cash_Voucher_Posts_And_Q4_Arabic_Daily_Movement_Totals_It()
        FilesTests.Open_Company("admin", "secret")
        Dim Before = Accounts2Tests.Net("601", "203", "101")
        Dim Shown As String = ""
        Ui.Checks(True, 37)
        xLang = 0
        Try
            Ui.When(Of FrmQAA2)(Sub(F)
                                    ' P05 on the voucher list opens FrmQNA2 for a new voucher,
                                    ' which the next handler fills in.
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmQNA2)(Sub(F)
                                    Try
                                        ' CodeD carries cash account 101, the one side of the
                                        ' voucher. Each grid row names another account (column 2)
                                        ' and its amount (column 1).
                                        F.CodeD.Text = "101"
                                        ' The account is typed before the amount on each row.
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 2, 0, "601")
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 1, 0, "30")
                                        ' The second line goes in row 1, giving two lines against
                                        ' the one cash account.
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 2, 1, "203")
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 1, 1, "20")
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuQ2)
            Ui.When(Of FrmQAA4)(Sub(F)
                                    Shown = F.Maden.Text & " " & F.Daen.Text
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuQ4)
        Finally
            xLang = 1
            Ui.Checks(False, 37)
        End Try
        ' Traced with the amounts typed: 601 rises by 30 and 203 by 20, while 101 falls by their
        ' sum, 50. So a Before of "0 0 100" must read "30 20 50" afterwards.
        Assert.Equal(String.Join(" ", Before.Split(" "c).Zip({30, 20, -50}, Function(B, D) CStr(Val(B) + D))), Accounts2Tests.Net("601", "203", "101"))
        ' The regex captures the first number, shown after the Arabic debits label, and the last
        ' number on the line, the credits total.
        Dim M = System.Text.RegularExpressions.Regex.Match(Shown, "^مجموع مدين : ([\d.]+) .* : ([\d.]+)$")
        ' The daily movement must include at least this voucher's 50. It may hold more from other
        ' cases, hence >= rather than equality.
        Assert.True(Val(M.Groups(1).Value) >= 50, Shown)
        ' The day's debits and credits must match exactly, as strings.
        Assert.Equal(M.Groups(1).Value, M.Groups(2).Value)
    End Sub

    <Fact>
    Public Sub Q2_Arabic_Cash_Voucher_Keeps_A_Line_Note_With_An_Apostrophe()
        FilesTests.Open_Company("admin", "secret")
        Dim Note As String = "Ali's rent " & Now.Ticks
        xLang = 0
        Try
            Ui.When(Of FrmQAA2)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmQNA2)(Sub(F)
                                    Try
                                        F.CodeD.Text = "101"
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 2, 0, "601")
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 1, 0, "30")
                                        ' Column 4 holds the line's note.
                                        AccountsTests.Type_Cell(F, F.DG, F.Text1, 4, 0, Note)
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuQ2)
        Finally
            xLang = 1
        End Try
        ' The quote is doubled to make a valid SQL literal. A count of exactly 1 shows the note
        ' was stored once and unchanged.
        Assert.Equal(1, CInt(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_E WHERE Note = '" & Note.Replace("'", "''") & "'")))
    End Sub

    <Fact>
    Public Sub A4_Arabic_Balance_Sheet_Balances()
        FilesTests.Open_Company("admin", "secret")
        Accounts2Tests.Post_Receipt(0, "101", "404", 35)
        Dim Totals As String = ""
        xLang = 0
        Try
            Ui.When(Of FrmAAA4)(Sub(F)
                                    ' CmdOk is pressed with the form's default choice, which then
                                    ' opens FrmANA4.
                                    F.CmdOk.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmANA4)(Sub(F)
                                    ' The row count is put in front of the two totals so a single
                                    ' pattern can check all three values.
                                    Totals = F.DG.RowCount & " " & F.Maden.Text & " " & F.Daen.Text
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuA4)
        Finally
            xLang = 1
        End Try
        ' The report must have at least one row and nonzero debit and credit totals, and \1 forces
        ' the two totals to be equal.
        Assert.Matches("^[1-9]\d* مجموع مدين : ([1-9]\d*) مجموع دائن : \1$", Totals)
    End Sub

    ''' <summary>Q7's "=" settles a credit balance to zero, as it does a debit one.</summary>
    <Fact>
    Public Sub Q7_Settle_All_Zeroes_A_Credit_Balance()
        FilesTests.Open_Company("admin", "secret")
        Accounts2Tests.Post_Receipt(0, "101", "404", 10)
        Ui.Checks(True, 12)
        Ui.When(Of FrmQAE7)(Sub(F)
                                Try
                                    Dim Row = F.DG.Rows.Cast(Of DataGridViewRow)().First(Function(R) CStr(R.Cells(1).Value) = "404").Index
                                    ' "=" in the amount column asks for the whole balance of 404
                                    ' to be settled against 302, in place of a figure.
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 6, Row, "=")
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 7, Row, "302")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuQ7)
        Ui.Checks(False, 12)
        Assert.Equal("0", Accounts2Tests.Net("404"))
    End Sub

    ''' <summary>Q7 saved with no settlement makes no voucher.</summary>
    <Fact>
    Public Sub Q7_Arabic_Save_Without_Settlement_Makes_No_Voucher()
        FilesTests.Open_Company("admin", "secret")
        Accounts2Tests.Post_Receipt(1, "101", "601", 10)
        ' Vouchers are counted in ACC_D before the save, so a saved empty form must leave the
        ' count unchanged.
        Dim Before = CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_D"))
        xLang = 0
        Try
            Ui.When(Of FrmQAA7)(Sub(F)
                                    ' Nothing is typed into the grid before saving.
                                    F.CmdSave.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuQ7)
        Finally
            xLang = 1
        End Try
        Assert.Equal(Before, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_D")))
    End Sub

End Class
