#Region " Imports "

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Management
Imports System.Drawing.Printing

#End Region

''' <summary>
''' Form that copies records from the program's own database into an external database chosen
''' through FrmCServer and saved in the ConnectionImport table. The target row is found by a key
''' column and overwritten only when the source row's LastDate is the same or later. The form also
''' offers an export through POS_Export_Database_Access. While a copy runs it swaps the global
''' connections and database type so that the unprefixed helpers write to the external database and
''' the t-prefixed ones read from the program's database.
''' </summary>
Public Class FrmExpE1
    ''' <summary>
    ''' Scratch value used to swap DatabaseType and tDatabaseType at the start of CmdOk_Click and to
    ''' swap them back at RestoreMain.
    ''' </summary>
    Dim Mos As Byte
    Dim NumQ As Integer
    ''' <summary>
    ''' Holds the lookup of the matching record in the target database, filled by Read_To_DataSet.
    ''' It is cleared after every lookup so that row 0 always belongs to the current key.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds the source rows read by tRead_To_DataSet. Add_To_Data reads from it by table name and
    ''' row index, and doubles the quotes in its text columns in place.
    ''' </summary>
    Dim tDS As New DataSet
    ''' <summary>
    ''' Keeps the S_Date pattern in effect before this form opened, because Check_Connection
    ''' overwrites S_Date for each engine. FormClosing puts it back.
    ''' </summary>
    Dim tS_Date As String = S_Date
    Dim SType As Byte = 0
    ''' <summary>
    ''' Server part of the external connection string, without a database name, built by
    ''' Check_Connection. CmdOk_Click appends Initial Catalog or Database with FileName.Text. The
    ''' Access branch does not set it.
    ''' </summary>
    Dim tSrvrConnectionString As String = ""
    ''' <summary>
    ''' Empty means the export ran without a trapped error. ExportFailed stores Err.Description
    ''' here, and that choice decides which message box appears at the end.
    ''' </summary>
    Dim ExportError As String = ""

    ''' <summary>
    ''' Reads the stored external connection settings and opens the external database as a test. It
    ''' shows the database name in FileName, or clears FileName on failure, then sets the Ok and
    ''' Save buttons and closes every connection again. When Tell is True the error text is shown;
    ''' Load calls it silently.
    ''' </summary>
    Private Sub Check_Connection(Optional ByVal Tell As Boolean = False)

        ' The settings live in DataBase.Mdb in the application's startup folder, not in the
        ' program's working database.
        PassGo = Open_DatabaseAccess(Cn, System.Windows.Forms.Application.StartupPath & "\DataBase.Mdb")
        Cmd.CommandText = "SELECT * FROM ConnectionImport"
        Cmd.Connection = Cn
        DR = Cmd.ExecuteReader
        ' Only the first ConnectionImport row is used and Read's result is not checked, so the
        ' table must hold at least one row.
        DR.Read()
        ' Left set after this method so that CmdOk_Click can swap it into DatabaseType.
        tDatabaseType = DR.Item("SType")

        Try
            'SQL Server Database
            If tDatabaseType = DatabaseTypes.SQLServer Then
                ' Three SQL Server shapes: Windows authentication on this computer's name; a
                ' remote address with DBMSSOCN and a user and password; or the SQLExpress instance
                ' on that address. For example, ServerIPAddress X gives "Data
                ' Source=X\SQLExpress;Integrated Security=SSPI;User Id=...".
                If DR.Item("OnLocalComputer") Then
                    tSrvrConnectionString = "Data Source=" & My.Computer.Name & ";Integrated Security=SSPI;"

                Else
                    If DR.Item("OnComputerServer") Then
                        tSrvrConnectionString = "Data Source=" + DR.Item("ServerIPAddress") + ";Network Library=" & "DBMSSOCN;User Id=" & DR.Item("UserName") & ";Password=" & DR.Item("UserPassword") & ";"
                    Else
                        tSrvrConnectionString = "Data Source=" + DR.Item("ServerIPAddress") + "\SQLExpress;Integrated " & "Security=SSPI;User Id=" & DR.Item("UserName") & ";Password=" & DR.Item("UserPassword") & ";"
                    End If
                End If
                ' ServerName holds the database name here. It is appended to a copy so that
                ' tSrvrConnectionString stays server-only for reuse in CmdOk_Click.
                tGSQLConnection.ConnectionString = tSrvrConnectionString & "Initial Catalog=" & DR.Item("ServerName") & ";"
                tGSQLConnection.Open()
                FileName.Text = DR.Item("ServerName")
                ' S_Date is the pattern Add_To_Data uses to write dates into SQL text, so each
                ' engine gets its own: month first for SQL Server, day first for Access, and
                ' year-month-day for MySQL.
                S_Date = "MM/dd/yyyy"
                'Access Database
            ElseIf tDatabaseType = DatabaseTypes.Access Then
                ' For Access, ServerName is the database file path that goes into Data Source;
                ' tSrvrConnectionString keeps its earlier value.
                tAccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;" & "Data Source=" & DR.Item("ServerName") & ";")
                tAccessConnection.Open()
                FileName.Text = DR.Item("ServerName")
                S_Date = "dd/MM/yyyy"
                'MySQL Server Database
            ElseIf tDatabaseType = DatabaseTypes.MySql Then
                ' Local MySQL uses localhost; both remote branches build the same string, so
                ' OnComputerServer makes no difference for this engine.
                If DR.Item("OnLocalComputer") Then
                    tSrvrConnectionString = "Server=localhost;Port=3306;User Id=" & DR.Item("UserName") & ";Pwd=" & DR.Item("UserPassword") & ";"
                Else
                    If DR.Item("OnComputerServer") Then
                        tSrvrConnectionString = "Server=" + DR.Item("ServerIPAddress") + ";Port=3306;User Id=" & DR.Item("UserName") & ";Pwd=" & DR.Item("UserPassword") & ";"
                    Else
                        tSrvrConnectionString = "Server=" + DR.Item("ServerIPAddress") + ";Port=3306;User Id=" & DR.Item("UserName") & ";Pwd=" & DR.Item("UserPassword") & ";"
                    End If
                End If
                tMySQLConnection.ConnectionString = tSrvrConnectionString & "Database=" & DR.Item("ServerName") & ";"
                tMySQLConnection.Open()
                FileName.Text = DR.Item("ServerName")
                S_Date = "yyyy-MM-dd"
            End If

            ' Reached only if Open did not throw. The checkbox rules below then decide the final
            ' state anyway.
            CmdOk.Enabled = True
        Catch ex As Exception
            ' Clearing FileName is what keeps CmdOk disabled in the checks below after a failed
            ' connection.
            FileName.Text = "" : If Tell Then MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
        End Try
        ' Same rule as CheckBox1_CheckedChanged: Ok needs CheckBox1 or CheckBox2 and a database
        ' name. CheckBox3 only counts toward Save.
        If CheckBox1.Checked Or CheckBox2.Checked Then
            If FileName.Text = "" Then
                CmdOk.Enabled = False
            Else
                CmdOk.Enabled = True
            End If
        Else
            CmdOk.Enabled = False
        End If
        CmdSave.Enabled = (CheckBox1.Checked Or CheckBox2.Checked Or CheckBox3.Checked)
        ' Everything is closed here; the test connection is not kept, and CmdOk_Click reopens from
        ' the stored strings.
        DR.Close()
        Cn.Close()
        tGSQLConnection.Close()
        tAccessConnection.Close()
        tMySQLConnection.Close()
    End Sub

    ''' <summary>
    ''' Save does not depend on the external connection. The form is hidden during the call and
    ''' closed afterwards.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Visible = False
        POS_Export_Database_Access(CheckBox1.Checked, CheckBox2.Checked, CheckBox3.Checked)
        Me.Visible = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Progress, FileName and Ok are reset before the dialog. Only an OK result re-tests the
    ''' connection, with Tell so that errors are shown; otherwise Ok stays disabled because FileName
    ''' is empty.
    ''' </summary>
    Private Sub CmdServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdServer.Click
        Bar1.Value = 0
        FileName.Text = ""
        CmdOk.Enabled = False
        If FrmCServer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Check_Connection(True)
        End If
    End Sub

    ''' <summary>
    ''' Writes row Y of source table S (in tDS) into target record NumRec of the same-named table.
    ''' Every table except Stock_C uses Data_UpDate with "Where [Number] = NumRec"; Stock_C uses
    ''' Data_Insert. Text values are quoted, numbers are pasted from ToString, booleans go through
    ''' Change_To_String, and dates are reformatted with S_Date.
    ''' </summary>
    Private Sub Add_To_Data(ByVal NumRec As Integer, ByVal S As String, ByVal Y As Integer)
        ' Disables any local handler, so an error here is raised to CmdOk_Click, whose
        ' ExportFailed handler records it and jumps to RestoreMain.
        On Error GoTo 0
        ' NumRec 0 is the caller's signal that the target row is newer and must be left alone.
        If NumRec = 0 Then Exit Sub
        ' Doubles single quotes in every non-null text column, so "it's" becomes "it''s" inside
        ' the literal. This changes tDS itself, so each row must pass through here once only.
        For Each tCol As DataColumn In tDS.Tables(S).Columns
            If tCol.DataType Is GetType(String) AndAlso Not IsDBNull(tDS.Tables(S).Rows(Y).Item(tCol)) Then
                tDS.Tables(S).Rows(Y).Item(tCol) = tDS.Tables(S).Rows(Y).Item(tCol).ToString.Replace("'", "''")
            End If
        Next
        Select Case S
            ' Accounts: every listed column is overwritten, and Tools is forced to True in the
            ' target. Date and LastDate are parsed with CDate and rewritten in the target engine's
            ' pattern.
            Case "ACC_A"
                Data_UpDate("ACC_A", "[Code] = '" & tDS.Tables("ACC_A").Rows(Y)("Code").ToString & _
                "', [Name] = '" & tDS.Tables("ACC_A").Rows(Y)("Name").ToString & _
                "', [CodeR] = '" & tDS.Tables("ACC_A").Rows(Y)("CodeR").ToString & _
                "', [NameR] = '" & tDS.Tables("ACC_A").Rows(Y)("NameR").ToString & _
                "', [Mos] = " & tDS.Tables("ACC_A").Rows(Y)("Mos").ToString & _
                ", [NoName] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y)("NoName").ToString) & _
                ", [SNoName] = '" & tDS.Tables("ACC_A").Rows(Y)("SNoName").ToString & _
                "', [SNoNameE] = '" & tDS.Tables("ACC_A").Rows(Y)("SNoNameE").ToString & _
                "', [NameKh] = '" & tDS.Tables("ACC_A").Rows(Y)("NameKh").ToString & _
                "', [NameKhE] = '" & tDS.Tables("ACC_A").Rows(Y)("NameKhE").ToString & _
                "', [Sol] = " & tDS.Tables("ACC_A").Rows(Y)("Sol").ToString & _
                ", [Money] = '" & tDS.Tables("ACC_A").Rows(Y)("Money").ToString & _
                "', [RMoney] = '" & tDS.Tables("ACC_A").Rows(Y)("RMoney").ToString & _
                "', [Kind] = '" & tDS.Tables("ACC_A").Rows(Y)("Kind").ToString & _
                "', [KindE] = '" & tDS.Tables("ACC_A").Rows(Y)("KindE").ToString & _
                "', [KindR] = '" & tDS.Tables("ACC_A").Rows(Y)("KindR").ToString & _
                "', [Date] = '" & Format(CDate(tDS.Tables("ACC_A").Rows(Y)("Date").ToString), S_Date) & _
                "', [Note] = '" & tDS.Tables("ACC_A").Rows(Y)("Note").ToString & _
                "', [Nationality] = '" & tDS.Tables("ACC_A").Rows(Y)("Nationality").ToString & _
                "', [Phone1] = '" & tDS.Tables("ACC_A").Rows(Y)("Phone1").ToString & _
                "', [Phone2] = '" & tDS.Tables("ACC_A").Rows(Y)("Phone2").ToString & _
                "', [Phone3] = '" & tDS.Tables("ACC_A").Rows(Y)("Phone3").ToString & _
                "', [Fax] = '" & tDS.Tables("ACC_A").Rows(Y)("Fax").ToString & _
                "', [Identity] = '" & tDS.Tables("ACC_A").Rows(Y)("Identity").ToString & _
                "', [EMail] = '" & tDS.Tables("ACC_A").Rows(Y)("EMail").ToString & _
                "', [Web] = '" & tDS.Tables("ACC_A").Rows(Y)("Web").ToString & _
                "', [Addr1] = '" & tDS.Tables("ACC_A").Rows(Y)("Addr1").ToString & _
                "', [Addr2] = '" & tDS.Tables("ACC_A").Rows(Y)("Addr2").ToString & _
                "', [Addr3] = '" & tDS.Tables("ACC_A").Rows(Y)("Addr3").ToString & _
                "', [Addr4] = '" & tDS.Tables("ACC_A").Rows(Y)("Addr4").ToString & _
                "', [Addr5] = '" & tDS.Tables("ACC_A").Rows(Y)("Addr5").ToString & _
                "', [Addr6] = '" & tDS.Tables("ACC_A").Rows(Y)("Addr6").ToString & _
                "', [TSale] = '" & tDS.Tables("ACC_A").Rows(Y)("TSale").ToString & _
                "', [TSaleE] = '" & tDS.Tables("ACC_A").Rows(Y)("TSaleE").ToString & _
                "', [Discount] = " & tDS.Tables("ACC_A").Rows(Y)("Discount").ToString & _
                ", [Gift] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y)("Gift").ToString) & _
                ", [TPay] = '" & tDS.Tables("ACC_A").Rows(Y)("TPay").ToString & _
                "', [TPayE] = '" & tDS.Tables("ACC_A").Rows(Y)("TPayE").ToString & _
                "', [Day] = '" & tDS.Tables("ACC_A").Rows(Y)("Day").ToString & _
                "', [PayPer] = " & tDS.Tables("ACC_A").Rows(Y)("PayPer").ToString & _
                ", [SP] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y)("SP").ToString) & _
                ", [Tools] = " & Change_To_String(True) & _
                ", [UserName] = '" & tDS.Tables("ACC_A").Rows(Y)("UserName").ToString & _
                "', [LastDate] = '" & Format(CDate(tDS.Tables("ACC_A").Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)

            ' Customers: like ACC_A with a different column set; SP is forced to True in the
            ' target.
            Case "ACC_B"
                Data_UpDate("ACC_B", "[Code] = '" & tDS.Tables("ACC_B").Rows(Y)("Code").ToString & _
                    "', [Name] = '" & tDS.Tables("ACC_B").Rows(Y)("Name").ToString & _
                    "', [CodeR] = '" & tDS.Tables("ACC_B").Rows(Y)("CodeR").ToString & _
                    "', [NameR] = '" & tDS.Tables("ACC_B").Rows(Y)("NameR").ToString & _
                    "', [Mos] = " & tDS.Tables("ACC_B").Rows(Y)("Mos").ToString & _
                    ", [NoName] = " & Change_To_String(tDS.Tables("ACC_B").Rows(Y)("NoName").ToString) & _
                    ", [SNoName] = '" & tDS.Tables("ACC_B").Rows(Y)("SNoName").ToString & _
                    "', [SNoNameE] = '" & tDS.Tables("ACC_B").Rows(Y)("SNoNameE").ToString & _
                    "', [FRased] = " & tDS.Tables("ACC_B").Rows(Y)("FRased").ToString & _
                    ", [Money] = '" & tDS.Tables("ACC_B").Rows(Y)("Money").ToString & _
                    "', [RMoney] = '" & tDS.Tables("ACC_B").Rows(Y)("RMoney").ToString & _
                    "', [KindR] = '" & tDS.Tables("ACC_B").Rows(Y)("KindR").ToString & _
                    "', [Note] = '" & tDS.Tables("ACC_B").Rows(Y)("Note").ToString & _
                    "', [Nationality] = '" & tDS.Tables("ACC_B").Rows(Y)("Nationality").ToString & _
                    "', [Phone1] = '" & tDS.Tables("ACC_B").Rows(Y)("Phone1").ToString & _
                    "', [Phone2] = '" & tDS.Tables("ACC_B").Rows(Y)("Phone2").ToString & _
                    "', [Phone3] = '" & tDS.Tables("ACC_B").Rows(Y)("Phone3").ToString & _
                    "', [Fax] = '" & tDS.Tables("ACC_B").Rows(Y)("Fax").ToString & _
                    "', [Identity] = '" & tDS.Tables("ACC_B").Rows(Y)("Identity").ToString & _
                    "', [Addr1] = '" & tDS.Tables("ACC_B").Rows(Y)("Addr1").ToString & _
                    "', [Addr2] = '" & tDS.Tables("ACC_B").Rows(Y)("Addr2").ToString & _
                    "', [Addr3] = '" & tDS.Tables("ACC_B").Rows(Y)("Addr3").ToString & _
                    "', [Addr4] = '" & tDS.Tables("ACC_B").Rows(Y)("Addr4").ToString & _
                    "', [Addr5] = '" & tDS.Tables("ACC_B").Rows(Y)("Addr5").ToString & _
                    "', [Addr6] = '" & tDS.Tables("ACC_B").Rows(Y)("Addr6").ToString & _
                    "', [Allow] = " & tDS.Tables("ACC_B").Rows(Y)("Allow").ToString & _
                    ", [SP] = " & Change_To_String(True) & _
                    ", [UserName] = '" & tDS.Tables("ACC_B").Rows(Y)("UserName").ToString & _
                    "', [LastDate] = '" & Format(CDate(tDS.Tables("ACC_B").Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)

            ' Only Note, UserName and LastDate are copied for ACC_X.
            Case "ACC_X"
                Data_UpDate("ACC_X", "[Note] = '" & tDS.Tables("ACC_X").Rows(Y)("Note").ToString & _
                    "', [UserName] = '" & tDS.Tables("ACC_X").Rows(Y)("UserName").ToString & _
                    "', [LastDate] = '" & Format(CDate(tDS.Tables("ACC_X").Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)

            ' Only Ras, UserName and LastDate are copied for ACC_Z.
            Case "ACC_Z"
                Data_UpDate("ACC_Z", "[Ras] = '" & tDS.Tables("ACC_Z").Rows(Y)("Ras").ToString & _
                    "', [UserName] = '" & tDS.Tables("ACC_Z").Rows(Y)("UserName").ToString & _
                    "', [LastDate] = '" & Format(CDate(tDS.Tables("ACC_Z").Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)

            ' Products: SP is forced to True. NoTKE is not copied; it is computed with To_English
            ' from the source NoTK. NumG is copied as is and later recomputed by the renumbering
            ' pass in CmdOk_Click.
            Case "Stock_A"
                Data_UpDate("Stock_A", "[Code] = '" & tDS.Tables("Stock_A").Rows(Y)("Code").ToString & _
                    "', [NameA] = '" & tDS.Tables("Stock_A").Rows(Y)("NameA").ToString & _
                    "', [NameE] = '" & tDS.Tables("Stock_A").Rows(Y)("NameE").ToString & _
                    "', [NoPec] = '" & tDS.Tables("Stock_A").Rows(Y)("NoPec").ToString & _
                    "', [NoPecE] = '" & tDS.Tables("Stock_A").Rows(Y)("NoPecE").ToString & _
                    "', [SGroup] = '" & tDS.Tables("Stock_A").Rows(Y)("SGroup").ToString & _
                    "', [Gather] = " & Change_To_String(tDS.Tables("Stock_A").Rows(Y)("Gather").ToString) & _
                    ", [FileName] = '" & tDS.Tables("Stock_A").Rows(Y)("FileName").ToString & _
                    "', [GNum] = " & tDS.Tables("Stock_A").Rows(Y)("GNum").ToString & _
                    ", [GCode] = '" & tDS.Tables("Stock_A").Rows(Y)("GCode").ToString & _
                    "', [Quality] = '" & tDS.Tables("Stock_A").Rows(Y)("Quality").ToString & _
                    "', [Mensure] = '" & tDS.Tables("Stock_A").Rows(Y)("Mensure").ToString & _
                    "', [Source] = '" & tDS.Tables("Stock_A").Rows(Y)("Source").ToString & _
                    "', [Place] = '" & tDS.Tables("Stock_A").Rows(Y)("Place").ToString & _
                    "', [Maker] = '" & tDS.Tables("Stock_A").Rows(Y)("Maker").ToString & _
                    "', [Color] = '" & tDS.Tables("Stock_A").Rows(Y)("Color").ToString & _
                    "', [Origin] = '" & tDS.Tables("Stock_A").Rows(Y)("Origin").ToString & _
                    "', [Style] = '" & tDS.Tables("Stock_A").Rows(Y)("Style").ToString & _
                    "', [Type1] = '" & tDS.Tables("Stock_A").Rows(Y)("Type1").ToString & _
                    "', [Type2] = '" & tDS.Tables("Stock_A").Rows(Y)("Type2").ToString & _
                    "', [Serial1] = '" & tDS.Tables("Stock_A").Rows(Y)("Serial1").ToString & _
                    "', [Serial2] = '" & tDS.Tables("Stock_A").Rows(Y)("Serial2").ToString & _
                    "', [NumType] = " & tDS.Tables("Stock_A").Rows(Y)("NumType").ToString & _
                    ", [DefType] = " & Change_To_String(tDS.Tables("Stock_A").Rows(Y)("DefType").ToString) & _
                    ", [NumLow] = " & tDS.Tables("Stock_A").Rows(Y)("NumLow").ToString & _
                    ", [NumHigh] = " & tDS.Tables("Stock_A").Rows(Y)("NumHigh").ToString & _
                    ", [NH] = " & tDS.Tables("Stock_A").Rows(Y)("NH").ToString & _
                    ", [VAT] = " & tDS.Tables("Stock_A").Rows(Y)("VAT").ToString & _
                    ", [Gift] = " & tDS.Tables("Stock_A").Rows(Y)("Gift").ToString & _
                    ", [NumG] = " & tDS.Tables("Stock_A").Rows(Y)("NumG").ToString & _
                    ", [CodeG] = '" & tDS.Tables("Stock_A").Rows(Y)("CodeG").ToString & _
                    "', [TypeG1] = '" & tDS.Tables("Stock_A").Rows(Y)("TypeG1").ToString & _
                    "', [NumT] = " & tDS.Tables("Stock_A").Rows(Y)("NumT").ToString & _
                    ", [TypeG2] = '" & tDS.Tables("Stock_A").Rows(Y)("TypeG2").ToString & _
                    "', [Money] = '" & tDS.Tables("Stock_A").Rows(Y)("Money").ToString & _
                    "', [RMoney] = '" & tDS.Tables("Stock_A").Rows(Y)("RMoney").ToString & _
                    "', [NoTK] = '" & tDS.Tables("Stock_A").Rows(Y)("NoTK").ToString & _
                    "', [NoTKE] = '" & To_English(tDS.Tables("Stock_A").Rows(Y)("NoTK").ToString) & _
                    "', [Pur06] = " & tDS.Tables("Stock_A").Rows(Y)("Pur06").ToString & _
                    ", [Pur16] = " & tDS.Tables("Stock_A").Rows(Y)("Pur16").ToString & _
                    ", [Sale01] = " & tDS.Tables("Stock_A").Rows(Y)("Sale01").ToString & _
                    ", [Sale02] = " & tDS.Tables("Stock_A").Rows(Y)("Sale02").ToString & _
                    ", [Sale03] = " & tDS.Tables("Stock_A").Rows(Y)("Sale03").ToString & _
                    ", [Sale04] = " & tDS.Tables("Stock_A").Rows(Y)("Sale04").ToString & _
                    ", [Sale05] = " & tDS.Tables("Stock_A").Rows(Y)("Sale05").ToString & _
                    ", [Sale06] = " & tDS.Tables("Stock_A").Rows(Y)("Sale06").ToString & _
                    ", [Sale11] = " & tDS.Tables("Stock_A").Rows(Y)("Sale11").ToString & _
                    ", [Sale12] = " & tDS.Tables("Stock_A").Rows(Y)("Sale12").ToString & _
                    ", [Sale13] = " & tDS.Tables("Stock_A").Rows(Y)("Sale13").ToString & _
                    ", [Sale14] = " & tDS.Tables("Stock_A").Rows(Y)("Sale14").ToString & _
                    ", [Sale15] = " & tDS.Tables("Stock_A").Rows(Y)("Sale15").ToString & _
                    ", [Sale16] = " & tDS.Tables("Stock_A").Rows(Y)("Sale16").ToString & _
                    ", [LSale1] = " & tDS.Tables("Stock_A").Rows(Y)("LSale1").ToString & _
                    ", [OSale1] = " & tDS.Tables("Stock_A").Rows(Y)("OSale1").ToString & _
                    ", [WSale1] = " & tDS.Tables("Stock_A").Rows(Y)("WSale1").ToString & _
                    ", [ASale1] = " & tDS.Tables("Stock_A").Rows(Y)("ASale1").ToString & _
                    ", [LSale2] = " & tDS.Tables("Stock_A").Rows(Y)("LSale2").ToString & _
                    ", [OSale2] = " & tDS.Tables("Stock_A").Rows(Y)("OSale2").ToString & _
                    ", [WSale2] = " & tDS.Tables("Stock_A").Rows(Y)("WSale2").ToString & _
                    ", [ASale2] = " & tDS.Tables("Stock_A").Rows(Y)("ASale2").ToString & _
                    ", [SolRet] = " & tDS.Tables("Stock_A").Rows(Y)("SolRet").ToString & _
                    ", [Note] = '" & tDS.Tables("Stock_A").Rows(Y)("Note").ToString & _
                    "', [SP] = " & Change_To_String(True) & _
                    ", [UserName] = '" & tDS.Tables("Stock_A").Rows(Y)("UserName").ToString & _
                    "', [LastDate] = '" & Format(CDate(tDS.Tables("Stock_A").Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)

            ' Stock_C lines are always inserted, with NumRec as their [Number] so they hang under
            ' the target product. CmdOk_Click deletes the old lines of an existing product first.
            ' TPrice is written as text, while UPrice and Total are written unquoted.
            Case "Stock_C"
                Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", _
                                         NumRec & ", " & _
                                         tDS.Tables("Stock_C").Rows(Y)("NumCode").ToString & ", '" & _
                                         tDS.Tables("Stock_C").Rows(Y)("Code").ToString & "', '" & _
                                         tDS.Tables("Stock_C").Rows(Y)("Name").ToString & "', '" & _
                                         tDS.Tables("Stock_C").Rows(Y)("Mensure").ToString & "', '" & _
                                         tDS.Tables("Stock_C").Rows(Y)("Color").ToString & "', '" & _
                                         tDS.Tables("Stock_C").Rows(Y)("Type").ToString & "', " & _
                                         tDS.Tables("Stock_C").Rows(Y)("Qty").ToString & ", '" & _
                                         tDS.Tables("Stock_C").Rows(Y)("TPrice").ToString & "', " & _
                                         tDS.Tables("Stock_C").Rows(Y)("UPrice").ToString & ", " & _
                                         tDS.Tables("Stock_C").Rows(Y)("Total").ToString)

            ' Stock_W: Code, Name, Note, UserName and LastDate are copied.
            Case "Stock_W"
                Data_UpDate("Stock_W", "[Code] = '" & tDS.Tables("Stock_W").Rows(Y)("Code").ToString & _
                    "', [Name] = '" & tDS.Tables("Stock_W").Rows(Y)("Name").ToString & _
                    "', [Note] = '" & tDS.Tables("Stock_W").Rows(Y)("Note").ToString & _
                    "', [UserName] = '" & tDS.Tables("Stock_W").Rows(Y)("UserName").ToString & _
                    "', [LastDate] = '" & Format(CDate(tDS.Tables("Stock_W").Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)

            ' Stock_V: same columns as Stock_W.
            Case "Stock_V"
                Data_UpDate("Stock_V", "[Code] = '" & tDS.Tables("Stock_V").Rows(Y)("Code").ToString & _
                    "', [Name] = '" & tDS.Tables("Stock_V").Rows(Y)("Name").ToString & _
                    "', [Note] = '" & tDS.Tables("Stock_V").Rows(Y)("Note").ToString & _
                    "', [UserName] = '" & tDS.Tables("Stock_V").Rows(Y)("UserName").ToString & _
                    "', [LastDate] = '" & Format(CDate(tDS.Tables("Stock_V").Rows(Y)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
        End Select
    End Sub

    ''' <summary>
    ''' Asks for confirmation, points the unprefixed connections at the external database and the
    ''' t-prefixed ones at the program's database, and copies the checked table groups. It then
    ''' swaps everything back, reopens the program's own database and reports the result.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' Covers the prompt and the closing of connections below. It is replaced by ExportFailed
        ' before the real work begins.
        On Error Resume Next
        If MsgBox(LMessage.Item(36), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' All four buttons are disabled so that the DoEvents calls in the loops cannot start a
            ' second export or close the form mid-copy.
            CmdServer.Enabled = False
            CmdCancel.Enabled = False
            CmdSave.Enabled = False
            CmdOk.Enabled = False
            ' After the swap, DatabaseType is the external engine picked in Check_Connection and
            ' tDatabaseType is the program's own. For example, with the program on Access and the
            ' external database on SQL Server, DatabaseType becomes SQLServer and tDatabaseType
            ' becomes Access.
            Mos = DatabaseType
            DatabaseType = tDatabaseType
            tDatabaseType = Mos
            ' The main connections are closed before being re-pointed. Errors here are ignored
            ' under Resume Next.
            GSQLConnection.Close()
            AccessConnection.Close()
            MySQLConnection.Close()
            ExportError = ""
            ' From here any error jumps to ExportFailed, which resumes at RestoreMain, so a
            ' failure partway through still undoes the swap and reopens the program's database.
            On Error GoTo ExportFailed

            ' The t-prefixed connection is opened on the program's own database with
            ' SrvrConnectionString and DataName.
            If tDatabaseType = DatabaseTypes.SQLServer Then
                tGSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                tGSQLConnection.Open()
            ElseIf tDatabaseType = DatabaseTypes.Access Then
                tAccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;" & "Data Source=" & DataName & ";")
                tAccessConnection.Open()
            ElseIf tDatabaseType = DatabaseTypes.MySql Then
                tMySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
                tMySQLConnection.Open()
            End If
            ' The unprefixed connection is opened on the external database with the server string
            ' and name found by Check_Connection.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLConnection.ConnectionString = tSrvrConnectionString & "Initial Catalog=" & FileName.Text & ";"
                GSQLConnection.Open()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;" & "Data Source=" & FileName.Text & ";")
                AccessConnection.Open()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLConnection.ConnectionString = tSrvrConnectionString & "Database=" & FileName.Text & ";"
                MySQLConnection.Open()
            End If
            ' The first checkbox exports ACC_A and then ACC_B.
            If CheckBox1.Checked Then
                Label1.Text = "Export Accounts Table ..."
                ' Only rows whose Tools flag is False are read. SQL Server gets the quoted literal
                ' 'False'; for the other engines False is concatenated, which VB renders as the
                ' text False.
                If tDatabaseType = DatabaseTypes.SQLServer Then
                    tRead_To_DataSet("SELECT * FROM [ACC_A] Where Tools = " & "'False'", "ACC_A", tDS)
                Else
                    tRead_To_DataSet("SELECT * FROM [ACC_A] Where Tools = " & False, "ACC_A", tDS)
                End If
                Bar1.Maximum = tDS.Tables("ACC_A").Rows.Count
                Bar1.Value = 0
                For I = 0 To tDS.Tables("ACC_A").Rows.Count - 1
                    ' The target record is matched by Code, with quotes doubled because the code
                    ' is pasted into the SQL text.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & tDS.Tables("ACC_A").Rows(I)("Code").ToString.Replace("'", "''") & "'", "ACC_A", DS)
                    ' No match: Add_Rec_Empty creates a blank target record and returns its
                    ' Number. Match with source LastDate equal to or later than the target's: that
                    ' record is overwritten. Target newer: 0, so the row is skipped. For example,
                    ' a source row edited one day after the target row is copied; one edited a day
                    ' earlier is not.
                    If DS.Tables("ACC_A").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(10, "ACC_A")
                    Else
                        If CDate(tDS.Tables("ACC_A").Rows(I)("LastDate").ToString) >= CDate(DS.Tables("ACC_A").Rows(0)("LastDate").ToString) Then
                            T_NumRec = DS.Tables("ACC_A").Rows(0)("Number").ToString
                        Else
                            'No Update
                            T_NumRec = 0
                        End If
                    End If
                    ' DS is cleared before the next lookup so that Rows(0) cannot be a leftover
                    ' from the previous code. Add_To_Data only needs tDS.
                    DS.Clear()
                    Bar1.Value = Bar1.Value + 1
                    Add_To_Data(T_NumRec, "ACC_A", I)
                    ' Keeps the label and progress bar painting during long tables.
                    Application.DoEvents()
                Next
                ' With an empty where clause every source ACC_A row is flagged True, including
                ' rows skipped because the target was newer. The next export reads only rows whose
                ' flag is False again.
                tData_UpDate("ACC_A", "[Tools] = " & tChange_To_String(True), "")
                ' Clear empties the rows of every table in tDS but keeps the tables, so the next
                ' tRead_To_DataSet fills a fresh ACC_B.
                tDS.Clear()
                Label1.Text = "Export Customers Table ..."
                If tDatabaseType = DatabaseTypes.SQLServer Then
                    ' Customers use SP as their flag instead of Tools, with the same quoting rule.
                    tRead_To_DataSet("SELECT * FROM [ACC_B] Where SP = " & "'False'", "ACC_B", tDS)
                Else
                    tRead_To_DataSet("SELECT * FROM [ACC_B] Where SP = " & False, "ACC_B", tDS)
                End If
                Bar1.Maximum = tDS.Tables("ACC_B").Rows.Count
                Bar1.Value = 0
                For I = 0 To tDS.Tables("ACC_B").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & tDS.Tables("ACC_B").Rows(I)("Code").ToString.Replace("'", "''") & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count = 0 Then
                        ' Same three-way decision as for accounts; only the Add_Rec_Empty argument
                        ' differs.
                        T_NumRec = Add_Rec_Empty(19, "ACC_B")
                    Else
                        If CDate(tDS.Tables("ACC_B").Rows(I)("LastDate").ToString) >= CDate(DS.Tables("ACC_B").Rows(0)("LastDate").ToString) Then
                            T_NumRec = DS.Tables("ACC_B").Rows(0)("Number").ToString
                        Else
                            'No Update
                            T_NumRec = 0
                        End If
                    End If
                    DS.Clear()
                    Bar1.Value = Bar1.Value + 1
                    Add_To_Data(T_NumRec, "ACC_B", I)
                    Application.DoEvents()
                Next
                ' Marks every source customer as exported, as was done for ACC_A.
                tData_UpDate("ACC_B", "[SP] = " & tChange_To_String(True), "")
                tDS.Clear()
            End If
            ' The second checkbox exports ACC_X, ACC_Z, Stock_A with its Stock_C lines, Stock_W
            ' and Stock_V.
            If CheckBox2.Checked Then
                Label1.Text = "Export Tables List ..."
                ' ACC_X has no flag filter: every row is read and matched by UserName.
                tRead_To_DataSet("SELECT * FROM [ACC_X]", "ACC_X", tDS)
                Bar1.Maximum = tDS.Tables("ACC_X").Rows.Count
                Bar1.Value = 0

                For I = 0 To tDS.Tables("ACC_X").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [ACC_X] Where [UserName] = '" & tDS.Tables("ACC_X").Rows(I)("UserName").ToString.Replace("'", "''") & "'", "ACC_X", DS)
                    If DS.Tables("ACC_X").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(18, "ACC_X")
                    Else
                        If CDate(tDS.Tables("ACC_X").Rows(I)("LastDate").ToString) >= CDate(DS.Tables("ACC_X").Rows(0)("LastDate").ToString) Then
                            T_NumRec = DS.Tables("ACC_X").Rows(0)("Number").ToString
                        Else
                            'No Update
                            T_NumRec = 0
                        End If
                    End If
                    DS.Clear()
                    Bar1.Value = Bar1.Value + 1
                    Add_To_Data(T_NumRec, "ACC_X", I)
                    Application.DoEvents()
                Next
                tDS.Clear()
                Label1.Text = "Export Sections Table ..."
                ' ACC_Z is read whole and matched by Ras.
                tRead_To_DataSet("SELECT * FROM [ACC_Z]", "ACC_Z", tDS)
                Bar1.Maximum = tDS.Tables("ACC_Z").Rows.Count
                Bar1.Value = 0
                For I = 0 To tDS.Tables("ACC_Z").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [ACC_Z] Where [Ras] = '" & tDS.Tables("ACC_Z").Rows(I)("Ras").ToString.Replace("'", "''") & "'", "ACC_Z", DS)
                    If DS.Tables("ACC_Z").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(9, "ACC_Z")
                    Else
                        If CDate(tDS.Tables("ACC_Z").Rows(I)("LastDate").ToString) >= CDate(DS.Tables("ACC_Z").Rows(0)("LastDate").ToString) Then
                            T_NumRec = DS.Tables("ACC_Z").Rows(0)("Number").ToString
                        Else
                            'No Update
                            T_NumRec = 0
                        End If
                    End If
                    DS.Clear()
                    Bar1.Value = Bar1.Value + 1
                    Add_To_Data(T_NumRec, "ACC_Z", I)
                    Application.DoEvents()
                Next
                tDS.Clear()
                Label1.Text = "Export Products Table ..."
                If tDatabaseType = DatabaseTypes.SQLServer Then
                    ' Products are filtered on SP and read in Code order.
                    tRead_To_DataSet("SELECT * FROM [Stock_A] Where SP = " & "'False' Order By [Code]", "Stock_A", tDS)
                Else
                    tRead_To_DataSet("SELECT * FROM [Stock_A] Where SP = " & False & " Order By [Code]", "Stock_A", tDS)
                End If
                Bar1.Maximum = tDS.Tables("Stock_A").Rows.Count
                Bar1.Value = 0

                For I = 0 To tDS.Tables("Stock_A").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & tDS.Tables("Stock_A").Rows(I)("Code").ToString.Replace("'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(1, "Stock_A")
                    Else
                        If CDate(tDS.Tables("Stock_A").Rows(I)("LastDate").ToString) >= CDate(DS.Tables("Stock_A").Rows(0)("LastDate").ToString) Then
                            T_NumRec = DS.Tables("Stock_A").Rows(0)("Number").ToString
                            ' For an existing product that will be overwritten, its target lines
                            ' are removed first so that the inserts below replace them instead of
                            ' adding to them.
                            Data_Delete("Stock_C", " Where [Number] = " & T_NumRec)
                        Else
                            'No Update
                            T_NumRec = 0
                        End If
                    End If

                    DS.Clear()
                    Bar1.Value = Bar1.Value + 1
                    Add_To_Data(T_NumRec, "Stock_A", I)
                    ' Lines are read by the source product's own Number but inserted under the
                    ' target's T_NumRec. For example, the lines of source product 12 become lines
                    ' of target record 40.
                    If T_NumRec <> 0 Then
                        tRead_To_DataSet("Select * From Stock_C Where [Number] = " & tDS.Tables("Stock_A").Rows(I)("Number").ToString & " Order By [Code]", "Stock_C", tDS)
                        For II = 0 To tDS.Tables("Stock_C").Rows.Count - 1
                            Add_To_Data(T_NumRec, "Stock_C", II)
                        Next
                        ' Only Stock_C is emptied, so the Stock_A rows in tDS keep their indexes
                        ' for the outer loop.
                        tDS.Tables("Stock_C").Clear()
                    End If

                    Application.DoEvents()
                Next
                ' Every source product is flagged as exported, after its lines have been copied.
                tData_UpDate("Stock_A", "[SP] = " & tChange_To_String(True), "")
                ' Renumbering runs only if at least one product was read. Target numbers differ
                ' from the source's, so NumG and the lines' NumCode are rebuilt from codes. Every
                ' product whose CodeG equals this Code gets this Number as NumG, and every line
                ' with this Code and a non-zero NumCode gets this Number and this product's NameA.
                If tDS.Tables("Stock_A").Rows.Count > 0 Then
                    Label1.Text = "Arrangement Products Numbers ..."
                    Read_To_DataSet("SELECT * FROM [Stock_A]", "Stock_A", DS)
                    Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
                    ' Bar1.Value is set directly to I + 1, so it needs no reset before this loop.
                    For I = 0 To DS.Tables("Stock_A").Rows.Count - 1
                        tCode = DS.Tables("Stock_A").Rows(I)("Code").ToString
                        T_NumRec = DS.Tables("Stock_A").Rows(I)("Number").ToString
                        Data_UpDate("Stock_A", "[NumG] = " & T_NumRec, " Where [CodeG] = '" & tCode.Replace("'", "''") & "'")
                        Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec & ", [Name] = '" & DS.Tables("Stock_A").Rows(I)("NameA").ToString.Replace("'", "''") & "'", " Where [Code] = '" & tCode.Replace("'", "''") & "' And [NumCode] <> 0")
                        Bar1.Value = I + 1
                        Application.DoEvents()
                    Next
                    DS.Clear()
                End If
                tDS.Clear()
                Label1.Text = "Export Categories Table ..."
                ' Categories are read whole and matched by Name.
                tRead_To_DataSet("SELECT * FROM [Stock_W]", "Stock_W", tDS)
                Bar1.Maximum = tDS.Tables("Stock_W").Rows.Count
                Bar1.Value = 0
                For I = 0 To tDS.Tables("Stock_W").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & tDS.Tables("Stock_W").Rows(I)("Name").ToString.Replace("'", "''") & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(17, "Stock_W")
                    Else
                        If CDate(tDS.Tables("Stock_W").Rows(I)("LastDate").ToString) >= CDate(DS.Tables("Stock_W").Rows(0)("LastDate").ToString) Then
                            T_NumRec = DS.Tables("Stock_W").Rows(0)("Number").ToString
                        Else
                            'No Update
                            T_NumRec = 0
                        End If
                    End If
                    DS.Clear()
                    Bar1.Value = Bar1.Value + 1
                    Add_To_Data(T_NumRec, "Stock_W", I)
                    Application.DoEvents()
                Next
                tDS.Clear()
                ' Stock_V follows the same steps as Stock_W, including the same Add_Rec_Empty
                ' argument 17.
                tRead_To_DataSet("SELECT * FROM [Stock_V]", "Stock_V", tDS)
                Bar1.Maximum = tDS.Tables("Stock_V").Rows.Count
                Bar1.Value = 0
                For I = 0 To tDS.Tables("Stock_V").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & tDS.Tables("Stock_V").Rows(I)("Name").ToString.Replace("'", "''") & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(17, "Stock_V")
                    Else
                        If CDate(tDS.Tables("Stock_V").Rows(I)("LastDate").ToString) >= CDate(DS.Tables("Stock_V").Rows(0)("LastDate").ToString) Then
                            T_NumRec = DS.Tables("Stock_V").Rows(0)("Number").ToString
                        Else
                            'No Update
                            T_NumRec = 0
                        End If
                    End If
                    DS.Clear()
                    Bar1.Value = Bar1.Value + 1
                    Add_To_Data(T_NumRec, "Stock_V", I)
                    Application.DoEvents()
                Next
                tDS.Clear()
            End If

' Reached both after a normal run and through Resume from ExportFailed. Resume Next stops a
' failure while reconnecting from jumping back into the handler.
RestoreMain:
            On Error Resume Next
            ' Undoes the first swap, so DatabaseType is the program's own engine again.
            Mos = tDatabaseType
            tDatabaseType = DatabaseType
            DatabaseType = Mos
            GSQLConnection.Close()
            AccessConnection.Close()
            MySQLConnection.Close()

            ' The external connections are left closed after the export.
            tGSQLConnection.Close()
            tAccessConnection.Close()
            tMySQLConnection.Close()

            ' Reopens the program's own database in the main connections so that the rest of the
            ' program works as it did before the export.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                GSQLConnection.Open()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;" & "Data Source=" & DataName & ";")
                AccessConnection.Open()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
                MySQLConnection.Open()
            End If

            Me.Cursor = Cursors.Default
            ' ExportError holds the first trapped error; tables processed before it stay written.
            If ExportError = "" Then
                MessageBox.Show("The export process was successful", STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(ExportError, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            CmdOk.Enabled = True
            CmdCancel.Enabled = True
            CmdSave.Enabled = True
            CmdServer.Enabled = True
            ' The form closes after one attempt, whether it succeeded or failed.
            Me.Close()
        End If
        ' Keeps the normal path, including a No answer, from falling into ExportFailed.
        Exit Sub
ExportFailed:
        ' The description is read before Resume, which clears Err.
        ExportError = Err.Description
        Resume RestoreMain
    End Sub

    ''' <summary>
    ''' Closing goes through FormClosing, which restores S_Date.
    ''' </summary>
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' tS_Date is captured before Check_Connection overwrites S_Date. The silent test leaves
    ''' FileName empty if the stored database cannot be reached.
    ''' </summary>
    Private Sub FrmExpE1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "Pending The Identification Of The External Database ..."
        CmdServer.Enabled = True
        Bar1.Value = 0
        FileName.Text = ""
        tS_Date = S_Date
        Check_Connection()
    End Sub

    Private Sub FrmExpE1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close path, including after Ok and Save, so the date pattern set for the
        ' external engine does not outlive the form.
        S_Date = tS_Date
    End Sub

    ''' <summary>
    ''' One handler for all three boxes, applying the same Ok and Save rules as Check_Connection
    ''' without re-testing the connection.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        If CheckBox1.Checked Or CheckBox2.Checked Then
            If FileName.Text = "" Then
                CmdOk.Enabled = False
            Else
                CmdOk.Enabled = True
            End If
        Else
            CmdOk.Enabled = False
        End If

        CmdSave.Enabled = (CheckBox1.Checked Or CheckBox2.Checked Or CheckBox3.Checked)
    End Sub


End Class
