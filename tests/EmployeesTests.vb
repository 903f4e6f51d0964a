''' <summary>
''' Employees and Services menus: shifts, employees, working hours, wages, advances, and the
''' calculator, telephone book, machines and assets tables and About, run from FrmMain as a user
''' runs them. The shift, the two employees and their hours are entered once a run, through E7, E1 and E3.
''' </summary>
Public Class EmployeesTests

    Private Shared Staffed As Boolean

    Private Shared Function N(ByVal SQL As String) As Double
        Return Val(FilesTests.Scalar(SQL) & "")
    End Function

    ''' <summary>
    ''' E7 shift Morning 8:00-16:00 (extra at 1.5); E1 employees 1 Ali, monthly 3000, Morning from
    ''' Saturday to Thursday and Friday off, and 2 Omar, 20 an hour; E3 today's hours for both,
    ''' 8:00-17:00. Each card is first saved empty, which it refuses.
    ''' </summary>
    Private Shared Sub Staff()
        FilesTests.Open_Company("admin", "secret")
        If Staffed Then Return
        Staffed = True
        Ui.When(Of FrmEAE7)(Sub(L)
                                L.P04.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmENE7)(Sub(C)
                                C.CmdSave.PerformClick()
                                C.Shift.Text = "Morning" : C.Rate1.Text = "1.5"
                                C.Hour1.Value = Date.Today.AddHours(8) : C.Hour2.Value = Date.Today.AddHours(16)
                                C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuE7)
        Ui.When(Of FrmEAE1)(Sub(L)
                                L.P05.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmENE1)(Sub(C)
                                C.CmdSave.PerformClick()
                                C.SCode.Text = "1" : C.SName.Text = "Ali" : C.E_Salary.Text = "3000"
                                For Each T In {C.E_Text01, C.E_Text02, C.E_Text03, C.E_Text04, C.E_Text05, C.E_Text06}
                                    T.Text = "Morning"
                                Next
                                C.CmdSave.PerformClick()
                                C.CmdNew.PerformClick()
                                C.SName.Text = "Omar" : C.E_Salary.Text = "20" : C.Option1.Checked = True
                                C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuE1)
        For Each Code In {"1", "2"}
            Ui.When(Of FrmEAE3)(Sub(L)
                                    L.P05.PerformClick() : L.Close()
                                End Sub)
            Ui.When(Of FrmENE3)(Sub(C)
                                    If Code = "1" Then C.CmdSave.PerformClick()
                                    C.CCode.Text = Code
                                    C.Shift.Text = "Morning"
                                    C.Hour1.Value = Date.Today.AddHours(8) : C.Hour2.Value = Date.Today.AddHours(17)
                                    C.CmdSave.PerformClick() : C.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuE3)
        Next
    End Sub

    <Fact>
    Public Sub E7_Shifts_List_Saves_A_Shift()
        Staff()
        Assert.Equal(480.0, N("SELECT Times FROM Emp_S WHERE Shift = 'Morning'"))
        Assert.Equal(1.5, N("SELECT Rate1 FROM Emp_S WHERE Shift = 'Morning'"))
        Assert.Contains("Type the shift name !", Ui.Messages)
    End Sub

    <Fact>
    Public Sub E1_Employees_Table_Saves_Employees()
        Staff()
        Assert.Equal("Morning", FilesTests.Scalar("SELECT Text01 FROM Employee WHERE Code = '1'"))
        Assert.Equal(2.0, N("SELECT Mos FROM ACC_B WHERE Code = '1'"))
        Assert.Equal(0.0, N("SELECT Mos FROM ACC_B WHERE Code = '2' AND Name = 'Omar'"))
        Assert.Contains("Type employee name !", Ui.Messages)
        Ui.When(Of FrmEAE1)(Sub(L)
                                Assert.Equal(2, L.DG.RowCount)
                                Assert.Equal("Employees Total : 2", L.TQty.Text)
                                L.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuE1)
    End Sub

    <Fact>
    Public Sub E3_Daily_Working_Hours_Saves_A_Day()
        Staff()
        ' 540 minutes in a 480-minute shift: 60 over, at 1.5, is 30 minutes extra.
        Assert.Equal(540.0, N("SELECT Times FROM Emp_A WHERE CCode = '1'"))
        Assert.Equal(30.0, N("SELECT Times1 FROM Emp_A WHERE CCode = '1'"))
        Assert.Contains("You may not save, without the employee name", Ui.Messages)
    End Sub

    ''' <summary>
    ''' E3: Omar's card of today, on the Morning shift (8:00-16:00) that none of his week days names,
    ''' opened from the list and saved again keeps its stored 17:00 out.
    ''' </summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub E3_Reopened_Card_Keeps_Its_Times(ByVal Lang As Byte)
        Staff()
        Dim Card = N("SELECT Number FROM Emp_A WHERE CCode = '2' AND Date = CURDATE()")
        Dim Open = Sub(DG As DataGridView, Edit As ToolStripButton)
                       For Each R As DataGridViewRow In DG.Rows
                           If Val(R.Cells(0).Value & "") = Card Then DG.CurrentCell = R.Cells(1)
                       Next
                       Edit.PerformClick()
                   End Sub
        Dim Save As Action(Of Form) = Sub(C)
                                          CType(C.Controls.Find("CmdSave", True)(0), Button).PerformClick()
                                          C.Close()
                                      End Sub
        MdlConnection.xLang = Lang
        Try
            If Lang = 1 Then
                Ui.When(Of FrmEAE3)(Sub(L)
                                        Open(L.DG, L.P04) : L.Close()
                                    End Sub)
                Ui.When(Of FrmENE3)(Save)
            Else
                Ui.When(Of FrmEAA3)(Sub(L)
                                        Open(L.DG, L.P04) : L.Close()
                                    End Sub)
                Ui.When(Of FrmENA3)(Save)
            End If
            Ui.Click(Ui.Start().MenuE3)
        Finally
            MdlConnection.xLang = 1
        End Try
        Assert.Equal("8:0 17:0", FilesTests.Scalar("SELECT CONCAT(Hour1, ' ', Hour2) FROM Emp_A WHERE Number = " & Card))
    End Sub

    Private Shared Ali As Double

    ''' <summary>
    ''' E4, once a run: the wages sheet of this month, filled from the hours and saved with the
    ''' company's "ask before posting" option on (answered Yes), so the employees' balances move.
    ''' Ali (3000 a month, 8 hours a day): rate 3000 / (working days x 8), hours 9 plus 8 for each
    ''' Friday, extra 30 minutes at the rate. Omar (20 an hour): 9 hours and 30 minutes extra.
    ''' </summary>
    Private Shared Sub Credit()
        Staff()
        If Ali <> 0 Then Return
        Dim M As New Date(Date.Today.Year, Date.Today.Month, 1)
        Dim Fridays = Enumerable.Range(0, Date.DaysInMonth(M.Year, M.Month)).Count(Function(D) M.AddDays(D).DayOfWeek = DayOfWeek.Friday)
        Dim Rate = Math.Round(3000 / ((Date.DaysInMonth(M.Year, M.Month) - Fridays) * 8), 2)
        Ali = Math.Round(Rate * (9 + 8 * Fridays) + Math.Round(0.5 * Rate, 2), 2)
        Ui.When(Of FrmEAE4)(Sub(L)
                                L.SMonth.Text = CStr(M.Month)
                                L.P05.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmENE4)(Sub(C)
                                C.CmdFields.PerformClick()
                                C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Ui.When(Of OptionsE)(Sub(O) O.BtnOK.PerformClick())
        Ui.Checks(True, 37)
        Try
            Ui.Click(Ui.Start().MenuE4)
        Finally
            Ui.Checks(False, 37)
        End Try
    End Sub

    <Fact>
    Public Sub E4_Credit_Wages_Follow_Hours_And_Week_Ends()
        Credit()
        Dim Sheet = N("SELECT Number FROM Emp_B WHERE SMonth = " & Date.Today.Month)
        Assert.Equal(Ali, N("SELECT Wages FROM Emp_C WHERE CCode = '1' AND Number = " & Sheet))
        Assert.Equal(190.0, N("SELECT Wages FROM Emp_C WHERE CCode = '2' AND Number = " & Sheet))
        Assert.Equal(Ali + 190, N("SELECT Daen FROM ACC_D WHERE NoInvE = 'Credit Wages' AND Send = 1"))
        Assert.Equal(Ali + 190, N("SELECT SUM(Daen) FROM ACC_E WHERE Code = '203' AND Number = (SELECT Number FROM ACC_D WHERE NoInvE = 'Credit Wages' AND Send = 1)"))
    End Sub

    ''' <summary>
    ''' Posting rule: a sheet confirmed at the question is posted and credits each employee with his
    ''' wages; E5 then pays them from the cash box (after refusing a save with no cash account): the
    ''' payment equals the wages credited and brings both balances back to 0.
    ''' </summary>
    <Fact>
    Public Sub E4_E5_Confirmed_Wages_Credit_Employees_And_Payment_Settles_Them()
        Credit()
        Assert.Contains("Do you want to confirm table ?", Ui.Messages)
        Assert.Equal(1.0, N("SELECT COUNT(*) FROM ACC_D WHERE NoInvE = 'Credit Wages' AND Send = 1"))
        Assert.Equal(Ali + 190, N("SELECT SUM(Daen) FROM ACC_B WHERE Code IN ('1', '2')"))
        Pay()
        Assert.Contains("You cannot save, without the cash account", Ui.Messages)
        Assert.Equal(Ali + 190, N("SELECT Daen FROM ACC_D WHERE NoInvE = 'Pay Wages' AND Send = 1"))
        Assert.Equal(Ali + 190, N("SELECT SPaid FROM Emp_B WHERE SSum = " & (Ali + 190)))
        Assert.Equal(Ali + 190, N("SELECT SUM(Maden) FROM ACC_B WHERE Code IN ('1', '2')"))
        Assert.Equal(0.0, N("SELECT SUM(ABS(Rased)) FROM ACC_B WHERE Code IN ('1', '2')"))
    End Sub

    Private Shared Paid As Boolean

    ''' <summary>E5, once a run: the credited sheet is paid in full from the cash box, confirmed at the question.</summary>
    Private Shared Sub Pay()
        Credit()
        If Paid Then Return
        Paid = True
        Ui.When(Of FrmEAE5)(Sub(L)
                                For Each R As DataGridViewRow In L.DG.Rows
                                    If CInt(R.Cells(2).Value) = Date.Today.Month Then L.DG.CurrentCell = R.Cells(1)
                                Next
                                L.P04.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmENE5)(Sub(C)
                                C.CmdSave.PerformClick()
                                C.Code3.Text = "101"
                                For R = 0 To 1
                                    AccountsTests.Type_Cell(C, C.DG, C.Text1, 7, R, CStr(C.DG.Item(5, R).Value))
                                Next
                                C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Ui.Checks(True, 37)
        Try
            Ui.Click(Ui.Start().MenuE5)
        Finally
            Ui.Checks(False, 37)
        End Try
    End Sub

    ''' <summary>E4 in English: a line whose note ends in a backslash is saved with its note as typed, as the Arabic sheet saves it.</summary>
    <Fact>
    Public Sub E4_A_Note_With_A_Backslash_Is_Saved()
        Staff()
        Dim M = If(Date.Today.Month <= 2, Date.Today.Month + 10, Date.Today.Month - 2)
        Ui.When(Of FrmEAE4)(Sub(L)
                                L.SMonth.Text = CStr(M)
                                L.P05.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmENE4)(Sub(C)
                                AccountsTests.Type_Cell(C, C.DG, C.Text1, 0, 0, "2")
                                AccountsTests.Type_Cell(C, C.DG, C.Text1, 9, 0, "paid\")
                                C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuE4)
        Assert.Equal("paid\", FilesTests.Scalar("SELECT Note FROM Emp_C WHERE Number = (SELECT Number FROM Emp_B WHERE SMonth = " & M & ")"))
    End Sub

    ''' <summary>
    ''' E2: Ali's account, picked from the search list (F4), shows the posted wages credit and their
    ''' payment, with totals and a balance of 0.
    ''' </summary>
    <Fact>
    Public Sub E2_Individual_Account_Lists_Wages_And_Payment()
        Pay()
        Dim Rows = 0, Totals = ""
        Ui.When(Of FrmEAE2)(Sub(F)
                                AccountsTests.Raise(F, "SCode_KeyDown", F.SCode, New KeyEventArgs(Keys.F4))
                                F.CmdOk.PerformClick() : F.Close()
                            End Sub)
        Ui.When(Of FrmELE1)(Sub(L)
                                For Each R As DataGridViewRow In L.DG.Rows
                                    If CStr(R.Cells(1).Value) = "1" Then L.DG.CurrentCell = R.Cells(1)
                                Next
                                L.P03.PerformClick()
                            End Sub)
        Ui.When(Of FrmENE2)(Sub(S)
                                Rows = S.DG.RowCount
                                Totals = S.Maden.Text & " " & S.Daen.Text & " " & S.Rased.Text
                                S.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuE2)
        Assert.Equal(2, Rows)
        Dim A = Format(Ali, "0.00")
        Assert.Equal("Debits Total : " & A & " Credits Total : " & A & " Balance : 0.00 ", Totals)
    End Sub

    ''' <summary>
    ''' E3 import, as the company's settings ask (Users_Text07 "Excel File", the columns set in the
    ''' options): a workbook of code, date, in and out is read through the Excel stand-in and each row
    ''' becomes a day's hours, Ali's 08:00-17:00 on a working day of his 480-minute shift giving 30 minutes extra.
    ''' Then a clock's export, one punch a row in one time column, its dates and times real Excel date
    ''' cells (.xlsx in English, .xls in Arabic): Omar's 10:00 and 14:30 the day before give 270 minutes.
    ''' The days lie in another month than this one, so the wages sheet of E4 does not see them.
    ''' </summary>
    <Theory>
    <InlineData(1)>
    <InlineData(0)>
    Public Sub E3_Excel_Import_Saves_The_Hours(ByVal Lang As Byte)
        Staff()
        Dim D = Date.Today.AddDays(-Date.Today.Day - 3 - 7 * (1 - Lang))
        If D.DayOfWeek = DayOfWeek.Friday Then D = D.AddDays(-1)
        Dim Book = IO.Path.Combine(IO.Path.GetTempPath(), "hours.xlsx")
        Dim W = New Microsoft.Office.Interop.Excel.Application().Workbooks.Add()
        Dim Cells = {"Code", "Date", "In", "Out", "1", Format(D, "dd/MM/yyyy"), "08:00", "17:00", "2", Format(D, "dd/MM/yyyy"), "09:00", "12:00"}
        For I = 0 To Cells.Length - 1
            W.Worksheets(1).Cells(I \ 4 + 1, I Mod 4 + 1).Value = Cells(I)
        Next
        W.SaveAs(Book)
        Dim Clock = IO.Path.Combine(IO.Path.GetTempPath(), "clock." & If(Lang = 1, "xlsx", "xls"))
        Dim B As NPOI.SS.UserModel.IWorkbook = If(Lang = 1, New NPOI.XSSF.UserModel.XSSFWorkbook(), New NPOI.HSSF.UserModel.HSSFWorkbook())
        Dim Sheet = B.CreateSheet("Sheet1"), Styles = {B.CreateCellStyle(), B.CreateCellStyle()}
        Styles(0).DataFormat = B.CreateDataFormat().GetFormat("dd/mm/yyyy") : Styles(1).DataFormat = B.CreateDataFormat().GetFormat("hh:mm")
        For R = 0 To 2
            Dim Row = Sheet.CreateRow(R)
            If R = 0 Then Row.CreateCell(0).SetCellValue("Code") : Row.CreateCell(1).SetCellValue("Date") : Row.CreateCell(2).SetCellValue("Time") : Continue For
            Row.CreateCell(0).SetCellValue("2")
            Row.CreateCell(1).SetCellValue(D.AddDays(-1)) : Row.Cells(1).CellStyle = Styles(0)
            Row.CreateCell(2).SetCellValue({10, 14.5}(R - 1) / 24) : Row.Cells(2).CellStyle = Styles(1)
        Next
        Using F As New IO.FileStream(Clock, IO.FileMode.Create)
            B.Write(F)
        End Using
        Dim Old = {Users_Text08, Users_Text10, Users_Text12, Users_Text14}
        MdlConnection.xLang = Lang
        Try
            ' The first workbook's in and out stand in columns 3 and 4; the clock's punches all in 3.
            For Each Import In {New String() {Book, "4"}, New String() {Clock, "3"}}
                Users_Text08 = "1" : Users_Text10 = "2" : Users_Text12 = "3" : Users_Text14 = Import(1)
                Dim Pick As Action(Of Button, Button) = Sub(Browse, Ok)
                                                             ConstantsTests.Save_As(Ui.Start().OpenFileDialog1, Import(0))
                                                             Browse.PerformClick()
                                                             Ok.PerformClick()
                                                         End Sub
                If Lang = 1 Then
                    Ui.When(Of FrmEAE3)(Sub(L)
                                            L.P11.PerformClick() : L.Close()
                                        End Sub)
                    Ui.When(Of FrmExcelE)(Sub(X) Pick(X.CmdBrowse, X.CmdOk))
                Else
                    Ui.When(Of FrmEAA3)(Sub(L)
                                            L.P11.PerformClick() : L.Close()
                                        End Sub)
                    Ui.When(Of FrmExcelA)(Sub(X) Pick(X.CmdBrowse, X.CmdOk))
                End If
                Ui.Click(Ui.Start().MenuE3)
            Next
        Finally
            MdlConnection.xLang = 1
            Users_Text08 = Old(0) : Users_Text10 = Old(1) : Users_Text12 = Old(2) : Users_Text14 = Old(3)
        End Try
        Dim Day = " AND Date = '" & Format(D, "yyyy-MM-dd") & "'"
        Assert.Equal(540.0, N("SELECT Times FROM Emp_A WHERE CCode = '1'" & Day))
        Assert.Equal(30.0, N("SELECT Times1 FROM Emp_A WHERE CCode = '1'" & Day))
        Assert.Equal(180.0, N("SELECT Times FROM Emp_A WHERE CCode = '2'" & Day))
        Assert.Equal(270.0, N("SELECT Times FROM Emp_A WHERE CCode = '2' AND Date = '" & Format(D.AddDays(-1), "yyyy-MM-dd") & "'"))
    End Sub

    ''' <summary>
    ''' E3 import of a workbook (in and out in columns 3 and 4) whose second row has an in time that
    ''' is no time: that row is not stored (with the first row's in time), and the error shows in
    ''' place of the success message, in both languages.
    ''' </summary>
    <Theory, InlineData(1), InlineData(0)>
    Public Sub E3_Excel_Import_Reports_A_Bad_Time(ByVal Lang As Byte)
        Staff()
        Dim D = Date.Today.AddDays(-Date.Today.Day - 17 - 7 * (1 - Lang))
        Dim Book = IO.Path.Combine(IO.Path.GetTempPath(), "bad-hours.xlsx")
        Dim W = New Microsoft.Office.Interop.Excel.Application().Workbooks.Add()
        Dim Cells = {"Code", "Date", "In", "Out", "1", Format(D, "dd/MM/yyyy"), "08:00", "17:00", "2", Format(D, "dd/MM/yyyy"), "nine", "12:00"}
        For I = 0 To Cells.Length - 1
            W.Worksheets(1).Cells(I \ 4 + 1, I Mod 4 + 1).Value = Cells(I)
        Next
        W.SaveAs(Book)
        Dim Old = {Users_Text08, Users_Text10, Users_Text12, Users_Text14}
        Users_Text08 = "1" : Users_Text10 = "2" : Users_Text12 = "3" : Users_Text14 = "4"
        Dim Before = Ui.Messages.Count
        Dim Pick As Action(Of Form) = Sub(X)
                                          ConstantsTests.Save_As(Ui.Start().OpenFileDialog1, Book)
                                          CType(X.Controls.Find("CmdBrowse", True)(0), Button).PerformClick()
                                          CType(X.Controls.Find("CmdOk", True)(0), Button).PerformClick()
                                      End Sub
        MdlConnection.xLang = Lang
        Try
            If Lang = 1 Then
                Ui.When(Of FrmEAE3)(Sub(L)
                                        L.P11.PerformClick() : L.Close()
                                    End Sub)
                Ui.When(Of FrmExcelE)(Pick)
            Else
                Ui.When(Of FrmEAA3)(Sub(L)
                                        L.P11.PerformClick() : L.Close()
                                    End Sub)
                Ui.When(Of FrmExcelA)(Pick)
            End If
            Ui.Click(Ui.Start().MenuE3)
        Finally
            MdlConnection.xLang = 1
            Users_Text08 = Old(0) : Users_Text10 = Old(1) : Users_Text12 = Old(2) : Users_Text14 = Old(3)
        End Try
        Dim Day = " AND Date = '" & Format(D, "yyyy-MM-dd") & "'"
        Assert.Equal(540.0, N("SELECT Times FROM Emp_A WHERE CCode = '1'" & Day))
        Assert.Equal(0.0, N("SELECT COUNT(*) FROM Emp_A WHERE CCode = '2'" & Day))
        Assert.Contains("nine", Ui.Messages.Last())
        Assert.Equal(2, Ui.Messages.Count - Before)
    End Sub

    ''' <summary>
    ''' The Arabic screens: E1 saves a third employee (after refusing an empty card), E3 imports a
    ''' clock file of two punches through FrmEIA3 (settings other than "Excel File": fixed-width text,
    ''' code, date and time at the set positions), E4 saves a sheet for another month (unposted).
    ''' </summary>
    <Fact>
    Public Sub Arabic_E1_E3_E4_Save()
        Staff()
        Dim D = Date.Today.AddDays(-Date.Today.Day - 5)
        Dim Clock = IO.Path.Combine(IO.Path.GetTempPath(), "clock.txt")
        IO.File.WriteAllLines(Clock, {"Code Date      Time", "    3" & Format(D, "dd/MM/yyyy") & "10:00", "    3" & Format(D, "dd/MM/yyyy") & "14:30"})
        Dim Old = {Users_Text07, Users_Text08, Users_Text09, Users_Text10, Users_Text11, Users_Text12, Users_Text13}
        Users_Text07 = "" : Users_Text08 = "1" : Users_Text09 = "5" : Users_Text10 = "6" : Users_Text11 = "10" : Users_Text12 = "16" : Users_Text13 = "5"
        Dim M = If(Date.Today.Month = 1, 2, Date.Today.Month - 1)
        MdlConnection.xLang = 0
        Try
            Ui.When(Of FrmEAA1)(Sub(L)
                                    L.P05.PerformClick() : L.Close()
                                End Sub)
            Ui.When(Of FrmENA1)(Sub(C)
                                    C.CmdSave.PerformClick()
                                    C.SCode.Text = "3" : C.SName.Text = "Sami" : C.E_Salary.Text = "10" : C.Option1.Checked = True
                                    C.CmdSave.PerformClick() : C.Close()
                                End Sub)
            Ui.Click(Ui.Start().MenuE1)
            Ui.When(Of FrmEAA3)(Sub(L)
                                    L.P11.PerformClick() : L.Close()
                                End Sub)
            Ui.When(Of FrmEIA3)(Sub(X)
                                    X.FDate.Value = D : X.TDate.Value = D
                                    ConstantsTests.Save_As(Ui.Start().OpenFileDialog1, Clock)
                                    X.CmdEdit.PerformClick()
                                    X.CmdOk.PerformClick()
                                End Sub)
            Ui.Click(Ui.Start().MenuE3)
            Ui.When(Of FrmEAA4)(Sub(L)
                                    L.SMonth.Text = CStr(M)
                                    L.P05.PerformClick() : L.Close()
                                End Sub)
            Ui.When(Of FrmENA4)(Sub(C)
                                    C.CmdFields.PerformClick()
                                    C.CmdSave.PerformClick() : C.Close()
                                End Sub)
            Ui.When(Of OptionsA)(Sub(O) O.BtnOK.PerformClick())
            Ui.Click(Ui.Start().MenuE4)
        Finally
            MdlConnection.xLang = 1
            Users_Text07 = Old(0) : Users_Text08 = Old(1) : Users_Text09 = Old(2) : Users_Text10 = Old(3) : Users_Text11 = Old(4) : Users_Text12 = Old(5) : Users_Text13 = Old(6)
        End Try
        Assert.Contains("أدخل إسم الموظف أولاً", Ui.Messages)
        Assert.Equal("Sami", FilesTests.Scalar("SELECT Name FROM ACC_B WHERE Code = '3'"))
        Assert.Equal(270.0, N("SELECT Times FROM Emp_A WHERE CCode = '3' AND Date = '" & Format(D, "yyyy-MM-dd") & "'"))
        Assert.Equal(3.0, N("SELECT SQty FROM Emp_B WHERE SMonth = " & M))
    End Sub

    ''' <summary>
    ''' E3 import in English with settings other than "Excel File": FrmEIE3 reads a fixed-width clock
    ''' file (code, date and time at the set positions); Omar's two punches give a day of 270 minutes.
    ''' </summary>
    <Fact>
    Public Sub E3_Clock_File_Import_Saves_The_Hours()
        Staff()
        Dim D = Date.Today.AddDays(-Date.Today.Day - 7)
        Dim Clock = IO.Path.Combine(IO.Path.GetTempPath(), "clock-e.txt")
        IO.File.WriteAllLines(Clock, {"Code Date      Time", "    2" & Format(D, "dd/MM/yyyy") & "10:00", "    2" & Format(D, "dd/MM/yyyy") & "14:30"})
        Dim Old = {Users_Text07, Users_Text08, Users_Text09, Users_Text10, Users_Text11, Users_Text12, Users_Text13}
        Users_Text07 = "" : Users_Text08 = "1" : Users_Text09 = "5" : Users_Text10 = "6" : Users_Text11 = "10" : Users_Text12 = "16" : Users_Text13 = "5"
        Ui.When(Of FrmEAE3)(Sub(L)
                                L.P11.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmEIE3)(Sub(X)
                                X.FDate.Value = D : X.TDate.Value = D
                                ConstantsTests.Save_As(Ui.Start().OpenFileDialog1, Clock)
                                X.CmdEdit.PerformClick()
                                X.CmdOk.PerformClick()
                            End Sub)
        Try
            Ui.Click(Ui.Start().MenuE3)
        Finally
            Users_Text07 = Old(0) : Users_Text08 = Old(1) : Users_Text09 = Old(2) : Users_Text10 = Old(3) : Users_Text11 = Old(4) : Users_Text12 = Old(5) : Users_Text13 = Old(6)
        End Try
        Assert.Equal(270.0, N("SELECT Times FROM Emp_A WHERE CCode = '2' AND Date = '" & Format(D, "yyyy-MM-dd") & "'"))
    End Sub

    ''' <summary>E6: an advance to Omar from the cash box is posted as a balanced voucher; a card with no employee is refused.</summary>
    <Fact>
    Public Sub E6_Employees_Advances_Posts_An_Advance()
        Staff()
        Ui.When(Of FrmEAE6)(Sub(L)
                                L.P05.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmENE6)(Sub(C)
                                C.CmdSave.PerformClick()
                                C.CCode.Text = "2" : C.SPaid.Text = "100" : C.Code3.Text = "101"
                                C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuE6)
        Assert.Contains("You may not save, without the employee Name", Ui.Messages)
        Assert.Equal(100.0, N("SELECT Daen FROM ACC_D WHERE NoInvE = 'Advances'"))
        Assert.Equal(100.0, N("SELECT Maden FROM ACC_E WHERE CCode = '2' AND Number = (SELECT Number FROM ACC_D WHERE NoInvE = 'Advances')"))
    End Sub

    ''' <summary>Z4, Z6 (in Arabic) and Z7: a card saved from each list, after an empty one is refused.</summary>
    <Fact>
    Public Sub Z4_Z6_Z7_Phones_Machines_Assets_Save()
        Staff()
        Ui.When(Of FrmZAE4)(Sub(L)
                                L.P05.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmZNE4)(Sub(C)
                                C.CmdSave.PerformClick()
                                C.FirstName.Text = "Sami" : C.Phone1.Text = "555" : C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuZ4)
        MdlConnection.xLang = 0
        Ui.When(Of FrmZAA6)(Sub(L)
                                L.P05.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmZNA6)(Sub(C)
                                C.SCode.Text = "M1" : C.NameA.Text = "Oven" : C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Try
            Ui.Click(Ui.Start().MenuZ6)
        Finally
            MdlConnection.xLang = 1
        End Try
        Ui.When(Of FrmZAE7)(Sub(L)
                                L.P05.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmZNE7)(Sub(C)
                                C.CmdSave.PerformClick()
                                C.SCode.Text = "A1" : C.NameA.Text = "Car" : C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuZ7)
        Assert.Contains("Type The First Name !", Ui.Messages)
        Assert.Equal("555", FilesTests.Scalar("SELECT Phone1 FROM Phones WHERE FirstName = 'Sami'"))
        Assert.Equal("Oven", FilesTests.Scalar("SELECT NameA FROM Employee WHERE Code = 'M1' AND Mos = 1"))
        Assert.Equal("Car", FilesTests.Scalar("SELECT NameA FROM Employee WHERE Code = 'A1' AND Mos = 2"))
    End Sub

    ''' <summary>Z6 in English and Z7 in Arabic: a second card with a code already saved is refused.</summary>
    <Fact>
    Public Sub Z6_Z7_Refuse_A_Code_That_Exists()
        FilesTests.Open_Company("admin", "secret")
        Dim Before = Ui.Messages.Count
        Ui.When(Of FrmZAE6)(Sub(L)
                                L.P05.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmZNE6)(Sub(C)
                                C.SCode.Text = "M7" : C.NameA.Text = "Oven" : C.CmdSave.PerformClick()
                                C.CmdNew.PerformClick()
                                C.SCode.Text = "M7" : C.NameA.Text = "Grill" : C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuZ6)
        MdlConnection.xLang = 0
        Ui.When(Of FrmZAA7)(Sub(L)
                                L.P05.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmZNA7)(Sub(C)
                                C.SCode.Text = "A7" : C.NameA.Text = "Car" : C.CmdSave.PerformClick()
                                C.CmdNew.PerformClick()
                                C.SCode.Text = "A7" : C.NameA.Text = "Van" : C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Try
            Ui.Click(Ui.Start().MenuZ7)
        Finally
            MdlConnection.xLang = 1
        End Try
        Assert.Equal({"Vel No entry already exists", "رمز الموجودات المدخل موجود مسبقاً"}, Ui.Messages.Skip(Before))
        Assert.Equal("Oven Car", FilesTests.Scalar("SELECT GROUP_CONCAT(NameA ORDER BY Mos SEPARATOR ' ') FROM Employee WHERE Code IN ('M7', 'A7')"))
    End Sub

    ''' <summary>Z7 with the right to open cards beside the list: a card saved and closed shows in the list.</summary>
    <Fact>
    Public Sub Z7_A_Card_Beside_The_List_Refreshes_It_When_Saved_And_Closed()
        FilesTests.Open_Company("admin", "secret")
        Dim Old = Users_Check(10)
        Users_Check(10) = True
        Try
            Ui.Click(Ui.Start().MenuZ7)
            Dim L = Application.OpenForms.OfType(Of FrmZAE7)().Single()
            Dim Before = L.DG.RowCount
            L.P05.PerformClick()
            Dim C = Application.OpenForms.OfType(Of FrmZNE7)().Single()
            C.SCode.Text = "A8" : C.NameA.Text = "Bus" : C.CmdSave.PerformClick() : C.Close()
            Application.DoEvents()
            Assert.Equal(Before + 1, L.DG.RowCount)
        Finally
            Users_Check(10) = Old
            For Each F In Application.OpenForms.Cast(Of Form)().Where(Function(X) TypeOf X Is FrmZAE7 OrElse TypeOf X Is FrmZNE7).ToList()
                F.Close()
            Next
        End Try
    End Sub

    ''' <summary>Z7: a card the database will not take (a name longer than its column) says so instead of passing as saved.</summary>
    <Fact>
    Public Sub Z7_A_Save_The_Database_Refuses_Is_Reported()
        FilesTests.Open_Company("admin", "secret")
        Dim Before = Ui.Messages.Count
        Ui.When(Of FrmZAE7)(Sub(L)
                                L.P05.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmZNE7)(Sub(C)
                                C.SCode.Text = "A9" : C.NameA.Text = New String("x"c, 150) : C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuZ7)
        Assert.Contains("too long", String.Join(" ", Ui.Messages.Skip(Before)))
    End Sub

    ''' <summary>Z3: About shows this computer's ID and offers registration; a registration ID that is not this computer's is refused.</summary>
    <Fact>
    Public Sub Z3_About_Shows_The_Computer_ID_And_Refuses_A_Wrong_Registration()
        FilesTests.Open_Company("admin", "secret")
        Dim Id As String = "", Offered As Boolean
        Ui.When(Of FrmAbout)(Sub(A)
                                 Id = A.LabelVersion.Text : Offered = A.CmdReg.Visible
                                 ' The registration ID is typed into the InputBox, a plain form.
                                 Ui.When(Of Form)(Sub(B)
                                                      B.Controls.OfType(Of TextBox)().First().Text = "12345"
                                                      B.AcceptButton.PerformClick()
                                                  End Sub)
                                 A.CmdReg.PerformClick()
                                 A.OKButton.PerformClick()
                             End Sub)
        Ui.Click(Ui.Start().MenuZ3)
        Assert.Matches("^Computer ID : \d+$", Id)
        Assert.True(Offered)
        Assert.Contains("Incorrect Registration ID !", Ui.Messages)
    End Sub

    ''' <summary>Z1: Calculator starts Calc.exe, the stand-in beside the exe (the runner works in that folder, as the README's start does), and FrmMain goes on answering: the menu's click returns while Calc runs.</summary>
    <Fact>
    Public Sub Z1_Calculator_Starts_Calc_And_The_Main_Window_Answers()
        Dim Main = Ui.Start()
        Dim Before = Diagnostics.Process.GetProcesses().Select(Function(P) P.Id).ToList()
        Ui.Click(Main.MenuZ1)
        Dim Calc As Diagnostics.Process = Nothing
        Dim T = Now.AddSeconds(10)
        Do While Calc Is Nothing AndAlso Now < T
            Threading.Thread.Sleep(100)
            ' Mono runs it as mono-sgen: its command line names Calc.exe.
            Calc = Diagnostics.Process.GetProcesses().FirstOrDefault(
                Function(P) Not Before.Contains(P.Id) AndAlso IO.File.Exists("/proc/" & P.Id & "/cmdline") AndAlso
                            IO.File.ReadAllText("/proc/" & P.Id & "/cmdline").Contains("Calc.exe"))
        Loop
        Try
            Assert.NotNull(Calc)
        Finally
            If Calc IsNot Nothing Then Calc.Kill() : Calc.WaitForExit()
        End Try
    End Sub

    ''' <summary>E2's employee list (F4): a click on a column header, to sort, leaves the current row's mark (SSelect) as it was, in the grid and the table.</summary>
    <Fact>
    Public Sub E2_List_Header_Click_Leaves_The_Mark()
        Staff()
        Dim Before = "", After = ""
        Ui.When(Of FrmEAE2)(Sub(F)
                                AccountsTests.Raise(F, "SCode_KeyDown", F.SCode, New KeyEventArgs(Keys.F4))
                                F.Close()
                            End Sub)
        Ui.When(Of FrmELE1)(Sub(L)
                                Dim Mark = Function() L.DG.Item(8, L.DG.CurrentRow.Index).Value & "|" & FilesTests.Scalar("SELECT SSelect FROM ACC_B WHERE Number = " & L.DG.Item(0, L.DG.CurrentRow.Index).Value)
                                Before = Mark()
                                Dim R = L.DG.GetCellDisplayRectangle(2, -1, False)
                                Cursor.Position = L.DG.PointToScreen(New Drawing.Point(R.X + 5, R.Y + 5))
                                AccountsTests.Raise(L, "DG_Click", L.DG, EventArgs.Empty)
                                After = Mark()
                                L.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuE2)
        Assert.Equal(Before, After)
    End Sub

    ''' <summary>E1: New after a saved card with an extra of 50 clears it, so the next employee is saved without it.</summary>
    <Fact>
    Public Sub E1_New_Card_Drops_The_Last_Employees_Extra()
        Staff()
        Ui.When(Of FrmEAE1)(Sub(L)
                                L.P05.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmENE1)(Sub(C)
                                C.SName.Text = "Hani" : C.E_Text08.Text = "50" : C.E_Text09.Checked = True
                                C.CmdSave.PerformClick() : C.CmdNew.PerformClick()
                                C.SName.Text = "Rami" : C.CmdSave.PerformClick() : C.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuE1)
        Assert.Equal("|", FilesTests.Scalar("SELECT CONCAT(Text08, '|', Text09) FROM Employee WHERE NameA = 'Rami'") & "")
    End Sub

    ''' <summary>E5: on a wages sheet, Find goes to the first employee's currency and F11 to the next one's.</summary>
    <Fact>
    Public Sub E5_F11_Finds_The_Next_Match()
        Credit()
        Dim Found As New List(Of Integer)
        Ui.When(Of FrmEAE5)(Sub(L)
                                For Each R As DataGridViewRow In L.DG.Rows
                                    If CInt(R.Cells(2).Value) = Date.Today.Month Then L.DG.CurrentCell = R.Cells(1)
                                Next
                                L.P04.PerformClick() : L.Close()
                            End Sub)
        Ui.When(Of FrmENE5)(Sub(C)
                                Try
                                    C.DG.CurrentCell = C.DG.Item(0, 0)
                                    Dim Money = CStr(C.DG.Item(8, 0).Value)
                                    Ui.When(Of Form)(Sub(B)
                                                         B.Controls.OfType(Of TextBox)().First().Text = Money
                                                         B.AcceptButton.PerformClick()
                                                     End Sub)
                                    C.CmdFind.PerformClick()
                                    Found.Add(C.DG.CurrentCell.RowIndex)
                                    AccountsTests.Raise(C, "FrmENE5_KeyDown", C, New KeyEventArgs(Keys.F11))
                                    Found.Add(C.DG.CurrentCell.RowIndex)
                                Finally
                                    C.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuE5)
        Assert.Equal({0, 1}, Found)
    End Sub

End Class
