Imports System.Reflection
Imports MySql.Data.MySqlClient

''' <summary>
''' Files menu and start-up jobs on the company database of FilesTests: login and the rights it
''' applies to the menus, Open/Close Database and the default database, Repair, Backup and Restore,
''' the copies to Access and SQLite files, Import, Export, the language, the reminder strip and the
''' toolbar choice.
''' </summary>
Public Class FilesMenuTests

    ''' <summary>
    ''' Scratch folder in the temp path, named "rt_" plus FilesTests.Company. Every backup, copy and
    ''' export file these tests write goes here, and FileAnswer creates it on each call, so a test
    ''' that hands a path to a dialog need not create it first.
    ''' </summary>
    Private Shared ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "rt_" & FilesTests.Company)
    ''' <summary>
    ''' Declared WithEvents so that Files_Tick handles its Tick. FileAnswer creates it once, on
    ''' first use, and nothing stops it. Being Shared, it keeps polling for every later test in the
    ''' run.
    ''' </summary>
    Private Shared WithEvents Files As Timer
    ''' <summary>
    ''' Dialog answers, held first in, first out. Files_Tick takes one per tick, so answers must be
    ''' queued in the order the dialogs will appear. The key names the FileDialog whose private
    ''' controls get filled.
    ''' </summary>
    Private Shared ReadOnly Paths As New Queue(Of KeyValuePair(Of FileDialog, String))

    ''' <summary>
    ''' Each statement gets its own MySQL connection to the company database, which Using closes
    ''' even when the statement throws. No transaction spans two calls, and nothing is read back.
    ''' </summary>
    Private Shared Sub Exec(ByVal SQL As String)
        Using C As New MySqlConnection("Server=localhost;User Id=restaurant;Password=restaurant;Database=" & FilesTests.Company)
            C.Open()
            Call New MySqlCommand(SQL, C).ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The next file dialog that shows is answered with Path, as a user types it.</summary>
    Private Shared Sub FileAnswer(ByVal Dialog As FileDialog, ByVal Path As String, Optional ByVal FilterIndex As Integer = 0)
        ' Makes sure the folder of every path below exists before a dialog receives it.
        ' CreateDirectory does nothing when the folder is already there.
        IO.Directory.CreateDirectory(Dir)
        Paths.Enqueue(New KeyValuePair(Of FileDialog, String)(Dialog, Path))
        ' Tag carries the 1-based filter number to Files_Tick, which subtracts one to get the
        ' combo index; for example, 3 selects item 2. The default of 0 leaves Tag alone, so the
        ' dialog keeps its own filter.
        If FilterIndex > 0 Then Dialog.Tag = FilterIndex
        ' Only the first call creates and starts the 50 ms timer; later calls just add to the
        ' queue. The timer is a Forms timer, so it ticks only while a message loop runs, such as
        ' the loop of a modal dialog.
        If Files Is Nothing Then
            Files = New Timer With {.Interval = 50}
            Files.Start()
        End If
    End Sub

    Private Shared Sub Files_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Files.Tick
        ' With nothing queued, the forms are not even inspected.
        If Paths.Count = 0 Then Return
        ' An answer is taken only once a visible form whose type name is "DialogForm" exists.
        ' Until then it stays queued for a later tick, so it cannot be used up before its dialog
        ' has opened.
        If Not Application.OpenForms.Cast(Of Form)().Any(Function(F) F.Visible AndAlso F.GetType().Name = "DialogForm") Then Return
        Dim A = Paths.Dequeue()
        ' Reads a non-public instance field of FileDialog by name, through reflection, from the
        ' queued dialog. GetField returns Nothing for a name it does not know, and GetValue on
        ' that then throws.
        Dim Field = Function(N As String) GetType(FileDialog).GetField(N, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(A.Key)
        ' The filter is chosen before the name is typed. Tag is then cleared, so a later answer on
        ' the same dialog without a filter number does not pick the old filter again.
        If A.Key.Tag IsNot Nothing Then DirectCast(Field("fileTypeComboBox"), ComboBox).SelectedIndex = CInt(A.Key.Tag) - 1 : A.Key.Tag = Nothing
        DirectCast(Field("fileNameComboBox"), ComboBox).Text = A.Value
        ' Clicking the dialog's own open/save button accepts the typed path just as a user would,
        ' and this closes the dialog.
        DirectCast(Field("openSaveButton"), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Polls Done, pumping window messages every 20 ms, until it is true or 30 seconds have passed.
    ''' It returns the final value, so a caller can tell success from a timeout.
    ''' </summary>
    Private Shared Function Wait(ByVal Done As Func(Of Boolean)) As Boolean
        Dim T = Now.AddSeconds(30)
        Do Until Done() OrElse Now > T
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' Done is asked one last time after the loop, so a condition met just as the deadline
        ' passed still counts.
        Return Done()
    End Function

    ''' <summary>
    ''' Builds the FrmPassE steps for one user and password. This lets several logins with different
    ''' details be queued, one after another.
    ''' </summary>
    Private Shared Function Login(ByVal User As String, ByVal Password As String) As Action(Of FrmPassE)
        Return Sub(F)
                   F.CmbUserName.Text = User
                   F.TxtPassword.Text = Password
                   F.CmdConnect.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub Login_Refuses_Wrong_Password_And_Menus_Follow_User_Rights()
        FilesTests.Open_Company("admin", "secret")
        ' Any clerk left by an earlier failed run is removed first, so the save below creates the
        ' user fresh.
        Exec("DELETE FROM Users WHERE UserName = 'clerk'")
        ' The clerk is made in C2 Users Manager: no administrator, and without the Files menu's right (List item 27).
        Ui.When(Of FrmCNE2)(Sub(F)
                                F.CmdNew.PerformClick()
                                F.UserName.Text = "clerk" : F.NewPass.Text = "pw" : F.Check0.Checked = False
                                ' Check1 is unchecked while item 27 is selected, so the change
                                ' applies to that item only.
                                F.List1.SelectedIndex = 27 : F.Check1.Checked = False
                                F.CmdSave.PerformClick()
                                ' The screen is closed once saved, so the C2 menu click can return
                                ' before the login part starts.
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuC2)
        ' Main is taken again after Users Manager has closed.
        Dim Main = Ui.Start()
        ' Cleared so that the check on LMessage(7) sees only what the logins below report.
        Ui.Messages.Clear()
        Ui.When(Of FrmOpenE)(Sub(F)
                                 For Each R As DataGridViewRow In F.DG.Rows
                                     ' The row is found by its third column (index 2), the
                                     ' database name; the current cell is then put in column 1 of
                                     ' that row.
                                     If CStr(R.Cells(2).Value) = FilesTests.Company Then F.DG.CurrentCell = R.Cells(1)
                                 Next
                                 F.CmdOk.PerformClick()
                             End Sub)
        ' Two logins are queued in order. The wrong password is expected to be refused with
        ' LMessage(7), and the screen then takes the second one, which gets in.
        Ui.When(Login("clerk", "wrong"))
        Ui.When(Login("clerk", "pw"))
        Ui.Click(Main.MenuF2)
        ' The clerk is removed before the asserts, so a failing assert leaves no user behind.
        Exec("DELETE FROM Users WHERE UserName = 'clerk'")
        Assert.Contains(LMessage(7), Ui.Messages)
        Assert.Equal("clerk", Users_UserName)
        ' Without the Files right, F1, F5 and F7 stay disabled while F3 stays enabled.
        Assert.False(Main.MenuF1.Enabled)
        Assert.False(Main.MenuF5.Enabled)
        Assert.False(Main.MenuF7.Enabled)
        Assert.True(Main.MenuF3.Enabled)
        ' Logging in again as admin enables F7 once more, which shows the rights are applied anew
        ' at each login.
        FilesTests.Open_Company("admin", "secret")
        Assert.True(Main.MenuF7.Enabled)
    End Sub

    <Fact>
    Public Sub Default_Database_Opens_At_Start_After_Close()
        FilesTests.Open_Company("admin", "secret")
        Dim Main = Ui.Start()
        ' Open Database: a double click on the Default cell of the row marks it.
        Ui.When(Of FrmOpenE)(Sub(F)
                                 For Each R As DataGridViewRow In F.DG.Rows
                                     If CStr(R.Cells(2).Value) = FilesTests.Company Then
                                         ' The Default cell toggles on each double click, so a
                                         ' cell already set is cleared first and the second click
                                         ' always leaves it set. For example, True becomes False
                                         ' then True, while False becomes True by the second click
                                         ' alone.
                                         F.DG.CurrentCell = R.Cells(3)
                                         If CBool(R.Cells(3).Value) Then GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(F.DG, {EventArgs.Empty})
                                         ' OnDoubleClick is Protected on Control, so it is invoked
                                         ' through reflection.
                                         GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(F.DG, {EventArgs.Empty})
                                     End If
                                 Next
                                 ' Cancel leaves the screen without opening anything; only the
                                 ' default mark is kept.
                                 F.CmdCancel.PerformClick()
                             End Sub)
        Ui.Click(Main.MenuF2)
        ' F3 closes the database, so DataName becomes empty and Backup (F5) is disabled.
        Ui.Click(Main.MenuF3)
        Assert.Equal("", DataName)
        Assert.False(Main.MenuF5.Enabled)
        ' The next start: Timer1 opens the default database and asks for the login.
        GetType(FrmMain).GetField("Def_Open", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Main, True)
        ' The login must be queued before the tick, because Timer1_Tick is invoked directly and
        ' opens the login screen within that call. Setting Def_Open to True just above sends the
        ' tick down its start-up path.
        Ui.When(Login("admin", "secret"))
        ' Timer1_Tick is private, so it is called through reflection, with Main as the sender.
        GetType(FrmMain).GetMethod("Timer1_Tick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, EventArgs.Empty})
        Assert.Equal(FilesTests.Company, DataName)
        Assert.True(Main.MenuF5.Enabled)
    End Sub

    <Fact>
    Public Sub Repair_Empties_The_Report_Files()
        FilesTests.Open_Company("admin", "secret")
        Ui.Messages.Clear()
        Ui.Click(Ui.Start().MenuF4)
        ' The only message allowed is LMessage(2); any other message fails the test, and no
        ' message at all also passes.
        Assert.DoesNotContain(Ui.Messages, Function(M) M <> LMessage(2))
        ' After Repair, the report file under Report and the file under Temp both exist in the
        ' start-up folder.
        Assert.True(IO.File.Exists(IO.Path.Combine(Application.StartupPath, "Report", "Report.mdb")))
        Assert.True(IO.File.Exists(IO.Path.Combine(Application.StartupPath, "Temp", "Temp.mdb")))
    End Sub

    <Fact>
    Public Sub Restore_Brings_Back_Rows_Deleted_After_The_Backup()
        FilesTests.Open_Company("admin", "secret")
        Dim Main = Ui.Start()
        ' A marker row is written before the backup so the restore has something to bring back.
        Exec("INSERT INTO ACC_Z (Ras, UserName) VALUES ('Backup test', 'admin')")
        Dim Bak = IO.Path.Combine(Dir, "company.BAK")
        IO.Directory.CreateDirectory(Dir)
        ' Deleting the old file means the existence check below proves that this run wrote it.
        ' File.Delete does not throw when the file is missing.
        IO.File.Delete(Bak)
        Ui.When(Of FrmImp1)(Sub(F)
                                ' The answer is queued inside the handler, just before the Backup
                                ' click, so it lines up with the save dialog that this click
                                ' shows.
                                FileAnswer(Main.SaveFileDialog1, Bak)
                                F.CmdBackup.PerformClick()
                            End Sub)
        Ui.Click(Main.MenuF5)
        Assert.True(IO.File.Exists(Bak))
        ' The marker is deleted after the backup, so only the restore can bring it back.
        Exec("DELETE FROM ACC_Z WHERE Ras = 'Backup test'")
        Ui.When(Of FrmImp1)(Sub(F)
                                FileAnswer(Main.OpenFileDialog1, Bak)
                                F.CmdRestore.PerformClick()
                            End Sub)
        Ui.Click(Main.MenuF5)
        ' Exactly one row: a restore that doubled the marker would fail here too.
        Assert.Equal(1L, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_Z WHERE Ras = 'Backup test'")))
        Exec("DELETE FROM ACC_Z WHERE Ras = 'Backup test'")
    End Sub

    <Fact>
    Public Sub Login_Makes_The_Daily_Backup_When_The_Constant_Asks()
        FilesTests.Open_Company("admin", "secret")
        ' The daily file is named after the company, an underscore, today in day-month-year order,
        ' and ".BAK", inside BackUp under the start-up folder.
        Dim Daily = IO.Path.Combine(Application.StartupPath, "BackUp", FilesTests.Company & "_" & Format(Now, "ddMMyyyy") & ".BAK")
        If IO.File.Exists(Daily) Then IO.File.Delete(Daily)
        ' Check2 = 1 asks for the daily backup at the next login. It is reset to 0 and the company
        ' reopened, so later tests log in without it. The file check relies on the file written at
        ' the first of these logins.
        Exec("UPDATE Constants SET Check2 = 1")
        FilesTests.Open_Company("admin", "secret")
        Exec("UPDATE Constants SET Check2 = 0")
        FilesTests.Open_Company("admin", "secret")
        Assert.True(IO.File.Exists(Daily))
    End Sub

    ''' <summary>The daily backup's clean-up on the flash drive leaves another database's copies alone.</summary>
    <Fact>
    Public Sub Daily_Backup_Keeps_The_Flash_Copies_Of_Another_Database()
        FilesTests.Open_Company("admin", "secret")
        ' The name starts with the company's name but belongs to a database named with a trailing
        ' "2", so a clean-up that matched only on the prefix would catch it.
        Dim Other = IO.Path.Combine(Dir, FilesTests.Company & "2_01012000.BAK")
        IO.Directory.CreateDirectory(Dir)
        ' An empty file is enough, because only its existence is checked.
        IO.File.WriteAllText(Other, "")
        ' The current Users_Check(2) and Flash_Driver are kept and put back in Finally, so other
        ' tests see the original values.
        Dim Check = Users_Check(2), Drive = Flash_Driver
        Users_Check(2) = True : Flash_Driver = Dir
        ' One No is queued for a question that Backup_Dealy is expected to ask.
        Ui.Answers.Enqueue(DialogResult.No)
        Try
            Backup_Dealy()
        Finally
            Users_Check(2) = Check : Flash_Driver = Drive
        End Try
        Assert.True(IO.File.Exists(Other))
    End Sub

    <Fact>
    Public Sub Copy_To_Access_File_Holds_The_Rows()
        FilesTests.Open_Company("admin", "secret")
        Dim Main = Ui.Start()
        Dim Mdb = IO.Path.Combine(Dir, "copy.MDB")
        ' The save dialog opens straight from F6, with no screen in between, so the answer is
        ' queued before the click.
        FileAnswer(Main.SaveFileDialog1, Mdb)
        Ui.Click(Main.MenuF6)
        ' Both counts are read with sqlite3, as the copy is an SQLite file whatever its extension.
        Assert.Equal(CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_A")), SQLiteCount(Mdb, "ACC_A"))
        Assert.Equal(CLng(FilesTests.Scalar("SELECT COUNT(*) FROM Users")), SQLiteCount(Mdb, "Users"))
    End Sub

    <Fact>
    Public Sub Copy_To_SQLite_File_Holds_The_Rows_And_Imports_Back()
        FilesTests.Open_Company("admin", "secret")
        Dim Main = Ui.Start()
        ' Rows with these codes from an earlier run are removed, so the inserts below do not meet
        ' existing ones.
        Exec("DELETE FROM ACC_B WHERE Code IN ('E901', 'E902')")
        Exec("DELETE FROM Employee WHERE Code IN ('E901', 'E902')")
        ' In SQL the doubled quote stores a single quote, so the name holds an apostrophe that the
        ' import must carry over whole.
        Exec("INSERT INTO Stock_V (Code, Name, Note, UserName, LastDate) VALUES ('1002', 'Joe''s Store', '', 'admin', NOW())")
        For Each N In {"901", "902"}
            ' For each N, an ACC_B account and an Employee row share the code; for example, N =
            ' 901 gives code E901 and name Emp 901.
            Exec("INSERT INTO ACC_B (Code, Name, Allow, LastDate) VALUES ('E" & N & "', 'Emp " & N & "', 1, NOW())")
            Exec("INSERT INTO Employee (Mos, Code, NameE, JoiningDate, LeavingDate, PassportIssueDate, PassportExpiryDate, ResidentIssueDate, ResidentExpiryDate, IDIssueDate, IDExpiryDate, LastDate) " &
                 "VALUES (0, 'E" & N & "', 'Emp " & N & "', NOW(), NOW(), NOW(), NOW(), NOW(), NOW(), NOW(), NOW(), NOW())")
        Next
        ' An employee with an empty Mos and Salary is copied too, and employees with no leaving date.
        Exec("UPDATE Employee SET Mos = NULL, Salary = NULL WHERE Code = 'E901'")
        Exec("UPDATE Employee SET LeavingDate = NULL WHERE Code IN ('E901', 'E902')")
        Dim Db = IO.Path.Combine(Dir, "copy.db")
        FileAnswer(Main.SaveFileDialog1, Db)
        Ui.Click(Main.MenuF8)
        ' The account count at copy time is the figure the import must bring back.
        Dim Accounts = CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_A"))
        Assert.Equal(Accounts, SQLiteCount(Db, "ACC_A"))
        Assert.Equal(CLng(FilesTests.Scalar("SELECT COUNT(*) FROM Employee")), SQLiteCount(Db, "Employee"))
        ' Import from the file, the rows of a date range: an account deleted since comes back, and
        ' the second of two employees as itself. It tells of success only if a warehouse whose name
        ' holds a quote comes over whole.
        Exec("DELETE FROM ACC_A WHERE Number = (SELECT MAX(Number) FROM (SELECT Number FROM ACC_A) X)")
        ' The account delete just above wraps ACC_A in the derived table X because MySQL refuses a
        ' subquery on the table it is deleting from. Only E902 goes, so E901 stays to be matched
        ' on import.
        Exec("DELETE FROM Employee WHERE Code = 'E902'")
        Ui.Messages.Clear()
        Ui.When(Of FrmImpE2)(Sub(F)
                                 F.RadioButton2.Checked = True
                                 ' A range from a year ago to tomorrow takes in every row stamped
                                 ' with NOW() above.
                                 F.FDate.Value = Today.AddYears(-1)
                                 F.TDate.Value = Today.AddDays(1)
                                 ' Queued just before CmdEdit, the click expected to show the open
                                 ' dialog. Filter 3 selects combo index 2.
                                 FileAnswer(Main.OpenFileDialog1, Db, 3)
                                 F.CmdEdit.PerformClick()
                                 F.CmdOk.PerformClick()
                                 ' Cancel closes the import screen after OK has run the import.
                                 F.CmdCancel.PerformClick()
                             End Sub)
        Ui.Click(Main.MenuF7)
        Assert.Equal(Accounts, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_A")))
        ' GROUP_CONCAT gives exactly "Emp 902" only for a single row; a duplicate would read "Emp
        ' 902,Emp 902".
        Assert.Equal("Emp 902", FilesTests.Scalar("SELECT GROUP_CONCAT(NameE) FROM Employee WHERE Code = 'E902'") & "")
        Dim Stores = FilesTests.Scalar("SELECT GROUP_CONCAT(Name ORDER BY Number SEPARATOR '|') FROM Stock_V")
        ' Passes if both warehouse names, in Number order, arrive whole, or if the last message is
        ' not the success text. So success may be reported only when the quoted name survived.
        ' Stores is shown when the check fails.
        Assert.True(Stores = "Warehouse|Joe's Store" OrElse Ui.Messages.Last() <> "The import process was successful", Stores)
        ' Cleanup keeps only warehouse 1001.
        Exec("DELETE FROM Stock_V WHERE Code <> '1001'")
        Exec("DELETE FROM ACC_B WHERE Code IN ('E901', 'E902')")
        Exec("DELETE FROM Employee WHERE Code IN ('E901', 'E902')")
        ' The company database still opens after the import.
        FilesTests.Open_Company("admin", "secret")
        Assert.Equal(FilesTests.Company, DataName)
    End Sub

    ''' <summary>F8 SQLite copy, then F7 import of its attached tables in English and in Arabic: a telephone book entry deleted since comes back each time.</summary>
    <Fact>
    Public Sub Copy_To_SQLite_File_And_Import_Brings_Back_The_Phone_Book()
        FilesTests.Open_Company("admin", "secret")
        Dim Main = Ui.Start()
        ' The FrmZNE4 steps are queued too, for the screen that follows the P05 click; each screen
        ' is closed when its work is done.
        Ui.When(Of FrmZAE4)(Sub(L)
                                L.P05.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmZNE4)(Sub(C)
                                C.FirstName.Text = "Nadia" : C.Phone1.Text = "777" : C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Ui.Click(Main.MenuZ4)
        Dim Db = IO.Path.Combine(Dir, "phones.db")
        FileAnswer(Main.SaveFileDialog1, Db)
        Ui.Click(Main.MenuF8)
        Dim Found As New List(Of String)
        ' Taking a Form lets one set of steps serve both FrmImpE2 and FrmImpA2. Controls.Find with
        ' True searches nested containers, and indexing (0) throws when no control has that name.
        Dim Import = Sub(F As Form)
                         Dim C = Function(N As String) F.Controls.Find(N, True)(0)
                         CType(C("RadioButton2"), RadioButton).Checked = True
                         CType(C("Check1"), CheckBox).Checked = True
                         CType(C("FDate"), DateTimePicker).Value = Today.AddYears(-1)
                         CType(C("TDate"), DateTimePicker).Value = Today.AddDays(1)
                         FileAnswer(Main.OpenFileDialog1, Db, 3)
                         CType(C("CmdEdit"), Button).PerformClick()
                         CType(C("CmdOk"), Button).PerformClick()
                         CType(C("CmdCancel"), Button).PerformClick()
                     End Sub
        ' Each pass deletes Nadia first, so each value found proves that pass's own import. When
        ' xLang is 1 the English screen is expected, and when it is 0 the Arabic one.
        For Each Lang As Byte In {1, 0}
            Exec("DELETE FROM Phones WHERE FirstName = 'Nadia'")
            xLang = Lang
            Try
                If Lang = 1 Then Ui.When(Of FrmImpE2)(Sub(F) Import(F)) Else Ui.When(Of FrmImpA2)(Sub(F) Import(F))
                Ui.Click(Main.MenuF7)
            Finally
                ' Finally puts xLang back to 1 even when an import throws, so later tests open the
                ' English screens.
                xLang = 1
            End Try
            Found.Add(FilesTests.Scalar("SELECT GROUP_CONCAT(Phone1) FROM Phones WHERE FirstName = 'Nadia'") & "")
        Next
        ' One "777" for each language pass.
        Assert.Equal({"777", "777"}, Found)
        ' Reopening the company resets its state for the tests that follow.
        FilesTests.Open_Company("admin", "secret")
    End Sub

    ''' <summary>F7 point-of-sale import of a sale with no deferred payment date in an SQLite copy, in English and in Arabic: the sale comes back whole, and each sale line leaves its price-history row.</summary>
    <Fact>
    Public Sub Point_Of_Sale_Import_Keeps_The_Price_Of_Each_Line()
        FilesTests.Open_Company("admin", "secret")
        Dim Main = Ui.Start()
        Exec("INSERT INTO Stock_A (Code, NameA, NameE, SGroup, Type1, Money, LastDate) VALUES ('H61', 'Tea', 'Tea', 'Drinks', 'Piece', 'SYP', NOW())")
        ' Sale 9061 has a null FPay and a Total of 10; these two values are what the checks below
        ' use to find the imported sale.
        Exec("INSERT INTO Stock_F (Number, Code, NoInv, Date, CodeInv, Total, Money, SolM, SSend, SSendE, FPay, UserName, LastDate) VALUES (9061, '', 'نقاط البيع', CURDATE(), 8, 10, 'SYP', 1, '', '', NULL, 'admin', NOW())")
        ' The one line is 2 pieces at 5, which makes the sale total of 10.
        Exec("INSERT INTO Stock_G (Number, Num, Stock, Code, Name, Type, TypeE, Qty, UPrice, Total, Date1, Date2) VALUES (9061, 1, 'Warehouse', 'H61', 'Tea', 'Piece', '', 2, 5, 10, NOW(), NOW())")
        Dim Db = IO.Path.Combine(Dir, "pos.db")
        FileAnswer(Main.SaveFileDialog1, Db)
        Ui.Click(Main.MenuF8)
        ' The lines are deleted before their sale header.
        Exec("DELETE FROM Stock_G WHERE Number = 9061")
        Exec("DELETE FROM Stock_F WHERE Number = 9061")
        Dim Found As New List(Of String)
        Dim Import = Sub(F As Form)
                         Dim C = Function(N As String) F.Controls.Find(N, True)(0)
                         ' The range from yesterday to tomorrow covers the CURDATE() date of the
                         ' sale.
                         CType(C("FDate"), DateTimePicker).Value = Today.AddDays(-1)
                         CType(C("TDate"), DateTimePicker).Value = Today.AddDays(1)
                         FileAnswer(Main.OpenFileDialog1, Db, 3)
                         CType(C("CmdEdit"), Button).PerformClick()
                         CType(C("CmdOk"), Button).PerformClick()
                         CType(C("CmdCancel"), Button).PerformClick()
                     End Sub
        For Each Lang As Byte In {1, 0}
            ' Each pass clears the price rows for H61 and any null-FPay sale of 10, so the count
            ' shows only that pass's import.
            Exec("DELETE FROM Stock_D WHERE CodeB = 'H61'")
            Exec("DELETE FROM Stock_F WHERE Total = 10 AND FPay IS NULL")
            xLang = Lang
            Try
                If Lang = 1 Then Ui.When(Of FrmImpE2)(Sub(F) Import(F)) Else Ui.When(Of FrmImpA2)(Sub(F) Import(F))
                Ui.Click(Main.MenuF7)
            Finally
                xLang = 1
            End Try
            ' Each pass records the price rows as "UPrice Type" followed by the sale count. One
            ' line and one sale give "5 Piece 1"; two imported sales would end in 2.
            Found.Add(FilesTests.Scalar("SELECT GROUP_CONCAT(CONCAT(UPrice, ' ', Type)) FROM Stock_D WHERE CodeB = 'H61'") & " " & FilesTests.Scalar("SELECT COUNT(*) FROM Stock_F WHERE Total = 10 AND FPay IS NULL"))
        Next
        Assert.Equal({"5 Piece 1", "5 Piece 1"}, Found)
        FilesTests.Open_Company("admin", "secret")
    End Sub

    <Fact>
    Public Sub Export_Writes_The_Accounts_To_An_Access_File()
        FilesTests.Open_Company("admin", "secret")
        Dim Main = Ui.Start()
        Dim Mdb = IO.Path.Combine(Dir, "export.MDB")
        ' Every account is set to Tools = 0 first. The last check finds none left at 0, so
        ' exporting with CheckBox1 is expected to change Tools on every account.
        Exec("UPDATE ACC_A SET Tools = 0")
        Ui.When(Of FrmExpE1)(Sub(F)
                                 F.CheckBox1.Checked = True
                                 FileAnswer(Main.SaveFileDialog1, Mdb)
                                 F.CmdSave.PerformClick()
                             End Sub)
        Ui.Click(Main.MenuF9)
        Assert.Equal(CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_A")), SQLiteCount(Mdb, "ACC_A"))
        Assert.Equal(0L, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_A WHERE Tools = 0")))
    End Sub

    <Fact>
    Public Sub Language_Menu_Switches_The_Screens_To_Arabic_And_Back()
        FilesTests.Open_Company("admin", "secret")
        Dim Main = Ui.Start()
        Dim English = Main.MenuF2.Text
        ' The first click switches xLang to 0; the click in Finally switches it back.
        Ui.Click(Main.xLangMenu)
        Try
            Assert.Equal(0, CInt(xLang))
            Assert.NotEqual(English, Main.MenuF2.Text)
            Assert.Equal(RightToLeft.Yes, Main.RightToLeft)
            ' The Arabic screens open from now on: Open Database with its login, and the toolbar choice.
            Ui.When(Of FrmOpenA)(Sub(F)
                                     For Each R As DataGridViewRow In F.DG.Rows
                                         If CStr(R.Cells(2).Value) = FilesTests.Company Then F.DG.CurrentCell = R.Cells(1)
                                     Next
                                     F.CmdOk.PerformClick()
                                 End Sub)
            Ui.When(Of FrmPassA)(Sub(F)
                                     F.CmbUserName.Text = "admin"
                                     F.TxtPassword.Text = "secret"
                                     F.CmdConnect.PerformClick()
                                 End Sub)
            ' Emptied so the check below proves that F2 opened the company again.
            DataName = ""
            Ui.Click(Main.MenuF2)
            Assert.Equal(FilesTests.Company, DataName)
            Dim Fixed As Boolean
            ' Fixed becomes True only if FrmFixed1 is shown.
            Ui.When(Of FrmFixed1)(Sub(F)
                                      Fixed = True
                                      F.CmdOk.PerformClick()
                                  End Sub)
            ' The private handler is given a left-button double click from ToolStrip1, as a real
            ' double click would send.
            GetType(FrmMain).GetMethod("ToolStrip1_MouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main.ToolStrip1, New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0)})
            Assert.True(Fixed)
        Finally
            ' Switched back even when an assert fails, so later tests run in English.
            Ui.Click(Main.xLangMenu)
        End Try
        Assert.Equal(1, CInt(xLang))
        Assert.Equal(English, Main.MenuF2.Text)
        FilesTests.Open_Company("admin", "secret")
    End Sub

    <Fact>
    Public Sub Reminder_Strip_Shows_Due_Reminders_And_Opens_Them()
        FilesTests.Open_Company("admin", "secret")
        Dim Main = Ui.Start()
        Exec("DELETE FROM Panel")
        ' Before, with 5 days: the date is 2 days away, within its 5, so the reminder is due and
        ' shows "Remaining 2 Days".
        Exec("INSERT INTO Panel (SDesc, Type, Alert, SAlert, Date) VALUES ('Rent', 'Payment', 5, 'Before', CURDATE() + INTERVAL 2 DAY)")
        ' A date of next year is not due yet, nor is an After reminder whose date is still weeks
        ' ahead; one whose date passed more than its days ago is.
        Exec("INSERT INTO Panel (SDesc, Type, Alert, SAlert, Date) VALUES ('Licence', 'Renewal', 5, 'Before', CURDATE() + INTERVAL 1 YEAR)")
        ' After, with 3 days: 20 days ahead is not due. Ten days past is more than its 3, so Audit
        ' is due.
        Exec("INSERT INTO Panel (SDesc, Type, Alert, SAlert, Date) VALUES ('Lease', 'Payment', 3, 'After', CURDATE() + INTERVAL 20 DAY)")
        Exec("INSERT INTO Panel (SDesc, Type, Alert, SAlert, Date) VALUES ('Audit', 'Visit', 3, 'After', CURDATE() - INTERVAL 10 DAY)")
        ' Def_Open False skips the default-database path, and Panel_Open True has the tick fill
        ' Label1 with the due reminders.
        GetType(FrmMain).GetField("Def_Open", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Main, False)
        GetType(FrmMain).GetField("Panel_Open", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Main, True)
        GetType(FrmMain).GetMethod("Timer1_Tick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main, EventArgs.Empty})
        Assert.Contains("Rent", Main.Label1.Text)
        Assert.Contains("Remaining 2 Days", Main.Label1.Text)
        Assert.Contains("Audit", Main.Label1.Text)
        Assert.DoesNotContain("Licence", Main.Label1.Text)
        Assert.DoesNotContain("Lease", Main.Label1.Text)
        ' Starting at -1 means the check fails if FrmPanelE never shows.
        Dim Rows As Integer = -1
        Ui.When(Of FrmPanelE)(Sub(F)
                                  Rows = F.DG.RowCount
                                  F.CmdExit.PerformClick()
                              End Sub)
        ' The double click comes from Label1, the reminder strip, and opens the reminders screen.
        GetType(FrmMain).GetMethod("Panel1_MouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main.Label1, New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0)})
        Assert.True(Rows >= 1)
        Exec("DELETE FROM Panel")
    End Sub

    <Fact>
    Public Sub Toolbar_Choice_Hides_And_Shows_A_Button()
        FilesTests.Open_Company("admin", "secret")
        Dim Main = Ui.Start()
        ' Choose queues the FrmFixed2 steps, then double-clicks the toolbar to open that screen.
        ' Item 1 is checked to show ToolA1 and unchecked to hide it, and a width is typed only
        ' when showing.
        Dim Choose = Sub(Show As Boolean)
                         Ui.When(Of FrmFixed2)(Sub(F)
                                                   F.List1.SelectedIndex = 1
                                                   F.List1.SetItemChecked(1, Show)
                                                   If Show Then F.Field_Width.Text = "80"
                                                   F.CmdOk.PerformClick()
                                               End Sub)
                         GetType(FrmMain).GetMethod("ToolStrip1_MouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main.ToolStrip1, New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0)})
                     End Sub
        Choose(False)
        Assert.False(Main.ToolA1.Visible)
        Choose(True)
        Assert.True(Main.ToolA1.Visible)
        ' The width typed on the choice screen, 80, is applied to the button.
        Assert.Equal(80, Main.ToolA1.Width)
    End Sub

    ''' <summary>Rows of a table in a copy file (an SQLite file, as the Jet stand-in writes it).</summary>
    ''' <summary>
    ''' The Arabic screens of Database Export (the accounts to an Access file), Database Import (the
    ''' rows of that file's date range back in, an account deleted since returning) and the reminders.
    ''' </summary>
    <Fact>
    Public Sub Arabic_Export_Import_And_Reminders()
        FilesTests.Open_Company("admin", "secret")
        Dim Main = Ui.Start()
        ' Rows starts at -1, so the check fails if FrmPanelA never shows.
        Dim Mdb = IO.Path.Combine(Dir, "exportA.MDB"), Rows As Integer = -1
        Dim Accounts = CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_A"))
        Exec("UPDATE ACC_A SET Tools = 0")
        Exec("DELETE FROM Panel")
        Exec("INSERT INTO Panel (SDesc, Type, Alert, SAlert, Date) VALUES ('Rent', 'Payment', 5, 'Before', CURDATE() + INTERVAL 2 DAY)")
        ' The Arabic screens open while xLang is 0; Finally sets it back to 1.
        xLang = 0
        Try
            Ui.When(Of FrmExpA1)(Sub(F)
                                     F.CheckBox1.Checked = True
                                     FileAnswer(Main.SaveFileDialog1, Mdb)
                                     F.CmdSave.PerformClick()
                                 End Sub)
            Ui.Click(Main.MenuF9)
            Assert.Equal(Accounts, SQLiteCount(Mdb, "ACC_A"))
            ' The highest-numbered account is deleted so the import has one to return.
            Exec("DELETE FROM ACC_A WHERE Number = (SELECT MAX(Number) FROM (SELECT Number FROM ACC_A) X)")
            Ui.When(Of FrmImpA2)(Sub(F)
                                     F.RadioButton2.Checked = True
                                     F.FDate.Value = Today.AddYears(-1)
                                     F.TDate.Value = Today.AddDays(1)
                                     ' The export file is opened with filter 1, which selects
                                     ' combo index 0.
                                     FileAnswer(Main.OpenFileDialog1, Mdb, 1)
                                     F.CmdEdit.PerformClick()
                                     F.CmdOk.PerformClick()
                                     F.CmdCancel.PerformClick()
                                 End Sub)
            Ui.Click(Main.MenuF7)
            Ui.When(Of FrmPanelA)(Sub(F)
                                      Rows = F.DG.RowCount
                                      F.CmdExit.PerformClick()
                                  End Sub)
            GetType(FrmMain).GetMethod("Panel1_MouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main.Label1, New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0)})
        Finally
            xLang = 1
        End Try
        ' The account count is back to what it was at export time.
        Assert.Equal(Accounts, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_A")))
        Assert.True(Rows >= 1)
        Exec("DELETE FROM Panel")
        FilesTests.Open_Company("admin", "secret")
    End Sub

    Private Shared Function SQLiteCount(ByVal File As String, ByVal Table As String) As Long
        ' The file and the query are each passed in double quotes, and the table name in brackets,
        ' which SQLite accepts as quoting. Process.Start throws if sqlite3 cannot be found.
        Dim P As New Process With {.StartInfo = New ProcessStartInfo("sqlite3", """" & File & """ ""SELECT COUNT(*) FROM [" & Table & "]""") With {.RedirectStandardOutput = True, .UseShellExecute = False}}
        P.Start()
        ' Standard output is read to the end before WaitForExit, so the child cannot block on a
        ' full pipe.
        Dim S = P.StandardOutput.ReadToEnd()
        P.WaitForExit()
        ' Val reads the leading number and gives 0 for empty or non-numeric output.
        Return CLng(Val(S))
    End Function

    ''' <summary>A reminder saved with no date takes today's, and a double-click on that date opens the picker.</summary>
    <Fact>
    Public Sub Reminder_Saved_Without_A_Date_Takes_Today_And_Opens_It()
        FilesTests.Open_Company("admin", "secret")
        ' Failed holds any exception thrown inside the handler, which closes the screen in
        ' Finally. The failure is then reported after the double click, and the screen never stays
        ' open.
        Dim Main = Ui.Start(), Failed As Exception = Nothing
        Exec("DELETE FROM Panel")
        Ui.Messages.Clear()
        Ui.When(Of FrmPanelE)(Sub(F)
                                  Try
                                      ' "Rent" is typed into row 0, column 0 through Text1, and no
                                      ' date is given before the save.
                                      AccountsTests.Type_Cell(F, F.DG, F.Text1, 0, 0, "Rent")
                                      F.CmdSave.PerformClick()
                                      ' The current cell is put on the date column before its
                                      ' double click is raised with the same column and row.
                                      F.DG.CurrentCell = F.DG.Item(2, 0)
                                      AccountsTests.Raise(F, "DG_CellDoubleClick", F.DG, New DataGridViewCellEventArgs(2, 0))
                                  Catch X As Exception
                                      Failed = X
                                  Finally
                                      F.Close()
                                  End Try
                              End Sub)
        GetType(FrmMain).GetMethod("Panel1_MouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main.Label1, New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0)})
        Assert.Null(Failed)
        ' The save and the double click must show no message.
        Assert.Empty(Ui.Messages)
        ' The saved row's date must equal today.
        Assert.Equal(Today, CDate(FilesTests.Scalar("SELECT Date FROM Panel")))
        Exec("DELETE FROM Panel")
    End Sub

    ''' <summary>A reminder's date opens its picker on that day where the regional order puts the month first.</summary>
    <Fact>
    Public Sub Reminder_Date_Opens_On_Its_Day_With_Month_First_Dates()
        FilesTests.Open_Company("admin", "secret")
        Dim Main = Ui.Start(), Failed As Exception = Nothing, Shown As Date
        ' The culture is kept so Finally can restore it for the rest of the run.
        Dim Culture = Threading.Thread.CurrentThread.CurrentCulture
        Exec("DELETE FROM Panel")
        Exec("INSERT INTO Panel (SDesc, Type, Alert, SAlert, Date) VALUES ('Rent', 'Payment', 5, 'Before', '2026-05-13')")
        ' en-US puts the month first, which is the order under test.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Ui.When(Of FrmPanelE)(Sub(F)
                                  Try
                                      F.DG.CurrentCell = F.DG.Item(2, 0)
                                      AccountsTests.Raise(F, "DG_CellDoubleClick", F.DG, New DataGridViewCellEventArgs(2, 0))
                                      ' Only the date part of TDate is kept, so the time of day
                                      ' cannot affect the check.
                                      Shown = F.TDate.Value.Date
                                  Catch X As Exception
                                      Failed = X
                                  Finally
                                      F.Close()
                                  End Try
                              End Sub)
        Try
            GetType(FrmMain).GetMethod("Panel1_MouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, {Main.Label1, New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0)})
        Finally
            ' The culture is restored and Panel emptied even when the double click throws.
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            Exec("DELETE FROM Panel")
        End Try
        Assert.Null(Failed)
        ' The stored day is above 12, so reading it the wrong way round could not give this same
        ' date.
        Assert.Equal(New Date(2026, 5, 13), Shown)
    End Sub

End Class
