' Reads saved import connection settings from a local Access file, opens the chosen SQL Server,
' Access or MySQL source, and sets the date range to span the Stock_F rows whose SP flag is false.
' Check_Connection runs once the server dialog returns OK. Its result is left in FileName.Text,
' which decides whether CmdOk is enabled. CmdEdit_Click instead lets the user pick an Access or
' SQLite file and accepts it only if a Users table can be read. Both paths set R_Date to the date
' format the chosen engine expects, and Ext ends True only after a successful server check.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient

Partial Public Class FrmImpA2
    Inherits System.Windows.Forms.Form

    Private Sub Check_Connection(Optional ByVal Tell As Boolean = False)
        PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
        Cmd.CommandText = "SELECT * FROM ConnectionImport"
        Cmd.Connection = Cn
        ' Only the first row of ConnectionImport is read; its fields drive every branch below.
        DR = Cmd.ExecuteReader
        DR.Read()

        tDatabaseType = DR("SType")
        Try
            If tDatabaseType = DatabaseTypes.SQLServer Then
                ' OnLocalComputer is tested first, so it wins if both flags are set. A local
                ' server uses Windows authentication on this machine's name, a server computer
                ' uses TCP with a SQL login, and anything else targets a SQLExpress named
                ' instance.
                If DR("OnLocalComputer") Then
                    tSrvrConnectionString = "Data Source=" & My.Computer.Name & ";Integrated Security=SSPI;"
                ElseIf DR("OnComputerServer") Then
                    tSrvrConnectionString = "Data Source=" + DR("ServerIPAddress") + ";Network Library=" & "DBMSSOCN;User Id=" & DR("UserName") & ";Password=" & DR("UserPassword") & ";"
                Else
                    tSrvrConnectionString = "Data Source=" + DR("ServerIPAddress") + "\SQLExpress;Integrated " & "Security=SSPI;User Id=" & DR("UserName") & ";Password=" & DR("UserPassword") & ";"
                End If
                ' Each branch's string ends with a semicolon, so appending the catalog keeps the
                ' key/value pairs well formed.
                tGSQLConnection.ConnectionString = tSrvrConnectionString & "Initial Catalog=" & DR("ServerName") & ";"
                tGSQLConnection.Open()
                FileName.Text = DR("ServerName")
                R_Date = "MM/dd/yyyy"

                ' SQL Server compares SP against the string 'False', while the Access and MySQL
                ' queries use a bare False.
                tRead_To_DataSet("SELECT * FROM Stock_F Where [SP] = 'False' Order By [Date]", "Stock_F", tDS)

            ElseIf tDatabaseType = DatabaseTypes.Access Then
                tAccessConnection = New Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=DB_PASSWORD_PLACEHOLDER;Data Source=" & DR("ServerName") & ";")
                tAccessConnection.Open()
                FileName.Text = DR("ServerName")
                R_Date = "MM/dd/yyyy"

                tRead_To_DataSet("SELECT * FROM Stock_F Where [SP] = False Order By [Date]", "Stock_F", tDS)

            ElseIf tDatabaseType = DatabaseTypes.MySql Then

                If DR("OnLocalComputer") Then
                    tSrvrConnectionString = "Server=localhost;Port=3306;User Id=" & DR("UserName") & ";Pwd=" & DR("UserPassword") & ";"
                ElseIf DR("OnComputerServer") Then
                    tSrvrConnectionString = "Server=" + DR("ServerIPAddress") + ";Port=3306;User Id=" & DR("UserName") & ";Pwd=" & DR("UserPassword") & ";"
                Else
                    tSrvrConnectionString = "Server=" + DR("ServerIPAddress") + ";Port=3306;User Id=" & DR("UserName") & ";Pwd=" & DR("UserPassword") & ";"
                End If
                tMySQLConnection.ConnectionString = tSrvrConnectionString & "Database=" & DR("ServerName") & ";"
                tMySQLConnection.Open()
                FileName.Text = DR("ServerName")
                ' MySQL takes ISO dates, unlike the month-first format used for SQL Server and
                ' Access.
                R_Date = "yyyy-MM-dd"

                tRead_To_DataSet("SELECT * FROM Stock_F Where [SP] = False Order By [Date]", "Stock_F", tDS)

            End If

            ' Rows are ordered by Date, so the first row is the earliest and the last row the
            ' latest. For example, dates 3 to 10 January give FDate 3 January and TDate 10
            ' January.
            If tDS.Tables("Stock_F").Rows.Count > 0 Then
                FDate.Value = tDS.Tables("Stock_F").Rows(0)("Date").ToString
                TDate.Value = tDS.Tables("Stock_F").Rows(tDS.Tables("Stock_F").Rows.Count - 1)("Date").ToString
            Else
                FDate.Value = Now.Date
                TDate.Value = Now.Date
            End If

            ' This applies in both cases. TDate 10 January becomes 9 January, and with no rows
            ' TDate ends one day before FDate.
            TDate.Value = DateAdd("D", -1, TDate.Value)
            ' Clearing the rows leaves tDS empty for the next check.
            tDS.Clear()
            Ext = True
            CmdOk.Enabled = True

        Catch ex As Exception
            ' Any failure, whether opening or querying, empties FileName, and the check below then
            ' disables CmdOk. The cause is told when the user chose the server.
            FileName.Text = "" : If Tell Then MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
        End Try
        ' CmdOk follows FileName, which is non-empty only when the source opened and was queried.
        If FileName.Text = "" Then
            CmdOk.Enabled = False
        Else
            CmdOk.Enabled = True
        End If
        ' All three source connections are closed, not just the one this call opened.
        DR.Close()
        Cn.Close()
        tGSQLConnection.Close()
        tAccessConnection.Close()
        tMySQLConnection.Close()
    End Sub

    Private Sub CmdServer_Click(sender As Object, e As EventArgs) Handles CmdServer.Click

        ' Reset first, so a cancelled dialog leaves no source selected and OK disabled.
        Bar1.Value = 0
        FileName.Text = ""
        CmdOk.Enabled = False
        Ext = False

        If FrmCServer.ShowDialog(Me) = DialogResult.OK Then
            Call Check_Connection(True)
        End If
    End Sub

    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        Dim Rs As New ADODB.Recordset
        With FrmMain.OpenFileDialog1
            ' Filter indexes 1 and 2 (Access and its backups) go to Jet, while 3 and 4 go to
            ' SQLite.
            .Filter = "Microsoft Office Access Files (*.MDB) | *.MDB|Database Backup Files (*.BAK) | *.BAK|" & "Database SQLite Files (*.DB) | *.DB|Database SQLite Backup Files (*.BAK) | *.BAK"
            .FileName = ""
            .Title = LMessage(5)
            .InitialDirectory = ""
            .ValidateNames = False
            .ShowDialog()
            ' A cancelled dialog leaves the name empty, because it was cleared beforehand.
            If .SafeFileName = "" Then Exit Sub
            Try
                If .FilterIndex < 3 Then
                    dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & .FileName)
                    ' Opening Users acts as a probe, so a file without that table throws and is
                    ' rejected.
                    Open_Rec(dbTemp, Rs, "Select * From [Users]")
                    Rs.Close()
                    dbTemp.Close()
                    CmdOk.Enabled = True
                    R_Date = "MM/dd/yyyy"
                Else
                    tSQLiteConnection.ConnectionString = "Data Source=" & .FileName & ";Version=3;"
                    tSQLiteConnection.Open()
                    tSQLiteDR = Nothing
                    tSQLiteCmd.CommandType = CommandType.Text
                    tSQLiteCmd.CommandText = "SELECT * FROM [Users]"
                    ' This is the same probe for SQLite, and the reader is closed at once.
                    tSQLiteDR = tSQLiteCmd.ExecuteReader
                    tSQLiteDR.Close()
                    tSQLiteConnection.Close()
                    CmdOk.Enabled = True
                    R_Date = "yyyy-MM-dd"
                End If
                FileName.Text = .FileName.ToUpper
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                CmdOk.Enabled = False
            Finally
                ' Whatever is still open after a failure is closed here, and Ext is cleared
                ' whatever the outcome.
                Ext = False
                If Rs.State = ADODB.ObjectStateEnum.adStateOpen Then Rs.Close()
                If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
                If tSQLiteConnection.State = ConnectionState.Open Then
                    tSQLiteConnection.Close()
                End If
            End Try
        End With
    End Sub

End Class
