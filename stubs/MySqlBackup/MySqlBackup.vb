' Stand-in for MySql.Data.MySqlClient.MySqlBackup (the MySqlBackup.NET build for MySql.Data, whose
' package is not served here). The callers hand it a MySql.Data MySqlCommand; at each call its
' connection's settings open a MySqlConnector connection, and the served MySqlBackup.NET.MySqlConnector
' package does the work: ExportToFile writes the database as an SQL dump, ImportFromFile runs one back.
Namespace Global.MySql.Data.MySqlClient

    Public Class MySqlBackup
        Implements IDisposable

        Private ReadOnly Cmd As MySqlCommand

        Public Sub New(ByVal cmd As MySqlCommand)
            Me.Cmd = cmd
        End Sub

        Private Sub Run(ByVal Work As Action(Of Global.MySqlConnector.MySqlBackup))
            ' Once opened, a MySql.Data connection leaves the password out of its ConnectionString;
            ' its (non-public) Settings keep the whole string.
            Dim Settings As String = CType(GetType(MySqlConnection).GetProperty("Settings", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).GetValue(Cmd.Connection), System.Data.Common.DbConnectionStringBuilder).ConnectionString
            Using Conn As New Global.MySqlConnector.MySqlConnection(Settings),
                  C As New Global.MySqlConnector.MySqlCommand With {.Connection = Conn},
                  B As New Global.MySqlConnector.MySqlBackup(C)
                Conn.Open()
                Work(B)
            End Using
        End Sub

        Public Sub ExportToFile(ByVal filePath As String)
            Run(Sub(B) B.ExportToFile(filePath))
        End Sub

        Public Sub ImportFromFile(ByVal filePath As String)
            Run(Sub(B) B.ImportFromFile(filePath))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
