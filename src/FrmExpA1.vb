Imports System.Data.OleDb

''' <summary>
''' The form copies rows between two databases and temporarily changes shared values such as S_Date,
''' DatabaseType and tDatabaseType, so each change made here has a matching restore: S_Date when the
''' form closes, and the database types and connections at RestoreMain.
''' </summary>
Public Class FrmExpA1

    ''' <summary>
    ''' Swap temporary for exchanging DatabaseType and tDatabaseType in CmdOk_Click, once before the
    ''' export and once at RestoreMain.
    ''' </summary>
    Dim Mos As Byte
    Dim NumQ As Integer
    ''' <summary>
    ''' DS holds the lookups read by Read_To_DataSet and tDS holds the rows read by
    ''' tRead_To_DataSet; DataSet.Clear removes rows but keeps table schemas, so the same table
    ''' names are reused on each pass.
    ''' </summary>
    Dim DS, tDS As New DataSet
    ''' <summary>
    ''' Copy of the shared date format, taken before Check_Connection overwrites S_Date; FormClosing
    ''' writes it back so the rest of the program gets its own format again.
    ''' </summary>
    Dim tS_Date As String = S_Date
    Dim SType As Byte = 0
    ''' <summary>
    ''' Server part of the external connection string; it is built in Check_Connection and reused by
    ''' CmdOk_Click after the test connection is closed. The Access branch never sets or reads it,
    ''' so it keeps any earlier value.
    ''' </summary>
    Dim tSrvrConnectionString As String = ""
    ''' <summary>
    ''' Empty means no handled error occurred; otherwise it holds Err.Description captured at
    ''' ExportFailed and is shown instead of the success message.
    ''' </summary>
    Dim ExportError As String = ""

    ''' <summary>
    ''' Reads the first row of ConnectionImport from DataBase.Mdb in the startup folder, opens a
    ''' test connection of the stored type, shows the database name in FileName and sets S_Date to
    ''' that engine's date layout. Every connection it opens is closed at the end, so only
    ''' tDatabaseType, tSrvrConnectionString, FileName.Text and S_Date carry forward to CmdOk_Click.
    ''' With Tell False, as on Load, a failed connection only clears FileName; with Tell True it
    ''' also shows the error text.
    ''' </summary>
    Private Sub Check_Connection(Optional ByVal Tell As Boolean = False)

        PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb")

        Cmd.CommandText = "SELECT * FROM ConnectionImport"
        Cmd.Connection = Cn
        DR = Cmd.ExecuteReader
        DR.Read()
        ' tDatabaseType is set from SType before the Try, so the external type is recorded even
        ' when the connection below fails.
        tDatabaseType = DR.Item("SType")
        Try
            If tDatabaseType = DatabaseTypes.SQLServer Then '''''''''' SQL

                ' There are three SQL Server layouts: the local machine by its computer name with
                ' Windows authentication, a remote server over TCP (DBMSSOCN) with user name and
                ' password, or otherwise a SQLExpress instance at the stored address.
                If DR.Item("OnLocalComputer") = True Then
                    tSrvrConnectionString = "Data Source=" & My.Computer.Name & ";Integrated Security=SSPI;"
                Else
                    If DR.Item("OnComputerServer") = True Then
                        tSrvrConnectionString = "Data Source=" + DR.Item("ServerIPAddress") + ";Network Library=" & _
                                                "DBMSSOCN;User Id=" & DR.Item("UserName") & ";Password=" & DR.Item("UserPassword") & ";"
                    Else
                        tSrvrConnectionString = "Data Source=" + DR.Item("ServerIPAddress") + "\SQLExpress;Integrated " & _
                                                "Security=SSPI;User Id=" & DR.Item("UserName") & ";Password=" & DR.Item("UserPassword") & ";"
                    End If
                End If
                ' The catalog comes from the ServerName column, which is also shown in FileName
                ' and later used by CmdOk_Click as the database to open. S_Date is set only after
                ' Open succeeds, so a failed open leaves the previous date format in place.
                tGSQLConnection.ConnectionString = tSrvrConnectionString & "Initial Catalog=" & DR.Item("ServerName") & ";"
                tGSQLConnection.Open()
                FileName.Text = DR.Item("ServerName")

                S_Date = "MM/dd/yyyy"

            ElseIf tDatabaseType = DatabaseTypes.Access Then  '''''''''' Access

                ' For Access, ServerName is used as the Jet Data Source, so it holds the database
                ' file path; the same value becomes the Data Source again in CmdOk_Click.
                tAccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DR.Item("ServerName") & ";")
                tAccessConnection.Open()
                FileName.Text = DR.Item("ServerName")

                S_Date = "dd/MM/yyyy"

            ElseIf tDatabaseType = DatabaseTypes.MySql Then  '''''''''' MySql

                ' MySQL uses port 3306 in every branch; only the host differs: localhost when
                ' OnLocalComputer is set, otherwise ServerIPAddress.
                If DR.Item("OnLocalComputer") = True Then
                    tSrvrConnectionString = "Server=localhost" & ";Port=3306" & ";User Id=" & DR.Item("UserName") & ";Pwd=" & DR.Item("UserPassword") & ";"
                Else
                    If DR.Item("OnComputerServer") = True Then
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
            ' This enables CmdOk only provisionally; the checkbox test after the Try decides the
            ' final state.
            CmdOk.Enabled = True

        Catch ex As Exception
            ' Clearing FileName here is what keeps CmdOk disabled in the test below after a failed
            ' connection.
            FileName.Text = "" : If Tell Then MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
        End Try

        ' CmdOk needs CheckBox1 or CheckBox2 plus a database name. For example, CheckBox1 checked
        ' with FileName filled enables it, while only CheckBox3 checked leaves it off but still
        ' enables CmdSave, which does not use FileName.
        If CheckBox1.Checked = True Or CheckBox2.Checked = True Then
            If FileName.Text = "" Then
                CmdOk.Enabled = False
            Else
                CmdOk.Enabled = True
            End If
        Else
            CmdOk.Enabled = False
        End If

        CmdSave.Enabled = CheckBox1.Checked = True Or CheckBox2.Checked = True Or CheckBox3.Checked = True

        ' Everything is closed because this routine only tests the settings; CmdOk_Click reopens
        ' the external database itself from tSrvrConnectionString and FileName.Text.
        DR.Close()
        Cn.Close()
        tGSQLConnection.Close()
        tAccessConnection.Close()
        tMySQLConnection.Close()

    End Sub
    ''' <summary>
    ''' Passes the three checkbox states to POS_Export_Database_Access, hiding the form while it
    ''' runs, then closes the form; it does not depend on the connection tested by Check_Connection.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click

        Me.Visible = False
        POS_Export_Database_Access(CheckBox1.Checked, CheckBox2.Checked, CheckBox3.Checked)
        Me.Visible = True

        Me.Close()

    End Sub
    ''' <summary>
    ''' Clears progress and the database name first, so CmdOk stays disabled unless the settings
    ''' dialog returns OK and the new connection test succeeds; passing True makes a failed test
    ''' show its message.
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
    ''' Writes row Y of tDS table S into the record numbered NumRec through Data_UpDate, or for
    ''' Stock_C inserts a new child row that carries NumRec as its Number. NumRec 0 is the caller's
    ''' signal to skip the row. Values are joined into SQL text: strings in single quotes, numbers
    ''' bare via ToString, flags through Change_To_String, and dates through CDate then Format with
    ''' S_Date.
    ''' </summary>
    Private Sub Add_To_Data(ByVal NumRec As Integer, ByVal S As String, ByVal Y As Integer)

        ' With no handler active here, any error, such as CDate failing on an unreadable LastDate,
        ' passes up to the ExportFailed handler in CmdOk_Click and ends the whole export.
        On Error GoTo 0

        If NumRec = 0 Then Exit Sub

        ' Doubles single quotes in every non-null string column of this row in place, so A'B is
        ' stored as A''B and reads back as A'B inside the quotes. Because tDS itself is changed,
        ' passing the same row here twice would double the quotes again.
        For Each tCol As DataColumn In tDS.Tables(S).Columns
            If tCol.DataType Is GetType(String) AndAlso Not IsDBNull(tDS.Tables(S).Rows(Y).Item(tCol)) Then
                tDS.Tables(S).Rows(Y).Item(tCol) = tDS.Tables(S).Rows(Y).Item(tCol).ToString.Replace("'", "''")
            End If
        Next

        ' A table name not listed below does nothing beyond the quote doubling above.
        Select Case S

            ' ACC_A copies the listed columns, but Tools is always written as True rather than
            ' copied, matching the mark set on the rows read into tDS after the loop in
            ' CmdOk_Click.
            Case "ACC_A"

                Data_UpDate("ACC_A", "[Code] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Code").ToString & _
                                     "', [Name] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Name").ToString & _
                                     "', [CodeR] = '" & tDS.Tables("ACC_A").Rows(Y).Item("CodeR").ToString & _
                                     "', [NameR] = '" & tDS.Tables("ACC_A").Rows(Y).Item("NameR").ToString & _
                                     "', [Mos] = " & tDS.Tables("ACC_A").Rows(Y).Item("Mos").ToString & _
                                     ", [NoName] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y).Item("NoName").ToString) & _
                                     ", [SNoName] = '" & tDS.Tables("ACC_A").Rows(Y).Item("SNoName").ToString & _
                                     "', [SNoNameE] = '" & tDS.Tables("ACC_A").Rows(Y).Item("SNoNameE").ToString & _
                                     "', [NameKh] = '" & tDS.Tables("ACC_A").Rows(Y).Item("NameKh").ToString & _
                                     "', [NameKhE] = '" & tDS.Tables("ACC_A").Rows(Y).Item("NameKhE").ToString & _
                                     "', [Sol] = " & tDS.Tables("ACC_A").Rows(Y).Item("Sol").ToString & _
                                     ", [Money] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Money").ToString & _
                                     "', [RMoney] = '" & tDS.Tables("ACC_A").Rows(Y).Item("RMoney").ToString & _
                                     "', [Kind] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Kind").ToString & _
                                     "', [KindE] = '" & tDS.Tables("ACC_A").Rows(Y).Item("KindE").ToString & _
                                     "', [KindR] = '" & tDS.Tables("ACC_A").Rows(Y).Item("KindR").ToString & _
                                     "', [Date] = '" & Format(CDate(tDS.Tables("ACC_A").Rows(Y).Item("Date").ToString), S_Date) & _
                                     "', [Note] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Note").ToString & _
                                     "', [Nationality] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Nationality").ToString & _
                                     "', [Phone1] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Phone1").ToString & _
                                     "', [Phone2] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Phone2").ToString & _
                                     "', [Phone3] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Phone3").ToString & _
                                     "', [Fax] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Fax").ToString & _
                                     "', [Identity] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Identity").ToString & _
                                     "', [EMail] = '" & tDS.Tables("ACC_A").Rows(Y).Item("EMail").ToString & _
                                     "', [Web] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Web").ToString & _
                                     "', [Addr1] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Addr1").ToString & _
                                     "', [Addr2] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Addr2").ToString & _
                                     "', [Addr3] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Addr3").ToString & _
                                     "', [Addr4] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Addr4").ToString & _
                                     "', [Addr5] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Addr5").ToString & _
                                     "', [Addr6] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Addr6").ToString & _
                                     "', [TSale] = '" & tDS.Tables("ACC_A").Rows(Y).Item("TSale").ToString & _
                                     "', [TSaleE] = '" & tDS.Tables("ACC_A").Rows(Y).Item("TSaleE").ToString & _
                                     "', [Discount] = " & tDS.Tables("ACC_A").Rows(Y).Item("Discount").ToString & _
                                     ", [Gift] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y).Item("Gift").ToString) & _
                                     ", [TPay] = '" & tDS.Tables("ACC_A").Rows(Y).Item("TPay").ToString & _
                                     "', [TPayE] = '" & tDS.Tables("ACC_A").Rows(Y).Item("TPayE").ToString & _
                                     "', [Day] = '" & tDS.Tables("ACC_A").Rows(Y).Item("Day").ToString & _
                                     "', [PayPer] = " & tDS.Tables("ACC_A").Rows(Y).Item("PayPer").ToString & _
                                     ", [SP] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y).Item("SP").ToString) & _
                                     ", [Tools] = " & Change_To_String(True) & _
                                     ", [UserName] = '" & tDS.Tables("ACC_A").Rows(Y).Item("UserName").ToString & _
                                     "', [LastDate] = '" & Format(CDate(tDS.Tables("ACC_A").Rows(Y).Item("LastDate").ToString), S_Date) & "'", _
                                     " Where [Number] = " & NumRec)


            ' For ACC_B, SP is forced to True in the same way that Tools is for ACC_A.
            Case "ACC_B"

                Data_UpDate("ACC_B", "[Code] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Code").ToString & _
                                     "', [Name] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Name").ToString & _
                                     "', [CodeR] = '" & tDS.Tables("ACC_B").Rows(Y).Item("CodeR").ToString & _
                                     "', [NameR] = '" & tDS.Tables("ACC_B").Rows(Y).Item("NameR").ToString & _
                                     "', [Mos] = " & tDS.Tables("ACC_B").Rows(Y).Item("Mos").ToString & _
                                     ", [NoName] = " & Change_To_String(tDS.Tables("ACC_B").Rows(Y).Item("NoName").ToString) & _
                                     ", [SNoName] = '" & tDS.Tables("ACC_B").Rows(Y).Item("SNoName").ToString & _
                                     "', [SNoNameE] = '" & tDS.Tables("ACC_B").Rows(Y).Item("SNoNameE").ToString & _
                                     "', [FRased] = " & tDS.Tables("ACC_B").Rows(Y).Item("FRased").ToString & _
                                     ", [Money] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Money").ToString & _
                                     "', [RMoney] = '" & tDS.Tables("ACC_B").Rows(Y).Item("RMoney").ToString & _
                                     "', [KindR] = '" & tDS.Tables("ACC_B").Rows(Y).Item("KindR").ToString & _
                                     "', [Note] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Note").ToString & _
                                     "', [Nationality] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Nationality").ToString & _
                                     "', [Phone1] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Phone1").ToString & _
                                     "', [Phone2] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Phone2").ToString & _
                                     "', [Phone3] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Phone3").ToString & _
                                     "', [Fax] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Fax").ToString & _
                                     "', [Identity] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Identity").ToString & _
                                     "', [Addr1] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Addr1").ToString & _
                                     "', [Addr2] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Addr2").ToString & _
                                     "', [Addr3] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Addr3").ToString & _
                                     "', [Addr4] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Addr4").ToString & _
                                     "', [Addr5] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Addr5").ToString & _
                                     "', [Addr6] = '" & tDS.Tables("ACC_B").Rows(Y).Item("Addr6").ToString & _
                                     "', [Allow] = " & tDS.Tables("ACC_B").Rows(Y).Item("Allow").ToString & _
                                     ", [SP] = " & Change_To_String(True) & _
                                     ", [UserName] = '" & tDS.Tables("ACC_B").Rows(Y).Item("UserName").ToString & _
                                     "', [LastDate] = '" & Format(CDate(tDS.Tables("ACC_B").Rows(Y).Item("LastDate").ToString), S_Date) & "'", _
                                     " Where [Number] = " & NumRec)


            ' ACC_X carries only Note, UserName and LastDate; UserName is also the key CmdOk_Click
            ' used to find the record.
            Case "ACC_X"

                Data_UpDate("ACC_X", "[Note] = '" & tDS.Tables("ACC_X").Rows(Y).Item("Note").ToString & _
                                     "', [UserName] = '" & tDS.Tables("ACC_X").Rows(Y).Item("UserName").ToString & _
                                     "', [LastDate] = '" & Format(CDate(tDS.Tables("ACC_X").Rows(Y).Item("LastDate").ToString), S_Date) & "'", _
                                     " Where [Number] = " & NumRec)


            ' ACC_Z carries Ras, its lookup key, along with UserName and LastDate.
            Case "ACC_Z"

                Data_UpDate("ACC_Z", "[Ras] = '" & tDS.Tables("ACC_Z").Rows(Y).Item("Ras").ToString & _
                                     "', [UserName] = '" & tDS.Tables("ACC_Z").Rows(Y).Item("UserName").ToString & _
                                     "', [LastDate] = '" & Format(CDate(tDS.Tables("ACC_Z").Rows(Y).Item("LastDate").ToString), S_Date) & "'", _
                                     " Where [Number] = " & NumRec)


            ' For Stock_A, NoTKE is not copied from its own column but derived from NoTK through
            ' To_English, and SP is forced to True. NumG is copied as is and corrected afterwards
            ' in CmdOk_Click by matching CodeG against item codes.
            Case "Stock_A"

                Data_UpDate("Stock_A", "[Code] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Code").ToString & _
                                       "', [NameA] = '" & tDS.Tables("Stock_A").Rows(Y).Item("NameA").ToString & _
                                       "', [NameE] = '" & tDS.Tables("Stock_A").Rows(Y).Item("NameE").ToString & _
                                       "', [NoPec] = '" & tDS.Tables("Stock_A").Rows(Y).Item("NoPec").ToString & _
                                       "', [NoPecE] = '" & tDS.Tables("Stock_A").Rows(Y).Item("NoPecE").ToString & _
                                       "', [SGroup] = '" & tDS.Tables("Stock_A").Rows(Y).Item("SGroup").ToString & _
                                       "', [Gather] = " & Change_To_String(tDS.Tables("Stock_A").Rows(Y).Item("Gather").ToString) & _
                                       ", [FileName] = '" & tDS.Tables("Stock_A").Rows(Y).Item("FileName").ToString & _
                                       "', [GNum] = " & tDS.Tables("Stock_A").Rows(Y).Item("GNum").ToString & _
                                       ", [GCode] = '" & tDS.Tables("Stock_A").Rows(Y).Item("GCode").ToString & _
                                       "', [Quality] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Quality").ToString & _
                                       "', [Mensure] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Mensure").ToString & _
                                       "', [Source] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Source").ToString & _
                                       "', [Place] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Place").ToString & _
                                       "', [Maker] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Maker").ToString & _
                                       "', [Color] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Color").ToString & _
                                       "', [Origin] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Origin").ToString & _
                                       "', [Style] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Style").ToString & _
                                       "', [Type1] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Type1").ToString & _
                                       "', [Type2] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Type2").ToString & _
                                       "', [Serial1] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Serial1").ToString & _
                                       "', [Serial2] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Serial2").ToString & _
                                       "', [NumType] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumType").ToString & _
                                       ", [DefType] = " & Change_To_String(tDS.Tables("Stock_A").Rows(Y).Item("DefType").ToString) & _
                                       ", [NumLow] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumLow").ToString & _
                                       ", [NumHigh] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumHigh").ToString & _
                                       ", [NH] = " & tDS.Tables("Stock_A").Rows(Y).Item("NH").ToString & _
                                       ", [VAT] = " & tDS.Tables("Stock_A").Rows(Y).Item("VAT").ToString & _
                                       ", [Gift] = " & tDS.Tables("Stock_A").Rows(Y).Item("Gift").ToString & _
                                       ", [NumG] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumG").ToString & _
                                       ", [CodeG] = '" & tDS.Tables("Stock_A").Rows(Y).Item("CodeG").ToString & _
                                       "', [TypeG1] = '" & tDS.Tables("Stock_A").Rows(Y).Item("TypeG1").ToString & _
                                       "', [NumT] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumT").ToString & _
                                       ", [TypeG2] = '" & tDS.Tables("Stock_A").Rows(Y).Item("TypeG2").ToString & _
                                       "', [Money] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Money").ToString & _
                                       "', [RMoney] = '" & tDS.Tables("Stock_A").Rows(Y).Item("RMoney").ToString & _
                                       "', [NoTK] = '" & tDS.Tables("Stock_A").Rows(Y).Item("NoTK").ToString & _
                                       "', [NoTKE] = '" & To_English(tDS.Tables("Stock_A").Rows(Y).Item("NoTK").ToString) & _
                                       "', [Pur06] = " & tDS.Tables("Stock_A").Rows(Y).Item("Pur06").ToString & _
                                       ", [Pur16] = " & tDS.Tables("Stock_A").Rows(Y).Item("Pur16").ToString & _
                                       ", [Sale01] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale01").ToString & _
                                       ", [Sale02] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale02").ToString & _
                                       ", [Sale03] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale03").ToString & _
                                       ", [Sale04] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale04").ToString & _
                                       ", [Sale05] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale05").ToString & _
                                       ", [Sale06] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale06").ToString & _
                                       ", [Sale11] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale11").ToString & _
                                       ", [Sale12] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale12").ToString & _
                                       ", [Sale13] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale13").ToString & _
                                       ", [Sale14] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale14").ToString & _
                                       ", [Sale15] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale15").ToString & _
                                       ", [Sale16] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale16").ToString & _
                                       ", [LSale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("LSale1").ToString & _
                                       ", [OSale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("OSale1").ToString & _
                                       ", [WSale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("WSale1").ToString & _
                                       ", [ASale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("ASale1").ToString & _
                                       ", [LSale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("LSale2").ToString & _
                                       ", [OSale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("OSale2").ToString & _
                                       ", [WSale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("WSale2").ToString & _
                                       ", [ASale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("ASale2").ToString & _
                                       ", [SolRet] = " & tDS.Tables("Stock_A").Rows(Y).Item("SolRet").ToString & _
                                       ", [Note] = '" & tDS.Tables("Stock_A").Rows(Y).Item("Note").ToString & _
                                       "', [SP] = " & Change_To_String(True) & _
                                       ", [UserName] = '" & tDS.Tables("Stock_A").Rows(Y).Item("UserName").ToString & _
                                       "', [LastDate] = '" & Format(CDate(tDS.Tables("Stock_A").Rows(Y).Item("LastDate").ToString), S_Date) & "'", _
                                       " Where [Number] = " & NumRec)


            ' Stock_C is inserted rather than updated: for an existing item the caller has already
            ' deleted the lines under NumRec. The NumCode written here is later replaced in
            ' CmdOk_Click by the matching item's Number.
            Case "Stock_C"

                Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", _
                                        NumRec & ", " & tDS.Tables("Stock_C").Rows(Y).Item("NumCode").ToString & _
                                        ", '" & tDS.Tables("Stock_C").Rows(Y).Item("Code").ToString & _
                                        "', '" & tDS.Tables("Stock_C").Rows(Y).Item("Name").ToString & _
                                        "', '" & tDS.Tables("Stock_C").Rows(Y).Item("Mensure").ToString & _
                                        "', '" & tDS.Tables("Stock_C").Rows(Y).Item("Color").ToString & _
                                        "', '" & tDS.Tables("Stock_C").Rows(Y).Item("Type").ToString & _
                                        "', " & tDS.Tables("Stock_C").Rows(Y).Item("Qty").ToString & _
                                        ", '" & tDS.Tables("Stock_C").Rows(Y).Item("TPrice").ToString & _
                                        "', " & tDS.Tables("Stock_C").Rows(Y).Item("UPrice").ToString & _
                                        ", " & tDS.Tables("Stock_C").Rows(Y).Item("Total").ToString)


            ' Stock_W and Stock_V share the same column set, and CmdOk_Click matches both by Name.
            Case "Stock_W"

                Data_UpDate("Stock_W", "[Code] = '" & tDS.Tables("Stock_W").Rows(Y).Item("Code").ToString & _
                                       "', [Name] = '" & tDS.Tables("Stock_W").Rows(Y).Item("Name").ToString & _
                                       "', [Note] = '" & tDS.Tables("Stock_W").Rows(Y).Item("Note").ToString & _
                                       "', [UserName] = '" & tDS.Tables("Stock_W").Rows(Y).Item("UserName").ToString & _
                                       "', [LastDate] = '" & Format(CDate(tDS.Tables("Stock_W").Rows(Y).Item("LastDate").ToString), S_Date) & "'", _
                                       " Where [Number] = " & NumRec)


            Case "Stock_V"

                Data_UpDate("Stock_V", "[Code] = '" & tDS.Tables("Stock_V").Rows(Y).Item("Code").ToString & _
                                       "', [Name] = '" & tDS.Tables("Stock_V").Rows(Y).Item("Name").ToString & _
                                       "', [Note] = '" & tDS.Tables("Stock_V").Rows(Y).Item("Note").ToString & _
                                       "', [UserName] = '" & tDS.Tables("Stock_V").Rows(Y).Item("UserName").ToString & _
                                       "', [LastDate] = '" & Format(CDate(tDS.Tables("Stock_V").Rows(Y).Item("LastDate").ToString), S_Date) & "'", _
                                       " Where [Number] = " & NumRec)

        End Select

    End Sub
    ''' <summary>
    ''' After confirmation, this swaps DatabaseType and tDatabaseType. It then opens DataName on the
    ''' t-prefixed connections and the database in FileName on the plain ones, and copies each
    ''' selected table row by row. Each row read into tDS is matched by a key column against the
    ''' database that Read_To_DataSet reads and Data_UpDate writes. With no match, Add_Rec_Empty
    ''' supplies a new record number; a match is overwritten only when the tDS LastDate is equal or
    ''' later; otherwise T_NumRec 0 skips the row.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click

        ' Resume Next covers only the confirmation and setup; the handler switches to ExportFailed
        ' before any connection is opened.
        On Error Resume Next

        If MsgBox(LMessage(36), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) <> MsgBoxResult.Yes Then Exit Sub

        Cursor = Cursors.WaitCursor

        CmdServer.Enabled = False
        CmdCancel.Enabled = False
        CmdSave.Enabled = False
        CmdOk.Enabled = False

        Dim x As Integer
        Dim y As Integer
        Dim Uy As Integer
        Dim Uz As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        '''''''''''''''''''''''''''''''''''''''''''''
        '''''''''' First Database Server
        Mos = DatabaseType
        ' After the swap, DatabaseType holds the external type read in Check_Connection and
        ' tDatabaseType holds the type normally in use; RestoreMain swaps them back.
        DatabaseType = tDatabaseType
        tDatabaseType = Mos
        ' The plain connections are closed here so they can be repointed at the external database
        ' below.
        GSQLConnection.Close()
        AccessConnection.Close()
        MySQLConnection.Close()
        ExportError = ""
        On Error GoTo ExportFailed
        ' Opens DataName with SrvrConnectionString on the t-prefixed connection chosen by
        ' tDatabaseType, which now holds the type normally in use.
        If tDatabaseType = DatabaseTypes.SQLServer Then '''''''''' SQL
            tGSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
            tGSQLConnection.Open()
        ElseIf tDatabaseType = DatabaseTypes.Access Then  '''''''''' Access
            tAccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DataName & ";")
            tAccessConnection.Open()
        ElseIf tDatabaseType = DatabaseTypes.MySql Then  '''''''''' MySql
            tMySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
            tMySQLConnection.Open()
        End If

        ''''''''''''''''''''''''''''''''''''''''''''
        '''''''''' Second Database Server
        If DatabaseType = DatabaseTypes.SQLServer Then '''''''''' SQL
            ' Opens the database named in FileName with tSrvrConnectionString, the same target
            ' that Check_Connection tested, on the plain connection chosen by DatabaseType.
            GSQLConnection.ConnectionString = tSrvrConnectionString & "Initial Catalog=" & FileName.Text & ";"
            GSQLConnection.Open()
        ElseIf DatabaseType = DatabaseTypes.Access Then  '''''''''' Access
            AccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & FileName.Text & ";")
            AccessConnection.Open()
        ElseIf DatabaseType = DatabaseTypes.MySql Then  '''''''''' MySql
            MySQLConnection.ConnectionString = tSrvrConnectionString & "Database=" & FileName.Text & ";"
            MySQLConnection.Open()
        End If

        If CheckBox1.Checked = True Then


            Label1.Text = "جاري تصدير جدول الحسابات"
            ' Concatenating False yields the text False; SQL Server receives it quoted as 'False'
            ' and converts it for a bit column, while the other engines receive it bare.
            If tDatabaseType = DatabaseTypes.SQLServer Then
                tRead_To_DataSet("SELECT * FROM [ACC_A] Where Tools = '" & False & "'", "ACC_A", tDS)
            Else
                tRead_To_DataSet("SELECT * FROM [ACC_A] Where Tools = " & False, "ACC_A", tDS)
            End If

            ' Bar1 advances one step per row read; the step is added before Add_To_Data, so a
            ' skipped row still advances the bar.
            Bar1.Maximum = tDS.Tables("ACC_A").Rows.Count

            Bar1.Value = 0
            For x = 0 To tDS.Tables("ACC_A").Rows.Count - 1
                ' Quotes are doubled here because this lookup runs before Add_To_Data doubles them
                ' in the tDS row.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & tDS.Tables("ACC_A").Rows(x).Item("Code").ToString.Replace("'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(10, "ACC_A")
                Else
                    ' The tDS row wins on an equal or later LastDate and T_NumRec becomes the
                    ' matched record's Number; if the matched record's LastDate is later, T_NumRec
                    ' is 0 and Add_To_Data leaves it untouched.
                    If CDate(tDS.Tables("ACC_A").Rows(x).Item("LastDate").ToString) >= CDate(DS.Tables("ACC_A").Rows(0).Item("LastDate").ToString) Then
                        T_NumRec = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                    Else
                        T_NumRec = 0
                    End If
                End If

                ' Clearing DS before the next lookup means Rows.Count and Rows(0) describe only
                ' the next code.
                DS.Clear()
                Bar1.Value = Bar1.Value + 1

                Add_To_Data(T_NumRec, "ACC_A", x)

                ' DoEvents keeps the form repainting and the bar moving; the four buttons were
                ' disabled above, so they cannot be clicked meanwhile.
                Application.DoEvents()
            Next
            ' The empty condition sets Tools True on every row of this table, including rows
            ' skipped because the other copy was newer, so a later run selects only rows whose
            ' Tools is False again.
            tData_UpDate("ACC_A", "[Tools] = " & tChange_To_String(True), "")
            tDS.Clear()


            ' ACC_B follows the ACC_A pattern, with SP as the export flag, Code as the key and 19
            ' as the Add_Rec_Empty argument.
            Label1.Text = "جاري تصدير جدول الزبائن"
            If tDatabaseType = DatabaseTypes.SQLServer Then
                tRead_To_DataSet("SELECT * FROM [ACC_B] Where SP = '" & False & "'", "ACC_B", tDS)
            Else
                tRead_To_DataSet("SELECT * FROM [ACC_B] Where SP = " & False, "ACC_B", tDS)
            End If
            Bar1.Maximum = tDS.Tables("ACC_B").Rows.Count

            Bar1.Value = 0
            For y = 0 To tDS.Tables("ACC_B").Rows.Count - 1
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & tDS.Tables("ACC_B").Rows(y).Item("Code").ToString.Replace("'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(19, "ACC_B")
                Else
                    If CDate(tDS.Tables("ACC_B").Rows(y).Item("LastDate").ToString) >= CDate(DS.Tables("ACC_B").Rows(0).Item("LastDate").ToString) Then
                        T_NumRec = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                    Else
                        T_NumRec = 0
                    End If
                End If

                DS.Clear()
                Bar1.Value = Bar1.Value + 1

                Add_To_Data(T_NumRec, "ACC_B", y)

                Application.DoEvents()
            Next
            tData_UpDate("ACC_B", "[SP] = " & tChange_To_String(True), "")
            tDS.Clear()

        End If

        ' CheckBox2 covers ACC_X, ACC_Z, Stock_A with its Stock_C lines, Stock_W and Stock_V.
        ' ACC_X, ACC_Z, Stock_W and Stock_V are read without a flag filter, so all of their rows
        ' are compared on every run.
        If CheckBox2.Checked = True Then
            Label1.Text = "جاري تصدير جدول الطاولات"
            tRead_To_DataSet("SELECT * FROM [ACC_X]", "ACC_X", tDS)
            Bar1.Maximum = tDS.Tables("ACC_X").Rows.Count

            Bar1.Value = 0
            For Uy = 0 To tDS.Tables("ACC_X").Rows.Count - 1
                ' ACC_X is keyed by UserName. If two rows share a UserName, the second is compared
                ' against the LastDate the first just wrote, so it overwrites only when its own
                ' LastDate is equal or later.
                Read_To_DataSet("SELECT * FROM [ACC_X] Where [UserName] = '" & tDS.Tables("ACC_X").Rows(Uy).Item("UserName").ToString.Replace("'", "''") & "'", "ACC_X", DS)
                If DS.Tables("ACC_X").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(18, "ACC_X")
                Else
                    If CDate(tDS.Tables("ACC_X").Rows(Uy).Item("LastDate").ToString) >= CDate(DS.Tables("ACC_X").Rows(0).Item("LastDate").ToString) Then
                        T_NumRec = DS.Tables("ACC_X").Rows(0).Item("Number").ToString
                    Else
                        T_NumRec = 0
                    End If
                End If

                DS.Clear()
                Bar1.Value = Bar1.Value + 1

                Add_To_Data(T_NumRec, "ACC_X", Uy)

                Application.DoEvents()
            Next
            tDS.Clear()


            Label1.Text = "جاري تصدير جدول الأقسام"
            tRead_To_DataSet("SELECT * FROM [ACC_Z]", "ACC_Z", tDS)
            Bar1.Maximum = tDS.Tables("ACC_Z").Rows.Count

            Bar1.Value = 0
            For Uz = 0 To tDS.Tables("ACC_Z").Rows.Count - 1
                ' ACC_Z follows the same steps, keyed by Ras.
                Read_To_DataSet("SELECT * FROM [ACC_Z] Where [Ras] = '" & tDS.Tables("ACC_Z").Rows(Uz).Item("Ras").ToString.Replace("'", "''") & "'", "ACC_Z", DS)
                If DS.Tables("ACC_Z").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(9, "ACC_Z")
                Else
                    If CDate(tDS.Tables("ACC_Z").Rows(Uz).Item("LastDate").ToString) >= CDate(DS.Tables("ACC_Z").Rows(0).Item("LastDate").ToString) Then
                        T_NumRec = DS.Tables("ACC_Z").Rows(0).Item("Number").ToString
                    Else
                        T_NumRec = 0
                    End If
                End If

                DS.Clear()
                Bar1.Value = Bar1.Value + 1

                Add_To_Data(T_NumRec, "ACC_Z", Uz)

                Application.DoEvents()
            Next
            tDS.Clear()


            Label1.Text = "جاري تصدير جداول المواد"
            If tDatabaseType = DatabaseTypes.SQLServer Then
                ' The Order By means that new items are added in code order.
                tRead_To_DataSet("SELECT * FROM [Stock_A] Where SP = '" & False & "' Order By [Code]", "Stock_A", tDS)
            Else
                tRead_To_DataSet("SELECT * FROM [Stock_A] Where SP = " & False & " Order By [Code]", "Stock_A", tDS)
            End If
            Bar1.Maximum = tDS.Tables("Stock_A").Rows.Count

            Bar1.Value = 0
            For j = 0 To tDS.Tables("Stock_A").Rows.Count - 1
                Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & tDS.Tables("Stock_A").Rows(j).Item("Code").ToString.Replace("'", "''") & "'", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(1, "Stock_A")
                Else
                    ' When an existing item is overwritten, its Stock_C lines are deleted first,
                    ' so the lines copied below replace them rather than add to them.
                    If CDate(tDS.Tables("Stock_A").Rows(j).Item("LastDate").ToString) >= CDate(DS.Tables("Stock_A").Rows(0).Item("LastDate").ToString) Then
                        T_NumRec = DS.Tables("Stock_A").Rows(0).Item("Number").ToString
                        Data_Delete("Stock_C", " Where [Number] = " & T_NumRec)
                    Else
                        T_NumRec = 0
                    End If
                End If

                DS.Clear()
                Bar1.Value = Bar1.Value + 1

                Add_To_Data(T_NumRec, "Stock_A", j)

                ' Stock_C lines are copied only for items actually written. They are found by the
                ' Number of the tDS item row, and Add_To_Data stores them under T_NumRec instead.
                If T_NumRec <> 0 Then
                    tRead_To_DataSet("Select * From Stock_C Where [Number] = " & tDS.Tables("Stock_A").Rows(j).Item("Number").ToString & " Order By [Code]", "Stock_C", tDS)
                    For k = 0 To tDS.Tables("Stock_C").Rows.Count - 1
                        Add_To_Data(T_NumRec, "Stock_C", k)
                    Next
                    ' Only Stock_C is cleared, because tDS must still hold the Stock_A rows this
                    ' loop is walking.
                    tDS.Tables("Stock_C").Clear()
                End If

                Application.DoEvents()
            Next
            tData_UpDate("Stock_A", "[SP] = " & tChange_To_String(True), "")

            ' Record numbers are not carried across, so each item's Number is pushed into
            ' references made by code. For example, if item A1 has Number 57, items whose CodeG is
            ' A1 get NumG 57, and Stock_C lines with Code A1 and non-zero NumCode get NumCode 57
            ' and the item's NameA as Name.
            If tDS.Tables("Stock_A").Rows.Count > 0 Then
                Label1.Text = "جاري ترتيب أرقام المواد"
                Read_To_DataSet("SELECT * FROM [Stock_A]", "Stock_A", DS)

                Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
                For i = 0 To DS.Tables("Stock_A").Rows.Count - 1

                    tCode = DS.Tables("Stock_A").Rows(i).Item("Code").ToString
                    T_NumRec = DS.Tables("Stock_A").Rows(i).Item("Number").ToString

                    Data_UpDate("Stock_A", "[NumG] = " & T_NumRec, " Where [CodeG] = '" & tCode.Replace("'", "''") & "'")
                    Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec & ", [Name] = '" & DS.Tables("Stock_A").Rows(i).Item("NameA").ToString.Replace("'", "''") & "'", " Where [Code] = '" & tCode.Replace("'", "''") & "' And [NumCode] <> 0")

                    ' The value is set from the index rather than incremented, so this pass tracks
                    ' its own position against the new Maximum.
                    Bar1.Value = i + 1

                    Application.DoEvents()
                Next
                DS.Clear()
            End If
            tDS.Clear()


            Label1.Text = "جاري تصدير جدول المجموعات"
            tRead_To_DataSet("SELECT * FROM [Stock_W]", "Stock_W", tDS)
            Bar1.Maximum = tDS.Tables("Stock_W").Rows.Count

            Bar1.Value = 0
            ' Stock_W reuses j as its counter; it is keyed by Name and new records come from
            ' Add_Rec_Empty(17).
            For j = 0 To tDS.Tables("Stock_W").Rows.Count - 1
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & tDS.Tables("Stock_W").Rows(j).Item("Name").ToString.Replace("'", "''") & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(17, "Stock_W")
                Else
                    If CDate(tDS.Tables("Stock_W").Rows(j).Item("LastDate").ToString) >= CDate(DS.Tables("Stock_W").Rows(0).Item("LastDate").ToString) Then
                        T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                    Else
                        T_NumRec = 0
                    End If
                End If

                DS.Clear()
                Bar1.Value = Bar1.Value + 1

                Add_To_Data(T_NumRec, "Stock_W", j)

                Application.DoEvents()
            Next
            tDS.Clear()


            ' Stock_V follows the same steps as Stock_W, using k and Name as the key, and leaves
            ' the previous status text in Label1.
            tRead_To_DataSet("SELECT * FROM [Stock_V]", "Stock_V", tDS)
            Bar1.Maximum = tDS.Tables("Stock_V").Rows.Count

            Bar1.Value = 0
            For k = 0 To tDS.Tables("Stock_V").Rows.Count - 1
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & tDS.Tables("Stock_V").Rows(k).Item("Name").ToString.Replace("'", "''") & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count = 0 Then
                    T_NumRec = Add_Rec_Empty(17, "Stock_V")
                Else
                    If CDate(tDS.Tables("Stock_V").Rows(k).Item("LastDate").ToString) >= CDate(DS.Tables("Stock_V").Rows(0).Item("LastDate").ToString) Then
                        T_NumRec = DS.Tables("Stock_V").Rows(0).Item("Number").ToString
                    Else
                        T_NumRec = 0
                    End If
                End If

                DS.Clear()
                Bar1.Value = Bar1.Value + 1

                Add_To_Data(T_NumRec, "Stock_V", k)

                Application.DoEvents()
            Next
            tDS.Clear()

        End If
        '''''''''''''''''''''''''''''''''''''''''''''
