' Reads the saved import-source settings from the local DataBase.Mdb, opens the chosen SQL Server,
' Access or MySQL source, and uses its unposted Stock_F rows to pre-fill the FDate/TDate range.
' CmdServer_Click lets the user edit those settings in FrmCServer and then re-runs
' Check_Connection with errors shown. CmdEdit_Click instead picks an Access or SQLite file and
' probes its Users table. Both paths set R_Date to the date format the chosen engine expects, and
' enable CmdOk only when a source was accepted. Cn, Cmd, DR and the per-engine connections are
' form-level state shared by these methods.
Imports ADODB
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Partial Public Class FrmImpE2
    Inherits System.Windows.Forms.Form

    Private Sub Check_Connection(Optional ByVal Tell As Boolean = False)
        PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
        ' Only the first row of ConnectionImport is read, so it holds the single active source
        ' definition.
        Cmd.CommandText = "SELECT * FROM ConnectionImport" : Cmd.Connection = Cn : DR = Cmd.ExecuteReader : DR.Read()
        tDatabaseType = DR("SType")
        Try
            If tDatabaseType = DatabaseTypes.SQLServer Then
                ' A local SQL Server uses this machine's name with Windows authentication and no
                ' stored credentials.
                If DR("OnLocalComputer") Then
                    tSrvrConnectionString = "Data Source=" & My.Computer.Name & ";Integrated Security=SSPI;"
                Else
                    If DR("OnComputerServer") Then
                        ' DBMSSOCN selects the TCP/IP network library, so the server is reached by
                        ' address with the stored SQL login.
                        tSrvrConnectionString = "Data Source=" + DR("ServerIPAddress") + ";Network Library=" & "DBMSSOCN;User Id=" & DR("UserName") & ";Password=" & DR("UserPassword") & ";"
                    Else
                        ' Otherwise the named SQLExpress instance at that address is used.
                        tSrvrConnectionString = "Data Source=" + DR("ServerIPAddress") + "\SQLExpress;Integrated " & "Security=SSPI;User Id=" & DR("UserName") & ";Password=" & DR("UserPassword") & ";"
                    End If
                End If
                ' Each server string ends in ";", so appending the catalog keeps it well formed.
                tGSQLConnection.ConnectionString = tSrvrConnectionString & "Initial Catalog=" & DR("ServerName") & ";" : tGSQLConnection.Open()
                FileName.Text = DR("ServerName") : R_Date = "MM/dd/yyyy"
                ' SP is compared with the string 'False' here, but with the boolean literal in the
                ' Access and MySQL queries.
                tRead_To_DataSet("SELECT * FROM Stock_F Where [SP] = 'False' Order By [Date]", "Stock_F", tDS)
            ElseIf tDatabaseType = DatabaseTypes.Access Then
                tAccessConnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=DB_PASSWORD_PLACEHOLDER;Data Source=" & DR("ServerName") & ";")
                tAccessConnection.Open() : FileName.Text = DR("ServerName") : R_Date = "MM/dd/yyyy"
                tRead_To_DataSet("SELECT * FROM Stock_F Where [SP] = False Order By [Date]", "Stock_F", tDS)
            ElseIf tDatabaseType = DatabaseTypes.MySql Then
                If DR("OnLocalComputer") Then
                    tSrvrConnectionString = "Server=localhost;Port=3306;User Id=" & DR("UserName") & ";Pwd=" & DR("UserPassword") & ";"
                Else
                    If DR("OnComputerServer") Then
                        tSrvrConnectionString = "Server=" + DR("ServerIPAddress") + ";Port=3306;User Id=" & DR("UserName") & ";Pwd=" & DR("UserPassword") & ";"
                    Else
                        ' Both remote MySQL branches build the same string.
                        tSrvrConnectionString = "Server=" + DR("ServerIPAddress") + ";Port=3306;User Id=" & DR("UserName") & ";Pwd=" & DR("UserPassword") & ";"
                    End If
                End If
                tMySQLConnection.ConnectionString = tSrvrConnectionString & "Database=" & DR("ServerName") & ";" : tMySQLConnection.Open()
                FileName.Text = DR("ServerName") : R_Date = "yyyy-MM-dd"
                tRead_To_DataSet("SELECT * FROM Stock_F Where [SP] = False Order By [Date]", "Stock_F", tDS)
            End If
            ' Rows are ordered by Date, so the first row gives the earliest unposted date and the
            ' last row the latest.
            If tDS.Tables("Stock_F").Rows.Count > 0 Then
                FDate.Value = tDS.Tables("Stock_F").Rows(0)("Date").ToString
                TDate.Value = tDS.Tables("Stock_F").Rows(tDS.Tables("Stock_F").Rows.Count - 1)("Date").ToString
            Else
                FDate.Value = Now.Date : TDate.Value = Now.Date
            End If
            ' TDate is moved back one day. If the last unposted row is dated the 10th, TDate
            ' becomes the 9th. With no rows, TDate becomes yesterday while FDate stays today.
            TDate.Value = DateAdd("D", -1, TDate.Value)
            ' Clearing tDS keeps the next check from adding to old Stock_F rows.
            tDS.Clear() : Ext = True : CmdOk.Enabled = True
        Catch ex As Exception
            ' Clearing FileName makes the check below disable CmdOk. The message appears only when
            ' Tell is set, as it is from CmdServer_Click.
            FileName.Text = "" : If Tell Then MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
        End Try
        ' CmdOk's state rests on FileName alone, which the success path set from ServerName.
        If FileName.Text = "" Then CmdOk.Enabled = False Else CmdOk.Enabled = True
        ' This runs after both success and a caught failure, so no connection stays open between
        ' checks.
        DR.Close() : Cn.Close() : tGSQLConnection.Close() : tAccessConnection.Close() : tMySQLConnection.Close()
    End Sub
    Private Sub CmdServer_Click(sender As System.Object, e As System.EventArgs) Handles CmdServer.Click
        Bar1.Value = 0 : FileName.Text = "" : CmdOk.Enabled = False : Ext = False
        ' The settings are re-checked only when the dialog is confirmed.
        If FrmCServer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Check_Connection(True)
        End If
    End Sub
    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        Dim tRecord As New ADODB.Recordset
        FrmMain.OpenFileDialog1.Filter = "Microsoft Office Access Files (*.MDB) | *.MDB|Database Backup Files (*.BAK) | *.BAK|Database SQLite Files (*.DB) | *.DB|Database SQLite Backup Files (*.BAK) | *.BAK"
        FrmMain.OpenFileDialog1.FileName = "" : FrmMain.OpenFileDialog1.Title = LMessage(5) : FrmMain.OpenFileDialog1.InitialDirectory = ""
        FrmMain.OpenFileDialog1.ValidateNames = False : FrmMain.OpenFileDialog1.ShowDialog()
        ' SafeFileName is empty when the dialog was cancelled.
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
            Try
                ' Filter entries 1 and 2 (MDB and its BAK) open through Jet. Entries 3 and 4 are
                ' treated as SQLite files.
                If FrmMain.OpenFileDialog1.FilterIndex < 3 Then
                    dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FrmMain.OpenFileDialog1.FileName)
                    ' Opening Users only proves the file is a readable database with that table.
                    ' Any failure goes to the Catch block.
                    Open_Rec(dbTemp, tRecord, "Select * From [Users]") : tRecord.Close() : dbTemp.Close() : CmdOk.Enabled = True : R_Date = "MM/dd/yyyy"
                Else
                    tSQLiteConnection.ConnectionString = "Data Source=" & FrmMain.OpenFileDialog1.FileName & ";Version=3;"
                    tSQLiteConnection.Open() : tSQLiteDR = Nothing : tSQLiteCmd.CommandType = CommandType.Text
                    tSQLiteCmd.CommandText = "SELECT * FROM [Users]" : tSQLiteDR = tSQLiteCmd.ExecuteReader() : tSQLiteDR.Close() : tSQLiteConnection.Close()
                    CmdOk.Enabled = True : R_Date = "yyyy-MM-dd"
                End If
                FileName.Text = FrmMain.OpenFileDialog1.FileName.ToUpper
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle) : CmdOk.Enabled = False
            Finally
                ' Ext is reset on every outcome. Anything left open by a failed step is closed
                ' here, where ADODB state 1 means open.
                Ext = False
                If tRecord.State = 1 Then tRecord.Close()
                If dbTemp.State = 1 Then dbTemp.Close()
                If tSQLiteConnection.State = ConnectionState.Open Then tSQLiteConnection.Close()
            End Try
        End If
    End Sub
End Class
