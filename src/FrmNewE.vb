Imports System.Data.OleDb

''' <summary>
''' Form that sets up a new company data store: it takes a display name, database or file name,
''' folder, currency and first user, then creates, attaches or connects to a SQL Server, Access or
''' MySQL database. It records the result as a row in the Files table of DataBase.Mdb. When a new
''' database was made, it also seeds the database with rows copied from template tables in
''' DataBase.Mdb.
''' </summary>
Public Class FrmNewE
    '#DEFINE
    Private Str As String = ""

    '$DEFINE Data
    Dim DataSet1 As New DataSet()
    Dim DataRc As New OleDbDataAdapter
    ''' <summary>
    ''' These list boxes are only ever used as parallel arrays beside the Money combo. Index i in
    ''' each holds a column of row i of ACC_YE, so the lists must be filled in the same loop and
    ''' never sorted.
    ''' </summary>
    Dim LRMoney As New ListBox
    Dim LPMoney As New ListBox
    Dim LSolO As New ListBox

    ''' <summary>
    ''' Doubles every single quote so the text stays one literal inside '...' in the concatenated
    ''' SQL. For example, it's becomes it''s.
    ''' </summary>
    Private Function SqlQuote(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Resets the inputs, enables the browse buttons that suit DatabaseType, then reads the
    ''' currency table once from DataBase.Mdb into the Money combo and the three hidden lists.
    ''' </summary>
    Private Sub FrmNewE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '$Load
        Folder.Text = Application.StartupPath & "\Data\"

        SName.Text = ""
        SFile.Text = ""
        UserName.Text = ""
        Pass.Text = ""

        OK_Button.Enabled = False

        ' DataName is cleared here, on Cancel and after OK finishes. Only the MySQL branch of
        ' OK_Button_Click sets it, just before Create_Tables_Data.
        DataName = ""

        ' The file picker is off for MySQL, the FrmLServer list is off for Access, and the folder
        ' picker is off for MySQL, since a MySQL database is chosen by name alone.
        If DatabaseType = DatabaseTypes.MySql Then CmdEdit.Enabled = False Else CmdEdit.Enabled = True
        If DatabaseType = DatabaseTypes.Access Then CmdEdit1.Enabled = False Else CmdEdit1.Enabled = True
        If DatabaseType = DatabaseTypes.MySql Then CmdFolder.Enabled = False Else CmdFolder.Enabled = True

        PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")
        ' Ordering by Money fixes the row order that both the combo and the hidden lists share.
        ' Fill loads the rows into memory, so the connection can be closed at once.
        DataRc = New OleDbDataAdapter("Select * From [ACC_YE] Order By [Money]", Cn)
        DataRc.Fill(DataSet1, "ACC_YE")

        CLose_DataBaseAccess(Cn)

        Money.Items.Clear()

        LRMoney.Items.Clear()
        LPMoney.Items.Clear()
        LSolO.Items.Clear()

        ' Sorting any one of these would reorder it alone and break the index match used in
        ' Money_SelectedIndexChanged.
        LRMoney.Sorted = False
        LPMoney.Sorted = False
        LSolO.Sorted = False

        Money.Sorted = False

        For I As Integer = 0 To DataSet1.Tables("ACC_YE").Rows.Count - 1
            Money.Items.Add(DataSet1.Tables("ACC_YE").Rows(I).Item("Money").ToString)

            LRMoney.Items.Add(DataSet1.Tables("ACC_YE").Rows(I).Item("RMoney").ToString)
            LPMoney.Items.Add(DataSet1.Tables("ACC_YE").Rows(I).Item("PMoney").ToString)
            LSolO.Items.Add(DataSet1.Tables("ACC_YE").Rows(I).Item("SolO").ToString)
        Next I

        ' The lists now hold copies of the values, so the DataSet is emptied. Setting Money.Text
        ' raises Money.TextChanged, which SName_TextChanged handles, so the OK button state is
        ' recomputed.
        DataSet1.Clear()
        Money.Text = "SYP"

    End Sub

    ''' <summary>
    ''' One SelectedIndex from the combo selects the same row in each hidden list, and that row's
    ''' RMoney, PMoney and SolO values are then copied into the visible text boxes.
    ''' </summary>
    Private Sub Money_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Money.SelectedIndexChanged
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
            ' With no currency, SolO falls back to 100; the Integer is converted to the text
            ' "100".
            SolO.Text = 100
        End If
    End Sub

    Private Sub RMoney_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RMoney.TextChanged
        On Error Resume Next
        ' With RMoney set to $, the label reads "For 1 $ = : ".
        Label7.Text = "For 1 " & RMoney.Text & " = : "
    End Sub
    Private Sub PMoney_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PMoney.TextChanged
        P_Money.Text = PMoney.Text
    End Sub

    Private Sub CmdFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFolder.Click
        On Error Resume Next
        ' Borrows the dialog owned by FrmMain. The dialog result is not read, so only a non-empty
        ' SelectedPath changes the folder.
        FrmMain.FolderBrowserDialog1.ShowDialog()
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            ' Folder.Text is later joined straight to file names, so it must end in a backslash.
            ' C:\Data becomes C:\Data\, while C:\ is kept as it is.
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If
    End Sub
    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        ' Only SQL Server and Access reach this point, because CmdEdit is disabled for MySQL on
        ' load.
        If DatabaseType = DatabaseTypes.SQLServer Then FrmMain.OpenFileDialog1.Filter = "SQL Server Files (*.MDF) | *.MDF"
        If DatabaseType = DatabaseTypes.Access Then FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()
        ' The name is the file name with its last four characters (the extension) removed and
        ' upper-cased, so shop.mdf gives SHOP. The folder is the full path minus that name, so
        ' C:\Data\shop.mdf gives C:\DATA\.
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
            SFile.Text = UCase(Mid(FrmMain.OpenFileDialog1.SafeFileName, 1, Len(FrmMain.OpenFileDialog1.SafeFileName) - 4))
            Folder.Text = UCase(Mid(FrmMain.OpenFileDialog1.FileName, 1, FrmMain.OpenFileDialog1.FileName.Length - FrmMain.OpenFileDialog1.SafeFileName.Length))
        End If
    End Sub

    Private Sub CmdEdit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit1.Click
        ' The file name changes only when FrmLServer returns OK; the text selected in its List1 is
        ' taken upper-cased.
        If FrmLServer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then SFile.Text = UCase(FrmLServer.List1.Text)
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DataName = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' After confirmation, the handler reaches or makes the database for the current DatabaseType,
    ''' registers it in Files, and seeds it only if it was newly made.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        On Error GoTo ErrHandler

        ' Create gates the seeding block further down. It is set only where a new database or file
        ' is made, so attaching or reusing an existing one adds just the Files row.
        Dim Create As Boolean = False
        If MsgBox(LMessage(8), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbNo Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        If DatabaseType = DatabaseTypes.SQLServer Then
            '$Create a database SQL Server

            S_Date = "MM/dd/yyyy"

            ' If the database named in SFile is already reachable, PassGo comes back true and the
            ' create and attach steps are skipped.
            GeneralConnection(SFile.Text, False)

            If Not PassGo Then
                ' Dir returns an empty string when Folder plus name plus .MDF does not exist. In
                ' that case a new database is created; otherwise the existing file is attached.
                If Dir(Folder.Text & SFile.Text & ".MDF") = "" Then
                    PassGo = CreateDatabase(SFile.Text, Folder.Text)
                    Create = True
                Else
                    PassGo = AttachDatabase(SFile.Text, Folder.Text)
                End If
                ' Retries the connection until PassGo is true or the user picks Cancel. AndAlso
                ' keeps the message box from showing after a successful attempt.
                If PassGo Then
                    PassGo = False
                    Do While PassGo = False
                        GeneralConnection(SFile.Text, False)
                        If Not PassGo AndAlso MsgBox("Cannot connect to the database.", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then Exit Do
                    Loop
                    ' Tables are built only for a database created in this call, and only once a
                    ' connection has succeeded.
                    If Create And PassGo Then Create_Tables_Data()
                End If
            End If
            ' Every failure leaves the form open with the normal cursor, so the user can change
            ' the inputs and press OK again.
            If Not PassGo Then Me.Cursor = Cursors.Default : Exit Sub

            PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")

            Cmd.Connection = Cn
            Cmd.CommandType = CommandType.Text
            ' SType records the kind of database: 0 for SQL Server, 1 for Access and 2 for MySQL.
            ' The server kinds store only the database name in FileName.
            Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values ('" & SqlQuote(SName.Text) & "', '" & SqlQuote(SFile.Text) & "', False, 0)"
            Cmd.ExecuteNonQuery()
            Cn.Close()

        ElseIf DatabaseType = DatabaseTypes.Access Then
            '$Create a database Access
            S_Date = "dd/MM/yyyy"
            ' An existing .DAT file is used as is, and Create stays False, so it is registered but
            ' not seeded.
            If Not System.IO.File.Exists(Folder.Text & SFile.Text & ".DAT") Then

                ' The Jet engine's CompactDatabase writes a compacted copy of the template
                ' Data.dat to the new path, which produces the new Access file.
                Dim J = CreateObject("JRO.JetEngine")
                J.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Data.dat", _
                    "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Folder.Text & SFile.Text & ".DAT")

                PassGo = False
                Do While PassGo = False
                    GeneralConnection(Folder.Text & SFile.Text & ".DAT", False)
                    ' Create becomes True inside the loop, but a Cancel leads to the exit just
                    ' below, so seeding still needs a successful connection.
                    Create = True
                    If Not PassGo AndAlso MsgBox("Cannot connect to the database.", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then Exit Do
                Loop
                If Not PassGo Then Me.Cursor = Cursors.Default : Exit Sub
            End If

            PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")

            Cmd.Connection = Cn
            Cmd.CommandType = CommandType.Text
            ' The Access row stores the full path, so C:\DATA\ with SHOP is stored as
            ' C:\DATA\SHOP.DAT.
            Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values ('" & SqlQuote(SName.Text) & "', '" & SqlQuote(Folder.Text & SFile.Text) & ".DAT', False, 1)"
            Cmd.ExecuteNonQuery()
            Cn.Close()

        ElseIf DatabaseType = DatabaseTypes.MySql Then
            '$Create a My Sql 
            S_Date = "yyyy-MM-dd"

            ' Folder.Text still holds the default from load here, because CmdFolder is disabled
            ' for MySQL.
            GeneralConnection(SFile.Text, False)

            If Not PassGo Then
                PassGo = CreateDatabase(SFile.Text, Folder.Text)
                Create = True
                If PassGo Then
                    PassGo = False
                    Do While PassGo = False
                        GeneralConnection(SFile.Text, False)
                        If Not PassGo AndAlso MsgBox("Cannot connect to the database.", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then Exit Do
                    Loop
                    If Not PassGo Then Me.Cursor = Cursors.Default : Exit Sub

                    ' This branch sets DataName to the new database name before Create_Tables_Data
                    ' runs.
                    DataName = SFile.Text

                    Create_Tables_Data()
                End If
            End If
            If Not PassGo Then Me.Cursor = Cursors.Default : Exit Sub

            PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")

            Cmd.Connection = Cn
            Cmd.CommandType = CommandType.Text
            Cmd.CommandText = "INSERT INTO Files ([DataName], [FileName], [Type], [SType]) Values ('" & SqlQuote(SName.Text) & "', '" & SqlQuote(SFile.Text) & "', False, 2)"
            Cmd.ExecuteNonQuery()
            Cn.Close()
        End If

        If Create = True Then
            ' Seeds the first currency row with SolM and SolN fixed at 1. Val turns SolO text into
            ' a number, so "100" gives 100 and non-numeric text gives 0. LastDate is formatted
            ' with the S_Date pattern chosen in the branch above.
            Data_Insert("ACC_Y", "[Money], [RMoney], [PMoney], [SolM], [SolN], [SolO], [UserName], [LastDate]", "'" & SqlQuote(Money.Text) & "', '" & SqlQuote(RMoney.Text) & "', '" & SqlQuote(PMoney.Text) & "', 1, 1, " & Val(SolO.Text) & ", '" & SqlQuote(UserName.Text) & "', '" & Format(Now.Date, S_Date) & "'")
            ' Every new company starts with one warehouse, code 1001.
            Data_Insert("Stock_V", "[Code], [Name], [Note], [UserName], [LastDate]", "'" & "1001" & "', '" & "Warehouse" & "', '" & "" & "', '" & SqlQuote(UserName.Text) & "', '" & Format(Now.Date, S_Date) & "'")

            ' Add_Rec_Empty supplies the Number of a fresh row, which the update then fills with
            ' the first user's name and password. The ACC_A loop below uses the same pattern.
            T_NumRec = Add_Rec_Empty(2, "Users")
            Data_UpDate("Users", "[UserName] = '" & SqlQuote(UserName.Text) & "', [Password] = '" & SqlQuote(Pass.Text) & "'", " Where [Number] = " & T_NumRec)


            PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")

            Cmd.Connection = Cn
            Cmd.CommandType = CommandType.Text
            ' The template row is chosen by position: the first row of ConstantsE when Option1 is
            ' checked, otherwise the second. The same choice is made for OthersE.
            Cmd.CommandText = "Select * From [ConstantsE]"
            DR = Cmd.ExecuteReader
            DR.Read()
            If Not Option1.Checked Then DR.Read()

            ' Copies the chosen template row column by column. The Money column takes the currency
            ' picked on this form, and the Check columns pass through Change_To_String before
            ' insertion.
            Data_Insert("Constants", "[Check0], [Check1], [Check2], [Check3], [Check4], [Check5], [Check6], [Check7], [Check8], [Check9], [Check10], [Check11], [Check12], [Check13], [Check14], [Check15], [Check16], [Check17], [Check18], [Check19], [Check20], [Check21], [Check22], [Check23], [Check24], [Check25], [Check26], [Check27], [Check28], [Check29], [Check30], [Check31], [Check32], [Check33], [Check34], [Check35], [Check36], [Check37], [Check38], [Check39], [Stock], SGroup , [Kind], [Money], [SalePrice], [SalePriceE], [PurPrice], [PurPriceE], [Code1], [Name1], [Code2], [Name2], [Code3], [Name3], [Code4], [Name4], [Code5], [Name5], [Code6], [Name6], [Code7], [Name7], [Code8], [Name8], [Code9], [Name9], [Code10], [Name10], [Code11], [Name11], [Code12], [Name12], [Code13], [Name13], [Code14], [Name14], [NumCode1], [NumCode2], [NumCode3], [NumCode4], [NumCode5], [NumCode6], [NumCode7], [NumCode8], [NumCode9], [NumCode10], [NumCode11], [NumCode12], [NumCode13], [NumCode14], [UserName], [Title1], [Title2], [Title3], [Digits], SDataBase", _
"" & Change_To_String(DR("Check0")) & ", " & Change_To_String(DR("Check1")) & ", " & Change_To_String(DR("Check2")) & ", " & Change_To_String(DR("Check3")) & ", " & Change_To_String(DR("Check4")) & ", " & Change_To_String(DR("Check5")) & ", " & Change_To_String(DR("Check6")) & ", " & Change_To_String(DR("Check7")) & ", " & Change_To_String(DR("Check8")) & ", " & Change_To_String(DR("Check9")) & ", " & Change_To_String(DR("Check10")) & ", " & Change_To_String(DR("Check11")) & ", " & Change_To_String(DR("Check12")) & ", " & Change_To_String(DR("Check13")) & ", " & Change_To_String(DR("Check14")) & ", " & Change_To_String(DR("Check15")) & ", " & Change_To_String(DR("Check16")) & ", " & Change_To_String(DR("Check17")) & ", " & Change_To_String(DR("Check18")) & ", " & Change_To_String(DR("Check19")) & ", " & Change_To_String(DR("Check20")) & ", " & Change_To_String(DR("Check21")) & ", " & Change_To_String(DR("Check22")) & ", " & Change_To_String(DR("Check23")) & ", " & Change_To_String(DR("Check24")) & ", " & Change_To_String(DR("Check25")) & ", " & Change_To_String(DR("Check26")) & ", " & Change_To_String(DR("Check27")) & ", " & Change_To_String(DR("Check28")) & ", " & Change_To_String(DR("Check29")) & ", " & Change_To_String(DR("Check30")) & ", " & Change_To_String(DR("Check31")) & ", " & Change_To_String(DR("Check32")) & ", " & Change_To_String(DR("Check33")) & ", " & Change_To_String(DR("Check34")) & ", " & Change_To_String(DR("Check35")) & ", " & Change_To_String(DR("Check36")) & ", " & Change_To_String(DR("Check37")) & ", " & Change_To_String(DR("Check38")) & ", " & Change_To_String(DR("Check39")) & ", '" & DR("Stock") & "', '" & DR("SGroup") & "', '" & DR("Kind") & "', '" & SqlQuote(Money.Text) & "', '" & DR("SalePrice") & "', '" & SqlQuote(Money.Text) & "', '" & DR("PurPrice") & "', '" & DR("PurPriceE") & "', '" & DR("Code1") & "', '" & DR("Name1") & "', '" & DR("Code2") & "', '" & DR("Name2") & "', '" & DR("Code3") & "', '" & DR("Name3") & "', '" & DR("Code4") & "', '" & DR("Name4") & "', '" & DR("Code5") & "', '" & DR("Name5") & "', '" & DR("Code6") & "', '" & DR("Name6") & "', '" & DR("Code7") & "', '" & DR("Name7") & "', '" & DR("Code8") & "', '" & DR("Name8") & "', '" & DR("Code9") & "', '" & DR("Name9") & "', '" & DR("Code10") & "', '" & DR("Name10") & "', '" & DR("Code11") & "', '" & DR("Name11") & "', '" & DR("Code12") & "', '" & DR("Name12") & "', '" & DR("Code13") & "', '" & DR("Name13") & "', '" & DR("Code14") & "', '" & DR("Name14") & "', " & DR("NumCode1") & ", " & DR("NumCode2") & ", " & DR("NumCode3") & ", " & DR("NumCode4") & ", " & DR("NumCode5") & ", " & DR("NumCode6") & ", " & DR("NumCode7") & ", " & DR("NumCode8") & ", " & DR("NumCode9") & ", " & DR("NumCode10") & ", " & DR("NumCode11") & ", " & DR("NumCode12") & ", " & DR("NumCode13") & ", " & DR("NumCode14") & ", '" & STitle & "', '" & DR("Title1") & "', '" & DR("Title2") & "', '" & DR("Title3") & "', " & DR("Digits") & ", '" & DR("SDataBase") & "'")

            ' The sale-price settings from the template also become the session's current values.
            Users_SalePrice = DR("SalePrice")
            Users_SalePriceE = To_English(DR("SalePrice"))

            ' The reader is closed before the next ExecuteReader, since the command reuses the
            ' same OleDb connection.
            DR.Close()

            Cmd.CommandText = "Select * From [OthersE]"
            DR = Cmd.ExecuteReader
            DR.Read()
            If Not Option1.Checked Then DR.Read()
            Data_Insert("Others", "[Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10], [Text11], [Text12], [Text13], [Text14], [Text15], [Text16], [Text17], [Text18], [Text19], [Text20]", "'" & DR("Text01") & "', '" & DR("Text02") & "', '" & DR("Text03") & "', '" & DR("Text04") & "', '" & DR("Text05") & "', '" & DR("Text06") & "', '" & DR("Text07") & "', '" & DR("Text08") & "', '" & DR("Text09") & "', '" & DR("Text10") & "', '" & DR("Text11") & "', '" & DR("Text12") & "', '" & DR("Text13") & "', '" & DR("Text14") & "', '" & DR("Text15") & "', '" & DR("Text16") & "', '" & DR("Text17") & "', '" & DR("Text18") & "', '" & DR("Text19") & "', '" & DR("Text20") & "'")

            DR.Close()

            ' Adds an empty Emp_Users row; the returned number is not used afterwards.
            T_NumRec = Add_Rec_Empty(15, "Emp_Users")

            ' Copies every List row in Table_Number then Serial_Number order, with its captions,
            ' widths and types unchanged.
            Cmd.CommandText = "Select * From [List] Order By [Table_Number], [Serial_Number]"
            DR = Cmd.ExecuteReader
            Do While DR.Read()
                Data_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]", _
                "" & DR("Table_Number") & ", " & DR("Serial_Number") & ", '" & DR("Field_Name") & "', '" & DR("Field_Caption1") & "', '" & DR("Field_Caption2") & "', " & DR("Field_Width") & ", '" & DR("Def_Field_Caption2") & "', " & DR("Def_Field_Width") & ", '" & DR("Field_Type") & "'")
            Loop

            DR.Close()

            ' The session then runs as the new company's first user and currency.
            Users_UserName = UserName.Text
            Users_Money = Money.Text
            Users_RmzMoney = RMoney.Text

            ' The radio buttons pick the chart template: Option1 the full ACC_AE chart, Option2
            ' ACC_SE, and Option3 only ACC_AE rows whose Number is 0.
            If Option1.Checked Then
                Cmd.CommandText = "Select * From [ACC_AE] Order By [Number]"
            ElseIf Option2.Checked Then
                Cmd.CommandText = "Select * From [ACC_SE] Order By [Number]"
            ElseIf Option3.Checked Then
                Cmd.CommandText = "Select * From [ACC_AE] Where [Number] = 0"
            End If
            DR = Cmd.ExecuteReader
            Do While DR.Read()
                ' Each template account becomes a new ACC_A row, which is then filled by its
                ' returned Number.
                T_NumRec = Add_Rec_Empty(10, "ACC_A")
                Data_UpDate("ACC_A", "[Code] = '" & DR("Code") & "', " & _
                            "[Name] = '" & DR("Name") & "', " & _
                            "[CodeR] = '" & DR("CodeR") & "', " & _
                            "[NameR] = '" & DR("NameR") & "', " & _
                            "[Mos] = " & DR("Mos") & ", " & _
                            "[NoName] = " & Change_To_String(DR("NoName")) & ", " & _
                            "[SNoName] = '" & DR("SNoName") & "', " & _
                            "[SNoNameE] = '" & DR("SNoNameE") & "', " & _
                            "[NameKh] = '" & DR("NameKh") & "', " & _
                            "[NameKhE] = '" & DR("NameKhE") & "', " & _
                            "[Kind] = '" & DR("Kind") & "', " & _
                            "[KindE] = '" & DR("KindE") & "'", " Where [Number] = " & T_NumRec)
            Loop
            ' The chart takes the company currency, which the trial balance and final accounts join on (ACC_Y).
            Data_UpDate("ACC_A", "[Money] = (SELECT Max([Money]) FROM [ACC_Y]), [RMoney] = (SELECT Max([RMoney]) FROM [ACC_Y])")
            DR.Close()
            Cn.Close()
        End If

        ' From here on, errors are ignored, so closing a connection that was never opened does not
        ' jump to ErrHandler.
        On Error Resume Next
        AccessConnection.Close()
        GSQLConnection.Close()
        MySQLConnection.Close()

        Me.Cursor = Cursors.Default
        DataName = ""
        Me.Close()
        ' Exit Sub keeps the normal path from falling into ErrHandler.
        Exit Sub
ErrHandler:
        ' Any error raised before the connections are closed lands here. The form stays open, and
        ' the error text is shown.
        CLose_DataBaseAccess(Cn)
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    ''' <summary>
    ''' OK is enabled only when the name, file, currency and currency symbol are all non-blank after
    ''' Trim, so a name of "  " keeps it disabled. User name and password are not required.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged, SFile.TextChanged, Money.TextChanged, RMoney.TextChanged
        If Trim(SName.Text) = "" Or Trim(SFile.Text) = "" Or Trim(Money.Text) = "" Or Trim(RMoney.Text) = "" Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SName.KeyPress, Pass.KeyPress, UserName.KeyPress, SFile.KeyPress
        ' Blocks typing an apostrophe in these four boxes; the currency boxes are not covered and
        ' depend on SqlQuote instead.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

End Class
