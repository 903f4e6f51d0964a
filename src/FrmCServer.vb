' Lets the user pick and test the source database for imports, then stores that choice in the
' ConnectionImport table of the application's DataBase.Mdb. The choice can be SQL Server (Option1,
' SType 0), a Jet .DAT file (Option2, SType 1) or MySQL (Option3, SType 2), together with where
' the server is: local, by IP address or by server name. Load fills the controls from the first
' ConnectionImport row. CmdEdit_Click fills FileName, either from FrmCLServer's list or from a
' file dialog. OK_Button_Click must open the chosen database before it writes anything back, and
' every close path then runs GetConnection.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public Class FrmCServer
    ''' <summary>
    ''' Holds the UPDATE text built in OK_Button_Click; no other method here reads it.
    ''' </summary>
    Dim Sql As String
    ''' <summary>
    ''' Under On Error Resume Next a failing statement is skipped silently. For the server types it
    ''' hands FrmCLServer an SType and a connection string with no database part, then takes that
    ''' form's List1 selection.
    ''' </summary>
    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        If Option1.Checked = True Then
            FrmCLServer.SType = 0
            If RdoLocalComputer.Checked = True Then
                ' Local SQL Server uses Windows authentication against this machine's name, so the
                ' user name and password boxes are not used.
                FrmCLServer.tSrvrConnectionString = "Data Source=" & My.Computer.Name & ";Integrated Security=SSPI;"
            Else
                If RdoServerIPAddress.Checked = True Then
                    ' DBMSSOCN selects the TCP/IP network library, and the SQL login comes from
                    ' the two credential boxes.
                    FrmCLServer.tSrvrConnectionString = "Data Source=" & TxtServerIPAddess.Text & ";Network Library=DBMSSOCN;User Id=" & txtServerUserName.Text & ";Password=" & txtServerUserPassword.Text & ";"
                Else
                    If RdoServerName.Checked = True Then
                        ' Targets the named instance SQLExpress on the typed server.
                        FrmCLServer.tSrvrConnectionString = "Data Source=" & TxtServerName.Text & "\SQLExpress;Integrated Security=SSPI;User Id=" & txtServerUserName.Text & ";Password=" & txtServerUserPassword.Text & ";"
                    End If
                End If
            End If
            ' Only an OK result copies the selection, upper-cased; cancelling leaves FileName as
            ' it was.
            If FrmCLServer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                FileName.Text = UCase(FrmCLServer.List1.Text)
            End If
        Else
            If Option3.Checked = True Then
                FrmCLServer.SType = 2
                If RdoLocalComputer.Checked = True Then
                    ' The MySQL port is fixed at 3306 in all three location modes.
                    FrmCLServer.tSrvrConnectionString = "Server=localhost;Port=3306;User Id=" & txtServerUserName.Text & ";Pwd=" & txtServerUserPassword.Text & ";"
                Else
                    If RdoServerIPAddress.Checked = True Then
                        FrmCLServer.tSrvrConnectionString = "Server=" & TxtServerIPAddess.Text & ";Port=3306;User Id=" & txtServerUserName.Text & ";Pwd=" & txtServerUserPassword.Text & ";"
                    Else
                        If RdoServerName.Checked = True Then
                            FrmCLServer.tSrvrConnectionString = "Server=" & TxtServerName.Text & ";Port=3306;User Id=" & txtServerUserName.Text & ";Pwd=" & txtServerUserPassword.Text & ";"
                        End If
                    End If
                End If
                If FrmCLServer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    FileName.Text = UCase(FrmCLServer.List1.Text)
                End If
            Else
                ' This is the remaining case (Option2 or no option): pick a Jet file instead of a
                ' server database.
                With FrmMain.OpenFileDialog1
                    .Filter = "Database Access Files (*.DAT) | *.DAT"
                    .FileName = ""
                    .Title = LMessage(5)
                    .InitialDirectory = Application.StartupPath & "\Data"
                    .ValidateNames = False
                    .ShowDialog()
                End With
                ' SafeFileName is empty after a cancel, so FileName is kept. Otherwise the full
                ' path, not just the name, is stored.
                If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
                    FileName.Text = UCase(FrmMain.OpenFileDialog1.FileName)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works in two phases. First it opens a test connection of the chosen type; on failure it
    ''' shows the message and leaves the dialog open. On success it saves the settings to
    ''' ConnectionImport and closes with OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' This local SType is written into the UPDATE as 0, 1 or 2 for SQL Server, Jet or MySQL.
        Dim SType As Byte = 0, tSrvrConnectionString As String = ""

        ' All three connections are created up front so that the test connections can all be
        ' closed together after the test, whichever one was opened.
        Dim CnSQLS As New SqlConnection, CmdSQLS As SqlCommand = CnSQLS.CreateCommand, DRSQLS As SqlDataReader = Nothing
        Dim CnMySQLS As New MySqlConnection, CmdMySQLS As MySqlCommand = CnMySQLS.CreateCommand, DRMySQLS As MySqlDataReader = Nothing
        Dim Cn2 As New OleDbConnection, Cmd2 As OleDbCommand = Cn2.CreateCommand, DR2 As OleDbDataReader = Nothing

        Me.Cursor = Cursors.WaitCursor
        Try
            If Option1.Checked = True Then
                If RdoLocalComputer.Checked = True Then
                    tSrvrConnectionString = "Data Source=" & My.Computer.Name & ";Integrated Security=SSPI;"
                Else
                    If RdoServerIPAddress.Checked = True Then
                        tSrvrConnectionString = "Data Source=" & TxtServerIPAddess.Text & ";Network Library=DBMSSOCN;User Id=" & txtServerUserName.Text & ";Password=" & txtServerUserPassword.Text & ";"
                    Else
                        If RdoServerName.Checked = True Then
                            tSrvrConnectionString = "Data Source=" & TxtServerName.Text & "\SQLExpress;Integrated Security=SSPI;User Id=" & txtServerUserName.Text & ";Password=" & txtServerUserPassword.Text & ";"
                        End If
                    End If
                End If
                ' For example, local machine PC1 and FileName SALES give "Data
                ' Source=PC1;Integrated Security=SSPI;Initial Catalog=SALES;".
                CnSQLS.ConnectionString = tSrvrConnectionString & "Initial Catalog=" & FileName.Text & ";"
                SType = 0
                CnSQLS.Open()
                ' PassGo becomes True only after Open returns without throwing.
                PassGo = True
            Else
                If Option2.Checked = True Then
                    ' Replaces the Cn2 created above; FileName holds the full .DAT path chosen in
                    ' CmdEdit_Click.
                    Cn2 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=DB_PASSWORD_PLACEHOLDER;Data Source=" & FileName.Text & ";")
                    SType = 1
                    Cn2.Open()
                    PassGo = True
                Else
                    If Option3.Checked = True Then
                        If RdoLocalComputer.Checked = True Then
                            tSrvrConnectionString = "Server=localhost;Port=3306;User Id=" & txtServerUserName.Text & ";Pwd=" & txtServerUserPassword.Text & ";"
                        Else
                            If RdoServerIPAddress.Checked = True Then
                                tSrvrConnectionString = "Server=" & TxtServerIPAddess.Text & ";Port=3306;User Id=" & txtServerUserName.Text & ";Pwd=" & txtServerUserPassword.Text & ";"
                            Else
                                If RdoServerName.Checked = True Then
                                    tSrvrConnectionString = "Server=" & TxtServerName.Text & ";Port=3306;User Id=" & txtServerUserName.Text & ";Pwd=" & txtServerUserPassword.Text & ";"
                                End If
                            End If
                        End If
                        CnMySQLS.ConnectionString = tSrvrConnectionString & "Database=" & FileName.Text & ";"
                        SType = 2
                        CnMySQLS.Open()
                        PassGo = True
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure while opening, such as a bad host, login or database name, ends up here.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
            PassGo = False
        End Try
        ' The cursor is reset before the early exit so the dialog is not left showing the wait
        ' cursor.
        Me.Cursor = Cursors.Default
        If PassGo = False Then
            Exit Sub
        End If
        CnSQLS.Close() : Cn2.Close() : CnMySQLS.Close()
        Try
            ' This reopens the application's own database, separate from the one just tested; its
            ' result overwrites PassGo.
            PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
            Cmd.Connection = Cn
            ' The two flags encode the location mode: local is (True, False), IP is (False, True)
            ' and name is (False, False). FrmCServer_Load decodes the same pair. The statement has
            ' no WHERE clause, so every ConnectionImport row receives these values.
            If RdoLocalComputer.Checked = True Then
                Sql = "UPDATE ConnectionImport SET OnLocalComputer = True, OnComputerServer = False, ServerIPAddress = ?, ServerName = ?, UserName = ?, UserPassword = ?, SType = " & SType
            Else
                If RdoServerIPAddress.Checked = True Then
                    Sql = "UPDATE ConnectionImport SET OnLocalComputer = False, OnComputerServer = True, ServerIPAddress = ?, ServerName = ?, UserName = ?, UserPassword = ?, SType = " & SType
                Else
                    If RdoServerName.Checked = True Then
                        Sql = "UPDATE ConnectionImport SET OnLocalComputer = False, OnComputerServer = False, ServerIPAddress = ?, ServerName = ?, UserName = ?, UserPassword = ?, SType = " & SType
                    End If
                End If
            End If
            Cmd.CommandText = Sql
            Cmd.Parameters.Clear()
            ' OleDb parameters are bound by position, not by name. These four Adds must stay in
            ' the same order as the ? placeholders in Sql.
            ' In server-name mode ServerIPAddress holds the server name; the load routine reads it
            ' back into TxtServerName.
            Cmd.Parameters.AddWithValue("@ServerIPAddress", IIf(RdoServerName.Checked = True, TxtServerName.Text, TxtServerIPAddess.Text))
            ' The ServerName column actually stores FileName, the database name or .DAT path; Load
            ' reads it back into FileName.
            Cmd.Parameters.AddWithValue("@ServerName", FileName.Text)
            Cmd.Parameters.AddWithValue("@UserName", txtServerUserName.Text)
            Cmd.Parameters.AddWithValue("@UserPassword", txtServerUserPassword.Text)
            Cmd.ExecuteNonQuery()
            Cmd.Parameters.Clear()
        Catch ex As Exception
            ' A save error is only shown; Finally still closes the form with OK.
            MsgBox(ex.Message)
        Finally
            If Cn IsNot Nothing Then Cn.Close()
            ' The caller sees OK here even when the UPDATE failed.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Nothing is written to ConnectionImport on cancel.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close, whether by OK, Cancel or the window's close box, so GetConnection is
    ''' called whether or not settings were saved.
    ''' </summary>
    Private Sub FrmCServer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        GetConnection()
    End Sub

    ''' <summary>
    ''' Clears the controls and then reads the first ConnectionImport row. If the table has no row,
    ''' Read returns False and the Item reads raise an exception.
    ''' </summary>
    Private Sub FrmCServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtServerUserName.Text = "" : txtServerUserPassword.Text = "" : FileName.Text = ""
        RdoLocalComputer.Checked = True : TxtServerIPAddess.Text = "" : TxtServerName.Text = ""
        PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
        Cmd.CommandText = "SELECT * FROM ConnectionImport" : Cmd.Connection = Cn : DR = Cmd.ExecuteReader : DR.Read()
        ' SType values 0, 1 and 2 map to Option1, Option2 and Option3; any other value leaves the
        ' options as they were.
        If DR.Item("SType") = 0 Then
            Option1.Checked = True
        Else
            If DR.Item("SType") = 1 Then
                Option2.Checked = True
            Else
                If DR.Item("SType") = 2 Then
                    Option3.Checked = True
                End If
            End If
        End If
        ' Unchecking RdoLocalComputer does not check another button, so RdoServerComputer is set
        ' explicitly. Its handler enables the two sub-modes.
        RdoLocalComputer.Checked = DR.Item("OnLocalComputer")
        If Not RdoLocalComputer.Checked = True Then
            RdoServerComputer.Checked = True
            If DR.Item("OnComputerServer") Then
                ' The mode button is checked before the text is assigned, because each mode's
                ' handler clears the other box. Assigning afterwards keeps the loaded value.
                RdoServerIPAddress.Checked = True : TxtServerIPAddess.Text = DR.Item("ServerIPAddress")
            Else
                ' In name mode the server name comes from the ServerIPAddress column.
                RdoServerName.Checked = True : TxtServerName.Text = DR.Item("ServerIPAddress")
            End If
        End If
        txtServerUserName.Text = DR.Item("UserName") : txtServerUserPassword.Text = DR.Item("UserPassword")
        FileName.Text = DR.Item("ServerName")
        DR.Close() : Cn.Close()
    End Sub

    Private Sub RdoLocalComputer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoLocalComputer.CheckedChanged
        ' Local mode disables and clears both address inputs. The credential boxes stay usable
        ' because local MySQL still needs them.
        If RdoLocalComputer.Checked = True Then
            RdoServerIPAddress.Enabled = False : TxtServerIPAddess.Enabled = False : TxtServerIPAddess.Text = ""
            RdoServerName.Enabled = False
            TxtServerName.Enabled = False
            TxtServerName.Text = ""
        End If
    End Sub

    Private Sub RdoServerComputer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoServerComputer.CheckedChanged
        ' When server mode is chosen without IP mode already selected, it falls back to
        ' server-name mode.
        If RdoServerComputer.Checked = True Then
            RdoServerName.Enabled = True : RdoServerIPAddress.Enabled = True
            If RdoServerIPAddress.Checked = True Then
                TxtServerIPAddess.Enabled = True : TxtServerName.Enabled = False
            Else
                RdoServerName.Checked = True : TxtServerName.Enabled = True : TxtServerIPAddess.Enabled = False
            End If
        End If
    End Sub

    Private Sub RdoServerName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoServerName.CheckedChanged
        ' Clears the IP box so that only the server name remains filled in this mode.
        If RdoServerName.Checked = True Then
            TxtServerName.Enabled = True : TxtServerIPAddess.Enabled = False
            TxtServerIPAddess.Text = ""
        End If
    End Sub

    Private Sub RdoServerIPAddress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoServerIPAddress.CheckedChanged
        ' Clears the name box so that only the IP address remains filled in this mode.
        If RdoServerIPAddress.Checked = True Then
            TxtServerIPAddess.Enabled = True : TxtServerName.Enabled = False
            TxtServerName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Shared by both address boxes; a typed apostrophe is discarded.
    ''' </summary>
    Private Sub TxtServerIPAddess_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtServerIPAddess.KeyPress, TxtServerName.KeyPress
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all three options: a Jet file needs no server location, so GroupBox1 is
    ''' disabled only for Option2.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged
        If Option2.Checked = True Then
            GroupBox1.Enabled = False
        Else
            GroupBox1.Enabled = True
        End If
    End Sub
End Class
