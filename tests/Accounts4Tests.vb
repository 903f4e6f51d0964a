Imports MySql.Data.MySqlClient

''' <summary>
''' Accounts, fourth part: the year-end rotation of the final accounts into next year's company
''' database, and the customer statement opened from a receipt and from an invoice.
''' </summary>
Public Class Accounts4Tests

    Private Const Server As String = "Server=localhost;User Id=restaurant;Password=restaurant"

    ''' <summary>
    ''' Each call opens its own connection to the named database. This lets the case read the
    ''' next-year database while the program stays on this year's. It is also used for UPDATE,
    ''' INSERT and RENAME statements, whose result is ignored.
    ''' </summary>
    Private Shared Function Scalar(ByVal Db As String, ByVal SQL As String) As String
        Using C As New MySqlConnection(Server & ";Database=" & Db)
            C.Open()
            Return CStr(New MySqlCommand(SQL, C).ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub A4_Rotation_Makes_Next_Years_Database_Opening_With_The_Closing_Balances()
        FilesTests.Open_Company("admin", "secret")
        Accounts2Tests.Post_Receipt(0, "101", "404", 120)
        ' Names that hold a quote, as a user types them, go over too: an account added beside 601,
        ' the cash box renamed, whose balance opens next year's voucher, and the warehouse.
        For Each Edit In {False, True}
            Ui.When(Of FrmAAE1)(Sub(F)
                                    Try
                                        ' The current row is chosen by the code in column 1: 101
                                        ' when editing, 601 when adding.
                                        F.DG.CurrentCell = F.DG.Rows.Cast(Of DataGridViewRow)().First(Function(R) CStr(R.Cells(1).Value) = If(Edit, "101", "601")).Cells(1)
                                        If Edit Then F.P04.PerformClick() Else F.P05.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.When(Of FrmANE1)(Sub(F)
                                    Try
                                        F.SName.Text = If(Edit, "O'Neil Cash", "O'Neil Supplies")
                                        F.CmdSave.PerformClick()
                                    Finally
                                        F.Close()
                                    End Try
                                End Sub)
            Ui.Click(Ui.Start().MenuA1)
        Next
        Call Scalar(FilesTests.Company, "UPDATE Stock_V SET Name = 'Joe''s Store'")
        ' An employee with no leaving date goes over too.
        Call Scalar(FilesTests.Company, "INSERT INTO Employee (Mos, Code, NameE, JoiningDate, PassportIssueDate, PassportExpiryDate, ResidentIssueDate, ResidentExpiryDate, IDIssueDate, IDExpiryDate, LastDate) " &
                    "VALUES (0, 'E903', 'Emp 903', NOW(), NOW(), NOW(), NOW(), NOW(), NOW(), NOW(), NOW())")
        ' So does a deposit invoice with no FPay, as Database Import writes one whose source has none.
        Call Scalar(FilesTests.Company, "INSERT INTO Stock_F (NoInv, NoInvE, NumInv, Date, LastDate) VALUES ('إدخال أمانات', 'Secretariats In', 'D903', NOW(), NOW())")
        Dim Cash = Accounts2Tests.Net("101")
        ' The target name is derived from the test company's name. The Finally drops it, so every
        ' run starts with no such database.
        Dim NextYear = FilesTests.Company & "_next"
        Ui.Messages.Clear()
        Ui.When(Of FrmAAE4)(Sub(F)
                                Try
                                    F.NameKh.Text = "Balance Sheet"
                                    F.CmdOk.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmANE4)(Sub(F)
                                Try
                                    ' P03 on the balance sheet report starts the rotation, which
                                    ' asks for the new database's name in FrmNDocE.
                                    F.P03.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        ' The current database's own name is refused first, as one that exists.
        Ui.When(Of FrmNDocE)(Sub(F)
                                 ' The first OK uses the name the dialog starts with and must be
                                 ' refused. SFile is then set to the new name and OK pressed
                                 ' again.
                                 F.OK_Button.PerformClick()
                                 F.SFile.Text = NextYear
                                 F.OK_Button.PerformClick()
                             End Sub)
        Ui.Click(Ui.Start().MenuA4)
        Try
            ' The messages must appear in exactly this order and number.
            Assert.Equal({LMessage(26), LMessage(27), LMessage(29)}, Ui.Messages)
            ' The program stays on this year's database.
            Assert.Equal(FilesTests.Company, DataName)
            Assert.Equal(FilesTests.Company, MySQLConnection.Database)
            ' Next year opens with this year's closing balances, in a balanced opening voucher.
            Assert.Equal(Cash, Scalar(NextYear, "SELECT ROUND(Maden - Daen) FROM ACC_A WHERE Code = '101'"))
            ' The opening voucher's debits and credits must be the same nonzero whole number,
            ' which \1 enforces.
            Assert.Matches("^([1-9]\d*)/\1$", Scalar(NextYear, "SELECT CONCAT(ROUND(SUM(Maden)), '/', ROUND(SUM(Daen))) FROM ACC_E WHERE Note = 'Open Balance'"))
            Assert.Equal("6:2", Scalar(NextYear, "SELECT CONCAT(CodeR, ':', Mos) FROM ACC_A WHERE Name = 'O''Neil Supplies'"))
            Assert.Equal("Joe's Store", Scalar(NextYear, "SELECT GROUP_CONCAT(Name) FROM Stock_V"))
            ' LeavingDate IS NULL checks that the missing leaving date was carried over as NULL
            ' rather than replaced.
            Assert.Equal("Emp 903", Scalar(NextYear, "SELECT GROUP_CONCAT(NameE) FROM Employee WHERE Code = 'E903' AND LeavingDate IS NULL"))
            ' FPay IS NULL checks the same for the deposit invoice inserted without FPay.
            Assert.Equal("Secretariats In", Scalar(NextYear, "SELECT GROUP_CONCAT(NoInvE) FROM Stock_F WHERE NumInv = 'D903' AND FPay IS NULL"))
            ' Open Database lists it.
            Dim Listed As Boolean
            ' The handler is only queued here. Open_Company on the next line goes through FrmOpenE
            ' and sets Listed from the database names in column 2.
            Ui.When(Of FrmOpenE)(Sub(F) Listed = F.DG.Rows.Cast(Of DataGridViewRow)().Any(Function(R) CStr(R.Cells(2).Value) = NextYear))
            FilesTests.Open_Company("admin", "secret")
            Assert.True(Listed)
        Finally
            ' The Finally removes the rows this case added and the next-year database, even when
            ' an assertion failed.
            Call Scalar(FilesTests.Company, "DELETE FROM Employee WHERE Code = 'E903'")
            Call Scalar(FilesTests.Company, "DELETE FROM Stock_F WHERE NumInv = 'D903'")
            Using C As New MySqlConnection(Server)
                C.Open()
                ' The DROP goes through a connection with no database selected, so it works
                ' whichever database the program was left on.
                Call New MySqlCommand("DROP DATABASE IF EXISTS " & NextYear, C).ExecuteNonQuery()
            End Using
        End Try
    End Sub

    ''' <summary>When the statement opens: the customer FrmAAE7 starts with, then FrmANE7's "NoInv/Daen/SRased" rows and totals.</summary>
    Private Shared Sub Statement(ByVal Shown As List(Of String))
        ' The two handlers must be registered before the click that leads to the statement.
        ' FrmAAE7 is read before its OK opens FrmANE7, so Shown gains two entries per call, in
        ' that order.
        Ui.When(Of FrmAAE7)(Sub(F)
                                Shown.Add(F.SCode.Text & " " & F.SName.Text)
                                F.CmdOk.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmANE7)(Sub(F)
                                ' Each grid row becomes "NoInv/Daen/SRased", the rows are joined
                                ' by spaces, and the report's credit and balance totals follow
                                ' after " | ".
                                Shown.Add(String.Join(" ", F.DG.Rows.Cast(Of DataGridViewRow)().Select(Function(R) R.Cells("NoInv").Value & "/" & R.Cells("Daen").Value & "/" & R.Cells("SRased").Value)) & " | " & F.Daen.Text & " " & F.Rased.Text)
                                F.Close()
                            End Sub)
    End Sub

    <Fact>
    Public Sub A7_Customer_Statement_From_A_Receipt_And_From_An_Invoice()
        FilesTests.Open_Company("admin", "secret")
        Ui.When(Of FrmAAE5)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmANE5)(Sub(F)
                                Try
                                    ' Option1 saves G1 as a main group. After CmdNew, Option2
                                    ' saves G101 as a customer under it through CodeR.
                                    F.Option1.Checked = True
                                    F.SCode.Text = "G1"
                                    F.SName.Text = "Regulars"
                                    F.CmdSave.PerformClick()
                                    F.CmdNew.PerformClick()
                                    F.Option2.Checked = True
                                    F.CodeR.Text = "G1"
                                    F.SCode.Text = "G101"
                                    F.SName.Text = "Huda"
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuA5)

        ' A receipt for the customer, then its Statement item from the customer label's menu.
        Dim Shown As New List(Of String)
        Ui.Checks(True, 37)
        Ui.When(Of FrmQAE3)(Sub(F)
                                ' The first entry in NoInv sets the kind of voucher. The expected
                                ' statement names it "Receipt Voucher".
                                F.NoInv.SelectedIndex = 0
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmQNE3)(Sub(F)
                                Try
                                    F.CodeD.Text = "101"
                                    F.SCode.Text = "404"
                                    F.CCode.Text = "G101"
                                    F.Amount.Text = "40"
                                    F.CmdSave.PerformClick()
                                    ' The private MouseDown handler is fired with the right
                                    ' button, which is what shows the label's menu. Only then is
                                    ' its MoveCustomer item clicked.
                                    AccountsTests.Raise(F, "Label11_MouseDown", F.Label11, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                                    F.MoveCustomer.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        ' The statement handlers are queued after FrmQNE3's, since MoveCustomer opens FrmAAE7 from
        ' inside that form.
        Statement(Shown)
        Ui.Click(Ui.Start().MenuQ3)
        Ui.Checks(False, 37)

        ' A new sales invoice names the customer; the same item shows the same statement.
        Ui.When(Of FrmSAE1)(Sub(F)
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmSNE1)(Sub(F)
                                Try
                                    F.CCode.Text = "G101"
                                    AccountsTests.Raise(F, "Label9_MouseDown", F.Label9, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                                    F.MoveCustomer.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Statement(Shown)
        Ui.Click(Ui.Start().MenuI11)
        ' Receipt is two entries of Shown joined by "|": the customer line from FrmAAE7, then the
        ' report line. Both routes must give the same pair, so the four entries join to Receipt &
        ' "|" & Receipt.
        Dim Receipt = "G101 Huda|Receipt Voucher/40/Credit | Credits Total : 40.00 Balance : 40.00 Credit"
        Assert.Equal(Receipt & "|" & Receipt, String.Join("|", Shown))
    End Sub

    ''' <summary>A customer saved from the English card with an opening credit counts in the list's credits balance.</summary>
    <Fact>
    Public Sub A5_Customer_With_An_Opening_Credit_Counts_In_The_Credits_Balance()
        FilesTests.Open_Company("admin", "secret")
        Dim Credits As New List(Of Double)
        Ui.When(Of FrmAAE5)(Sub(F)
                                ' Only the text between the first and second colon is read. Val
                                ' skips leading spaces and stops at the first non-numeric
                                ' character, so "X : 120.00" gives 120.
                                Credits.Add(Val(F.Daen.Text.Split(":"c)(1)))
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmANE5)(Sub(F)
                                Try
                                    F.Option1.Checked = True
                                    F.SCode.Text = "G2"
                                    F.SName.Text = "Creditors"
                                    F.CmdSave.PerformClick()
                                    F.CmdNew.PerformClick()
                                    F.Option2.Checked = True
                                    F.CodeR.Text = "G2"
                                    F.SCode.Text = "G201"
                                    F.SName.Text = "Salma"
                                    ' FRased -50 is the opening credit. It must raise the list's
                                    ' credits figure by exactly 50 between the two readings.
                                    F.FRased.Text = "-50"
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuA5)
        Ui.When(Of FrmAAE5)(Sub(F)
                                Credits.Add(Val(F.Daen.Text.Split(":"c)(1)))
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuA5)
        ' The difference cancels out whatever the credits total was beforehand.
        Assert.Equal(50.0, Credits(1) - Credits(0))
    End Sub

    ''' <summary>A main customer G3 and G301 under it, whose statement the A7 cases ask for.</summary>
    Private Shared Sub Walk_In_Customers()
        ' G3 must exist before G301 is saved under it, which the array order ensures.
        For Each Code In {"G3", "G301"}
            Dim Card As Action(Of FrmANE5) = Sub(F)
                                                 ' Option1 makes G3 a main customer with an empty
                                                 ' CodeR. Option2 files G301 under G3.
                                                 If Code = "G3" Then F.Option1.Checked = True Else F.Option2.Checked = True
                                                 F.CodeR.Text = If(Code = "G3", "", "G3")
                                                 F.SCode.Text = Code
                                             End Sub
            Ui.Add(Of FrmAAE5, FrmANE5)(Ui.Start().MenuA5, "ACC_B", "Walk-in " & Code, Card)
        Next
    End Sub

    ''' <summary>
    ''' The statement from the customers list (P11), in English then in Arabic, built as usual and
    ''' then with the entries out of reach, as a lost connection leaves them: it opens the first
    ''' time, and the second time shows the error and no report.
    ''' </summary>
    <Fact>
    Public Sub A7_Statement_That_Cannot_Read_The_Entries_Shows_The_Error_And_No_Report()
        FilesTests.Open_Company("admin", "secret")
        Walk_In_Customers()
        ' With this setting on, the three forms open modeless, so the case can reach them through
        ' Application.OpenForms after each click returns.
        Ui.Checks(True, 10)
        Ui.Messages.Clear()
        Dim Opened As New List(Of Boolean)
        Try
            ' The order of the loops fixes the order of Opened: English built, English away,
            ' Arabic built, Arabic away.
            For Each Lang In {1, 0}
                xLang = Lang
                For Each Away In {False, True}
                    ' With Users_Check(10) the list, the statement and the report open modeless.
                    Ui.Click(Ui.Start().MenuA5)
                    ' Single throws unless exactly one list form is open. This is why every form
                    ' is closed at the end of each pass.
                    Dim List = Application.OpenForms.Cast(Of Form)().Single(Function(F) F.GetType().Name = If(Lang = 1, "FrmAAE5", "FrmAAA5"))
                    ' P11 is a non-public instance property, so it is reached by reflection.
                    CType(List.GetType().GetProperty("P11", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(List), ToolStripButton).PerformClick()
                    Dim Dialog = Application.OpenForms.Cast(Of Form)().Single(Function(F) F.GetType().Name = If(Lang = 1, "FrmAAE7", "FrmAAA7"))
                    Dialog.Controls.Find("SCode", True)(0).Text = "G301"
                    ' Renaming ACC_D_E makes the statement's entries unreadable. The Finally
                    ' renames it back even if the click throws, so later cases find the table.
                    If Away Then FilesTests.Scalar("RENAME TABLE ACC_D_E TO ACC_D_E_Away")
                    Try
                        CType(Dialog.Controls.Find("CmdOk", True)(0), Button).PerformClick()
                    Finally
                        If Away Then FilesTests.Scalar("RENAME TABLE ACC_D_E_Away TO ACC_D_E")
                    End Try
                    Dim Reports = Application.OpenForms.Cast(Of Form)().Where(Function(F) F.GetType().Name = If(Lang = 1, "FrmANE7", "FrmANA7")).ToList()
                    ' A report counts as opened if any report form of the current language is open
                    ' after OK.
                    Opened.Add(Reports.Count > 0)
                    ' Reports, dialog and list are closed together so the next pass's Single calls
                    ' find only their own forms.
                    For Each F In Reports.Concat({Dialog, List})
                        F.Close()
                    Next
                Next
            Next
        Finally
            xLang = 1
            Ui.Checks(False, 10)
        End Try
        Assert.Equal({True, False, True, False}, Opened)
        ' Only the two away passes may raise a message, and each must name the missing table.
        Assert.Equal(2, Ui.Messages.Count)
        Assert.All(Ui.Messages, Sub(M) Assert.Contains("ACC_D_E", M))
    End Sub

    ''' <summary>Answering No to the rotation's question leaves the program on this year's database.</summary>
    <Fact>
    Public Sub A4_Rotation_Answered_No_Stays_On_This_Years_Database()
        FilesTests.Open_Company("admin", "secret")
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
                                 F.SFile.Text = FilesTests.Company & "_next"
                                 ' The No is queued before OK so it answers the question that OK
                                 ' raises. Cancel then closes the dialog without starting a
                                 ' rotation.
                                 Ui.Answers.Enqueue(DialogResult.No)
                                 F.OK_Button.PerformClick()
                                 F.Cancel_Button.PerformClick()
                             End Sub)
        Ui.Click(Ui.Start().MenuA4)
        ' Checking the state and the database name shows the program neither closed its connection
        ' nor switched to the new database.
        Assert.Equal(ConnectionState.Open, MySQLConnection.State)
        Assert.Equal(FilesTests.Company, MySQLConnection.Database)
    End Sub

    ''' <summary>
    ''' The statement from the customers list with Previous Years ticked, in English then in Arabic,
    ''' on a company that names no earlier year's database: the report opens and closes. A close
    ''' that fails is caught here, so that it fails the case instead of waiting on its message.
    ''' </summary>
    <Fact>
    Public Sub A7_Statement_With_Previous_Years_And_No_Earlier_Database_Closes()
        FilesTests.Open_Company("admin", "secret")
        Walk_In_Customers()
        Ui.Checks(True, 10)
        Dim Closed As New List(Of String)
        ' Failures raised on the UI thread during the closes land in Closed instead of showing a
        ' message box that would stall the run.
        Dim Failed As Threading.ThreadExceptionEventHandler = Sub(S, E) Closed.Add(E.Exception.Message)
        AddHandler Application.ThreadException, Failed
        Try
            For Each Lang In {1, 0}
                xLang = Lang
                Ui.Click(Ui.Start().MenuA5)
                Dim List = Application.OpenForms.Cast(Of Form)().Single(Function(F) F.GetType().Name = If(Lang = 1, "FrmAAE5", "FrmAAA5"))
                CType(List.GetType().GetProperty("P11", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(List), ToolStripButton).PerformClick()
                Dim Dialog = Application.OpenForms.Cast(Of Form)().Single(Function(F) F.GetType().Name = If(Lang = 1, "FrmAAE7", "FrmAAA7"))
                Dialog.Controls.Find("SCode", True)(0).Text = "G301"
                ' Check19 is ticked to include earlier years, although the company names no
                ' earlier database.
                CType(Dialog.Controls.Find("Check19", True)(0), CheckBox).Checked = True
                CType(Dialog.Controls.Find("CmdOk", True)(0), Button).PerformClick()
                Dim Report = Application.OpenForms.Cast(Of Form)().Single(Function(F) F.GetType().Name = If(Lang = 1, "FrmANE7", "FrmANA7"))
                For Each F In {Report, Dialog, List}
                    F.Close()
                    ' A form still undisposed after Close is recorded and disposed by force, so
                    ' the next language's Single calls do not find it.
                    If Not F.IsDisposed Then Closed.Add(F.Name) : F.Dispose()
                Next
            Next
        Finally
            RemoveHandler Application.ThreadException, Failed
            xLang = 1
            Ui.Checks(False, 10)
        End Try
        ' Closed must hold neither a thread exception message nor the name of a form that stayed
        ' open.
        Assert.Empty(Closed)
    End Sub

End Class
