' Export, backup and restore routines for the point-of-sale data, switching on DatabaseType
' between SQL Server, Access and MySQL. The export builds a new Access file from the Backup.dat
' template. It then copies the selected tables into that file through the shared dbTemp connection
' and the TDataRc/TDataRc1 recordsets, reading each source table into the shared DataSet DS first.
' Exported source rows are flagged so that later exports skip them. Database_BackUp and
' Database_Restore return False on success and True on any failure. Their Access branches close
' AccessConnection before touching the file and reopen it with GeneralConnection on both success
' and failure.
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ADODB
Imports System.Management
Imports System.Data
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Security.Cryptography

Partial Module Module5
    '================================================== Start POS_Export_Database ==================================================
    ''' <summary>
    ''' Copies the chosen groups into a new Access file: Check1 covers accounts and customers,
    ''' Check2 covers tables, sections, products and categories, and Check3 covers daily sales.
    ''' If a step fails, the export stops, the error is shown, and the rows of that step are not flagged.
    ''' </summary>
    Sub POS_Export_Database_Access(ByVal Check1 As Boolean, ByVal Check2 As Boolean, ByVal Check3 As Boolean)
        On Error GoTo ExportFailed
        Dim i As Integer, CBack As System.Type, BackObj As Object
        Dim SSql As String
        ' The dialog fields are reset on every call, so an earlier choice does not carry over; a
        ' cancelled dialog leaves FileName empty and the whole export is skipped.
        FrmMain.SaveFileDialog1.Filter = "Microsoft Office Access Files (*.MDB) | *.MDB"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = FrmMain.MenuF6.Text
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()
        If Not (FrmMain.SaveFileDialog1.FileName = "") Then
            Dim FlagTemp As Boolean
            FlagTemp = True
            ' Mid takes the last four characters, so "Shop.mdb" (length 8) yields ".mdb", which
            ' matches ".MDB" once uppercased; a plain "Shop" becomes "Shop.MDB".
            If Not UCase(Mid(FrmMain.SaveFileDialog1.FileName, Len(FrmMain.SaveFileDialog1.FileName) - 3, 4)) = ".MDB" Then
                FrmMain.SaveFileDialog1.FileName = FrmMain.SaveFileDialog1.FileName & ".MDB"
            End If
            ' Jet compaction refuses to write over an existing file, so a file left at the chosen
            ' path must be removed first.
            If File.Exists(FrmMain.SaveFileDialog1.FileName) Then
                File.Delete(FrmMain.SaveFileDialog1.FileName)
            End If
            FrmMain.Cursor = Cursors.WaitCursor
            ' Compacting Backup.dat from the application folder writes a fresh copy of it at the
            ' chosen path, and the export then fills that copy. Every table opened on dbTemp below
            ' must therefore already exist in Backup.dat.
            BackObj = CreateObject("JRO.JetEngine")
            BackObj.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Backup.dat", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FrmMain.SaveFileDialog1.FileName)
            ' State 1 is the ADO open state; dbTemp is shared and may still be open from an
            ' earlier call, and Open fails on an already open connection.
            If dbTemp.State = 1 Then dbTemp.Close()
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FrmMain.SaveFileDialog1.FileName)
            FrmMain.Bar1.Visible = True
            If Check1 = True Then
                If xLang = 0 Then
                    FrmMain.SP7.Text = ("جاري نسخ جدول الحسابات")
                Else
                    FrmMain.SP7.Text = "Copying Accounts Table ..."
                End If
                ' TDataRc stays open on the target table while Add_To_Temp is called once per row
                ' index of the matching DS table; both must refer to the same table name.
                Call Open_Rec(dbTemp, TDataRc, "Select * From ACC_A")
                ' The same filter is written twice because the SQL Server query compares the flag
                ' column with the text 'False', while Access takes the bare Boolean keyword.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where Tools = 'False'", "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where Tools = False", "ACC_A", DS)
                End If

                ' The bar's maximum is the row count, and the value is set to i + 1, so after the
                ' last row of a 25-row table it reads 25 of 25.
                FrmMain.Bar1.Maximum = DS.Tables("ACC_A").Rows.Count
                For i = 0 To DS.Tables("ACC_A").Rows.Count - 1
                    Call Add_To_Temp(i, "ACC_A")
                    FrmMain.Bar1.Value = i + 1
                    ' DoEvents keeps the form repainting during long copies, but it also lets
                    ' other UI events run while dbTemp and DS are in use.
                    Application.DoEvents()
                Next
                TDataRc.Close()
                ' DS is shared by every step, so it is cleared before the next table is loaded
                ' into it.
                DS.Clear()
                ' Flagging runs only after the whole loop, so a failure mid-table jumps to the
                ' handler with none of that table's rows flagged. The value set here is the one
                ' the filter above excludes, so flagged rows are left out of the next export.
                Call Data_UpDate("ACC_A", "[Tools] = " & Change_To_String(True))

                If xLang = 0 Then
                    FrmMain.SP7.Text = ("جاري نسخ جدول الزبائن")
                Else
                    FrmMain.SP7.Text = "Copying Customers Table ..."
                End If
                Call Open_Rec(dbTemp, TDataRc, "Select * From ACC_B")
                If DatabaseType = DatabaseTypes.SQLServer Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where SP = 'False' And Allow = 0", "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where SP = False And Allow = 0", "ACC_B", DS)
                End If

                FrmMain.Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
                For i = 0 To DS.Tables("ACC_B").Rows.Count - 1
                    Call Add_To_Temp(i, "ACC_B")
                    FrmMain.Bar1.Value = i + 1
                    Application.DoEvents()
                Next
                TDataRc.Close()
                DS.Clear()
                ' The text passed mirrors the customer filter above, including the Allow = 0
                ' condition.
                Call Data_UpDate("ACC_B", "[SP] = " & Change_To_String(True) & " And [Allow] = 0")
            End If
            If Check2 = True Then
                If xLang = 0 Then
                    FrmMain.SP7.Text = ("جاري نسخ جدول الطاولات")
                Else
                    FrmMain.SP7.Text = "Copying Tables List ..."
                End If

                ' Tables and sections are read without a filter and never flagged, so each export
                ' copies them in full again.
                Call Open_Rec(dbTemp, TDataRc, "Select * From ACC_X")
                Read_To_DataSet("SELECT * FROM [ACC_X]", "ACC_X", DS)

                FrmMain.Bar1.Maximum = DS.Tables("ACC_X").Rows.Count
                For i = 0 To DS.Tables("ACC_X").Rows.Count - 1
                    Call Add_To_Temp(i, "ACC_X")
                    FrmMain.Bar1.Value = i + 1
                    Application.DoEvents()
                Next
                TDataRc.Close()
                DS.Clear()

                If xLang = 0 Then
                    FrmMain.SP7.Text = ("جاري نسخ جدول الأقسام")
                Else
                    FrmMain.SP7.Text = "Copying Sections Table ..."
                End If

                Call Open_Rec(dbTemp, TDataRc, "Select * From ACC_Z")
                Read_To_DataSet("SELECT * FROM [ACC_Z]", "ACC_Z", DS)

                FrmMain.Bar1.Maximum = DS.Tables("ACC_Z").Rows.Count
                For i = 0 To DS.Tables("ACC_Z").Rows.Count - 1
                    Call Add_To_Temp(i, "ACC_Z")
                    FrmMain.Bar1.Value = i + 1
                    Application.DoEvents()
                Next
                TDataRc.Close()
                DS.Clear()

                If xLang = 0 Then
                    FrmMain.SP7.Text = ("جاري نسخ جداول المواد")
                Else
                    FrmMain.SP7.Text = "Copying Products Tables ..."
                End If
                Call Open_Rec(dbTemp, TDataRc, "Select * From Stock_A")
                If DatabaseType = DatabaseTypes.SQLServer Then
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where SP = 'False'", "Stock_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where SP = False", "Stock_A", DS)
                End If

                FrmMain.Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
                For i = 0 To DS.Tables("Stock_A").Rows.Count - 1
                    Call Add_To_Temp(i, "Stock_A")
                    FrmMain.Bar1.Value = i + 1
                    Application.DoEvents()
                Next
                TDataRc.Close()
                DS.Clear()

                ' Stock_C is copied in full before the Stock_A flag is set. A failure while
                ' copying Stock_C therefore also leaves Stock_A unflagged.
                Call Open_Rec(dbTemp, TDataRc, "Select * From Stock_C")
                Read_To_DataSet("SELECT * FROM [Stock_C]", "Stock_C", DS)

                FrmMain.Bar1.Maximum = DS.Tables("Stock_C").Rows.Count
                For i = 0 To DS.Tables("Stock_C").Rows.Count - 1
                    Call Add_To_Temp(i, "Stock_C")
                    FrmMain.Bar1.Value = i + 1
                    Application.DoEvents()
                Next
                TDataRc.Close()
                DS.Clear()
                Call Data_UpDate("Stock_A", "[SP] = " & Change_To_String(True))

                If xLang = 0 Then
                    FrmMain.SP7.Text = ("جاري نسخ جدول المجموعات")
                Else
                    FrmMain.SP7.Text = "Copying Categoris Tables ..."
                End If

                Call Open_Rec(dbTemp, TDataRc, "Select * From Stock_W")
                Read_To_DataSet("SELECT * FROM [Stock_W]", "Stock_W", DS)

                FrmMain.Bar1.Maximum = DS.Tables("Stock_W").Rows.Count
                For i = 0 To DS.Tables("Stock_W").Rows.Count - 1
                    Call Add_To_Temp(i, "Stock_W")
                    FrmMain.Bar1.Value = i + 1
                    Application.DoEvents()
                Next
                TDataRc.Close()
                DS.Clear()

                Call Open_Rec(dbTemp, TDataRc, "Select * From Stock_V")
                Read_To_DataSet("SELECT * FROM [Stock_V]", "Stock_V", DS)

                FrmMain.Bar1.Maximum = DS.Tables("Stock_V").Rows.Count
                For i = 0 To DS.Tables("Stock_V").Rows.Count - 1
                    Call Add_To_Temp(i, "Stock_V")
                    FrmMain.Bar1.Value = i + 1
                    Application.DoEvents()
                Next
                TDataRc.Close()
                DS.Clear()
            End If

            If Check3 = True Then
                If xLang = 0 Then
                    FrmMain.SP7.Text = ("جاري نسخ جداول المبيعات اليومية")
                Else
                    FrmMain.SP7.Text = "Copying Point Of Sale Tables ..."
                End If

                ' Two recordsets are open at once: TDataRc receives the Stock_F headers and
                ' TDataRc1 their Stock_G lines.
                Call Open_Rec(dbTemp, TDataRc, "Select * From Stock_F")
                Call Open_Rec(dbTemp, TDataRc1, "Select * From Stock_G")
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Only headers with CodeInv of 8 or more are exported; lower codes are left
                    ' out of this copy entirely.
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where SP = 'False' And CodeInv >= 8", "Stock_F", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where SP = False And CodeInv >= 8", "Stock_F", DS)
                End If

                FrmMain.Bar1.Maximum = DS.Tables("Stock_F").Rows.Count
                For i = 0 To DS.Tables("Stock_F").Rows.Count - 1
                    Call Add_To_Temp(i, "Stock_F")
                    FrmMain.Bar1.Value = i + 1
                    ' The lines of each header are fetched by its Number, and ordering by Num
                    ' keeps them in the same sequence in the exported file.
                    Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & DS.Tables("Stock_F").Rows(i).Item("Number").ToString & " Order By [Num]", "Stock_G", DS)
                    For k As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
                        Call Add_To_Temp1(k, "Stock_G")
                    Next
                    ' The Stock_G table in DS is emptied after each header, so its lines are not
                    ' carried into the next header's pass.
                    DS.Tables("Stock_G").Clear()
                    Application.DoEvents()
                    ' Unlike the other steps, headers are flagged one at a time. If a later header
                    ' fails, the headers already copied keep their flag.
                    Call Data_UpDate("Stock_F", "[SP] = " & Change_To_String(True), " Where [Number] = " & DS.Tables("Stock_F").Rows(i).Item("Number").ToString)
                Next
                TDataRc.Close()
                TDataRc1.Close()
                DS.Clear()
            End If

            dbTemp.Close()
            FrmMain.Cursor = Cursors.Default
            FrmMain.Bar1.Visible = False
            FrmMain.SP7.Text = NameData
            MessageBox.Show(LMessage(12), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub
' The handler resets the cursor, the progress bar and the status text, and it clears DS so the
' next export starts from empty tables.
ExportFailed:
        FrmMain.Cursor = Cursors.Default
        FrmMain.Bar1.Visible = False
        FrmMain.SP7.Text = NameData
        MessageBox.Show(Err.Description, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        DS.Clear()
        If dbTemp.State = 1 Then dbTemp.Close()
    End Sub
    ''' <summary>
    ''' For Access it returns the text between the last backslash and the last dot, so
    ''' "C:\Data\Shop.mdb" gives "Shop". If the path has no dot, the result is empty. Other database
    ''' types get the argument back unchanged.
    ''' </summary>
    Private Function Safe_Datafile(ByVal SFile As String) As String
        On Error Resume Next
        Dim i As Integer, i1 As Integer, i2 As Integer
        If DatabaseType = DatabaseTypes.Access Then
            Safe_Datafile = ""
            For i = Len(SFile) To 1 Step -1
                If Mid(SFile, i, 1) = "\" Then
                    i1 = i + 1
                    Exit For
                End If
            Next
            For i = Len(SFile) To 1 Step -1
                If Mid(SFile, i, 1) = "." Then
                    i2 = i - 1
                    Exit For
                End If
            Next
            For i = i1 To i2
                Safe_Datafile = Safe_Datafile & Mid(SFile, i, 1)
            Next
        Else
            Safe_Datafile = SFile
        End If
    End Function
    ''' <summary>
    ''' SS is the full path of the backup file to create. The caller reads False as success and True
    ''' as failure.
    ''' </summary>
    Public Function Database_BackUp(ByVal SS As String) As Boolean
        Database_BackUp = False
        ' If the target file already exists, nothing is written and True is returned, as for a
        ' failed backup.
        If File.Exists(SS) Then
            Database_BackUp = True
            Exit Function
        End If

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' The SMO Server is built on a connection from SrvrConnectionString, and DataName is
            ' used as the database name here, whereas the Access branch uses it as a file path.
            Dim SrvrConn As New SqlConnection(SrvrConnectionString)
            Dim ConnSrvr As New ServerConnection(SrvrConn)
            Dim SrvrSrvr As New Server(ConnSrvr)
            Dim backup As New Backup
            Dim deviceItem As BackupDeviceItem
            backup.Action = BackupActionType.Database
            backup.Database = DataName
            backup.BackupSetDescription = "Database " + DataName + " Backup " + Date.Today.ToShortDateString()
            backup.BackupSetName = DataName & "_backup"
            backup.Incremental = False
            ' The backup is full, not incremental, and is written with page checksums. The
            ' transaction log is truncated after it is taken.
            backup.Checksum = True
            backup.LogTruncation = BackupTruncateLogType.Truncate
            deviceItem = New BackupDeviceItem(SS, DeviceType.File)
            backup.Devices.Add(deviceItem)
            Try
                backup.SqlBackup(SrvrSrvr)
            Catch ex As Exception
                MessageBox.Show(LMessage(13) & vbCrLf & "Exception message :" & vbCrLf & vbTab & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Database_BackUp = True
            End Try
        ElseIf DatabaseType = DatabaseTypes.Access Then
            Try
                Dim BackObj As Object
                BackObj = CreateObject("JRO.JetEngine")
                ' Jet compaction needs the source file free of other connections, so the shared
                ' connection is closed first and reopened in both the success and the failure
                ' path.
                AccessConnection.Close()
                BackObj.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SS)
                GeneralConnection(DataName, False)
            Catch ex As Exception
                MessageBox.Show(LMessage(13) & vbCrLf & "Exception message :" & vbCrLf & vbTab & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                GeneralConnection(DataName, False)
                Database_BackUp = True
            End Try
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            Try
                ' MySqlBackup keeps the command it was built with, so assigning the connection to
                ' cmd afterwards still takes effect when ExportToFile writes the dump.
                Using cmd As New MySql.Data.MySqlClient.MySqlCommand
                    Using mb As New MySql.Data.MySqlClient.MySqlBackup(cmd)
                        cmd.Connection = MySQLConnection
                        mb.ExportToFile(SS)
                    End Using
                End Using
            Catch ex As Exception
                MessageBox.Show(LMessage(13) & vbCrLf & "Exception message :" & vbCrLf & vbTab & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Database_BackUp = True
            End Try
        End If
    End Function
    ''' <summary>
    ''' SS is the backup file to read. It returns False on success and True on any failure, and it
    ''' replaces the current database in every branch.
    ''' </summary>
    Public Function Database_Restore(ByVal SS As String) As Boolean
        Database_Restore = False
        If DatabaseType = DatabaseTypes.SQLServer Then
            Dim SrvrConn As New SqlConnection(SrvrConnectionString)
            Dim ConnSrvr As New ServerConnection(SrvrConn)
            Dim SrvrSrvr As New Server(ConnSrvr)
            Dim Restore As New Restore
            Restore.Action = RestoreActionType.Database
            Restore.Checksum = True
            ' With ContinueAfterError set, the restore goes on past checksum errors instead of
            ' stopping at the first one.
            Restore.ContinueAfterError = True
            Restore.Database = DataName
            Restore.Devices.Add(New BackupDeviceItem(SS, DeviceType.File))
            Restore.ReplaceDatabase = True
            Restore.Partial = False

            Try
                ' If verification fails, nothing is changed, the user is told, and True is returned,
                ' as for a failed restore.
                If Restore.SqlVerify(SrvrSrvr) Then
                    ' Every connection to the database is ended before the detach, because SQL
                    ' Server cannot detach a database that is in use. The restore then recreates
                    ' the database from the file, and ReplaceDatabase allows it to overwrite the
                    ' existing one.
                    SrvrSrvr.KillAllProcesses(DataName)
                    SrvrSrvr.DetachDatabase(DataName, True)
                    Restore.SqlRestore(SrvrSrvr)
                Else
                    MessageBox.Show(LMessage(14), STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Database_Restore = True
                End If
            Catch ex As Exception
                MessageBox.Show(LMessage(14) & vbCrLf & "Exception message :" & vbCrLf & vbTab & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Database_Restore = True
            End Try

        ElseIf DatabaseType = DatabaseTypes.Access Then
            Try
                Dim BackObj As Object
                BackObj = CreateObject("JRO.JetEngine")
                AccessConnection.Close()

                ' The live data file is deleted before compaction because Jet will not write to an
                ' existing target. If compaction then fails, no database file may be left at
                ' DataName when GeneralConnection reopens it.
                If File.Exists(DataName) Then File.Delete(DataName)

                BackObj.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SS, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName)

                GeneralConnection(DataName, False)

            Catch ex As Exception
                MessageBox.Show(LMessage(14) & vbCrLf & "Exception message :" & vbCrLf & vbTab & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                GeneralConnection(DataName, False)
                Database_Restore = True
            End Try
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            Try
                Using cmd As New MySql.Data.MySqlClient.MySqlCommand
                    Using mb As New MySql.Data.MySqlClient.MySqlBackup(cmd)
                        cmd.Connection = MySQLConnection
                        ' ImportFromFile runs the dump's statements over the current MySQL
                        ' connection, so they act on whatever database that connection points to.
                        mb.ImportFromFile(SS)
                    End Using
                End Using
            Catch ex As Exception
                MessageBox.Show(LMessage(13) & vbCrLf & "Exception message :" & vbCrLf & vbTab & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Database_Restore = True
            End Try
        End If
    End Function
    '================================================== End POS_Export_Database ==================================================
End Module
