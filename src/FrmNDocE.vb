' A dialog that creates a new, empty data file from the database that is currently open, for a SQL
' Server, Access or MySQL backend chosen by DatabaseType. Load and the two browse buttons fill in
' the folder and file name, and OK does the work. OK refuses names whose file exists or that
' already accept a connection, then asks for confirmation. SQL Server and MySQL create a fresh
' database and its tables. Access copies the open file, empties and resets it, then compacts it.
' Each success adds a row to the Files table of DataBase.Mdb and reconnects to the original
' DataName; PassGo is read after each GeneralConnection call as its result.
Imports System.Data.OleDb

Public Class FrmNDocE
    ''' <summary>
    ''' Opened on DataBase.Mdb only to insert the Files row, then closed; the error handler closes
    ''' it too.
    ''' </summary>
    Private DataC As New OleDbConnection

    Private Sub FrmNDocE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Counts characters scanned from the end of DataName, including the backslash that stops
        ' the scan.
        Dim XX As Integer = 0
        Folder.Text = Application.StartupPath & "\Data\"
        SName.Text = NameData
        ' SFile is filled below, and its TextChanged handler can enable the button again once both
        ' boxes hold text.
        OK_Button.Enabled = False
        ' MySQL databases are chosen by name only, so neither file picker nor folder picker
        ' applies.
        If DatabaseType = DatabaseTypes.MySql Then CmdEdit.Enabled = False
        If DatabaseType = DatabaseTypes.MySql Then CmdFolder.Enabled = False
        If DatabaseType <> DatabaseTypes.Access Then
            SFile.Text = DataName
        Else
            SFile.Text = ""
            ' For Access, DataName is a full path, and the box gets the last path segment without
            ' its four-character extension. For "C:\App\Data\SHOP.DAT" (20 characters), the scan
            ' stops at X = 12 with XX = 9, giving Mid(DataName, 13, 4) = "SHOP". With no backslash
            ' at all, the box stays empty.
            For X As Integer = Len(DataName) To 1 Step -1
                XX += 1
                If Mid(DataName, X, 1) = "\" Then
                    SFile.Text = Mid(DataName, X + 1, XX - 5)
                    Exit Sub
                End If
            Next
        End If
    End Sub

    Private Sub CmdFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFolder.Click
        On Error Resume Next
        FrmMain.FolderBrowserDialog1.ShowDialog()
        ' Folder must end in a backslash because OK appends the file name and extension to it
        ' directly.
        If FrmMain.FolderBrowserDialog1.SelectedPath = "" Then Exit Sub
        If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
            Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
        Else
            Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
        End If
    End Sub

    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            FrmMain.OpenFileDialog1.Filter = "SQL Server Files (*.MDF) | *.MDF"
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.Title = LMessage(5)
            FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
            FrmMain.OpenFileDialog1.ValidateNames = False
            FrmMain.OpenFileDialog1.ShowDialog()
            ' FileName was cleared above, so SafeFileName is empty when the dialog is cancelled.
            If FrmMain.OpenFileDialog1.SafeFileName = "" Then Exit Sub
            ' Drops the four-character ".MDF" and uppercases the rest, and Folder keeps everything
            ' before the file name. For "D:\DATA\SHOP.MDF" this gives "SHOP" and "D:\DATA\".
            SFile.Text = UCase(Mid(FrmMain.OpenFileDialog1.SafeFileName, 1, Len(FrmMain.OpenFileDialog1.SafeFileName) - 4))
            Folder.Text = UCase(Mid(FrmMain.OpenFileDialog1.FileName, 1, FrmMain.OpenFileDialog1.FileName.Length - FrmMain.OpenFileDialog1.SafeFileName.Length))
        ElseIf DatabaseType = DatabaseTypes.Access Then
            FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.Title = LMessage(5)
            FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
            FrmMain.OpenFileDialog1.ValidateNames = False
            FrmMain.OpenFileDialog1.ShowDialog()
            If FrmMain.OpenFileDialog1.SafeFileName = "" Then Exit Sub
            ' Same split as the SQL Server branch, with ".DAT" removed.
            SFile.Text = UCase(Mid(FrmMain.OpenFileDialog1.SafeFileName, 1, Len(FrmMain.OpenFileDialog1.SafeFileName) - 4))
            Folder.Text = UCase(Mid(FrmMain.OpenFileDialog1.FileName, 1, FrmMain.OpenFileDialog1.FileName.Length - FrmMain.OpenFileDialog1.SafeFileName.Length))
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' An error stops this handler: ErrNew shows it and goes back to the open database, and
        ' the dialog stays open.
        On Error GoTo ErrNew
        ' The MySQL branch reassigns the shared DataName, so the original is kept here to be
        ' restored on success and in ErrNew.
        Dim DataN As String = DataName
        Me.Cursor = Cursors.WaitCursor
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' An existing file with the target name stops the operation before anything is
            ' touched.
            If Dir(Folder.Text & SFile.Text & ".MDF") <> "" Then
                MsgBox(LMessage(26), MsgBoxStyle.Exclamation, STitle)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        ElseIf DatabaseType = DatabaseTypes.Access Then
            If Dir(Folder.Text & SFile.Text & ".DAT") <> "" Then
                MsgBox(LMessage(26), MsgBoxStyle.Exclamation, STitle)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If
        ' A successful connection under the new name means such a database already exists. The
        ' original connection is then reopened, because this attempt replaced it.
        GeneralConnection(SFile.Text, False)
        If PassGo = True Then
            MsgBox(LMessage(26), MsgBoxStyle.Exclamation, STitle)
            GeneralConnection(DataName, False)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Every path out of this block, including No, reconnects to DataName, since the probe
        ' above left the current connection changed.
        If MsgBox(LMessage(27), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then

            If DatabaseType = DatabaseTypes.SQLServer Then
                ' A False result means nothing was created, so only the original connection is
                ' restored.
                If CreateDatabase(SFile.Text, Folder.Text) Then
                    PassGo = False
                    ' The loop ends once the new database accepts a connection, or when the user
                    ' answers Cancel.
                    Do Until PassGo
                        GeneralConnection(SFile.Text, False)
                        If Not PassGo AndAlso MsgBox("Cannot connect to the database.", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then Exit Do
                    Loop
                    If Not PassGo Then GeneralConnection(DataName, False) : Me.Cursor = Cursors.Default : Exit Sub
                    ' Runs while the new database is the current connection, after the retry loop
                    ' has succeeded.
                    Create_Tables_Data()
                    ' Registers the new file in the catalog. SType is 0 here, 1 in the Access
                    ' branch and 2 in the MySQL branch, and only Access stores a full path in
                    ' FileName.
                    PassGo = Open_DatabaseAccess(DataC, Application.StartupPath & "\DataBase.Mdb")
                    Cmd.Connection = DataC
                    Cmd.CommandType = CommandType.Text
                    Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values (?, ?, False, 0)"
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@DataName", SName.Text)
                    Cmd.Parameters.AddWithValue("@FileName", SFile.Text)
                    Cmd.ExecuteNonQuery()
                    Cmd.Parameters.Clear()
                    DataC.Close()
                    ' The new database's connection is closed before switching back to the
                    ' original one.
                    GSQLConnection.Close()
                    Me.Cursor = Cursors.Default
                    GeneralConnection(DataName, False)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                Else
                    GeneralConnection(DataName, False)
                End If
            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' The open file is closed so JET can read it as the compaction source.
                AccessConnection.Close()
                Dim JETN As Object
                JETN = CreateObject("JRO.JetEngine")
                ' The new file starts as a compacted copy of the current database, data included.
                ' Everything after this step strips it down.
                JETN.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Folder.Text & SFile.Text & ".DAT")
                ' If the copy was not produced, the original connection is restored and the dialog
                ' stays open.
                If Dir(Folder.Text & SFile.Text & ".DAT") = "" Then
                    GeneralConnection(DataName, False)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                PassGo = False
                Do Until PassGo
                    GeneralConnection(Folder.Text & SFile.Text & ".DAT", False)
                    If Not PassGo AndAlso MsgBox("Cannot connect to the database.", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then Exit Do
                Loop
                If Not PassGo Then GeneralConnection(DataName, False) : Me.Cursor = Cursors.Default : Exit Sub
                ' These tables are emptied completely, in this order.
                Data_Delete("Emp_B", "")
                Data_Delete("Emp_C", "")
                Data_Delete("ACC_D", "")
                Data_Delete("ACC_E", "")
                Data_Delete("ACC_K", "")
                Data_Delete("ACC_S", "")
                Data_Delete("Stock_B", "")
                Data_Delete("Emp_A", "")
                Data_Delete("Stock_F", "")
                Data_Delete("Stock_G", "")
                Data_Delete("Stock_I", "")
                Data_Delete("Stock_J", "")
                Data_Delete("Stock_L", "")
                Data_Delete("Stock_M", "")
                ' Stock_D keeps only rows with a nonzero NumInv and both codes filled in, and the
                ' next step sets NumInv to zero on the rows that remain.
                Data_Delete("Stock_D", " Where [NumInv] = 0")
                Data_Delete("Stock_D", " Where [CodeA] = ''")
                Data_Delete("Stock_D", " Where [CodeB] = ''")
                Data_UpDate("Stock_D", "[NumInv] = 0", "")
                ' Running totals are cleared, and ACC_B balances are reset to each row's FRased
                ' value instead of zero.
                Data_UpDate("ACC_A", "[Rased] = 0, [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0, [Bak] = 0", "")
                Data_UpDate("ACC_B", "[Rased] = [FRased], [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0", "")
                Data_UpDate("Stock_A", "FNum1 = 0, FNum2 = 0, NumIn1 = 0, NumIn2 = 0, NumOut1 = 0, NumOut2 = 0, NumNow1 = 0, NumNow2 = 0, UFNum1 = 0, UFNum2 = 0, UNumIn1 = 0, UNumIn2 = 0, UNumOut1 = 0, UNumOut2 = 0, UNumNow1 = 0, UNumNow2 = 0, Rased1 = 0, Rased2 = 0, SolRet = 0", "")
                ' The connection is closed so the file can be compacted.
                AccessConnection.Close()
                JETN = CreateObject("JRO.JetEngine")
                ' A compaction target must not already exist, so any leftover temporary file is
                ' removed first.
                If System.IO.File.Exists(Application.StartupPath & "\Compact_db1.mdb") = True Then
                    IO.File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                End If
                ' The file is compacted into the temporary file, deleted, and compacted back under
                ' its own name, which reclaims the space left by the deleted rows.
                JETN.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Folder.Text & SFile.Text & ".DAT", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb")
                IO.File.Delete(Folder.Text & SFile.Text & ".DAT")
                JETN.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Folder.Text & SFile.Text & ".DAT")
                IO.File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                PassGo = Open_DatabaseAccess(DataC, Application.StartupPath & "\DataBase.Mdb")
                Cmd.Connection = DataC
                Cmd.CommandType = CommandType.Text
                Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values (?, ?, False, 1)"
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@DataName", SName.Text)
                Cmd.Parameters.AddWithValue("@FileName", Folder.Text & SFile.Text & ".DAT")
                Cmd.ExecuteNonQuery()
                Cmd.Parameters.Clear()
                DataC.Close()
                Me.Cursor = Cursors.Default
                GeneralConnection(DataName, False)
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                If CreateDatabase(SFile.Text, Folder.Text) Then
                    PassGo = False
                    Do Until PassGo
                        GeneralConnection(SFile.Text, False)
                        If Not PassGo AndAlso MsgBox("Cannot connect to the database.", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then Exit Do
                    Loop
                    If Not PassGo Then GeneralConnection(DataName, False) : Me.Cursor = Cursors.Default : Exit Sub
                    ' DataName points at the new database only while its tables are created, and
                    ' it is set back from DataN before reconnecting.
                    DataName = SFile.Text
                    Create_Tables_Data()
                    PassGo = Open_DatabaseAccess(DataC, Application.StartupPath & "\DataBase.Mdb")
                    Cmd.Connection = DataC
                    Cmd.CommandType = CommandType.Text
                    Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values (?, ?, False, 2)"
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@DataName", SName.Text)
                    Cmd.Parameters.AddWithValue("@FileName", SFile.Text)
                    Cmd.ExecuteNonQuery()
                    Cmd.Parameters.Clear()
                    DataC.Close()
                    MySQLConnection.Close()
                    Me.Cursor = Cursors.Default
                    DataName = DataN
                    GeneralConnection(DataName, False)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                Else
                    GeneralConnection(DataName, False)
                End If
            End If
        Else
            ' Answering No still needs the original connection back after the probe.
            GeneralConnection(DataName, False)
        End If
        Me.Cursor = Cursors.Default
        Exit Sub
' Any runtime error lands here after the cursor has been set to wait. The catalog connection is
' closed, DataName is restored and the original database is reopened, while the dialog stays open.
ErrNew:
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        CLose_DataBaseAccess(DataC)
        DataName = DataN
        GeneralConnection(DataName, False)
    End Sub

    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        ' OK is enabled only when both boxes contain something other than spaces.
        ' SFile_TextChanged applies the same check.
        If Trim(SName.Text) = "" Or Trim(SFile.Text) = "" Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub

    Private Sub SFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SFile.TextChanged
        If Trim(SName.Text) = "" Or Trim(SFile.Text) = "" Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SFile.KeyPress, SName.KeyPress
        ' One handler serves both boxes and discards an apostrophe typed into either.
        If e.KeyChar = Chr(39) Then e.Handled = True
    End Sub
End Class
