Imports System.Reflection

''' <summary>
''' Accounts and daily movements: the chart of accounts, journal vouchers and their posting, the
''' trial balance and the arrangement that rebuilds balances, run from FrmMain's menus.
''' </summary>
Public Class AccountsTests

    ''' <summary>Runs a private handler of form F, as the key that raises it does.</summary>
    Friend Shared Sub Raise(ByVal F As Form, ByVal Name As String, ParamArray Args() As Object)
        ' GetMethod with Instance and NonPublic finds the form's private handler by name, and
        ' Invoke passes Args as its parameters, normally the sender and the event args. No key is
        ' actually pressed and no focus is needed. If Name matches no method, GetMethod returns
        ' Nothing and the call fails with a NullReferenceException. An exception inside the
        ' handler comes back wrapped in a TargetInvocationException.
        F.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(F, Args)
    End Sub

    ''' <summary>Types Text into a voucher grid cell as a user does: F2 on the cell, the text, Enter.</summary>
    Friend Shared Sub Type_Cell(ByVal F As Form, ByVal DG As DataGridView, ByVal Editor As TextBox, ByVal Col As Integer, ByVal Row As Integer, ByVal Text As String)
        ' The current cell is set before F2 is raised so that the grid's key handler opens the
        ' editor on this cell. The Enter then goes to the editor's own handler, which is where the
        ' typed text leaves Text1. Swapping these steps would edit whatever cell was current
        ' before.
        DG.CurrentCell = DG.Item(Col, Row)
        Raise(F, "DG_KeyDown", DG, New KeyEventArgs(Keys.F2))
        Editor.Text = Text
        Raise(F, "Text1_KeyDown", Editor, New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>
    ''' Joins the account's rounded debit and credit with a slash; for example, Maden 150.4 and Daen
    ''' 0 give "150/0". Code is pasted straight into the SQL text, so callers pass literal account
    ''' codes.
    ''' </summary>
    Friend Shared Function Balance(ByVal Code As String) As String
        Return CStr(FilesTests.Scalar("SELECT CONCAT(ROUND(Maden), '/', ROUND(Daen)) FROM ACC_A WHERE Code = '" & Code & "'"))
    End Function

    ''' <summary>
    ''' The card handler runs when P05 opens the card from inside the list handler, so both new
    ''' accounts exist before 602 is searched and deleted. Its first save has an empty name and is
    ''' refused. Rent then takes 602 and Electricity, after New, takes 603 under parent 6 at level
    ''' 2, which the assertions check.
    ''' </summary>
    <Fact>
    Public Sub A1_Accounts_Table_Adds_Under_Parent_And_Deletes()
        FilesTests.Open_Company("admin", "secret")
        ' Earlier tests leave messages behind; clearing them means the refusal asserted below
        ' comes from this run only.
        Ui.Messages.Clear()
        Ui.When(Of FrmAAE1)(Sub(F)
                                Try
                                    For i = 0 To F.DG.RowCount - 1
                                        If CStr(F.DG.Item(1, i).Value) = "601" Then F.DG.CurrentCell = F.DG.Item(1, i)
                                    Next
                                    F.P05.PerformClick()
                                    F.SCode.Text = "602"
                                    Raise(F, "SCode_KeyDown", F.SCode, New KeyEventArgs(Keys.Enter))
                                    F.P03.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmANE1)(Sub(F)
                                Try
                                    F.CmdSave.PerformClick()
                                    F.SName.Text = "Rent"
                                    F.CmdSave.PerformClick()
                                    F.CmdNew.PerformClick()
                                    F.SName.Text = "Electricity"
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuA1)
        Assert.Contains("Type account name !", Ui.Messages)
        Assert.Equal("Electricity:6:2", FilesTests.Scalar("SELECT CONCAT(Name, ':', CodeR, ':', Mos) FROM ACC_A WHERE Code = '603'") & "")
        Assert.Equal(0L, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_A WHERE Name = 'Rent' OR Code = '602'")))
    End Sub

    ''' <summary>A1's debits balance follows a search that finds no debit account: it reads 0, not the total shown before.</summary>
    <Fact>
    Public Sub A1_Debits_Balance_Of_A_Search_Without_Debit_Accounts_Is_Zero()
        FilesTests.Open_Company("admin", "secret")
        ' A receipt of 35 gives the debits total a value other than zero before the search. The
        ' second reading therefore shows that the search resets it rather than keeping the old
        ' total.
        Accounts2Tests.Post_Receipt(0, "101", "404", 35)
        Dim Shown As New List(Of String)
        Ui.When(Of FrmAAE1)(Sub(F)
                                Try
                                    Shown.Add(F.Maden.Text)
                                    F.SCode.Text = "40"
                                    Raise(F, "SCode_KeyDown", F.SCode, New KeyEventArgs(Keys.Enter))
                                    Shown.Add(F.Maden.Text)
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuA1)
        Assert.NotEqual("Debits Balance : 0", Shown(0))
        Assert.Equal("Debits Balance : 0", Shown(1))
    End Sub

    ''' <summary>A1's tree menu acts on the node right-clicked: Edit opens that account, not the one selected before.</summary>
    <Fact>
    Public Sub A1_Tree_Menu_Edits_The_Account_Right_Clicked()
        FilesTests.Open_Company("admin", "secret")
        Dim Opened As String = ""
        Ui.When(Of FrmAAE1)(Sub(F)
                                Try
                                    ' The first node is selected before the right-click on the
                                    ' last node. Opening the last node's account therefore proves
                                    ' that the menu follows the clicked node and not the
                                    ' selection.
                                    F.Tree1.SelectedNode = F.Tree1.Nodes(0)
                                    Dim N = F.Tree1.Nodes(F.Tree1.Nodes.Count - 1)
                                    ' The click point sits 5 pixels right of and 3 pixels below
                                    ' the node's corner, inside its bounds, so that a hit test at
                                    ' that point lands on N.
                                    Raise(F, "Tree1_MouseDown", F.Tree1, New MouseEventArgs(MouseButtons.Right, 1, N.Bounds.X + 5, N.Bounds.Y + 3, 0))
                                    F.PopMnu.Close()
                                    F.EditAC.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmANE1)(Sub(F)
                                Opened = F.SCode.Text
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuA1)
        Assert.Equal("6", Opened)
    End Sub

    <Fact>
    Public Sub Q1_Voucher_Refused_Unbalanced_Posts_Balances_Trial_Balance_And_Arrangement()
        FilesTests.Open_Company("admin", "secret")
        Ui.Messages.Clear()
        Dim Before = Accounts2Tests.Net("101", "301", "3")
        ' Ui.Checks is switched on only around the Q1 menu run and off again right after it.
        Ui.Checks(True, 37)
        Ui.When(Of FrmQAE1)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmQNE1)(Sub(F)
                                Try
                                    ' Grid column 2 holds the account, 0 the debit and 1 the
                                    ' credit. Row 0 debits 101 with 150 and row 1 credits 301 with
                                    ' 100, so the first save is unbalanced and refused. Retyping
                                    ' the credit as 150 balances the voucher for the second save.
                                    Type_Cell(F, F.DG, F.Text1, 2, 0, "101")
                                    Type_Cell(F, F.DG, F.Text1, 0, 0, "150")
                                    Type_Cell(F, F.DG, F.Text1, 2, 1, "301")
                                    Type_Cell(F, F.DG, F.Text1, 1, 1, "100")
                                    F.CmdSave.PerformClick()
                                    Type_Cell(F, F.DG, F.Text1, 1, 1, "150")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuQ1)
        Ui.Checks(False, 37)
        Assert.Contains("You cannot save, without equality total", Ui.Messages)
        ' Takes the newest posted voucher (Send = 1) whose totals are both 150. Exactly two lines
        ' under its number means the saved voucher holds only its two rows.
        Dim Voucher = CLng(FilesTests.Scalar("SELECT MAX(Number) FROM ACC_D WHERE NoInvE = 'Journal Voucher' AND Send = 1 AND Maden = 150 AND Daen = 150"))
        Assert.Equal(2L, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_E WHERE Number = " & Voucher)))
        Dim Posted = Accounts2Tests.Net("101", "301", "3")
        Assert.Equal(String.Join(" ", Before.Split(" "c).Zip({150, -150, -150}, Function(B, D) CStr(Val(B) + D))), Posted)

        Dim Totals As String = ""
        Ui.When(Of FrmAAE3)(Sub(F)
                                F.CmdOk.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmANE3)(Sub(F)
                                Totals = F.Maden.Text & " " & F.Daen.Text
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuA3)
        ' The backreference \1 forces the credits total to be the same digits as the debits total.
        ' [1-9] rules out a zero or empty total.
        Assert.Matches("^Debits Total : ([1-9]\d*) Credits Total : \1$", Totals)

        ' Every balance is wiped first, so matching the earlier Net values afterwards can only
        ' come from Z2 rebuilding them out of the stored movements.
        FilesTests.Scalar("UPDATE ACC_A SET Maden = 0, Daen = 0, Rased = 0")
        Ui.When(Of FrmStrE)(Sub(F) F.CmdOk.PerformClick())
        Ui.Click(Ui.Start().MenuZ2)
        Assert.Equal(Posted, Accounts2Tests.Net("101", "301", "3"))
    End Sub

    ''' <summary>Z2's rebuild of the balances shows the error of a transfer whose move it cannot save (here a trigger refuses it).</summary>
    <Fact>
    Public Sub Z2_Rebuild_Shows_The_Error_Of_A_Transfer_It_Cannot_Save()
        PosTests.Login()
        ' Ui.Add creates the Kitchen warehouse through the C6 screens. The I4 transfer that
        ' follows moves item P1 into it through grid column 10.
        Ui.Add(Of FrmCAE6, FrmCNE6)(Ui.Start().MenuC6, "Stock_V", "Kitchen")
        Ui.When(Of FrmSAE4)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE4)(Sub(F)
                                Try
                                    PosTests.Type(F.DG, F.Text1, 2, 0, "P1")
                                    PosTests.Type(F.DG, F.ACombo1, 10, 0, "Kitchen")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuI4)
        ' The trigger raises SQLSTATE 45000 on any update of a Kitchen row of Stock_B with a
        ' non-zero UNumIn1. Z2's rebuild of the transfer then fails with that text, and the last
        ' line expects it among the shown messages.
        FilesTests.Scalar("CREATE TRIGGER Stock_B_Kept BEFORE UPDATE ON Stock_B FOR EACH ROW IF NEW.Stock = 'Kitchen' And NEW.UNumIn1 <> 0 THEN SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Stock_B is locked'; END IF")
        Try
            Ui.When(Of FrmStrE)(Sub(F)
                                    F.CmdOk.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuZ2)
        Finally
            ' The trigger is dropped in Finally, so a failing Z2 run cannot leave Stock_B locked
            ' for later tests.
            FilesTests.Scalar("DROP TRIGGER Stock_B_Kept")
        End Try
        Assert.Contains("Stock_B is locked", Ui.Messages)
    End Sub

    <Fact>
    Public Sub Q1_Arabic_Voucher_Saves()
        FilesTests.Open_Company("admin", "secret")
        ' xLang 0 makes Q1 open the Arabic list and card (FrmQAA1, FrmQNA1). The Finally restores
        ' 1, which the other tests expect.
        xLang = 0
        Try
            Ui.When(Of FrmQAA1)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmQNA1)(Sub(F)
                                    Try
                                        Type_Cell(F, F.DG, F.Text1, 2, 0, "102")
                                        Type_Cell(F, F.DG, F.Text1, 0, 0, "40")
                                        Type_Cell(F, F.DG, F.Text1, 2, 1, "202")
                                        Type_Cell(F, F.DG, F.Text1, 1, 1, "40")
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuQ1)
        Finally
            xLang = 1
        End Try
        Assert.Equal(2L, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_E WHERE Code IN ('102', '202') AND (Maden = 40 OR Daen = 40)")))
    End Sub

    ''' <summary>Q4, in English and in Arabic, lists the movements of its dates: of two vouchers, the one dated before them is left out.</summary>
    <Fact>
    Public Sub Q4_Lists_Only_The_Movements_Of_Its_Dates()
        FilesTests.Open_Company("admin", "secret")
        Dim Numbers As New List(Of String), Listed As New List(Of String())
        ' One voucher is dated yesterday and one today. MAX(Number) after each save records their
        ' numbers in that order, so Numbers(0) is the earlier one.
        For Each Day In {Today.AddDays(-1), Today}
            Ui.When(Of FrmQAE1)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmQNE1)(Sub(F)
                                    Try
                                        F.SDate.Value = Day
                                        Type_Cell(F, F.DG, F.Text1, 2, 0, "101")
                                        Type_Cell(F, F.DG, F.Text1, 0, 0, "7")
                                        Type_Cell(F, F.DG, F.Text1, 2, 1, "601")
                                        Type_Cell(F, F.DG, F.Text1, 1, 1, "7")
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuQ1)
            Numbers.Add(CStr(FilesTests.Scalar("SELECT MAX(Number) FROM ACC_D")))
        Next
        ' Sets the date to today and raises SName_KeyDown with the date picker as sender to run
        ' the query. It then collects grid column 0, which holds the voucher numbers checked
        ' below.
        Dim Read = Sub(F As Form, FDate As DateTimePicker, DG As DataGridView)
                       FDate.Value = Today
                       Raise(F, "SName_KeyDown", FDate, New KeyEventArgs(Keys.Enter))
                       Listed.Add(DG.Rows.Cast(Of DataGridViewRow)().Select(Function(R) CStr(R.Cells(0).Value)).ToArray())
                       F.Close()
                   End Sub
        Ui.When(Of FrmQAE4)(Sub(F) Read(F, F.FDate, F.DG))
        Ui.Click(Ui.Start().MenuQ4)
        xLang = 0
        Try
            Ui.When(Of FrmQAA4)(Sub(F) Read(F, F.FDate, F.DG))
            Ui.Click(Ui.Start().MenuQ4)
        Finally
            xLang = 1
        End Try
        Assert.Equal(2, Listed.Count)
        For Each L In Listed
            Assert.DoesNotContain(Numbers(0), L)
            Assert.Contains(Numbers(1), L)
        Next
    End Sub

    ''' <summary>Q7 adjustments, in Arabic and in English, are numbered as journal vouchers, so a Q1 voucher saves with the number its card offers.</summary>
    <Fact>
    Public Sub Q7_Adjustments_Take_Journal_Numbers_And_Q1_Saves_With_The_Offered_One()
        FilesTests.Open_Company("admin", "secret")
        ' The receipt gives account 601 a row in the Q7 grid. Adjust finds that row by column 1
        ' and types 1 into column 6 and 302 into column 7.
        Accounts2Tests.Post_Receipt(1, "101", "601", 10)
        Dim Adjust = Sub(F As Form, DG As DataGridView, T As TextBox, Save As Button)
                         Try
                             Dim Row = DG.Rows.Cast(Of DataGridViewRow)().First(Function(R) CStr(R.Cells(1).Value) = "601").Index
                             Type_Cell(F, DG, T, 6, Row, "1")
                             Type_Cell(F, DG, T, 7, Row, "302")
                             Save.PerformClick()
                         Finally
                             F.Close()
                         End Try
                     End Sub
        xLang = 0
        Try
            Ui.When(Of FrmQAA7)(Sub(F) Adjust(F, F.DG, F.Text1, F.CmdSave))
            Ui.Click(Ui.Start().MenuQ7)
        Finally
            xLang = 1
        End Try
        Ui.When(Of FrmQAE7)(Sub(F) Adjust(F, F.DG, F.Text1, F.CmdSave))
        Ui.Click(Ui.Start().MenuQ7)
        Dim Offered As String = ""
        Ui.When(Of FrmQAE1)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmQNE1)(Sub(F)
                                Try
                                    Offered = F.SNumRec.Text
                                    Type_Cell(F, F.DG, F.Text1, 2, 0, "101")
                                    Type_Cell(F, F.DG, F.Text1, 0, 0, "5")
                                    Type_Cell(F, F.DG, F.Text1, 2, 1, "601")
                                    Type_Cell(F, F.DG, F.Text1, 1, 1, "5")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuQ1)
        ' One adjustment is saved per language, so two journal vouchers of 1/1 are expected. The
        ' next query checks that the Q1 voucher was stored under the number its card showed. The
        ' last one subtracts the distinct count from the total, so any repeated NumRec among
        ' journal vouchers makes it non-zero.
        Assert.Equal(2L, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_D WHERE NoInvE = 'Journal Voucher' AND Maden = 1 AND Daen = 1")))
        Assert.Equal(1L, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_D WHERE NoInvE = 'Journal Voucher' AND Maden = 5 AND NumRec = '" & Offered & "'")))
        Assert.Equal(0L, CLng(FilesTests.Scalar("SELECT COUNT(*) - COUNT(DISTINCT NumRec) FROM ACC_D WHERE NoInvE = 'Journal Voucher'")))
    End Sub

    ''' <summary>Q1, in English and in Arabic: a row's foreign-currency account replaced by one in the voucher's currency counts at the voucher's rate.</summary>
    <Fact>
    Public Sub Q1_Account_Replaced_By_One_In_The_Voucher_Currency_Drops_The_Foreign_Rate()
        FilesTests.Open_Company("admin", "secret")
        ' INSERT ... SELECT ... WHERE NOT EXISTS adds the USD currency and account 105 only when
        ' they are missing, so reruns on the same company create no duplicates.
        FilesTests.Scalar("INSERT INTO ACC_Y (Money, RMoney, SolM) SELECT 'USD', 'Cent', 4 FROM DUAL WHERE NOT EXISTS (SELECT * FROM ACC_Y WHERE Money = 'USD')")
        FilesTests.Scalar("INSERT INTO ACC_A (Code, Name, Money) SELECT '105', 'Dollar Box', 'USD' FROM DUAL WHERE NOT EXISTS (SELECT * FROM ACC_A WHERE Code = '105')")
        Dim Shown As New List(Of String)
        ' Typing 105 first gives row 0 a foreign currency, which is then replaced by 101. The
        ' debit of 10 must then show a total of 10 with rate column 5 empty. An empty or Nothing
        ' cell concatenates to nothing, which gives "10 ".
        Dim Fill = Sub(F As Form, DG As DataGridView, T As TextBox, Maden As TextBox)
                       Type_Cell(F, DG, T, 2, 0, "105")
                       Type_Cell(F, DG, T, 2, 0, "101")
                       Type_Cell(F, DG, T, 0, 0, "10")
                       Shown.Add(Maden.Text & " " & DG.Item(5, 0).Value)
                       F.Close()
                   End Sub
        Ui.When(Of FrmQAE1)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmQNE1)(Sub(F) Fill(F, F.DG, F.Text1, F.Maden))
        Ui.Click(Ui.Start().MenuQ1)
        xLang = 0
        Try
            Ui.When(Of FrmQAA1)(Sub(F)
                                    F.P05.PerformClick()
                                    F.Close()
                                End Sub)
            Ui.When(Of FrmQNA1)(Sub(F) Fill(F, F.DG, F.Text1, F.Maden))
            Ui.Click(Ui.Start().MenuQ1)
        Finally
            xLang = 1
        End Try
        Assert.Equal({"10 ", "10 "}, Shown)
    End Sub

End Class
