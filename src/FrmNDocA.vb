' Builds a new company database from a display name (SName), a file or database name (SFile) and a
' folder (Folder), then records it in the Files table of DataBase.Mdb in the startup folder. Load
' fills the fields from the current DataName, the folder and file buttons change them, and OK does
' the work according to DatabaseType. SQL Server and MySql create an empty database and build its
' tables. Access copies the open .DAT file, clears and resets its contents, and compacts it. Every
' path ends by calling GeneralConnection(DataName) so the program returns to the database it had
' open before.
Imports System.Data.OleDb

Public Class FrmNDocA

    ''' <summary>
    ''' Connection to DataBase.Mdb. It is opened just before a row is inserted into Files and closed
    ''' right after; the error handler also closes it.
    ''' </summary>
    Private DataC As New OleDbConnection

    Private Sub FrmNDocA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Count As Integer = 0

        ' The default folder ends in a backslash, because OK joins Folder, SFile and the extension
        ' with no separator.
        Folder.Text = Application.StartupPath & "\Data\"
        SName.Text = NameData

        OK_Button.Enabled = False

        If DatabaseType = DatabaseTypes.MySql Then
            CmdEdit.Enabled = False
        End If

        If DatabaseType = DatabaseTypes.MySql Then
            CmdFolder.Enabled = False
        End If

        ' Server databases are known by name alone. For Access, DataName is a full path, and the
        ' loop below takes out the bare file name.
        If DatabaseType <> DatabaseTypes.Access Then
            SFile.Text = DataName
        Else
            SFile.Text = ""

            ' Count grows by one per character read from the end. When a backslash is found, Count
            ' equals Len - L + 1, so Count - 5 is the name length without a four-character
            ' extension. Example: "C:\Data\ABC.DAT" has 15 characters and its backslash at 8, so
            ' Count is 8 and Mid(…, 9, 3) gives "ABC". If there is no backslash, SFile stays empty
            ' and OK stays disabled.
            For L = Len(DataName) To 1 Step -1
                Count += 1
                If Mid(DataName, L, 1) = "\" Then

                    SFile.Text = Mid(DataName, L + 1, Count - 5)

                    Exit For
                End If

            Next L
        End If

    End Sub

    Private Sub CmdFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFolder.Click

        On Error Resume Next

        FrmMain.FolderBrowserDialog1.ShowDialog()

        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then

            ' Adds a trailing backslash only when the chosen path lacks one, such as a drive root,
            ' so Folder always ends in a single backslash.
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If

        End If

    End Sub

    ''' <summary>
    ''' Both branches split the chosen file the same way. There is no MySql branch because Load
    ''' disables this button for MySql.
    ''' </summary>
    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click

        On Error Resume Next

        If DatabaseType = DatabaseTypes.SQLServer Then
            FrmMain.OpenFileDialog1.Filter = "SQL Server Files (*.MDF) | *.MDF"
            ' FileName is cleared first so a cancelled dialog leaves SafeFileName empty and the
            ' fields untouched.
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.Title = LMessage(5)
            FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
            FrmMain.OpenFileDialog1.ValidateNames = False

            FrmMain.OpenFileDialog1.ShowDialog()

            If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
                ' Drops the last four characters (".MDF") and uppercases the name. The folder is
                ' the full path minus the file name, so it keeps its trailing backslash.
                SFile.Text = UCase(Mid(FrmMain.OpenFileDialog1.SafeFileName, 1, Len(FrmMain.OpenFileDialog1.SafeFileName) - 4))
                Folder.Text = UCase(Mid(FrmMain.OpenFileDialog1.FileName, 1, FrmMain.OpenFileDialog1.FileName.Length - FrmMain.OpenFileDialog1.SafeFileName.Length))
            End If

        ElseIf DatabaseType = DatabaseTypes.Access Then
            FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.Title = LMessage(5)
            FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
            FrmMain.OpenFileDialog1.ValidateNames = False

            FrmMain.OpenFileDialog1.ShowDialog()

            If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
                SFile.Text = UCase(Mid(FrmMain.OpenFileDialog1.SafeFileName, 1, Len(FrmMain.OpenFileDialog1.SafeFileName) - 4))
                Folder.Text = UCase(Mid(FrmMain.OpenFileDialog1.FileName, 1, FrmMain.OpenFileDialog1.FileName.Length - FrmMain.OpenFileDialog1.SafeFileName.Length))
            End If
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        ' Cancel reports No, not Cancel, to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Every failure below jumps to ErrNew, which restores DataName if the MySql branch changed
        ' it, then reconnects to it.
        On Error GoTo ErrNew

        Dim Data1 As Object
        Dim GssName As String

        Me.Cursor = Cursors.WaitCursor

        '-----------------------------------------------------------------------------------------------------

        If DatabaseType = DatabaseTypes.SQLServer Then
            ' A file that already exists at the target path is rejected with the same message as a
            ' name clash.
            If Dir$(Folder.Text & SFile.Text & ".MDF") <> "" Then
                MsgBox(LMessage(26), MsgBoxStyle.Exclamation, STitle)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        ElseIf DatabaseType = DatabaseTypes.Access Then
            If Dir$(Folder.Text & SFile.Text & ".DAT") <> "" Then
                MsgBox(LMessage(26), MsgBoxStyle.Exclamation, STitle)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If

        '-----------------------------------------------------------------------------------------------------

        GeneralConnection(SFile.Text)

        ' GeneralConnection sets PassGo to True when it manages to connect. Success here means a
        ' database with the new name already exists, so the form refuses and reconnects to the
        ' current one.
        If PassGo = True Then
            MsgBox(LMessage(26), MsgBoxStyle.Exclamation, STitle)
            GeneralConnection(DataName)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If


        ' Answering No reaches the final Else, which only reconnects to DataName.
        If MsgBox(LMessage(27), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then

            '-----------------------------------------------------------------------------------------------------

            If DatabaseType = DatabaseTypes.SQLServer Then

                ' After the database is created, its tables are built, and it is registered in
                ' Files with SType 0 and the bare name as FileName.
                If CreateDatabase(SFile.Text, Folder.Text) = True Then
                    PassGo = False
                    ' Retries until GeneralConnection sets PassGo True for the new database, or the
                    ' user answers Cancel.
                    Do While PassGo = False
                        GeneralConnection(SFile.Text)
                        If Not PassGo AndAlso MsgBox("تعذر الاتصال بقاعدة البيانات", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then Exit Do
                    Loop
                    If Not PassGo Then GeneralConnection(DataName) : Me.Cursor = Cursors.Default : Exit Sub
                    Create_Tables_Data()
                    '---------------------------------------------------------
                    PassGo = Open_DatabaseAccess(DataC, Application.StartupPath + "\DataBase.Mdb")
                    '---------------------------------------------------------
                    Cmd.Connection = DataC
                    Cmd.CommandType = CommandType.Text
                    Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values (?, ?, False, 0)"
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@DataName", SName.Text)
                    Cmd.Parameters.AddWithValue("@FileName", SFile.Text)
                    Cmd.ExecuteNonQuery()
                    Cmd.Parameters.Clear()
                    DataC.Close()
                    '---------------------------------------------------------
                    GSQLConnection.Close()

                    Me.Cursor = Cursors.Default

                    GeneralConnection(DataName)

                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()

                Else
                    ' If creation fails, the form stays open after reconnecting, so the user can
                    ' change the name and try again.
                    GeneralConnection(DataName)
                End If
                '-----------------------------------------------------------------------------------------------------
            ElseIf DatabaseType = DatabaseTypes.Access Then
                ' The current Access file is closed first so JRO can read it. CompactDatabase then
                ' writes a full copy of it to the new .DAT path.
                AccessConnection.Close()

                Data1 = CreateObject("JRO.JetEngine")

                Data1.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Folder.Text & SFile.Text & ".DAT")

                ' Same retry loop as the SQL Server branch, this time against the new file's full
                ' path.
                PassGo = False
                Do While PassGo = False
                    GeneralConnection(Folder.Text & SFile.Text & ".DAT")
                    If Not PassGo AndAlso MsgBox("تعذر الاتصال بقاعدة البيانات", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then Exit Do
                Loop
                If Not PassGo Then GeneralConnection(DataName) : Me.Cursor = Cursors.Default : Exit Sub

                ' These tables are emptied completely in the copy.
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

                ' Stock_D keeps only rows with a nonzero NumInv and non-empty CodeA and CodeB. The
                ' update below then sets NumInv to 0 on the rows that remain.
                Data_Delete("Stock_D", " Where [NumInv] = 0")

                Data_Delete("Stock_D", " Where [CodeA] = ''")

                Data_Delete("Stock_D", " Where [CodeB] = ''")

                Data_UpDate("Stock_D", "[NumInv] = 0", "")

                ' Balance and movement columns are zeroed. ACC_B's Rased is instead reset to its
                ' FRased value.
                Data_UpDate("ACC_A", "[Rased] = 0, [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0, [Bak] = 0", "")

                Data_UpDate("ACC_B", "[Rased] = [FRased], [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0", "")

                Data_UpDate("Stock_A", "FNum1 = 0, FNum2 = 0, NumIn1 = 0, NumIn2 = 0, NumOut1 = 0, NumOut2 = 0, NumNow1 = 0, NumNow2 = 0, UFNum1 = 0, UFNum2 = 0, UNumIn1 = 0, UNumIn2 = 0, UNumOut1 = 0, UNumOut2 = 0, UNumNow1 = 0, UNumNow2 = 0, Rased1 = 0, Rased2 = 0, SolRet = 0", "")
                '---------------------------------------------------
                AccessConnection.Close()

                ' The file is compacted into a temporary Compact_db1.mdb and back again to reclaim
                ' the space left by the deletes. CompactDatabase needs a destination that does not
                ' exist yet, so any leftover temporary file is deleted first, and the .DAT is
                ' deleted before the copy back.
                Data1 = CreateObject("JRO.JetEngine")

                If System.IO.File.Exists(Application.StartupPath & "\Compact_db1.mdb") = True Then
                    System.IO.File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                End If
                Data1.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Folder.Text & SFile.Text & ".DAT", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb")
                System.IO.File.Delete(Folder.Text & SFile.Text & ".DAT")

                Data1.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Folder.Text & SFile.Text & ".DAT")
                System.IO.File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                '---------------------------------------------------
                PassGo = Open_DatabaseAccess(DataC, Application.StartupPath + "\DataBase.Mdb")
                Cmd.Connection = DataC
                Cmd.CommandType = CommandType.Text
                ' Access files are registered with SType 1, and FileName holds the full path
                ' instead of a bare name.
                Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values (?, ?, False, 1)"
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@DataName", SName.Text)
                Cmd.Parameters.AddWithValue("@FileName", Folder.Text & SFile.Text & ".DAT")
                Cmd.ExecuteNonQuery()
                Cmd.Parameters.Clear()
                DataC.Close()
                '---------------------------------------------------
                Me.Cursor = Cursors.Default

                GeneralConnection(DataName)


                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                ' MySql works like SQL Server, with two differences: it registers SType 2, and
                ' DataName points to the new database while Create_Tables_Data runs.
                If CreateDatabase(SFile.Text, Folder.Text) = True Then
                    PassGo = False
                    Do While PassGo = False
                        GeneralConnection(SFile.Text)
                        If Not PassGo AndAlso MsgBox("تعذر الاتصال بقاعدة البيانات", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then Exit Do
                    Loop
                    If Not PassGo Then GeneralConnection(DataName) : Me.Cursor = Cursors.Default : Exit Sub

                    '---------------------------------------------------------
                    GssName = DataName
                    ' GssName keeps the original DataName. The line below restores it after
                    ' registration, and ErrNew restores it if something fails partway.
                    DataName = SFile.Text
                    '---------------------------------------------------------

                    Create_Tables_Data()
                    '---------------------------------------------------------
                    PassGo = Open_DatabaseAccess(DataC, Application.StartupPath + "\DataBase.Mdb")
                    '---------------------------------------------------------
                    Cmd.Connection = DataC
                    Cmd.CommandType = CommandType.Text
                    Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values (?, ?, False, 2)"
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@DataName", SName.Text)
                    Cmd.Parameters.AddWithValue("@FileName", SFile.Text)
                    Cmd.ExecuteNonQuery()
                    Cmd.Parameters.Clear()
                    DataC.Close()
                    '---------------------------------------------------------
                    MySQLConnection.Close()

                    Me.Cursor = Cursors.Default


                    DataName = GssName

                    GeneralConnection(DataName)


                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()

                Else
                    GeneralConnection(DataName)
                End If
                '-----------------------------------------------------------------------------------------------------
            End If
        Else
            GeneralConnection(DataName)
        End If

        Me.Cursor = Cursors.Default
        Exit Sub
' Reached from any error in the method. GssName is non-empty only when the MySql branch had
' already saved DataName.
ErrNew:
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        CLose_DataBaseAccess(DataC)
        If GssName <> "" Then DataName = GssName
        GeneralConnection(DataName)
    End Sub

    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        ' OK is enabled only when both the display name and the file name contain non-blank text.
        ' SFile_TextChanged applies the same rule.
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

    ''' <summary>
    ''' One handler serves both text boxes. It discards the single-quote key, so that character
    ''' cannot be typed into either name.
    ''' </summary>
    Private Sub SName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SName.KeyPress, SFile.KeyPress
        '--------------------------------------------------------------------------------------
        If e.KeyChar = "'" Then e.Handled = True
        '--------------------------------------------------------------------------------------
    End Sub

End Class
