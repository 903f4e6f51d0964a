''' <summary>
''' Employees and Services menus: employees, their accounts, working hours, wages, advances and
''' shifts, and the telephone book, machines and assets tables, run from FrmMain as a user runs them.
''' </summary>
Public Class EmployeesTests

    Private Shared Sub Log(ByVal S As String)
        Console.WriteLine(S)
    End Sub

    Private Shared Function N(ByVal SQL As String) As Double
        Return Val(FilesTests.Scalar(SQL) & "")
    End Function

    ''' <summary>E7: a shift saved from the card lists in the shifts table; a nameless one is refused.</summary>
    <Fact>
    Public Sub E7_Shifts_List_Saves_A_Shift()
        FilesTests.Open_Company("admin", "secret")
        Ui.When(Of FrmEAE7)(Sub(L)
                                L.P04.PerformClick()
                                Log("EAE7 rows " & L.DG.RowCount)
                                L.Close()
                            End Sub)
        Ui.When(Of FrmENE7)(Sub(C)
                                C.CmdSave.PerformClick()
                                C.Shift.Text = "Morning" : C.Hour1.Value = Date.Today.AddHours(8) : C.Hour2.Value = Date.Today.AddHours(16) : C.Rate1.Text = "1.5"
                                Log("ENE7 times " & C.Times.Text & " " & C.Hours.Text)
                                C.CmdSave.PerformClick()
                                C.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuE7)
        Log("shift " & N("SELECT Times FROM Emp_S WHERE Shift = 'Morning'") & " rate " & N("SELECT Rate1 FROM Emp_S WHERE Shift = 'Morning'"))
        Log("Msgs: " & String.Join(" | ", Ui.Messages))
    End Sub

    ''' <summary>E1: two employees saved from the card list in the employees table; a nameless one is refused.</summary>
    <Fact>
    Public Sub E1_Employees_Table_Saves_Employees()
        FilesTests.Open_Company("admin", "secret")
        Ui.When(Of FrmEAE1)(Sub(L)
                                L.P05.PerformClick()
                                Log("EAE1 rows " & L.DG.RowCount & " " & L.TQty.Text & " " & L.Maden.Text)
                                L.Close()
                            End Sub)
        Ui.When(Of FrmENE1)(Sub(C)
                                C.CmdSave.PerformClick()
                                C.SCode.Text = "1" : C.SName.Text = "Ali" : C.E_Salary.Text = "3000"
                                For Each T In {C.E_Text01, C.E_Text02, C.E_Text03, C.E_Text04, C.E_Text05, C.E_Text06}
                                    T.Text = "Morning"
                                Next
                                C.CmdSave.PerformClick()
                                C.CmdNew.PerformClick()
                                Log("ENE1 code2 " & C.SCode.Text)
                                C.SName.Text = "Omar" : C.E_Salary.Text = "20" : C.Option1.Checked = True : C.CmdSave.PerformClick()
                                C.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuE1)
        Log("saved: " & N("SELECT COUNT(*) FROM Employee") & " " & FilesTests.Scalar("SELECT Text01 FROM Employee WHERE Code='1'") & FilesTests.Scalar("SELECT Text07 FROM Employee WHERE Code='1'") & " code2 " & FilesTests.Scalar("SELECT Code FROM ACC_B WHERE Name='Omar'"))
        Log("Msgs: " & String.Join(" | ", Ui.Messages))
    End Sub

    ''' <summary>E3: a day's hours for an employee, with the shift's extra time, are saved.</summary>
    <Fact>
    Public Sub E3_Daily_Working_Hours_Saves_A_Day()
        FilesTests.Open_Company("admin", "secret")
        Ui.When(Of FrmEAE3)(Sub(L)
                                L.P05.PerformClick()
                                Log("EAE3 rows " & L.DG.RowCount)
                                L.Close()
                            End Sub)
        Ui.When(Of FrmENE3)(Sub(C)
                                C.CmdSave.PerformClick()
                                C.SDate.Value = New Date(2024, 3, 4)
                                C.CCode.Text = "1"
                                Log("ENE3 " & C.Customer.Text & " shift " & C.Shift.Text)
                                C.Hour1.Value = New Date(2024, 3, 4, 8, 0, 0) : C.Hour2.Value = New Date(2024, 3, 4, 17, 0, 0)
                                Log("ENE3 times " & C.Times.Text & " extra " & C.Times1.Text)
                                C.CmdSave.PerformClick()
                                C.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuE3)
        Log("Emp_A " & N("SELECT COUNT(*) FROM Emp_A") & " times " & N("SELECT Times FROM Emp_A WHERE CCode='1'") & " " & N("SELECT Times1 FROM Emp_A WHERE CCode='1'"))
        Log("Msgs: " & String.Join(" | ", Ui.Messages))
    End Sub

End Class
