''' <summary>
''' Access mode: Open Database's Create makes a company file in Data\ beside the exe, from the template
''' Data.dat on the Jet stand-in; Open Database lists it, opens it and logs in.
''' </summary>
Public Class AccessTests

    <Fact>
    Public Sub New_Access_Database_Then_Open_And_Login()
        Dim Main = Ui.Start()
        Dim File As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", FilesTests.Company & ".DAT")
        ' Without the folder, New Database loops for good on the file that it could not copy.
        Assert.True(IO.Directory.Exists(IO.Path.GetDirectoryName(File)))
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
        Assert.True(IO.File.Exists(File))
        Assert.Equal(1, CInt(MdlConnection.DatabaseType))
        Assert.Equal("admin", MdlConnection.Users_UserName)
        Assert.Equal("Access Restaurant", Main.SP7.Text)
        Assert.EndsWith("- Access Restaurant", Main.Text)
        Assert.True(Main.MenuA1.Enabled)
    End Sub

End Class
