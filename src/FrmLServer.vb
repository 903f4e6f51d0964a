Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

Imports MySql.Data.MySqlClient
Public Class FrmLServer

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any failure here only shows a message, and the dialog still opens.
    ''' </summary>
    Private Sub FrmLServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call Read_SrvrConnectionString()
            Me.List1.Items.Clear()
            If DatabaseType = DatabaseTypes.SQLServer Then
                Dim oCon = New System.Data.SqlClient.SqlConnection(SrvrConnectionString)
                ' Wrap up the SqlConnection in the ServerConnection object
                Dim ServerCn = New Microsoft.SqlServer.Management.Common.ServerConnection(oCon)
                ' create the server object by passing the existing sql connection 
                Dim oSrv = New Microsoft.SqlServer.Management.Smo.Server(ServerCn)


                ''Looping for each object
                Dim oDb As Database
                For Each oDb In oSrv.Databases
                    Me.List1.Items.Add(oDb.Name)
                Next

            Else

                ' SrvrConnectionString is concatenated as is, so it must end with a semicolon. The
                ' mysql schema is only a fixed connect target, and pooling is off. The list is read
                ' through a connection of its own, so the company's connection stays as it is.
                Dim MySQLConnection As New MySqlConnection(SrvrConnectionString & "Database = mysql; pooling=false;")
                Dim MySQLCmd As New MySqlCommand("Show Databases", MySQLConnection)
                MySQLConnection.Open()
                Dim MyDR As MySqlDataReader = MySQLCmd.ExecuteReader()
                If MyDR.HasRows Then
                    While MyDR.Read
                        ' SHOW DATABASES returns one column named Database.
                        Me.List1.Items.Add(MyDR("Database").ToString)
                    End While
                End If
                MyDR.Close()
                MySQLConnection.Close()
            End If
            ' List1 is sorted, so this selects the alphabetically first name. With no databases,
            ' Item(0) throws and the Catch below shows that as a message.
            List1.Text = List1.Items.Item(0)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
        End Try
    End Sub
End Class