RestoreMain:
        ' This point is reached both by falling through after a finished export and through Resume
        ' from ExportFailed. Resume Next lets every close and reopen be attempted even if one of
        ' them fails.
        On Error Resume Next
        ' Swapping back makes DatabaseType name the normal type again and tDatabaseType the
        ' external one, as Check_Connection left them.
        Mos = tDatabaseType
        tDatabaseType = DatabaseType
        DatabaseType = Mos
        GSQLConnection.Close()
        AccessConnection.Close()
        MySQLConnection.Close()
        tGSQLConnection.Close()
        tAccessConnection.Close()
        tMySQLConnection.Close()
        ' Reopens DataName with SrvrConnectionString on the plain connection chosen by
        ' DatabaseType, so the plain connections point at the usual database again.
        If DatabaseType = DatabaseTypes.SQLServer Then '''''''''' SQL
            GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
            GSQLConnection.Open()
        ElseIf DatabaseType = DatabaseTypes.Access Then  '''''''''' Access
            AccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DataName & ";")
            AccessConnection.Open()
        ElseIf DatabaseType = DatabaseTypes.MySql Then  '''''''''' MySql
            MySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
            MySQLConnection.Open()
        End If

        '''''''''''''''''''''''''''''''''''''''''''''

        Cursor = Cursors.Default
        ' ExportError is set only at ExportFailed, so an empty value means no error was handled
        ' once connections started opening.
        If ExportError = "" Then
            MessageBox.Show("تمت عملية التصدير بنجاح", STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show(ExportError, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        CmdOk.Enabled = True
        CmdCancel.Enabled = True
        CmdSave.Enabled = True
        CmdServer.Enabled = True

        Me.Close()
        ' Exit Sub keeps the normal path from running on into ExportFailed.
        Exit Sub
ExportFailed:
        ' The description is saved before Resume, which clears the Err object.
        ExportError = Err.Description
        Resume RestoreMain
    End Sub
    ''' <summary>
    ''' Closing the form runs FormClosing, which restores S_Date.
    ''' </summary>
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Clears progress and the database name, saves S_Date, then tests the stored external settings
    ''' without messages; a successful test fills FileName, so CmdOk enables as soon as CheckBox1 or
    ''' CheckBox2 is checked.
    ''' </summary>
    Private Sub FrmExpA1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Label1.Text = "انتظار تحديد قاعدة البيانات الخارجية ..."

        CmdServer.Enabled = True

        Bar1.Value = 0
        FileName.Text = ""

        ' S_Date is saved again right before Check_Connection overwrites it, so the value restored
        ' on closing is the one in effect when the form loaded.
        tS_Date = S_Date

        Check_Connection()

    End Sub

    Private Sub FrmExpA1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Puts back the date layout replaced in Check_Connection; this runs on every close path,
        ' including CmdOk, CmdSave and CmdCancel.
        S_Date = tS_Date

    End Sub


    ''' <summary>
    ''' One handler serves all three checkboxes and repeats the enable rules from the end of
    ''' Check_Connection: CmdOk needs CheckBox1 or CheckBox2 plus a database name, and CmdSave needs
    ''' any one box.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged

        If CheckBox1.Checked = True Or CheckBox2.Checked = True Then
            If FileName.Text = "" Then
                CmdOk.Enabled = False
            Else
                CmdOk.Enabled = True
            End If
        Else
            CmdOk.Enabled = False
        End If

        ' Only the first = is an assignment; the ones on the right are comparisons combined with
        ' Or, and their result becomes Enabled.
        CmdSave.Enabled = CheckBox1.Checked = True Or CheckBox2.Checked = True Or CheckBox3.Checked = True

    End Sub


End Class
