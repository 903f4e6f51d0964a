' Lets the user choose between a local computer and a named or addressed server, test the
' credentials, and store them. OK_Button_Click copies the controls into the shared connection
' values, rebuilds SrvrConnectionString, and opens a trial connection of the current DatabaseType.
' Only if that succeeds does it write the settings to the ConnectionToServer table of DataBase.Mdb
' beside the executable. Every way of closing the form, OK or Cancel, runs GetConnection from
' FormClosing, so the program reconnects with whatever shared values are then held.
Imports System.Data.Odbc
Imports System.Data.OleDb

Public Class FrmServer
    Dim Sql As String
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Cursor = Cursors.WaitCursor
        LocalComputer = RdoLocalComputer.Checked
        ServerByName = RdoServerName.Checked
        ServerByIPAddress = RdoServerIPAddress.Checked
        ServerIPAddress = TxtServerIPAddess.Text
        ServerName = TxtServerName.Text
        ServerUserName = txtServerUserName.Text
        ServerUserPassword = txtServerUserPassword.Text
        ' The shared values are set above before this call, so the rebuilt string reflects the
        ' form's entries.
        Read_SrvrConnectionString()
        Try
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLConnection.Close()
                ' The trial opens the built-in master database, so it checks server and login
                ' without needing the program's own database.
                GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=Master;"
                GSQLConnection.Open()
                PassGo = True
            Else
                MySQLConnection.Close()
                MySQLConnection.ConnectionString = SrvrConnectionString & "Database=sys;"
                MySQLConnection.Open()
                PassGo = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
            PassGo = False
        End Try
        Me.Cursor = Cursors.Default
        ' On failure the form stays open for another try, but the shared values already hold the
        ' new entries.
        If PassGo = False Then
            Exit Sub
        End If

        ' Both trial connections are closed so neither stays open after the test.
        GSQLConnection.Close()
        MySQLConnection.Close()

        Try
            PassGo = Open_DatabaseAccess(Cn, System.Windows.Forms.Application.StartupPath & "\DataBase.Mdb") 'Open DataBase Access Database
            Cmd.Connection = Cn
            If RdoLocalComputer.Checked = True Then
                ' VB turns True and False into the text True and False inside the SQL. With no
                ' WHERE clause, every row of ConnectionToServer is updated.
                Sql = "UPDATE ConnectionToServer SET OnLocalComputer=" & True & ",OnComputerServer=" & False & _
                ",ServerIPAddress=?,ServerName=?,UserName=?,UserPassword=?"
            End If

            If RdoServerComputer.Checked = True Then
                Sql = "UPDATE ConnectionToServer SET OnLocalComputer=" & False & ",OnComputerServer=" & True & _
                ",ServerIPAddress=?,ServerName=?,UserName=?,UserPassword=?"
            End If
            Cmd.CommandText = Sql
            Cmd.Parameters.Clear()
            ' The ? placeholders are filled by position, so these four must stay in the same order
            ' as in Sql.
            Cmd.Parameters.AddWithValue("@ServerIPAddress", TxtServerIPAddess.Text)
            Cmd.Parameters.AddWithValue("@ServerName", TxtServerName.Text)
            Cmd.Parameters.AddWithValue("@UserName", txtServerUserName.Text)
            Cmd.Parameters.AddWithValue("@UserPassword", txtServerUserPassword.Text)
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Cmd.Parameters.Clear()
            Cn.Close()
            ' Closing here also happens after a failed save, and it fires FormClosing.
            Me.Close()
        End Try

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub FrmServer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        GetConnection()
    End Sub

    Private Sub FrmServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RdoLocalComputer.Checked = LocalComputer
        ' Setting Checked raises the CheckedChanged handlers below, which enable, disable or clear
        ' the text boxes.
        RdoServerComputer.Checked = Not LocalComputer
        TxtServerName.Text = ServerName
        TxtServerIPAddess.Text = ServerIPAddress
        ' Setting this after the text boxes are filled means the handler clears the box not in
        ' use. For example, ServerByName True empties TxtServerIPAddess.
        RdoServerName.Checked = ServerByName
        RdoServerIPAddress.Checked = ServerByIPAddress
        txtServerUserName.Text = ServerUserName
        txtServerUserPassword.Text = ServerUserPassword
    End Sub

    Private Sub RdoLocalComputer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoLocalComputer.CheckedChanged
        If RdoLocalComputer.Checked = True Then
            ' Local mode needs no server address, so both choices are disabled and blanked.
            RdoServerIPAddress.Enabled = False
            TxtServerIPAddess.Enabled = False
            TxtServerIPAddess.Text = ""
            RdoServerName.Enabled = False
            TxtServerName.Enabled = False
            TxtServerName.Text = ""
        End If
    End Sub

    Private Sub RdoServerComputer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoServerComputer.CheckedChanged
        If RdoServerComputer.Checked = True Then
            RdoServerName.Enabled = True
            RdoServerIPAddress.Enabled = True
            If RdoServerIPAddress.Checked = True Then
                TxtServerIPAddess.Enabled = True
                TxtServerName.Enabled = False
            Else
                ' When address mode is not selected, server mode falls back to name mode. This
                ' raises RdoServerName_CheckedChanged.
                RdoServerName.Checked = True
                TxtServerName.Enabled = True
                TxtServerIPAddess.Enabled = False
            End If
        End If
    End Sub

    Private Sub RdoServerName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoServerName.CheckedChanged
        If RdoServerName.Checked = True Then
            TxtServerName.Enabled = True
            TxtServerIPAddess.Enabled = False
            ' Only one of name or address is kept; switching modes discards the other.
            TxtServerIPAddess.Text = ""
        End If
    End Sub

    Private Sub RdoServerIPAddress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoServerIPAddress.CheckedChanged
        If RdoServerIPAddress.Checked = True Then
            TxtServerIPAddess.Enabled = True
            TxtServerName.Enabled = False
            TxtServerName.Text = ""
        End If
    End Sub

    Private Sub TxtServerIPAddess_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtServerIPAddess.KeyPress, TxtServerName.KeyPress
        ' Shared by both text boxes; the single-quote key is swallowed, so it never reaches either
        ' box.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub
End Class
