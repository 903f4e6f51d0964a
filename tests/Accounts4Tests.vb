Imports MySql.Data.MySqlClient

''' <summary>
''' Accounts, fourth part: the year-end rotation of the final accounts into next year's company
''' database, and the customer statement opened from a receipt and from an invoice.
''' </summary>
Public Class Accounts4Tests

    Private Const Server As String = "Server=localhost;User Id=restaurant;Password=restaurant"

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
        Dim Cash = Accounts2Tests.Net("101")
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
                                    F.P03.PerformClick()
                                Finally
                                    F.Close()
                                End Try
                            End Sub)
        ' The current database's own name is refused first, as one that exists.
        Ui.When(Of FrmNDocE)(Sub(F)
                                 F.OK_Button.PerformClick()
                                 F.SFile.Text = NextYear
                                 F.OK_Button.PerformClick()
                             End Sub)
        Ui.Click(Ui.Start().MenuA4)
        Try
            Assert.Equal({LMessage(26), LMessage(27), LMessage(29)}, Ui.Messages)
            ' The program stays on this year's database.
            Assert.Equal(FilesTests.Company, DataName)
            Assert.Equal(FilesTests.Company, MySQLConnection.Database)
            ' Next year opens with this year's closing balances, in a balanced opening voucher.
            Assert.Equal(Cash, Scalar(NextYear, "SELECT ROUND(Maden - Daen) FROM ACC_A WHERE Code = '101'"))
            Assert.Matches("^([1-9]\d*)/\1$", Scalar(NextYear, "SELECT CONCAT(ROUND(SUM(Maden)), '/', ROUND(SUM(Daen))) FROM ACC_E WHERE Note = 'Open Balance'"))
            ' Open Database lists it.
            Dim Listed As Boolean
            Ui.When(Of FrmOpenE)(Sub(F) Listed = F.DG.Rows.Cast(Of DataGridViewRow)().Any(Function(R) CStr(R.Cells(2).Value) = NextYear))
            FilesTests.Open_Company("admin", "secret")
            Assert.True(Listed)
        Finally
            Using C As New MySqlConnection(Server)
                C.Open()
                Call New MySqlCommand("DROP DATABASE IF EXISTS " & NextYear, C).ExecuteNonQuery()
            End Using
        End Try
    End Sub

End Class
