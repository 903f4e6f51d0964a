''' <summary>
''' Access mode: Open Database's Create makes a company file in Data\ beside the exe, from the template
''' Data.dat on the Jet stand-in; Open Database lists it, opens it and logs in, and the jobs run on it.
''' </summary>
Public Class AccessTests

    Private Shared ReadOnly File As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", FilesTests.Company & ".DAT")

    ''' <summary>
    ''' Opens the Access company through F2 Open Database and logs in; the first time in a run, it is
    ''' made there first with Create, Database Access chosen.
    ''' </summary>
    Private Shared Sub Open_Access()
        Dim Main = Ui.Start()
        If Not File.Equals(Main.MenuF2.Tag) Then
            IO.File.Delete(File)
            Ui.When(Of FrmOpenE)(Sub(F)
                                     F.Option2.Checked = True
                                     F.CmdNew.PerformClick()
                                 End Sub)
            Ui.When(Of FrmNewE)(Sub(F)
                                    F.SName.Text = "Access Restaurant"
                                    F.SFile.Text = FilesTests.Company
                                    F.UserName.Text = "admin"
                                    F.Pass.Text = "secret"
                                    F.OK_Button.PerformClick()
                                End Sub)
            Main.MenuF2.Tag = File
        End If
        Ui.When(Of FrmOpenE)(Sub(F)
                                 For Each R As DataGridViewRow In F.DG.Rows
                                     If CStr(R.Cells(1).Value) = "Access Restaurant" Then F.DG.CurrentCell = R.Cells(1)
                                 Next
                                 F.CmdOk.PerformClick()
                             End Sub)
        Ui.When(Of FrmPassE)(Sub(F)
                                 F.CmbUserName.Text = "admin"
                                 F.TxtPassword.Text = "secret"
                                 F.CmdConnect.PerformClick()
                             End Sub)
        Ui.Click(Main.MenuF2)
    End Sub

    <Fact>
    Public Sub New_Access_Database_Then_Open_And_Login()
        Open_Access()
        Dim Main = Ui.Start()
        Assert.True(IO.File.Exists(File))
        Assert.Equal(1, CInt(MdlConnection.DatabaseType))
        Assert.Equal("admin", MdlConnection.Users_UserName)
        Assert.Equal("Access Restaurant", Main.SP7.Text)
        Assert.EndsWith("- Access Restaurant", Main.Text)
        Assert.True(Main.MenuA1.Enabled)
        ' The first user's employee rights (Emp_Users, a table of flags) hold too.
        Assert.True(Main.MenuE3.Enabled)
    End Sub

    ''' <summary>The dates that the voucher card writes as text come back as dates: its list and its statement show it.</summary>
    <Fact>
    Public Sub Q1_Voucher_Saves_Is_Listed_And_A2_States_It()
        Open_Access()
        Dim Listed As New List(Of String), Lines As New List(Of String)
        ' The voucher is posted as it is saved, so that the statement lists it.
        Ui.Checks(True, 37)
        Ui.When(Of FrmQAE1)(Sub(F)
                                F.P05.PerformClick()
                                For Each R As DataGridViewRow In F.DG.Rows
                                    Listed.Add(R.Cells(3).Value & "/" & R.Cells(4).Value)
                                Next
                                F.Close()
                            End Sub)
        Ui.When(Of FrmQNE1)(Sub(F)
                                Try
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 2, 0, "101")
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 0, 0, "25")
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 2, 1, "301")
                                    AccountsTests.Type_Cell(F, F.DG, F.Text1, 1, 1, "25")
                                    F.CmdSave.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        Ui.Click(Ui.Start().MenuQ1)
        Ui.When(Of FrmAAE2)(Sub(F)
                                F.SCode.Text = "301"
                                F.CmdOk.PerformClick()
                                F.Close()
                            End Sub)
        Ui.When(Of FrmANE2)(Sub(F)
                                Dim Col = Function(Name As String) F.DG.Columns.Cast(Of DataGridViewColumn)().First(Function(C) C.DataPropertyName = Name).Index
                                For Each R As DataGridViewRow In F.DG.Rows
                                    Lines.Add(R.Cells(Col("Maden")).Value & "/" & R.Cells(Col("Daen")).Value & "/" & R.Cells(Col("Rased")).Value)
                                Next
                                F.Close()
                            End Sub)
        Ui.Click(Ui.Start().MenuA2)
        Assert.Contains("25/25", Listed)
        Assert.Contains("0/25/25", Lines)
    End Sub

End Class
