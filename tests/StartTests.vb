''' <summary>
''' The start: FrmMain loads under the virtual display and reads its language and server settings
''' from the shipped DataBase.Mdb through the program's own code.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub FrmMain_Loads_English_MySQL_Settings()
        Dim F As New FrmMain
        F.Timer1.Interval = Integer.MaxValue
        F.Show()
        Try
            Assert.Equal(1, CInt(MdlConnection.xLang))
            Assert.Equal(2, CInt(MdlConnection.DatabaseType))
            Assert.True(MdlConnection.LocalComputer)
            Assert.Equal("Exit", F.MenuExit.Text.Replace("&", ""))
        Finally
            F.Dispose()
        End Try
    End Sub

End Class
