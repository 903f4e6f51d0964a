Imports MySql.Data.MySqlClient

''' <summary>
''' Files menu: Open Database's Create makes a company database on MariaDB through the program's own
''' schema (New Database); Open Database lists it, opens it and logs in.
''' </summary>
Public Class FilesTests

    ''' <summary>The company database; RESTAURANT_TEST_DB names another, so that runs side by side don't meet.</summary>
    Public Shared ReadOnly Company As String = If(Environment.GetEnvironmentVariable("RESTAURANT_TEST_DB"), "RESTAURANT_TEST")

    Friend Shared Function Scalar(ByVal SQL As String) As Object
        Using C As New MySqlConnection("Server=localhost;User Id=restaurant;Password=restaurant;Database=" & Company)
            C.Open()
            Return New MySqlCommand(SQL, C).ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Opens the company database through F2 Open Database and logs in; the first time in a run, the
    ''' database is made there first with Create (New Database).
    ''' </summary>
    Friend Shared Sub Open_Company(ByVal User As String, ByVal Password As String)
        Dim Main = Ui.Start()
        If Not Company.Equals(Main.MenuF2.Tag) Then
            Using C As New MySqlConnection("Server=localhost;User Id=restaurant;Password=restaurant")
                C.Open()
                Call New MySqlCommand("DROP DATABASE IF EXISTS " & Company, C).ExecuteNonQuery()
            End Using
            Ui.When(Of FrmOpenE)(Sub(F) F.CmdNew.PerformClick())
            Ui.When(Of FrmNewE)(Sub(F)
                                    F.SName.Text = "Test Restaurant"
                                    F.SFile.Text = Company
                                    F.UserName.Text = "admin"
                                    F.Pass.Text = "secret"
                                    F.OK_Button.PerformClick()
                                End Sub)
            Main.MenuF2.Tag = Company
        End If
        Ui.When(Of FrmOpenE)(Sub(F)
                                 For Each R As DataGridViewRow In F.DG.Rows
                                     If CStr(R.Cells(2).Value) = Company Then F.DG.CurrentCell = R.Cells(1)
                                 Next
                                 F.CmdOk.PerformClick()
                             End Sub)
        Ui.When(Of FrmPassE)(Sub(F)
                                 F.CmbUserName.Text = User
                                 F.TxtPassword.Text = Password
                                 F.CmdConnect.PerformClick()
                             End Sub)
        Ui.Click(Main.MenuF2)
    End Sub

    <Fact>
    Public Sub New_Database_Then_Open_And_Login()
        Open_Company("admin", "secret")
        Assert.Equal(Company, MdlConnection.DataName)
        Assert.Equal("admin", MdlConnection.Users_UserName)
        Assert.Equal(1L, CLng(Scalar("SELECT COUNT(*) FROM Users WHERE UserName = 'admin'")))
        Assert.True(CLng(Scalar("SELECT COUNT(*) FROM ACC_A")) > 10)
        Assert.True(Ui.Start().MenuA1.Enabled)
    End Sub

    ''' <summary>A new year's database name the server refuses (a trailing space) leaves the program on this year's database.</summary>
    <Fact>
    Public Sub New_Year_Database_Refused_Stays_On_This_Years_Database()
        Open_Company("admin", "secret")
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
                                 F.SFile.Text = Company & "_next "
                                 F.OK_Button.PerformClick()
                                 F.Cancel_Button.PerformClick()
                             End Sub)
        Ui.Click(Ui.Start().MenuA4)
        Assert.Equal(ConnectionState.Open, MySQLConnection.State)
        Assert.Equal(Company, MySQLConnection.Database)
    End Sub

End Class
