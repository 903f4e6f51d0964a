' Lists the databases on a server in List1 so the user can pick one and confirm with OK or Cancel.
' The caller sets SType and tSrvrConnectionString before showing the form. On load, SType 0 reads
' database names through SQL Server Management Objects, and any other value runs a MySQL query
' instead. The first name is preselected, and any failure is reported in a message box titled
' STitle.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

Public Class FrmCLServer

    ''' <summary>
    ''' Zero selects SQL Server and every other value selects MySQL.
    ''' </summary>
    Public SType As Byte
    Public tSrvrConnectionString As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FrmCLServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            List1.Items.Clear()
            If SType = 0 Then
                Dim tSrvr As New SqlConnection(tSrvrConnectionString)
                Dim tServerConnection As ServerConnection
                Dim tServer As Server

                tServerConnection = New ServerConnection(tSrvr)
                tServer = New Server(tServerConnection)

                Dim db As Database
                ' The SMO Databases collection is enumerated through a Server object wrapped
                ' around the caller's SqlConnection, so listing needs no SQL text.
                For Each db In tServer.Databases
                    List1.Items.Add(db.Name)
                Next

            Else
                ' The fixed suffix is appended directly, so the caller's string must end with a
                ' semicolon for the combined options to parse.
                Dim tSrvrConn As New MySql.Data.MySqlClient.MySqlConnection(tSrvrConnectionString + "Database = mysql; pooling=false;")
                Dim tSrvrComm As New MySql.Data.MySqlClient.MySqlCommand("Show Databases", tSrvrConn)
                Dim tDataReader As MySql.Data.MySqlClient.MySqlDataReader = Nothing

                tSrvrConn.Open()
                tDataReader = tSrvrComm.ExecuteReader

                If tDataReader.HasRows Then
                    While tDataReader.Read
                        List1.Items.Add(tDataReader.Item("Database").ToString)
                    End While

                End If

                tDataReader.Close()
                tSrvrConn.Close()
            End If
            ' With no databases listed, Items(0) throws, and the Catch shows that error instead of
            ' a selection.
            List1.Text = List1.Items(0)

        Catch ex As Exception
            MsgBox(ex.Message, , STitle)
        End Try
    End Sub
End Class
