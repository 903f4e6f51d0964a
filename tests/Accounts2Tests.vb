''' <summary>
''' Accounts and daily movements, second part: cash vouchers, receipts and payments, the customers
''' table, the account and customer statements, the final accounts and the daily movement screens,
''' run from FrmMain's menus.
''' </summary>
Public Class Accounts2Tests

    ''' <summary>Debits less credits of each account, as ACC_A holds them.</summary>
    Friend Shared Function Net(ParamArray Codes() As String) As String
        Return String.Join(" ", Codes.Select(Function(C) CStr(FilesTests.Scalar("SELECT ROUND(Maden - Daen) FROM ACC_A WHERE Code = '" & C & "'"))))
    End Function

    <Fact>
    Public Sub Q2_Cash_Voucher_Needs_Cash_Box_Posts_Two_Lines_And_Delete_Takes_Them_Back()
        FilesTests.Open_Company("admin", "secret")
        Ui.Messages.Clear()
        Users_Check(37) = True
        Dim Posted As String = ""
        Ui.When(Of FrmQAE2)(Sub(F)
                                Try
                                    F.P05.PerformClick()
                                    Posted = Net("601", "203", "101")
                                    F.DG.ClearSelection()
                                    F.DG.Rows(F.DG.RowCount - 1).Selected = True
                                    F.P03.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmQNE2)(Sub(F)
                                Try
                                    F.CodeD.Text = ""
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
        Dim Before = Net("601", "203", "101")
        Dim Expected = String.Join(" ", Before.Split(" "c).Zip({30, 20, -50}, Function(B, D) CStr(Val(B) + D)))
        Ui.Click(Ui.Start().MenuQ2)
        Users_Check(37) = False
        Assert.Contains("You may not save, without the cash box account", Ui.Messages)
        Assert.Equal(Expected, Posted)
        Assert.Equal(Before, Net("601", "203", "101"))
        Assert.Equal(0L, CLng(FilesTests.Scalar("SELECT COUNT(*) FROM ACC_D WHERE NoInvE = 'Cash Voucher'")))
    End Sub

    <Fact>
    Public Sub Q3_Receipt_Needs_Account_Posts_And_Edit_Reposts()
        FilesTests.Open_Company("admin", "secret")
        Ui.Messages.Clear()
        Users_Check(37) = True
        Ui.When(Of FrmQAE3)(Sub(F)
                                F.NoInv.SelectedIndex = 0
                                F.P05.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmQNE3)(Sub(F)
                                Try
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
        Dim Before = Net("101", "302")
        Ui.Click(Ui.Start().MenuQ3)
        Users_Check(37) = False
        Assert.Contains("You may not save, without the account Name", Ui.Messages)
        Assert.Equal(String.Join(" ", Before.Split(" "c).Zip({50, -50}, Function(B, D) CStr(Val(B) + D))), Net("101", "302"))
        Assert.Equal("50/1", CStr(FilesTests.Scalar("SELECT CONCAT(SUM(Maden), '/', COUNT(*)) FROM ACC_D WHERE NoInvE = 'Receipt Voucher' AND Send = 1")))
    End Sub

    <Fact>
    Public Sub Q3_Arabic_Payment_Posts()
        FilesTests.Open_Company("admin", "secret")
        Users_Check(37) = True
        xLang = 0
        Try
            Ui.When(Of FrmQAA3)(Sub(F)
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
            xLang = 1
            Users_Check(37) = False
        End Try
    End Sub

    <Fact>
    Public Sub A2_Explore()
        FilesTests.Open_Company("admin", "secret")
        Dim Info As String = ""
        Ui.When(Of FrmAAE2)(Sub(F)
                                F.SCode.Text = "101"
                                F.CmdOk.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmANE2)(Sub(F)
                                Try
                                    Info = F.Maden.Text & "|" & F.Daen.Text & "|" & F.Rased.Text & "|" & F.DG.RowCount
                                    For Each C As DataGridViewColumn In F.DG.Columns
                                        Info &= "|" & C.DataPropertyName
                                    Next
                                    For Each R As DataGridViewRow In F.DG.Rows
                                        Info &= vbLf
                                        For Each Cl As DataGridViewCell In R.Cells
                                            Info &= Cl.FormattedValue & ";"
                                        Next
                                    Next
                                    Dim P = Process.Start(New ProcessStartInfo("sh", "-c 'for t in $(sqlite3 Temp/Temp.mdb .tables); do echo == $t; sqlite3 -header Temp/Temp.mdb ""select * from [$t]""; done > /tmp/a2temp.txt 2>&1'") With {.UseShellExecute = False, .WorkingDirectory = Application.StartupPath})
                                    P.WaitForExit()
                                    F.P12.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.When(Of FrmRepE)(Sub(F) F.CmdOk.PerformClick())
        Ui.Click(Ui.Start().MenuA2)
        For Each F As Form In Application.OpenForms
            Info &= vbLf & F.Name & ":" & F.Text
        Next
        IO.File.WriteAllText("/tmp/a2info.txt", Info)
    End Sub

End Class
