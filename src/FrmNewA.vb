Option Explicit On
''' <summary>
''' Creates and registers a new company database on SQL Server, Access or MySQL, depending on the
''' global DatabaseType. On load it reads the currency list from the local DataBase.Mdb. Hidden list
''' boxes keep each currency's symbol, second rate and SolO value in step with the Money combo by
''' index. OK connects to the target database, and creates or attaches it if needed. It then records
''' the database in the local Files table. If the database is new, it seeds the database with
''' template rows from DataBase.Mdb, chosen through Option1 to Option3. Most database work goes
''' through shared globals: Cn, Cmd, DR, PassGo, DataName and S_Date.
''' </summary>
Public Class FrmNewA
    Dim Str As String = ""
    Dim DataSet1 As New DataSet
    Dim DataRc As New OleDb.OleDbDataAdapter
    ''' <summary>
    ''' These list boxes are never shown; they act as parallel arrays. Load fills them row by row in
    ''' the same order as Money, so index N in each one belongs to the Nth ACC_YA row.
    ''' Money_SelectedIndexChanged relies on that alignment.
    ''' </summary>
    Dim LRMoney As New ListBox, LPMoney As New ListBox, LSolO As New ListBox
    ''' <summary>
    ''' Resets the form, enables or disables the browse buttons for the active engine, and loads the
    ''' currency table. The default folder ends in a backslash because OK appends the file name and
    ''' extension straight onto Folder.Text.
    ''' </summary>
    Private Sub FrmNewA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Folder.Text = Application.StartupPath & "\Data\"
        SName.Text = ""
        SFile.Text = ""
        UserName.Text = ""
        Pass.Text = ""
        OK_Button.Enabled = False
        DataName = ""

        ' MySQL databases are chosen by name, not by file, so the file picker here and the folder
        ' picker below are disabled for it. The server list (CmdEdit1) is disabled only for
        ' Access, which has no server.
        If DatabaseType = DatabaseTypes.MySql Then
            CmdEdit.Enabled = False
        Else
            CmdEdit.Enabled = True
        End If

        If DatabaseType = DatabaseTypes.Access Then
            CmdEdit1.Enabled = False
        Else
            CmdEdit1.Enabled = True
        End If

        If DatabaseType = DatabaseTypes.MySql Then
            CmdFolder.Enabled = False
        Else
            CmdFolder.Enabled = True
        End If

        ' The currency table lives in the local DataBase.Mdb, not in the company database. The
        ' connection is opened only for the Fill and closed straight after.
        PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
        DataRc = New OleDb.OleDbDataAdapter("Select * From [ACC_YA] Order By [Money]", Cn)
        DataRc.Fill(DataSet1, "ACC_YA")
        CLose_DataBaseAccess(Cn)

        Money.Items.Clear()
        LRMoney.Items.Clear()
        LPMoney.Items.Clear()
        LSolO.Items.Clear()

        ' All four lists must stay unsorted; sorting any one of them would break the shared index
        ' that links a currency to its rates.
        LRMoney.Sorted = False
        LPMoney.Sorted = False
        LSolO.Sorted = False
        Money.Sorted = False

        Dim J As Integer

        For J = 0 To DataSet1.Tables("ACC_YA").Rows.Count - 1
            Money.Items.Add(DataSet1.Tables("ACC_YA").Rows(J).Item("Money").ToString)
            LRMoney.Items.Add(DataSet1.Tables("ACC_YA").Rows(J).Item("RMoney").ToString)
            LPMoney.Items.Add(DataSet1.Tables("ACC_YA").Rows(J).Item("PMoney").ToString)
            LSolO.Items.Add(DataSet1.Tables("ACC_YA").Rows(J).Item("SolO").ToString)
        Next J

        ' The rows are no longer needed once copied into the lists.
        DataSet1.Clear()

        ' Sets a fixed default currency name as the combo text. This also raises
        ' Money.TextChanged, which re-runs the OK-button check.
        Money.Text = "ليرة سورية"
    End Sub
    ''' <summary>
    ''' Copies the selected currency's rates into the text boxes by moving each hidden list to the
    ''' same index. For example, picking the third currency (index 2) puts row 2's RMoney, PMoney
    ''' and SolO values into the boxes. On Error Resume Next silently skips an index the hidden
    ''' lists cannot take.
    ''' </summary>
    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Money.SelectedIndexChanged
        On Error Resume Next
        If Money.Text <> "" Then
            LRMoney.SelectedIndex = Money.SelectedIndex
            LPMoney.SelectedIndex = Money.SelectedIndex
            LSolO.SelectedIndex = Money.SelectedIndex

            RMoney.Text = LRMoney.Text
            PMoney.Text = LPMoney.Text
            SolO.Text = LSolO.Text
        Else
            RMoney.Text = ""
            PMoney.Text = ""
            ' With no currency text, the rates are cleared and SolO falls back to 100.
            SolO.Text = 100
        End If
    End Sub
    Private Sub RMoney_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RMoney.TextChanged
        On Error Resume Next
        ' Rebuilds the caption so it reads as "each 1 <symbol> = :". On an empty symbol the
        ' caption is left with a blank where the symbol goes.
        Label7.Text = "كــــل 1 " & RMoney.Text & " = : "
    End Sub
    Private Sub PMoney_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PMoney.TextChanged
        P_Money.Text = PMoney.Text
    End Sub
    ''' <summary>
    ''' Takes the folder from the main form's shared dialog and makes sure it ends in a backslash.
    ''' For example, "D:\Books" becomes "D:\Books\", while a drive root such as "D:\" is kept as is.
    ''' An empty SelectedPath leaves Folder unchanged.
    ''' </summary>
    Private Sub CmdFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFolder.Click
        On Error Resume Next
        FrmMain.FolderBrowserDialog1.ShowDialog()
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Picks an existing database file and splits it into a folder and a bare name. The dialog
    ''' belongs to FrmMain and is shared, so the filter, title and FileName are reset on every use.
    ''' </summary>
    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        If DatabaseType = DatabaseTypes.SQLServer Then
            FrmMain.OpenFileDialog1.Filter = "SQL Server Files (*.MDF) | *.MDF"
        ElseIf DatabaseType = DatabaseTypes.Access Then
            FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
        End If

        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()
        ' FileName was cleared before the dialog was shown, so an empty SafeFileName here means
        ' the dialog was cancelled.
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
            ' Drops the last four characters to remove the extension, e.g. "shop.dat" becomes
            ' "SHOP". The folder is the full path minus the file name, e.g. "C:\App\Data\shop.dat"
            ' gives "C:\APP\DATA\" with its trailing backslash.
            SFile.Text = UCase(Mid(FrmMain.OpenFileDialog1.SafeFileName, 1, Len(FrmMain.OpenFileDialog1.SafeFileName) - 4))
            Folder.Text = UCase(Mid(FrmMain.OpenFileDialog1.FileName, 1, FrmMain.OpenFileDialog1.FileName.Length - FrmMain.OpenFileDialog1.SafeFileName.Length))
        End If
    End Sub
    Private Sub CmdEdit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit1.Click
        ' For server engines, the database name is whatever the server-list dialog has selected
        ' once it returns OK, in upper case.
        If FrmLServer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then SFile.Text = UCase(FrmLServer.List1.Text)
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' DataName is cleared on both exits (here and at the end of OK) before the form closes.
        DataName = ""
        Me.Close()
    End Sub
    ''' <summary>
    ''' After the user confirms, connects to or creates the chosen database, registers it in the
    ''' local Files table with SType 0, 1 or 2 for SQL Server, Access or MySQL, and seeds it when
    ''' UpDate is set. Any runtime error jumps to ErrHandler until the cleanup step switches error
    ''' handling to Resume Next.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        On Error GoTo ErrHandler
        ' UpDate is set only when a database file or server database was newly created. Only a new
        ' database gets the seed rows.
        Dim UpDate As Boolean = False

        If MsgBox(LMessage(8), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = vbYes Then
            Me.Cursor = Windows.Forms.Cursors.WaitCursor

            Dim RefExcel

            If DatabaseType = DatabaseTypes.SQLServer Then
                ' S_Date picks the date literal format each engine's queries use: month-first for
                ' SQL Server, day-first for Access, and year-month-day for MySQL. It is used in
                ' the seed inserts below.
                S_Date = "MM/dd/yyyy"
                ' A first connection attempt sets PassGo. If it fails, the database is created
                ' when no .MDF file exists in the folder, otherwise that file is attached.
                GeneralConnection(SFile.Text, False)
                If Not PassGo Then
                    If Dir(Folder.Text & SFile.Text & ".MDF") = "" Then
                        PassGo = CreateDatabase(SFile.Text, Folder.Text)
                        UpDate = True
                    Else
                        PassGo = AttachDatabase(SFile.Text, Folder.Text)
                    End If

                    If PassGo Then
                        PassGo = False

                        ' Retries the connection until it succeeds or the user presses Cancel.
                        ' Cancel leaves PassGo False, and the check below then ends the handler.
                        Do While PassGo = False
                            GeneralConnection(SFile.Text, False)
                            If Not PassGo AndAlso MsgBox("تعذر الاتصال بقاعدة البيانات", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then Exit Do
                        Loop

                        ' Tables are built only for a freshly created database; an attached one is
                        ' assumed to have them already.
                        If UpDate = True And PassGo Then Create_Tables_Data()
                    End If
                End If

                If PassGo = False Then
                    Me.Cursor = Windows.Forms.Cursors.Default
                    Exit Sub
                End If

                ' The registration goes into the local DataBase.Mdb, so Cn is reopened on that
                ' file. The SQL Server entry stores only the bare database name.
                PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")

                Cmd.Connection = Cn
                Cmd.CommandType = CommandType.Text

                Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values (?, ?, False, 0)"
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@DataName", SName.Text)
                Cmd.Parameters.AddWithValue("@FileName", SFile.Text)

                Cmd.ExecuteNonQuery()
                Cmd.Parameters.Clear()
                Cn.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then
                S_Date = "dd/MM/yyyy"

                ' A new Access database is made by compacting the Data.dat template from the
                ' application folder into the target path, which yields a fresh copy. An existing
                ' .DAT file is used as it is, and UpDate stays False.
                If Not System.IO.File.Exists(Folder.Text & SFile.Text & ".DAT") Then
                    RefExcel = CreateObject("JRO.JetEngine")
                    RefExcel.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Data.dat", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Folder.Text & SFile.Text & ".DAT")

                    PassGo = False
                    Do While PassGo = False
                        GeneralConnection(Folder.Text & SFile.Text & ".DAT", False)
                        UpDate = True
                        If Not PassGo AndAlso MsgBox("تعذر الاتصال بقاعدة البيانات", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then Exit Do
                    Loop
                    If Not PassGo Then Me.Cursor = Windows.Forms.Cursors.Default : Exit Sub
                End If

                PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")

                Cmd.Connection = Cn
                Cmd.CommandType = CommandType.Text

                Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values (?, ?, False, 1)"
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@DataName", SName.Text)
                ' Unlike the server engines, Access registers the full file path.
                Cmd.Parameters.AddWithValue("@FileName", Folder.Text & SFile.Text & ".DAT")

                Cmd.ExecuteNonQuery()
                Cmd.Parameters.Clear()
                Cn.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then
                S_Date = "yyyy-MM-dd"
                GeneralConnection(SFile.Text, False)
                ' A MySQL database that cannot be connected to is created and marked for seeding.
                ' Folder.Text is passed along, although the folder picker is disabled for this
                ' engine.
                If Not PassGo Then
                    PassGo = CreateDatabase(SFile.Text, Folder.Text)
                    UpDate = True

                    If PassGo Then
                        PassGo = False

                        Do While PassGo = False
                            GeneralConnection(SFile.Text, False)
                            If Not PassGo AndAlso MsgBox("تعذر الاتصال بقاعدة البيانات", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then Exit Do
                        Loop
                        If Not PassGo Then Me.Cursor = Windows.Forms.Cursors.Default : Exit Sub

                        ' DataName is set to the new database name before Create_Tables_Data runs.
                        DataName = SFile.Text
                        Create_Tables_Data()
                    End If
                End If

                If PassGo = False Then
                    Me.Cursor = Windows.Forms.Cursors.Default
                    Exit Sub
                End If

                PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")

                Cmd.Connection = Cn
                Cmd.CommandType = CommandType.Text

                Cmd.CommandText = "INSERT INTO Files ([DataName], [FileName], [Type], [SType]) Values (?, ?, False, 2)"
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@DataName", SName.Text)
                Cmd.Parameters.AddWithValue("@FileName", SFile.Text)

                Cmd.ExecuteNonQuery()
                Cmd.Parameters.Clear()
                Cn.Close()

            End If

            ' The seed values come from the form: the chosen currency with SolM and SolN fixed at
            ' 1, a default stock row with code 1001, and a user whose name and password are
            ' written into an empty Users row. Add_Rec_Empty returns the new row's Number, which
            ' the update then targets.
            If UpDate Then
                Data_Insert("ACC_Y", "[Money], [RMoney], [PMoney], [SolM], [SolN], [SolO], [UserName], [LastDate]", "'" & Money.Text & "', '" & RMoney.Text & "', '" & PMoney.Text & "', 1, 1, " & Val(SolO.Text) & ", '" & UserName.Text & "', '" & Format(Now.Date, S_Date) & "'")

                Data_Insert("Stock_V", "[Code], [Name], [Note], [UserName], [LastDate]", "'1001', 'مستودع', '', '" & UserName.Text & "', '" & Format(Now.Date, S_Date) & "'")

                T_NumRec = Add_Rec_Empty(2, "Users")
                Data_UpDate("Users", "[UserName] = '" & UserName.Text & "', [Password] = '" & Pass.Text & "'", " Where [Number] = " & T_NumRec)

                ' The template tables are read from the local DataBase.Mdb through Cmd/DR, while
                ' each Data_Insert writes to the company database.
                PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")

                Cmd.Connection = Cn
                Cmd.CommandType = CommandType.Text

                Cmd.CommandText = "Select * From [ConstantsA]"
                ' Option1 takes the first ConstantsA row; any other option skips it and uses the
                ' second. OthersA below follows the same rule.
                DR = Cmd.ExecuteReader : DR.Read()

                If Not Option1.Checked Then DR.Read()

                ' The values are copied from the template row, except that Money and SalePriceE
                ' take the entered currency and UserName takes STitle. Check fields go through
                ' Change_To_String; text fields are wrapped in single quotes.
                Data_Insert("Constants", "[Check0], [Check1], [Check2], [Check3], [Check4], [Check5], [Check6], [Check7], [Check8], [Check9], [Check10], [Check11], [Check12], [Check13], [Check14], [Check15], [Check16], [Check17], [Check18], [Check19], [Check20], [Check21], [Check22], [Check23], [Check24], [Check25], [Check26], [Check27], [Check28], [Check29], [Check30], [Check31], [Check32], [Check33], [Check34], [Check35], [Check36], [Check37], [Check38], [Check39], [Stock], SGroup , [Kind], [Money], [SalePrice], [SalePriceE], [PurPrice], [PurPriceE], [Code1], [Name1], [Code2], [Name2], [Code3], [Name3], [Code4], [Name4], [Code5], [Name5], [Code6], [Name6], [Code7], [Name7], [Code8], [Name8], [Code9], [Name9], [Code10], [Name10], [Code11], [Name11], [Code12], [Name12], [Code13], [Name13], [Code14], [Name14], [NumCode1], [NumCode2], [NumCode3], [NumCode4], [NumCode5], [NumCode6], [NumCode7], [NumCode8], [NumCode9], [NumCode10], [NumCode11], [NumCode12], [NumCode13], [NumCode14], [UserName], [Title1], [Title2], [Title3], [Digits], SDataBase", Change_To_String(DR.Item("Check0")) & ", " & Change_To_String(DR.Item("Check1")) & ", " & Change_To_String(DR.Item("Check2")) & ", " & Change_To_String(DR.Item("Check3")) & ", " & Change_To_String(DR.Item("Check4")) & ", " & Change_To_String(DR.Item("Check5")) & ", " & Change_To_String(DR.Item("Check6")) & ", " & Change_To_String(DR.Item("Check7")) & ", " & Change_To_String(DR.Item("Check8")) & ", " & Change_To_String(DR.Item("Check9")) & ", " & Change_To_String(DR.Item("Check10")) & ", " & Change_To_String(DR.Item("Check11")) & ", " & Change_To_String(DR.Item("Check12")) & ", " & Change_To_String(DR.Item("Check13")) & ", " & Change_To_String(DR.Item("Check14")) & ", " & Change_To_String(DR.Item("Check15")) & ", " & Change_To_String(DR.Item("Check16")) & ", " & Change_To_String(DR.Item("Check17")) & ", " & Change_To_String(DR.Item("Check18")) & ", " & Change_To_String(DR.Item("Check19")) & ", " & Change_To_String(DR.Item("Check20")) & ", " & Change_To_String(DR.Item("Check21")) & ", " & Change_To_String(DR.Item("Check22")) & ", " & Change_To_String(DR.Item("Check23")) & ", " & Change_To_String(DR.Item("Check24")) & ", " & Change_To_String(DR.Item("Check25")) & ", " & Change_To_String(DR.Item("Check26")) & ", " & Change_To_String(DR.Item("Check27")) & ", " & Change_To_String(DR.Item("Check28")) & ", " & Change_To_String(DR.Item("Check29")) & ", " & Change_To_String(DR.Item("Check30")) & ", " & Change_To_String(DR.Item("Check31")) & ", " & Change_To_String(DR.Item("Check32")) & ", " & Change_To_String(DR.Item("Check33")) & ", " & Change_To_String(DR.Item("Check34")) & ", " & Change_To_String(DR.Item("Check35")) & ", " & Change_To_String(DR.Item("Check36")) & ", " & Change_To_String(DR.Item("Check37")) & ", " & Change_To_String(DR.Item("Check38")) & ", " & Change_To_String(DR.Item("Check39")) & ", '" & DR.Item("Stock") & "', '" & DR.Item("SGroup") & "', '" & DR.Item("Kind") & "', '" & Money.Text & "', '" & DR.Item("SalePrice") & "', '" & Money.Text & "', '" & DR.Item("PurPrice") & "', '" & DR.Item("PurPriceE") & "', '" & DR.Item("Code1") & "', '" & DR.Item("Name1") & "', '" & DR.Item("Code2") & "', '" & DR.Item("Name2") & "', '" & DR.Item("Code3") & "', '" & DR.Item("Name3") & "', '" & DR.Item("Code4") & "', '" & DR.Item("Name4") & "', '" & DR.Item("Code5") & "', '" & DR.Item("Name5") & "', '" & DR.Item("Code6") & "', '" & DR.Item("Name6") & "', '" & DR.Item("Code7") & "', '" & DR.Item("Name7") & "', '" & DR.Item("Code8") & "', '" & DR.Item("Name8") & "', '" & DR.Item("Code9") & "', '" & DR.Item("Name9") & "', '" & DR.Item("Code10") & "', '" & DR.Item("Name10") & "', '" & DR.Item("Code11") & "', '" & DR.Item("Name11") & "', '" & DR.Item("Code12") & "', '" & DR.Item("Name12") & "', '" & DR.Item("Code13") & "', '" & DR.Item("Name13") & "', '" & DR.Item("Code14") & "', '" & DR.Item("Name14") & "', " & DR.Item("NumCode1") & ", " & DR.Item("NumCode2") & ", " & DR.Item("NumCode3") & ", " & DR.Item("NumCode4") & ", " & DR.Item("NumCode5") & ", " & DR.Item("NumCode6") & ", " & DR.Item("NumCode7") & ", " & DR.Item("NumCode8") & ", " & DR.Item("NumCode9") & ", " & DR.Item("NumCode10") & ", " & DR.Item("NumCode11") & ", " & DR.Item("NumCode12") & ", " & DR.Item("NumCode13") & ", " & DR.Item("NumCode14") & ", '" & STitle & "', '" & DR.Item("Title1") & "', '" & DR.Item("Title2") & "', '" & DR.Item("Title3") & "', " & DR.Item("Digits") & ", '" & DR.Item("SDataBase") & "'")

                ' Caches the template's sale-price setting in session globals, along with an
                ' English form made by To_English.
                Users_SalePrice = DR.Item("SalePrice") : Users_SalePriceE = To_English(DR.Item("SalePrice"))

                DR.Close()

                Cmd.CommandText = "Select * From [OthersA]"
                DR = Cmd.ExecuteReader : DR.Read()

                If Not Option1.Checked Then DR.Read()

                Data_Insert("Others", "[Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10], [Text11], [Text12], [Text13], [Text14], [Text15], [Text16], [Text17], [Text18], [Text19], [Text20]", "'" & DR.Item("Text01") & "', '" & DR.Item("Text02") & "', '" & DR.Item("Text03") & "', '" & DR.Item("Text04") & "', '" & DR.Item("Text05") & "', '" & DR.Item("Text06") & "', '" & DR.Item("Text07") & "', '" & DR.Item("Text08") & "', '" & DR.Item("Text09") & "', '" & DR.Item("Text10") & "', '" & DR.Item("Text11") & "', '" & DR.Item("Text12") & "', '" & DR.Item("Text13") & "', '" & DR.Item("Text14") & "', '" & DR.Item("Text15") & "', '" & DR.Item("Text16") & "', '" & DR.Item("Text17") & "', '" & DR.Item("Text18") & "', '" & DR.Item("Text19") & "', '" & DR.Item("Text20") & "'")

                DR.Close()

                ' Emp_Users gets one empty row and no field values.
                T_NumRec = Add_Rec_Empty(15, "Emp_Users")

                ' Copies every List row unchanged, in table and serial order.
                Cmd.CommandText = "Select * From [List] Order By [Table_Number], [Serial_Number]"
                DR = Cmd.ExecuteReader
                Do While DR.Read
                    Data_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]", DR.Item("Table_Number") & ", " & DR.Item("Serial_Number") & ", '" & DR.Item("Field_Name") & "', '" & DR.Item("Field_Caption1") & "', '" & DR.Item("Field_Caption2") & "', " & DR.Item("Field_Width") & ", '" & DR.Item("Def_Field_Caption2") & "', " & DR.Item("Def_Field_Width") & ", '" & DR.Item("Field_Type") & "'")
                Loop
                DR.Close()

                ' Stores the creating user and the currency in session globals for use after the
                ' form closes.
                Users_UserName = UserName.Text

                Users_Money = Money.Text
                Users_RmzMoney = RMoney.Text

                ' Chooses the chart-of-accounts template: Option1 reads ACC_AA, Option2 reads
                ' ACC_SA, and Option3 reads only ACC_AA rows with Number 0.
                If Option1.Checked Then
                    Cmd.CommandText = "Select * From [ACC_AA] Order By [Number]"
                ElseIf Option2.Checked Then
                    Cmd.CommandText = "Select * From [ACC_SA] Order By [Number]"
                ElseIf Option3.Checked Then
                    Cmd.CommandText = "Select * From [ACC_AA] Where [Number] = 0"
                End If
                DR = Cmd.ExecuteReader
                Do While DR.Read
                    ' Each template account becomes an empty ACC_A row first, then is filled by
                    ' Number, the same way as the Users row above.
                    T_NumRec = Add_Rec_Empty(10, "ACC_A")
                    Data_UpDate("ACC_A", "[Code] = '" & DR.Item("Code") & "', " & "[Name] = '" & DR.Item("Name") & "', " & "[CodeR] = '" & DR.Item("CodeR") & "', " & "[NameR] = '" & DR.Item("NameR") & "', " & "[Mos] = " & DR.Item("Mos") & ", " & "[NoName] = " & Change_To_String(DR.Item("NoName")) & ", " & "[SNoName] = '" & DR.Item("SNoName") & "', " & "[SNoNameE] = '" & DR.Item("SNoNameE") & "', " & "[NameKh] = '" & DR.Item("NameKh") & "', " & "[NameKhE] = '" & DR.Item("NameKhE") & "', " & "[Kind] = '" & DR.Item("Kind") & "', " & "[KindE] = '" & DR.Item("KindE") & "'", " Where [Number] = " & T_NumRec)
                Loop
                ' The chart takes the company currency, which the trial balance and final accounts join on (ACC_Y).
                Data_UpDate("ACC_A", "[Money] = (SELECT Max([Money]) FROM [ACC_Y]), [RMoney] = (SELECT Max([RMoney]) FROM [ACC_Y])")
                DR.Close()

                Cn.Close()
            End If

            ' From here, errors are ignored so that closing a connection that was never opened for
            ' this engine cannot jump to ErrHandler.
            On Error Resume Next
            AccessConnection.Close()
            GSQLConnection.Close()
            MySQLConnection.Close()

            Me.Cursor = Windows.Forms.Cursors.Default

            DataName = ""
            Me.Close()
        End If
        Exit Sub
' Closes the local connection, restores the cursor and shows the error text. The form stays open
' so the user can try again.
ErrHandler:
        CLose_DataBaseAccess(Cn)
        Me.Cursor = Windows.Forms.Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
    ''' <summary>
    ''' The same handler runs for four controls and enables OK only when the name, file, currency
    ''' and symbol are all non-blank after trimming. Password, user name and the second rate are not
    ''' required.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SName.TextChanged, SFile.TextChanged, RMoney.TextChanged, Money.TextChanged
        If Trim(SName.Text) = "" Or Trim(SFile.Text) = "" Or Trim(Money.Text) = "" Or Trim(RMoney.Text) = "" Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Rejects apostrophes in every input field, because the seed code wraps these values in
    ''' single-quoted SQL literals, and an apostrophe would end the literal early.
    ''' </summary>
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SName.KeyPress, SFile.KeyPress, Pass.KeyPress, UserName.KeyPress, RMoney.KeyPress, PMoney.KeyPress, Money.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
