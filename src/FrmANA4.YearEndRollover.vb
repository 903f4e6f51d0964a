Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Partial Public Class FrmANA4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the books into a new database. It checks that three accounts exist, then copies
    ''' master tables from the current database into the one named in FrmNDocA and copies Stock_F
    ''' documents of three named kinds. It posts an opening entry from the balances in DG and builds
    ''' an opening inventory from the period's stock movements. Finally it relinks number columns by
    ''' Code and reconnects to the original database. The global connections point at the target
    ''' during the copy, while the local *_Old connections read the source.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click

        ' A failing step is passed over as before, but Copy_Err keeps the first error, to show it in
        ' place of the success message.
        On Error GoTo Copy_Err
        ' sErr stays empty while no step raises an error. The final message box tests it to choose
        ' between LMessage(29) and the recorded error text.
        Dim sErr As String = ""

        ' PassGo is a shared flag that dialogs such as FrmFilterA and FrmFixedA also set. It is
        ' reset here so the three account checks start from a passing state, and any failed check
        ' turns it off for the rest of the method.
        PassGo = True

        If PassGo Then
            ' First check: an ACC_A account whose Code equals Users_Code3 must exist in the
            ' current database. Each database kind has its own command and reader objects, so the
            ' same lookup is written once per kind.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'"
                GDR = GSQLCmd.ExecuteReader

                ' Read advances to the first row, but HasRows reports whether the query returned
                ' any row at all, so the test below does not depend on what Read returned.
                GDR.Read()

                ' With no matching account, PassGo is cleared and a warning is shown. The If
                ' PassGo guards then skip the two later checks, so only the first missing account
                ' is reported before the method leaves.
                If GDR.HasRows = False Then

                    PassGo = False

                    MsgBox("لا تستطيع التدوير لعدم وجود حساب الأرباح والخسائر المدورة", MsgBoxStyle.Exclamation, STitle)

                End If

                ' The shared GDR reader is closed here because the same global command and
                ' connection run the next check.
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then

                ' Access form of the same check, using the global AccessCmd and AccessDR.
                AccessCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'"
                AccessDR = AccessCmd.ExecuteReader

                AccessDR.Read()

                If AccessDR.HasRows = False Then

                    PassGo = False

                    MsgBox("لا تستطيع التدوير لعدم وجود حساب الأرباح والخسائر المدورة", MsgBoxStyle.Exclamation, STitle)

                End If

                ' AccessDR is closed for the same reason as GDR: the next check reuses the same
                ' command.
                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                ' MySQL form of the check. As in every MySQL query in this method, column and
                ' table names are written without brackets.
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Users_Code3 & "'"
                MyDR = MySQLCmd.ExecuteReader

                MyDR.Read()

                If MyDR.HasRows = False Then

                    PassGo = False

                    MsgBox("لا تستطيع التدوير لعدم وجود حساب الأرباح والخسائر المدورة", MsgBoxStyle.Exclamation, STitle)

                End If

                ' MyDR is closed before MySQLCmd is given the next query text.
                MyDR.Close()

            End If
        End If

        '------------------

        If PassGo Then

            ' Second check, run only if the first passed: the account with Code Users_Code13 must
            ' exist. Its Code later becomes Z3, the account that takes the SumJ adjustment and the
            ' credit line of the opening-inventory entry.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'"
                GDR = GSQLCmd.ExecuteReader

                GDR.Read()

                If GDR.HasRows = False Then

                    PassGo = False

                    MsgBox("لا تستطيع التدوير لعدم وجود حساب رأس المال", MsgBoxStyle.Exclamation, STitle)

                End If

                ' Closing the reader frees the global command for the third check.
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then

                AccessCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'"
                AccessDR = AccessCmd.ExecuteReader

                AccessDR.Read()

                If AccessDR.HasRows = False Then

                    PassGo = False

                    MsgBox("لا تستطيع التدوير لعدم وجود حساب رأس المال", MsgBoxStyle.Exclamation, STitle)

                End If

                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Users_Code13 & "'"
                MyDR = MySQLCmd.ExecuteReader

                MyDR.Read()

                If MyDR.HasRows = False Then

                    PassGo = False

                    MsgBox("لا تستطيع التدوير لعدم وجود حساب رأس المال", MsgBoxStyle.Exclamation, STitle)

                End If

                MyDR.Close()

            End If
        End If
        '-------------------

        If PassGo Then

            ' Third check: the account with Code Users_Code2. Its Code, Name and Number later
            ' become SCodeA, SNameA and SCodeB for the opening-inventory debit line. Its CodeR
            ' becomes tCodeR, which picks the grid row whose balance feeds SumJ.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'"
                GDR = GSQLCmd.ExecuteReader

                GDR.Read()

                If GDR.HasRows = False Then

                    PassGo = False

                    MsgBox("لا تستطيع التدوير لعدم وجود حساب بضاعة أول المدة", MsgBoxStyle.Exclamation, STitle)

                End If

                ' After the third check every reader is closed. If PassGo is False at this point,
                ' the method leaves before any database is changed.
                GDR.Close()

            ElseIf DatabaseType = DatabaseTypes.Access Then

                AccessCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'"
                AccessDR = AccessCmd.ExecuteReader

                AccessDR.Read()

                If AccessDR.HasRows = False Then

                    PassGo = False

                    MsgBox("لا تستطيع التدوير لعدم وجود حساب بضاعة أول المدة", MsgBoxStyle.Exclamation, STitle)

                End If

                AccessDR.Close()

            ElseIf DatabaseType = DatabaseTypes.MySql Then

                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Users_Code2 & "'"
                MyDR = MySQLCmd.ExecuteReader

                MyDR.Read()

                If MyDR.HasRows = False Then

                    PassGo = False

                    MsgBox("لا تستطيع التدوير لعدم وجود حساب بضاعة أول المدة", MsgBoxStyle.Exclamation, STitle)

                End If

                MyDR.Close()

            End If
        End If

        '-------------------

        If PassGo = False Then Exit Sub

        ' The copy runs only when FrmNDocA closes with OK. Its SFile text names the target
        ' database, and for Access its Folder text gives the directory. Any other result ends the
        ' method without changes.
        If FrmNDocA.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            ' DataSet holds the source rows of one table at a time. DataSet.Clear between stages
            ' keeps each stage from seeing the previous stage's rows, while the named tables
            ' themselves remain defined.
            Dim DataSet As New DataSet
            ' DataTable receives the grouped stock quantities and prices read from the source. The
            ' opening-inventory loop near the end walks it row by row.
            Dim DataTable As New DataTable
            Dim SDateA, SCodeA, SCodeR, SNumR As String

            ' DataSetX holds short lookups, mostly against the target, such as an account or stock
            ' group found by Code. It is cleared after each lookup, so Rows(0) always refers to
            ' the latest result.
            Dim DataSetX As New DataSet

            ' Z3 ends up holding the Code of the Users_Code13 account as found in the target, or
            ' an empty string when it is missing there.
            Dim Z3 As String

            ' One adapter variable per provider. Each lookup replaces the adapter with a new one
            ' bound to the query text and connection it needs.
            Dim AccessDataAdapter As New OleDbDataAdapter
            Dim SqlDataAdapter As New SqlDataAdapter
            Dim MySqlDataAdapter As New MySqlDataAdapter

            ' SNameA and SNameB get their single quotes doubled when they are read. They are
            ' pasted into SQL text and come from DataSetX, which Quote_Text never sees.
            Dim SNameA, SCodeB, SNameB, SNameR As String

            ' DataFile_Old remembers the database in use before the switch. It names the source
            ' for the *_Old connections and is assigned back to DataName at the end, so the
            ' program returns to it.
            Dim DataFile_Old As String = DataName

            ' The *_Old connections and commands are local and only ever point at the source. The
            ' global GSQLConnection, MySQLConnection and AccessConnection are repointed at the
            ' target.
            Dim SQLConnection_Old As New SqlConnection
            Dim SQLCmd_Old As SqlCommand = SQLConnection_Old.CreateCommand

            Dim MySQLConnection_Old As New MySqlConnection
            Dim MySQLCmd_Old As MySqlCommand = MySQLConnection_Old.CreateCommand

            Dim AccessConnection_Old As New OleDbConnection
            Dim AccessCmd_Old As OleDbCommand = AccessConnection_Old.CreateCommand

            ' The wait cursor, the visible Bar1 and the hidden Betwen are reset only at the end of
            ' the OK branch.
            Cursor = Cursors.WaitCursor

            ' Bar1 is reused for every stage. Each stage sets Maximum to its row count, and the
            ' loop sets Value to the number of rows done.
            Bar1.Visible = True
            ' Betwen is hidden for the duration of the copy and shown again just before the final
            ' message.
            Betwen.Visible = False

            '-------------------------------
            If SMoney.Text = "العملة المستخدمة : مختلفة" Then
                ' With mixed currencies the user's own currency settings are used; otherwise the
                ' ones saved in FrmANA4_Load are used. The SolM chosen here is also pasted into
                ' the stock price expressions built later, as a multiplier or a divisor.
                TMoney = Users_Money
                RMoney = Users_RmzMoney
                SolM = Users_SolM
            Else
                ' TMoney1, RMoney1 and SolM1 were captured from the CardG_ globals at load. Later
                ' changes to those globals, including the ones this method makes, do not affect
                ' them.
                TMoney = TMoney1
                RMoney = RMoney1
                SolM = SolM1
            End If

            '-------------------------------
            Data_UpDate("Stock_G", "[Color] = ''", "")

            '-------------------------------------------------------

            If Not DatabaseType = DatabaseTypes.Access Then

                ' The Stock_G update that clears [Color] has already run against the current
                ' database. It passes an empty third argument, the slot that elsewhere carries a
                ' Where clause. For SQL Server and MySQL, DataName now becomes the target name,
                ' and the connection strings below are built from it.
                DataName = FrmNDocA.SFile.Text

                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' The connection is closed before its ConnectionString is replaced, because
                    ' the string of an open connection cannot be changed.
                    GSQLConnection.Close()
                    ' SrvrConnectionString supplies the server part. Only the catalog differs
                    ' between the target GSQLConnection and the source SQLConnection_Old.
                    GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                    SQLConnection_Old.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataFile_Old & ";"
                    ' From here on, every read of old data names an *_Old connection explicitly.
                    ' Every lookup of rows already copied names GSQLConnection, which now points
                    ' at the target.
                    GSQLConnection.Open()
                    SQLConnection_Old.Open()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    ' Same switch for MySQL, with Database= in place of Initial Catalog=.
                    MySQLConnection.Close()
                    MySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
                    MySQLConnection_Old.ConnectionString = SrvrConnectionString & "Database=" & DataFile_Old & ";"
                    MySQLConnection.Open()
                    MySQLConnection_Old.Open()
                End If

                '-----------
                ToolText.Text = "جاري نسخ جدول الحسابات"
                ' Accounts are copied first, in source Number order. Later stages, such as the
                ' Constants NumCode lookups, find copied accounts by Code in the target to learn
                ' their new Number.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Order By [Number]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "ACC_A")
                    ' Maximum equals the row count, so Value = J + 1 reaches it exactly on the
                    ' last row.
                    Bar1.Maximum = DataSet.Tables("ACC_A").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Order By Number", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "ACC_A")
                    Bar1.Maximum = DataSet.Tables("ACC_A").Rows.Count
                End If

                ' Quote_Text runs before any UPDATE text is built. Otherwise an apostrophe in a
                ' text value would end its string literal early.
                Quote_Text(DataSet.Tables("ACC_A"))
                ' An empty source table leaves the loop body unrun, so this stage adds no rows.
                For J = 0 To DataSet.Tables("ACC_A").Rows.Count - 1
                    ' Add_Rec_Empty returns the Number of a target record, which the update below
                    ' fills through its Where clause. Source Number values are therefore not
                    ' carried over, and the final relinking pass matches rows by Code instead.
                    T_NumRec = Add_Rec_Empty(10, "ACC_A")
                    ' Numeric columns such as Mos, Sol, Discount and PayPer are pasted unquoted.
                    ' Boolean columns pass through CBool and Change_To_String, and dates through
                    ' CDate and S_Date. If any conversion raises an error, the handler skips this
                    ' whole statement, and the record keeps whatever it held after Add_Rec_Empty.
                    Data_UpDate("ACC_A", "[Code] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Code").ToString & _
                                            "', [Name] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Name").ToString & _
                                            "', [CodeR] = '" & DataSet.Tables("ACC_A").Rows(J).Item("CodeR").ToString & _
                                            "', [NameR] = '" & DataSet.Tables("ACC_A").Rows(J).Item("NameR").ToString & _
                                            "', [Mos] = " & DataSet.Tables("ACC_A").Rows(J).Item("Mos").ToString & _
                                            ", [NoName] = " & Change_To_String(CBool(DataSet.Tables("ACC_A").Rows(J).Item("NoName").ToString)) & _
                                            ", [SNoName] = '" & DataSet.Tables("ACC_A").Rows(J).Item("SNoName").ToString & _
                                            "', [SNoNameE] = '" & DataSet.Tables("ACC_A").Rows(J).Item("SNoNameE").ToString & _
                                            "', [NameKh] = '" & DataSet.Tables("ACC_A").Rows(J).Item("NameKh").ToString & _
                                            "', [NameKhE] = '" & DataSet.Tables("ACC_A").Rows(J).Item("NameKhE").ToString & _
                                            "', [Sol] = " & DataSet.Tables("ACC_A").Rows(J).Item("Sol").ToString & _
                                            ", [Money] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Money").ToString & _
                                            "', [RMoney] = '" & DataSet.Tables("ACC_A").Rows(J).Item("RMoney").ToString & _
                                            "', [Kind] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Kind").ToString & _
                                            "', [KindE] = '" & DataSet.Tables("ACC_A").Rows(J).Item("KindE").ToString & _
                                            "', [KindR] = '" & DataSet.Tables("ACC_A").Rows(J).Item("KindR").ToString & _
                                            "', [Date] = '" & Format(CDate(DataSet.Tables("ACC_A").Rows(J).Item("Date").ToString), S_Date) & _
                    "', [Note] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Note").ToString & _
                    "', [Nationality] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Nationality").ToString & _
                    "', [Phone1] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Phone1").ToString & _
                    "', [Phone2] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Phone2").ToString & _
                    "', [Phone3] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Phone3").ToString & _
                    "', [Fax] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Fax").ToString & _
                    "', [Identity] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Identity").ToString & _
                    "', [EMail] = '" & DataSet.Tables("ACC_A").Rows(J).Item("EMail").ToString & _
                    "', [Web] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Web").ToString & _
                    "', [Addr1] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Addr1").ToString & _
                    "', [Addr2] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Addr2").ToString & _
                    "', [Addr3] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Addr3").ToString & _
                    "', [Addr4] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Addr4").ToString & _
                    "', [Addr5] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Addr5").ToString & _
                    "', [Addr6] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Addr6").ToString & _
                    "', [TSale] = '" & DataSet.Tables("ACC_A").Rows(J).Item("TSale").ToString & _
                    "', [TSaleE] = '" & DataSet.Tables("ACC_A").Rows(J).Item("TSaleE").ToString & _
                    "', [Discount] = " & DataSet.Tables("ACC_A").Rows(J).Item("Discount").ToString & _
                    ", [Gift] = " & Change_To_String(CBool(DataSet.Tables("ACC_A").Rows(J).Item("Gift").ToString)) & _
                    ", [TPay] = '" & DataSet.Tables("ACC_A").Rows(J).Item("TPay").ToString & _
                    "', [TPayE] = '" & DataSet.Tables("ACC_A").Rows(J).Item("TPayE").ToString & _
                    "', [Day] = '" & DataSet.Tables("ACC_A").Rows(J).Item("Day").ToString & _
                    "', [PayPer] = " & DataSet.Tables("ACC_A").Rows(J).Item("PayPer").ToString & _
                    ", [SP] = " & Change_To_String(CBool(DataSet.Tables("ACC_A").Rows(J).Item("SP").ToString)) & _
                    ", [Tools] = " & Change_To_String(CBool(DataSet.Tables("ACC_A").Rows(J).Item("Tools").ToString)) & _
                    ", [SSelect] = '" & DataSet.Tables("ACC_A").Rows(J).Item("SSelect").ToString & _
                    "', [UserName] = '" & DataSet.Tables("ACC_A").Rows(J).Item("UserName").ToString & _
                    "', [LastDate] = '" & Format(CDate(DataSet.Tables("ACC_A").Rows(J).Item("LastDate").ToString), S_Date) & "'", _
                                 " Where [Number] = " & T_NumRec)
                    ' DoEvents lets the window repaint Bar1 and ToolText during the long loop. It
                    ' also lets other queued window events run before the next row.
                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                ' Clear empties every table in DataSet but keeps them defined. The next Fill
                ' therefore creates ACC_B as a separate table, while ACC_A stays empty.
                DataSet.Clear()

                '-----------
                ToolText.Text = "جاري نسخ جدول الزبائن"
                ' Customer rows in ACC_B follow the same pattern: a new target record per source
                ' row, then one update filling it.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_B Order By [Number]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "ACC_B")
                    Bar1.Maximum = DataSet.Tables("ACC_B").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_B Order By Number", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "ACC_B")
                    Bar1.Maximum = DataSet.Tables("ACC_B").Rows.Count
                End If

                Quote_Text(DataSet.Tables("ACC_B"))
                For J = 0 To DataSet.Tables("ACC_B").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(19, "ACC_B")
                    ' The source column Rased is written to the target column FRased. SRased and
                    ' SRasedE keep their own names, and Allow is pasted as a number.
                    Data_UpDate("ACC_B", "[Code] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Code").ToString & _
                                            "', [Name] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Name").ToString & _
                                            "', [CodeR] = '" & DataSet.Tables("ACC_B").Rows(J).Item("CodeR").ToString & _
                                            "', [NameR] = '" & DataSet.Tables("ACC_B").Rows(J).Item("NameR").ToString & _
                                            "', [Mos] = " & DataSet.Tables("ACC_B").Rows(J).Item("Mos").ToString & _
                                            ", [NoName] = " & Change_To_String(CBool(DataSet.Tables("ACC_B").Rows(J).Item("NoName").ToString)) & _
                                            ", [SNoName] = '" & DataSet.Tables("ACC_B").Rows(J).Item("SNoName").ToString & _
                                            "', [SNoNameE] = '" & DataSet.Tables("ACC_B").Rows(J).Item("SNoNameE").ToString & _
                                            "', [SRased] = '" & DataSet.Tables("ACC_B").Rows(J).Item("SRased").ToString & _
                                            "', [SRasedE] = '" & DataSet.Tables("ACC_B").Rows(J).Item("SRasedE").ToString & _
                                            "', [FRased] = " & DataSet.Tables("ACC_B").Rows(J).Item("Rased").ToString & _
                                            ", [Money] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Money").ToString & _
                                            "', [RMoney] = '" & DataSet.Tables("ACC_B").Rows(J).Item("RMoney").ToString & _
                                            "', [KindR] = '" & DataSet.Tables("ACC_B").Rows(J).Item("KindR").ToString & _
                    "', [Note] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Note").ToString & _
                    "', [Nationality] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Nationality").ToString & _
                    "', [Phone1] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Phone1").ToString & _
                    "', [Phone2] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Phone2").ToString & _
                    "', [Phone3] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Phone3").ToString & _
                    "', [Fax] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Fax").ToString & _
                    "', [Identity] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Identity").ToString & _
                    "', [Addr1] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Addr1").ToString & _
                    "', [Addr2] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Addr2").ToString & _
                    "', [Addr3] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Addr3").ToString & _
                    "', [Addr4] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Addr4").ToString & _
                    "', [Addr5] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Addr5").ToString & _
                    "', [Addr6] = '" & DataSet.Tables("ACC_B").Rows(J).Item("Addr6").ToString & _
                    "', [Allow] = " & DataSet.Tables("ACC_B").Rows(J).Item("Allow").ToString & _
                    ", [SP] = " & Change_To_String(CBool(DataSet.Tables("ACC_B").Rows(J).Item("SP").ToString)) & _
                    ", [SSelect] = '" & DataSet.Tables("ACC_B").Rows(J).Item("SSelect").ToString & _
                    "', [UserName] = '" & DataSet.Tables("ACC_B").Rows(J).Item("UserName").ToString & _
                    "', [LastDate] = '" & Format(CDate(DataSet.Tables("ACC_B").Rows(J).Item("LastDate").ToString), S_Date) & "'", _
                                 " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                ' Clear again so the ACC_X pass starts with empty tables.
                DataSet.Clear()

                '-----------
                ToolText.Text = "جاري نسخ جدول الطاولات"
                ' ACC_X records receive only Note, UserName and LastDate from the source. The
                ' other columns keep what Add_Rec_Empty left.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_X Order By [Number]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "ACC_X")
                    Bar1.Maximum = DataSet.Tables("ACC_X").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_X Order By Number", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "ACC_X")
                    Bar1.Maximum = DataSet.Tables("ACC_X").Rows.Count
                End If
                Quote_Text(DataSet.Tables("ACC_X"))

                For J = 0 To DataSet.Tables("ACC_X").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(18, "ACC_X")
                    ' Only three columns are set, so the Where clause on T_NumRec is the only link
                    ' back to the record just created.
                    Data_UpDate("ACC_X", "[Note] = '" & DataSet.Tables("ACC_X").Rows(J).Item("Note").ToString & _
                                            "', [UserName] = '" & DataSet.Tables("ACC_X").Rows(J).Item("UserName").ToString & _
                                            "', [LastDate] = '" & Format(CDate(DataSet.Tables("ACC_X").Rows(J).Item("LastDate").ToString), S_Date) & "'", _
                                 " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                DataSet.Clear()

                '-----------
                ToolText.Text = "جاري نسخ جدول العملات"
                ' Currencies in ACC_Y are copied before the opening entry, because that entry
                ' looks up SolM, Money and RMoney by Money in the target.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_Y Order By [Number]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "ACC_Y")
                    Bar1.Maximum = DataSet.Tables("ACC_Y").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_Y Order By Number", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "ACC_Y")
                    Bar1.Maximum = DataSet.Tables("ACC_Y").Rows.Count
                End If
                Quote_Text(DataSet.Tables("ACC_Y"))

                For J = 0 To DataSet.Tables("ACC_Y").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(16, "ACC_Y")
                    ' SolM, SolN and SolO are pasted as numbers, and Money, RMoney and PMoney as
                    ' quoted text.
                    Data_UpDate("ACC_Y", "[Money] = '" & DataSet.Tables("ACC_Y").Rows(J).Item("Money").ToString & _
                                            "', [RMoney] = '" & DataSet.Tables("ACC_Y").Rows(J).Item("RMoney").ToString & _
                                            "', [PMoney] = '" & DataSet.Tables("ACC_Y").Rows(J).Item("PMoney").ToString & _
                                            "', [SolM] = " & DataSet.Tables("ACC_Y").Rows(J).Item("SolM").ToString & _
                                            ", [SolN] = " & DataSet.Tables("ACC_Y").Rows(J).Item("SolN").ToString & _
                                            ", [SolO] = " & DataSet.Tables("ACC_Y").Rows(J).Item("SolO").ToString & _
                                            ", [UserName] = '" & DataSet.Tables("ACC_Y").Rows(J).Item("UserName").ToString & _
                                            "', [LastDate] = '" & Format(CDate(DataSet.Tables("ACC_Y").Rows(J).Item("LastDate").ToString), S_Date) & "'", _
                                 " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                DataSet.Clear()

                '-----------
                ToolText.Text = "جاري نسخ جدول الأقسام"
                ' ACC_Z copies only Ras, UserName and LastDate.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_Z Order By [Number]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "ACC_Z")
                    Bar1.Maximum = DataSet.Tables("ACC_Z").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_Z Order By Number", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "ACC_Z")
                    Bar1.Maximum = DataSet.Tables("ACC_Z").Rows.Count
                End If
                Quote_Text(DataSet.Tables("ACC_Z"))

                For J = 0 To DataSet.Tables("ACC_Z").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(9, "ACC_Z")
                    ' The same fill-by-Number update as for the other tables, with three columns.
                    Data_UpDate("ACC_Z", "[Ras] = '" & DataSet.Tables("ACC_Z").Rows(J).Item("Ras").ToString & _
                                            "', [UserName] = '" & DataSet.Tables("ACC_Z").Rows(J).Item("UserName").ToString & _
                                            "', [LastDate] = '" & Format(CDate(DataSet.Tables("ACC_Z").Rows(J).Item("LastDate").ToString), S_Date) & "'", _
                                 " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                DataSet.Clear()

                '-----------
                ToolText.Text = "جاري نسخ جدول الورديات"
                ' Emp_S is copied in source Number order like the tables before it.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Emp_S Order By [Number]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "Emp_S")
                    Bar1.Maximum = DataSet.Tables("Emp_S").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Emp_S Order By Number", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "Emp_S")
                    Bar1.Maximum = DataSet.Tables("Emp_S").Rows.Count
                End If
                Quote_Text(DataSet.Tables("Emp_S"))

                For J = 0 To DataSet.Tables("Emp_S").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(11, "Emp_S")
                    ' Times, Rate1 and Rate2 go in as numbers. Hour1, Hour2 and Hours go in as
                    ' quoted text, so they are not reformatted.
                    Data_UpDate("Emp_S", "[Shift] = '" & DataSet.Tables("Emp_S").Rows(J).Item("Shift").ToString & _
                                            "', [Hour1] = '" & DataSet.Tables("Emp_S").Rows(J).Item("Hour1").ToString & _
                                            "', [Hour2] = '" & DataSet.Tables("Emp_S").Rows(J).Item("Hour2").ToString & _
                                            "', [Times] = " & DataSet.Tables("Emp_S").Rows(J).Item("Times").ToString & _
                                            ", [Hours] = '" & DataSet.Tables("Emp_S").Rows(J).Item("Hours").ToString & _
                                            "', [Rate1] = " & DataSet.Tables("Emp_S").Rows(J).Item("Rate1").ToString & _
                                            ", [Rate2] = " & DataSet.Tables("Emp_S").Rows(J).Item("Rate2").ToString & _
                                            ", [Note] = '" & DataSet.Tables("Emp_S").Rows(J).Item("Note").ToString & _
                                            "', [UserName] = '" & DataSet.Tables("Emp_S").Rows(J).Item("UserName").ToString & _
                                            "', [LastDate] = '" & Format(CDate(DataSet.Tables("Emp_S").Rows(J).Item("LastDate").ToString), S_Date) & "'", _
                                 " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                DataSet.Clear()

                '-----------
                ToolText.Text = "جاري نسخ جدول أذونات المستثمرين"
                ' Each user row brings along its Constants, Others and Emp_Users rows, which share
                ' the user's source Number. Each is read by that Number and written to a new
                ' target record of its own.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Users Order By [Number]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "Users")
                    Bar1.Maximum = DataSet.Tables("Users").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Users Order By Number", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "Users")
                    Bar1.Maximum = DataSet.Tables("Users").Rows.Count
                End If
                Quote_Text(DataSet.Tables("Users"))

                ' Inside this loop only single tables are cleared with Tables(name).Clear, never
                ' DataSet.Clear. DataSet.Clear would also empty the Users table being iterated.
                For J = 0 To DataSet.Tables("Users").Rows.Count - 1

                    ' The user record is created first. T_NumRec is then reused for the Constants,
                    ' Others and Emp_Users records, so the user's new Number is not kept after the
                    ' update below.
                    T_NumRec = Add_Rec_Empty(2, "Users")

                    ' gStr collects the assignments U1 to U168, each followed by a comma, and U169
                    ' is appended last without one, which keeps the SET list valid. Str(7) returns
                    ' " 7" with a leading space that Trim removes, so p = 7 yields [U7].
                    gStr = ""
                    For p = 1 To 168
                        gStr = gStr & "[U" & Trim(Str(p)) & "] = " & Change_To_String(CBool(DataSet.Tables("Users").Rows(J).Item("U" & Trim(Str(p))).ToString)) & ", "
                    Next

                    ' The user's Code column is treated as a Boolean here and converted like the U
                    ' flags. UserName and PassWord are copied as quoted text.
                    Data_UpDate("Users", "[UserName] = '" & DataSet.Tables("Users").Rows(J).Item("UserName").ToString & _
                                            "', [PassWord] = '" & DataSet.Tables("Users").Rows(J).Item("PassWord").ToString & _
                                            "', [Code] = " & Change_To_String(CBool(DataSet.Tables("Users").Rows(J).Item("Code").ToString)) & _
                                            ", " & gStr & "[U169] = " & Change_To_String(CBool(DataSet.Tables("Users").Rows(J).Item("U169").ToString)), _
                                 " Where [Number] = " & T_NumRec)

                    '------
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' The Constants row is appended to a Constants table in DataSet. That
                        ' table is cleared after use, so on every pass Rows(0) is the current
                        ' user's row.
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Constants Where [Number] = " & DataSet.Tables("Users").Rows(J).Item("Number").ToString, SQLConnection_Old)
                        SqlDataAdapter.Fill(DataSet, "Constants")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Constants Where Number = " & DataSet.Tables("Users").Rows(J).Item("Number").ToString, MySQLConnection_Old)
                        MySqlDataAdapter.Fill(DataSet, "Constants")
                    End If
                    ' Quoting here also doubles quotes in Code1 to Code14 before they are pasted
                    ' into the account lookups below.
                    Quote_Text(DataSet.Tables("Constants"))

                    '------
                    T_NumRec = Add_Rec_Empty(4, "Constants")

                    ' Check0 to Check39 are built the same way. The trailing comma after Check39
                    ' is followed by [Stock], the first fixed column.
                    gStr = ""
                    For p = 0 To 39
                        gStr = gStr & "[Check" & Trim(Str(p)) & "] = " & Change_To_String(CBool(DataSet.Tables("Constants").Rows(0).Item("Check" & Trim(Str(p))).ToString)) & ", "
                    Next

                    ' Every value is read from Rows(0). If a user has no Constants row in the
                    ' source, this statement raises an error, the handler records it, and the
                    ' lookups below run against the empty table.
                    Data_UpDate("Constants", gStr _
                                & "[Stock] = '" & DataSet.Tables("Constants").Rows(0).Item("Stock").ToString & _
                                "', [SGroup] = '" & DataSet.Tables("Constants").Rows(0).Item("SGroup").ToString & _
                                "', [Kind] = '" & DataSet.Tables("Constants").Rows(0).Item("Kind").ToString & _
                                "', [Money] = '" & DataSet.Tables("Constants").Rows(0).Item("Money").ToString & _
                                "', [SalePrice] = '" & DataSet.Tables("Constants").Rows(0).Item("SalePrice").ToString & _
                                "', [SalePriceE] = '" & DataSet.Tables("Constants").Rows(0).Item("SalePriceE").ToString & _
                                "', [PurPrice] = '" & DataSet.Tables("Constants").Rows(0).Item("PurPrice").ToString & _
                                "', [PurPriceE] = '" & DataSet.Tables("Constants").Rows(0).Item("PurPriceE").ToString & _
                                "', [Code1] = '" & DataSet.Tables("Constants").Rows(0).Item("Code1").ToString & _
                                "', [Name1] = '" & DataSet.Tables("Constants").Rows(0).Item("Name1").ToString & _
                                "', [Code2] = '" & DataSet.Tables("Constants").Rows(0).Item("Code2").ToString & _
                                "', [Name2] = '" & DataSet.Tables("Constants").Rows(0).Item("Name2").ToString & _
                                "', [Code3] = '" & DataSet.Tables("Constants").Rows(0).Item("Code3").ToString & _
                                "', [Name3] = '" & DataSet.Tables("Constants").Rows(0).Item("Name3").ToString & _
                                "', [Code4] = '" & DataSet.Tables("Constants").Rows(0).Item("Code4").ToString & _
                                "', [Name4] = '" & DataSet.Tables("Constants").Rows(0).Item("Name4").ToString & _
                                "', [Code5] = '" & DataSet.Tables("Constants").Rows(0).Item("Code5").ToString & _
                                "', [Name5] = '" & DataSet.Tables("Constants").Rows(0).Item("Name5").ToString & _
                                "', [Code6] = '" & DataSet.Tables("Constants").Rows(0).Item("Code6").ToString & _
                                "', [Name6] = '" & DataSet.Tables("Constants").Rows(0).Item("Name6").ToString & _
                                "', [Code7] = '" & DataSet.Tables("Constants").Rows(0).Item("Code7").ToString & _
                                "', [Name7] = '" & DataSet.Tables("Constants").Rows(0).Item("Name7").ToString & _
                                "', [Code8] = '" & DataSet.Tables("Constants").Rows(0).Item("Code8").ToString & _
                                "', [Name8] = '" & DataSet.Tables("Constants").Rows(0).Item("Name8").ToString & _
                                "', [Code9] = '" & DataSet.Tables("Constants").Rows(0).Item("Code9").ToString & _
                                "', [Name9] = '" & DataSet.Tables("Constants").Rows(0).Item("Name9").ToString & _
                                "', [Code10] = '" & DataSet.Tables("Constants").Rows(0).Item("Code10").ToString & _
                                "', [Name10] = '" & DataSet.Tables("Constants").Rows(0).Item("Name10").ToString & _
                                "', [Code11] = '" & DataSet.Tables("Constants").Rows(0).Item("Code11").ToString & _
                                "', [Name11] = '" & DataSet.Tables("Constants").Rows(0).Item("Name11").ToString & _
                                "', [Code12] = '" & DataSet.Tables("Constants").Rows(0).Item("Code12").ToString & _
                                "', [Name12] = '" & DataSet.Tables("Constants").Rows(0).Item("Name12").ToString & _
                                "', [Code13] = '" & DataSet.Tables("Constants").Rows(0).Item("Code13").ToString & _
                                "', [Name13] = '" & DataSet.Tables("Constants").Rows(0).Item("Name13").ToString & _
                                "', [Code14] = '" & DataSet.Tables("Constants").Rows(0).Item("Code14").ToString & _
                                "', [Name14] = '" & DataSet.Tables("Constants").Rows(0).Item("Name14").ToString & _
                                "', [Title1] = '" & DataSet.Tables("Constants").Rows(0).Item("Title1").ToString & _
                                "', [Title2] = '" & DataSet.Tables("Constants").Rows(0).Item("Title2").ToString & _
                                "', [Title3] = '" & DataSet.Tables("Constants").Rows(0).Item("Title3").ToString & _
                                "', [SDataBase] = '" & DataSet.Tables("Constants").Rows(0).Item("SDataBase").ToString & _
                                "', [UserName] = '" & DataSet.Tables("Constants").Rows(0).Item("UserName").ToString & "'", _
                                     " Where [Number] = " & T_NumRec)

                    '------
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Code1 to Code14 in Constants hold account codes. Each is looked up in
                        ' the target ACC_A, copied earlier, so that the account's new Number can
                        ' be stored in the matching NumCode column. The lookup uses
                        ' GSQLConnection, not the source.
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code1").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code1").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    ' A code with no account in the target leaves NumCode1 as the new record holds
                    ' it. The final relinking pass sets NumCode1 to NumCode14 by Code again.
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode1] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    ' DataSetX is cleared after each lookup so the next Fill into ACC_A starts
                    ' empty and Rows(0) is the current account.
                    DataSetX.Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Same lookup for Code2. The blocks for Code3 to Code14 repeat it,
                        ' changing only the column number.
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code2").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code2").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode2] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    DataSetX.Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code3").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code3").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode3] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    DataSetX.Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code4").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code4").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode4] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    DataSetX.Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code5").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code5").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode5] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    DataSetX.Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code6").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code6").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode6] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    DataSetX.Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code7").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code7").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode7] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    DataSetX.Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code8").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code8").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode8] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    DataSetX.Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code9").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code9").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode9] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    DataSetX.Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code10").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code10").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode10] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    DataSetX.Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code11").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code11").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode11] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    DataSetX.Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code12").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code12").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode12] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    DataSetX.Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code13").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code13").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode13] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    DataSetX.Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DataSet.Tables("Constants").Rows(0).Item("Code14").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & DataSet.Tables("Constants").Rows(0).Item("Code14").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode14] = " & DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                                                        " Where [Number] = " & T_NumRec)
                    End If
                    DataSetX.Clear()

                    ' Clearing only Constants keeps Users intact for the remaining iterations.
                    DataSet.Tables("Constants").Clear()

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Others is matched by the user's source Number as well. A target Others
                        ' record is created for each user even if no source row matches.
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Others Where [Number] = " & DataSet.Tables("Users").Rows(J).Item("Number").ToString, SQLConnection_Old)
                        SqlDataAdapter.Fill(DataSet, "Others")
                        T_NumRec = Add_Rec_Empty(6, "Others")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Others Where Number = " & DataSet.Tables("Users").Rows(J).Item("Number").ToString, MySQLConnection_Old)
                        MySqlDataAdapter.Fill(DataSet, "Others")
                        T_NumRec = Add_Rec_Empty(6, "Others")
                    End If
                    Quote_Text(DataSet.Tables("Others"))
                    ' Text01 to Text20 are copied from the first matching row, after Quote_Text
                    ' has doubled their quotes.
                    Data_UpDate("Others", "[Text01] = '" & DataSet.Tables("Others").Rows(0).Item("Text01").ToString & _
                                            "', [Text02] = '" & DataSet.Tables("Others").Rows(0).Item("Text02").ToString & _
                                            "', [Text03] = '" & DataSet.Tables("Others").Rows(0).Item("Text03").ToString & _
                                            "', [Text04] = '" & DataSet.Tables("Others").Rows(0).Item("Text04").ToString & _
                                            "', [Text05] = '" & DataSet.Tables("Others").Rows(0).Item("Text05").ToString & _
                                            "', [Text06] = '" & DataSet.Tables("Others").Rows(0).Item("Text06").ToString & _
                                            "', [Text07] = '" & DataSet.Tables("Others").Rows(0).Item("Text07").ToString & _
                                            "', [Text08] = '" & DataSet.Tables("Others").Rows(0).Item("Text08").ToString & _
                                            "', [Text09] = '" & DataSet.Tables("Others").Rows(0).Item("Text09").ToString & _
                                            "', [Text10] = '" & DataSet.Tables("Others").Rows(0).Item("Text10").ToString & _
                                            "', [Text11] = '" & DataSet.Tables("Others").Rows(0).Item("Text11").ToString & _
                                            "', [Text12] = '" & DataSet.Tables("Others").Rows(0).Item("Text12").ToString & _
                                            "', [Text13] = '" & DataSet.Tables("Others").Rows(0).Item("Text13").ToString & _
                                            "', [Text14] = '" & DataSet.Tables("Others").Rows(0).Item("Text14").ToString & _
                                            "', [Text15] = '" & DataSet.Tables("Others").Rows(0).Item("Text15").ToString & _
                                            "', [Text16] = '" & DataSet.Tables("Others").Rows(0).Item("Text16").ToString & _
                                            "', [Text17] = '" & DataSet.Tables("Others").Rows(0).Item("Text17").ToString & _
                                            "', [Text18] = '" & DataSet.Tables("Others").Rows(0).Item("Text18").ToString & _
                                            "', [Text19] = '" & DataSet.Tables("Others").Rows(0).Item("Text19").ToString & _
                                            "', [Text20] = '" & DataSet.Tables("Others").Rows(0).Item("Text20").ToString & "'", _
                                 " Where [Number] = " & T_NumRec)

                    '------
                    DataSet.Tables("Others").Clear()
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Emp_Users, the last of the per-user tables, is matched by the same
                        ' source Number and gets a new record.
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Emp_Users Where [Number] = " & DataSet.Tables("Users").Rows(J).Item("Number").ToString, SQLConnection_Old)
                        SqlDataAdapter.Fill(DataSet, "Emp_Users")
                        T_NumRec = Add_Rec_Empty(15, "Emp_Users")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Emp_Users Where Number = " & DataSet.Tables("Users").Rows(J).Item("Number").ToString, MySQLConnection_Old)
                        MySqlDataAdapter.Fill(DataSet, "Emp_Users")
                        T_NumRec = Add_Rec_Empty(15, "Emp_Users")
                    End If

                    ' U1 to U99 are built in the loop and U100 is added on its own, the same
                    ' trailing-comma arrangement as for Users. Emp_Users is not passed through
                    ' Quote_Text, because its values are all converted to Booleans.
                    gStr = ""
                    For p = 1 To 99
                        gStr = gStr & "[U" & Trim(Str(p)) & "] = " & Change_To_String(CBool(DataSet.Tables("Emp_Users").Rows(0).Item("U" & Trim(Str(p))).ToString)) & ", "
                    Next
                    Data_UpDate("Emp_Users", gStr & "[U100] = " & Change_To_String(CBool(DataSet.Tables("Emp_Users").Rows(0).Item("U100").ToString)), _
                                 " Where [Number] = " & T_NumRec)
                    ' Only Emp_Users is cleared, leaving Users for the next iteration.
                    DataSet.Tables("Emp_Users").Clear()

                    '------

                    Application.DoEvents()
                    ' Progress counts users, not the rows of their related tables.
                    Bar1.Value = J + 1
                Next

                '-----------
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Unlike most tables above, ACC_T rows are inserted directly with their source
                    ' Number, Num and NumK, so no new numbers are made.
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_T Order By [Number]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "ACC_T")
                    Bar1.Maximum = DataSet.Tables("ACC_T").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_T Order By Number", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "ACC_T")
                    Bar1.Maximum = DataSet.Tables("ACC_T").Rows.Count
                End If
                Quote_Text(DataSet.Tables("ACC_T"))

                For J = 0 To DataSet.Tables("ACC_T").Rows.Count - 1
                    ' Number, Num, NumK and Amount go in unquoted. NumDoc and Note are quoted
                    ' text.
                    Data_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                                DataSet.Tables("ACC_T").Rows(J).Item("Number").ToString & ", " & _
                                DataSet.Tables("ACC_T").Rows(J).Item("Num").ToString & ", " & _
                                DataSet.Tables("ACC_T").Rows(J).Item("NumK").ToString & ", '" & _
                                DataSet.Tables("ACC_T").Rows(J).Item("NumDoc").ToString & "', " & _
                                DataSet.Tables("ACC_T").Rows(J).Item("Amount").ToString & ", '" & _
                                DataSet.Tables("ACC_T").Rows(J).Item("Note").ToString & "'")
                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                ' This Clear also empties the Users table left over from the loop above.
                DataSet.Clear()

                '-----------
                ToolText.Text = "جاري نسخ جدول القوائم"
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' List is read without Order By. Its rows carry their own Table_Number and
                    ' Serial_Number, which are inserted unchanged.
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM [List]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "List")
                    Bar1.Maximum = DataSet.Tables("List").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM List", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "List")
                    Bar1.Maximum = DataSet.Tables("List").Rows.Count
                End If
                Quote_Text(DataSet.Tables("List"))

                For J = 0 To DataSet.Tables("List").Rows.Count - 1
                    ' Field_Width and Def_Field_Width go in as numbers and the captions as quoted
                    ' text. Get_Fields later builds its column lists from these rows through
                    ' Read_Records.
                    Data_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]", _
                                DataSet.Tables("List").Rows(J).Item("Table_Number").ToString & ", " & _
                                DataSet.Tables("List").Rows(J).Item("Serial_Number").ToString & ", '" & _
                                DataSet.Tables("List").Rows(J).Item("Field_Name").ToString & "', '" & _
                                DataSet.Tables("List").Rows(J).Item("Field_Caption1").ToString & "', '" & _
                                DataSet.Tables("List").Rows(J).Item("Field_Caption2").ToString & "', " & _
                                DataSet.Tables("List").Rows(J).Item("Field_Width").ToString & ", '" & _
                                DataSet.Tables("List").Rows(J).Item("Def_Field_Caption2").ToString & "', " & _
                                DataSet.Tables("List").Rows(J).Item("Def_Field_Width").ToString & ", '" & _
                                DataSet.Tables("List").Rows(J).Item("Field_Type").ToString & "'")
                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                '-----------
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Panel is read without a Clear after List. It fills its own table, so the two
                    ' do not mix.
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM [Panel]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "Panel")
                    Bar1.Maximum = DataSet.Tables("Panel").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Panel", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "Panel")
                    Bar1.Maximum = DataSet.Tables("Panel").Rows.Count
                End If
                Quote_Text(DataSet.Tables("Panel"))

                For J = 0 To DataSet.Tables("Panel").Rows.Count - 1
                    ' Alert goes in unquoted, and Date is reformatted with CDate and S_Date.
                    Data_Insert("Panel", "[SDesc], [Type], [Alert], [SAlert], [Date]", _
                                "'" & DataSet.Tables("Panel").Rows(J).Item("SDesc").ToString & "', '" & _
                                DataSet.Tables("Panel").Rows(J).Item("Type").ToString & "', " & _
                                DataSet.Tables("Panel").Rows(J).Item("Alert").ToString & ", '" & _
                                DataSet.Tables("Panel").Rows(J).Item("SAlert").ToString & "', '" & _
                                Format(CDate(DataSet.Tables("Panel").Rows(J).Item("Date").ToString), S_Date) & "'")
                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                '-----------
                DataSet.Clear()

                '-----------
                ToolText.Text = "جاري نسخ جدول دليل الهاتف"
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Phones is copied into new rows without any Number column.
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Phones", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "Phones")
                    Bar1.Maximum = DataSet.Tables("Phones").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Phones", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "Phones")
                    Bar1.Maximum = DataSet.Tables("Phones").Rows.Count
                End If
                Quote_Text(DataSet.Tables("Phones"))

                For J = 0 To DataSet.Tables("Phones").Rows.Count - 1
                    ' Birthday, DateBegin and DateEnd are pasted as their source text in quotes,
                    ' without the CDate and S_Date reformatting used for LastDate.
                    Data_Insert("Phones", "[Code], [FirstName], [LastName], [Father], [Mother], [Palce], [Birthday], [DateBegin], [DateEnd], [Nationality], [Phone1], [Phone2], [Phone3], [Fax], [EMail], [Web], [Addr1], [Addr2], [Addr3], [Addr4], [Addr5], [Addr6], [Job], [Mark], [ByName], [Note], [UserName], [LastDate]", _
                                "'" & DataSet.Tables("Phones").Rows(J).Item("Code").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("FirstName").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("LastName").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Father").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Mother").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Palce").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Birthday").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("DateBegin").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("DateEnd").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Nationality").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Phone1").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Phone2").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Phone3").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Fax").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("EMail").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Web").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Addr1").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Addr2").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Addr3").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Addr4").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Addr5").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Addr6").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Job").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Mark").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("ByName").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("Note").ToString & "', '" & _
                                DataSet.Tables("Phones").Rows(J).Item("UserName").ToString & "', '" & _
                                Format(CDate(DataSet.Tables("Phones").Rows(J).Item("LastDate").ToString), S_Date) & "'")
                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                '-----------
                DataSet.Clear()

                '-----------
                ToolText.Text = "جاري نسخ جدول الموظفين"
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Employee rows are likewise inserted without their source Number.
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Employee", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "Employee")
                    Bar1.Maximum = DataSet.Tables("Employee").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Employee", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "Employee")
                    Bar1.Maximum = DataSet.Tables("Employee").Rows.Count
                End If
                Quote_Text(DataSet.Tables("Employee"))

                For J = 0 To DataSet.Tables("Employee").Rows.Count - 1
                    ' Mos and Salary pass through Val, so an empty or non-numeric value becomes 0.
                    ' No quotes surround the Date_Or_Null result for LeavingDate, so that helper's
                    ' return is pasted as a complete SQL value. The other dates must parse with
                    ' CDate.
                    Data_Insert("Employee", "[Mos], [Code], [NameA], [NameE], [Salary], [JobType], [Nationality], [PassportNo], [IDNumber], [ResidentFileNo], [JoiningDate], [LeavingDate], [PassportIssueDate], [PassportExpiryDate], [ResidentIssueDate], [ResidentExpiryDate], [IDIssueDate], [IDExpiryDate], [Notes], [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10], [UserName], [LastDate]", _
                                Val(DataSet.Tables("Employee").Rows(J).Item("Mos").ToString) & ", '" & _
                                DataSet.Tables("Employee").Rows(J).Item("Code").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("NameA").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("NameE").ToString & "', " & _
                                Val(DataSet.Tables("Employee").Rows(J).Item("Salary").ToString) & ", '" & _
                                DataSet.Tables("Employee").Rows(J).Item("JobType").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("Nationality").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("PassportNo").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("IDNumber").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("ResidentFileNo").ToString & "', '" & _
                                Format(CDate(DataSet.Tables("Employee").Rows(J).Item("JoiningDate").ToString), S_Date) & "', " & _
                                Date_Or_Null(DataSet.Tables("Employee").Rows(J).Item("LeavingDate").ToString) & ", '" & _
                                Format(CDate(DataSet.Tables("Employee").Rows(J).Item("PassportIssueDate").ToString), S_Date) & "', '" & _
                                Format(CDate(DataSet.Tables("Employee").Rows(J).Item("PassportExpiryDate").ToString), S_Date) & "', '" & _
                                Format(CDate(DataSet.Tables("Employee").Rows(J).Item("ResidentIssueDate").ToString), S_Date) & "', '" & _
                                Format(CDate(DataSet.Tables("Employee").Rows(J).Item("ResidentExpiryDate").ToString), S_Date) & "', '" & _
                                Format(CDate(DataSet.Tables("Employee").Rows(J).Item("IDIssueDate").ToString), S_Date) & "', '" & _
                                Format(CDate(DataSet.Tables("Employee").Rows(J).Item("IDExpiryDate").ToString), S_Date) & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("Notes").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("Text01").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("Text02").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("Text03").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("Text04").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("Text05").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("Text06").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("Text07").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("Text08").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("Text09").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("Text10").ToString & "', '" & _
                                DataSet.Tables("Employee").Rows(J).Item("UserName").ToString & "', '" & _
                                Format(CDate(DataSet.Tables("Employee").Rows(J).Item("LastDate").ToString), S_Date) & "'")
                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                '-----------
                DataSet.Clear()

                '-----------
                ToolText.Text = "جاري نسخ جدول المستودعات"
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Stock_V is copied with the create-then-update pattern.
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Stock_V Order By [Number]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "Stock_V")
                    Bar1.Maximum = DataSet.Tables("Stock_V").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Stock_V Order By Number", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "Stock_V")
                    Bar1.Maximum = DataSet.Tables("Stock_V").Rows.Count
                End If
                Quote_Text(DataSet.Tables("Stock_V"))

                For J = 0 To DataSet.Tables("Stock_V").Rows.Count - 1

                    T_NumRec = Add_Rec_Empty(17, "Stock_V")

                    ' Code, Name, Note and UserName are quoted text, and LastDate is reformatted.
                    Data_UpDate("Stock_V", "[Code] = '" & DataSet.Tables("Stock_V").Rows(J).Item("Code").ToString & _
                                            "', [Name] = '" & DataSet.Tables("Stock_V").Rows(J).Item("Name").ToString & _
                                            "', [Note] = '" & DataSet.Tables("Stock_V").Rows(J).Item("Note").ToString & _
                                            "', [UserName] = '" & DataSet.Tables("Stock_V").Rows(J).Item("UserName").ToString & _
                                            "', [LastDate] = '" & Format(CDate(DataSet.Tables("Stock_V").Rows(J).Item("LastDate").ToString), S_Date) & "'", _
                                 " Where [Number] = " & T_NumRec)

                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                DataSet.Clear()

                '-----------
                ToolText.Text = "جاري نسخ جدول المجموعات"
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Stock groups in Stock_W are copied before items, because each item looks up
                    ' its group in the target by GCode.
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Stock_W Order By [Number]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "Stock_W")
                    Bar1.Maximum = DataSet.Tables("Stock_W").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Stock_W Order By Number", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "Stock_W")
                    Bar1.Maximum = DataSet.Tables("Stock_W").Rows.Count
                End If
                Quote_Text(DataSet.Tables("Stock_W"))

                For J = 0 To DataSet.Tables("Stock_W").Rows.Count - 1

                    T_NumRec = Add_Rec_Empty(17, "Stock_W")

                    Data_UpDate("Stock_W", "[Code] = '" & DataSet.Tables("Stock_W").Rows(J).Item("Code").ToString & _
                                            "', [Name] = '" & DataSet.Tables("Stock_W").Rows(J).Item("Name").ToString & _
                                            "', [Note] = '" & DataSet.Tables("Stock_W").Rows(J).Item("Note").ToString & _
                                            "', [UserName] = '" & DataSet.Tables("Stock_W").Rows(J).Item("UserName").ToString & _
                                            "', [LastDate] = '" & Format(CDate(DataSet.Tables("Stock_W").Rows(J).Item("LastDate").ToString), S_Date) & "'", _
                                 " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                DataSet.Clear()

                '-----------
                ToolText.Text = "جاري نسخ جداول المواد"

                '-----------
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Items in Stock_A are copied next, each followed by its Stock_C rows.
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Stock_A Order By [Number]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "Stock_A")
                    Bar1.Maximum = DataSet.Tables("Stock_A").Rows.Count
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Stock_A Order By Number", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "Stock_A")
                    Bar1.Maximum = DataSet.Tables("Stock_A").Rows.Count
                End If

                Quote_Text(DataSet.Tables("Stock_A"))
                ' Each item does a group lookup, a record creation, one long update and an inner
                ' copy of Stock_C.
                For J = 0 To DataSet.Tables("Stock_A").Rows.Count - 1

                    '------------
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' GCode has already had its quotes doubled by Quote_Text. The group is
                        ' found in the target, not the source, so its new Number is used.
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Stock_W Where [Code] = '" & DataSet.Tables("Stock_A").Rows(J).Item("GCode").ToString & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "Stock_W")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Stock_W Where Code = '" & DataSet.Tables("Stock_A").Rows(J).Item("GCode").ToString & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "Stock_W")
                    End If
                    ' tNumInv temporarily holds the group's new Number for GNum. It is 0 when no
                    ' target group has this GCode, for example when GCode is empty.
                    If DataSetX.Tables("Stock_W").Rows.Count > 0 Then
                        tNumInv = DataSetX.Tables("Stock_W").Rows(0).Item("Number").ToString
                    Else
                        tNumInv = 0
                    End If
                    ' Clearing DataSetX lets the next item's Fill into Stock_W start empty.
                    DataSetX.Clear()

                    '-------------

                    T_NumRec = Add_Rec_Empty(1, "Stock_A")

                    ' Numeric columns are pasted unquoted as their ToString text; only Gather,
                    ' DefType and SP pass through CBool and Change_To_String. GNum takes the group
                    ' Number found above.
                    Data_UpDate("Stock_A", "[GNum] = " & CStr(tNumInv) & _
                                            ", [Code] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Code").ToString & _
                                            "', [NameA] = '" & DataSet.Tables("Stock_A").Rows(J).Item("NameA").ToString & _
                                            "', [NameE] = '" & DataSet.Tables("Stock_A").Rows(J).Item("NameE").ToString & _
                                            "', [NoPec] = '" & DataSet.Tables("Stock_A").Rows(J).Item("NoPec").ToString & _
                                            "', [NoPecE] = '" & DataSet.Tables("Stock_A").Rows(J).Item("NoPecE").ToString & _
                                            "', [Gather] = " & Change_To_String(CBool(DataSet.Tables("Stock_A").Rows(J).Item("Gather").ToString)) & _
                                            ", [FileName] = '" & DataSet.Tables("Stock_A").Rows(J).Item("FileName").ToString & _
                                            "', [GCode] = '" & DataSet.Tables("Stock_A").Rows(J).Item("GCode").ToString & _
                                            "', [SGroup] = '" & DataSet.Tables("Stock_A").Rows(J).Item("SGroup").ToString & _
                                            "', [Quality] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Quality").ToString & _
                                            "', [Mensure] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Mensure").ToString & _
                                            "', [Source] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Source").ToString & _
                                            "', [Place] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Place").ToString & _
                                            "', [Maker] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Maker").ToString & _
                                            "', [Color] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Color").ToString & _
                                            "', [Origin] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Origin").ToString & _
                                            "', [Style] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Style").ToString & _
                                            "', [Type1] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Type1").ToString & _
                                            "', [Type2] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Type2").ToString & _
                                            "', [Serial1] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Serial1").ToString & _
                                            "', [Serial2] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Serial2").ToString & _
                                            "', [NumType] = " & DataSet.Tables("Stock_A").Rows(J).Item("NumType").ToString & _
                                            ", [DefType] = " & Change_To_String(CBool(DataSet.Tables("Stock_A").Rows(J).Item("DefType").ToString)) & _
                                            ", [NumLow] = " & DataSet.Tables("Stock_A").Rows(J).Item("NumLow").ToString & _
                                            ", [NumHigh] = " & DataSet.Tables("Stock_A").Rows(J).Item("NumHigh").ToString & _
                                            ", [NH] = " & DataSet.Tables("Stock_A").Rows(J).Item("NH").ToString & _
                                            ", [VAT] = " & DataSet.Tables("Stock_A").Rows(J).Item("VAT").ToString & _
                                            ", [Gift] = " & DataSet.Tables("Stock_A").Rows(J).Item("Gift").ToString & _
                                            ", [NumG] = " & DataSet.Tables("Stock_A").Rows(J).Item("NumG").ToString & _
                                            ", [CodeG] = '" & DataSet.Tables("Stock_A").Rows(J).Item("CodeG").ToString & _
                                            "', [TypeG1] = '" & DataSet.Tables("Stock_A").Rows(J).Item("TypeG1").ToString & _
                                            "', [NumT] = " & DataSet.Tables("Stock_A").Rows(J).Item("NumT").ToString & _
                                            ", [TypeG2] = '" & DataSet.Tables("Stock_A").Rows(J).Item("TypeG2").ToString & _
                                            "', [Money] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Money").ToString & _
                                            "', [RMoney] = '" & DataSet.Tables("Stock_A").Rows(J).Item("RMoney").ToString & _
                                            "', [NoTK] = '" & DataSet.Tables("Stock_A").Rows(J).Item("NoTK").ToString & _
                                            "', [NoTKE] = '" & DataSet.Tables("Stock_A").Rows(J).Item("NoTKE").ToString & _
                                            "', [Pur01] = " & DataSet.Tables("Stock_A").Rows(J).Item("Pur01").ToString & _
                                            ", [Pur02] = " & DataSet.Tables("Stock_A").Rows(J).Item("Pur02").ToString & _
                                            ", [Pur03] = " & DataSet.Tables("Stock_A").Rows(J).Item("Pur03").ToString & _
                                            ", [Pur04] = " & DataSet.Tables("Stock_A").Rows(J).Item("Pur04").ToString & _
                                            ", [Pur05] = " & DataSet.Tables("Stock_A").Rows(J).Item("Pur05").ToString & _
                                            ", [Pur06] = " & DataSet.Tables("Stock_A").Rows(J).Item("Pur06").ToString & _
                                            ", [Pur11] = " & DataSet.Tables("Stock_A").Rows(J).Item("Pur11").ToString & _
                                            ", [Pur12] = " & DataSet.Tables("Stock_A").Rows(J).Item("Pur12").ToString & _
                                            ", [Pur13] = " & DataSet.Tables("Stock_A").Rows(J).Item("Pur13").ToString & _
                                            ", [Pur14] = " & DataSet.Tables("Stock_A").Rows(J).Item("Pur14").ToString & _
                                            ", [Pur15] = " & DataSet.Tables("Stock_A").Rows(J).Item("Pur15").ToString & _
                                            ", [Pur16] = " & DataSet.Tables("Stock_A").Rows(J).Item("Pur16").ToString & _
                                            ", [PurF11] = " & DataSet.Tables("Stock_A").Rows(J).Item("PurF11").ToString & _
                                            ", [PurF12] = " & DataSet.Tables("Stock_A").Rows(J).Item("PurF12").ToString & _
                                            ", [PurF21] = " & DataSet.Tables("Stock_A").Rows(J).Item("PurF21").ToString & _
                                            ", [PurF22] = " & DataSet.Tables("Stock_A").Rows(J).Item("PurF22").ToString & _
                    ", [Sale01] = " & DataSet.Tables("Stock_A").Rows(J).Item("Sale01").ToString & _
                    ", [Sale02] = " & DataSet.Tables("Stock_A").Rows(J).Item("Sale02").ToString & _
                    ", [Sale03] = " & DataSet.Tables("Stock_A").Rows(J).Item("Sale03").ToString & _
                    ", [Sale04] = " & DataSet.Tables("Stock_A").Rows(J).Item("Sale04").ToString & _
                    ", [Sale05] = " & DataSet.Tables("Stock_A").Rows(J).Item("Sale05").ToString & _
                    ", [Sale06] = " & DataSet.Tables("Stock_A").Rows(J).Item("Sale06").ToString & _
                    ", [Sale11] = " & DataSet.Tables("Stock_A").Rows(J).Item("Sale11").ToString & _
                    ", [Sale12] = " & DataSet.Tables("Stock_A").Rows(J).Item("Sale12").ToString & _
                    ", [Sale13] = " & DataSet.Tables("Stock_A").Rows(J).Item("Sale13").ToString & _
                    ", [Sale14] = " & DataSet.Tables("Stock_A").Rows(J).Item("Sale14").ToString & _
                    ", [Sale15] = " & DataSet.Tables("Stock_A").Rows(J).Item("Sale15").ToString & _
                    ", [Sale16] = " & DataSet.Tables("Stock_A").Rows(J).Item("Sale16").ToString & _
                    ", [LSale1] = " & DataSet.Tables("Stock_A").Rows(J).Item("LSale1").ToString & _
                    ", [OSale1] = " & DataSet.Tables("Stock_A").Rows(J).Item("OSale1").ToString & _
                    ", [WSale1] = " & DataSet.Tables("Stock_A").Rows(J).Item("WSale1").ToString & _
                    ", [ASale1] = " & DataSet.Tables("Stock_A").Rows(J).Item("ASale1").ToString & _
                    ", [LSale2] = " & DataSet.Tables("Stock_A").Rows(J).Item("LSale2").ToString & _
                    ", [OSale2] = " & DataSet.Tables("Stock_A").Rows(J).Item("OSale2").ToString & _
                    ", [WSale2] = " & DataSet.Tables("Stock_A").Rows(J).Item("WSale2").ToString & _
                    ", [ASale2] = " & DataSet.Tables("Stock_A").Rows(J).Item("ASale2").ToString & _
                    ", [Note] = '" & DataSet.Tables("Stock_A").Rows(J).Item("Note").ToString & _
                    "', [SP] = " & Change_To_String(CBool(DataSet.Tables("Stock_A").Rows(J).Item("SP").ToString)) & _
                    ", [SSelect] = '" & DataSet.Tables("Stock_A").Rows(J).Item("SSelect").ToString & _
                    "', [UserName] = '" & DataSet.Tables("Stock_A").Rows(J).Item("UserName").ToString & _
                    "', [LastDate] = '" & Format(CDate(DataSet.Tables("Stock_A").Rows(J).Item("LastDate").ToString), S_Date) & "'", _
                                 " Where [Number] = " & T_NumRec)

                    '---------------------------
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Stock_C rows belonging to this item are found by the item's source
                        ' Number and inserted under its new Number, T_NumRec, which keeps them
                        ' linked to the item.
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Stock_C Where [Number] = " & DataSet.Tables("Stock_A").Rows(J).Item("Number").ToString, SQLConnection_Old)
                        SqlDataAdapter.Fill(DataSet, "Stock_C")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Stock_C Where Number = " & DataSet.Tables("Stock_A").Rows(J).Item("Number").ToString, MySQLConnection_Old)
                        MySqlDataAdapter.Fill(DataSet, "Stock_C")
                    End If

                    Quote_Text(DataSet.Tables("Stock_C"))
                    ' An item with no Stock_C rows skips this loop.
                    For Q = 0 To DataSet.Tables("Stock_C").Rows.Count - 1
                        ' NumCode is copied as the source value here. The final relinking pass
                        ' sets it from Code to the target item's Number.
                        Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", _
                            T_NumRec & ", " & _
                            DataSet.Tables("Stock_C").Rows(Q).Item("NumCode").ToString & ", '" & _
                            DataSet.Tables("Stock_C").Rows(Q).Item("Code").ToString & "', '" & _
                            DataSet.Tables("Stock_C").Rows(Q).Item("Name").ToString & "', '" & _
                            DataSet.Tables("Stock_C").Rows(Q).Item("Mensure").ToString & "', '" & _
                            DataSet.Tables("Stock_C").Rows(Q).Item("Color").ToString & "', '" & _
                            DataSet.Tables("Stock_C").Rows(Q).Item("Type").ToString & "', " & _
                            DataSet.Tables("Stock_C").Rows(Q).Item("Qty").ToString & ", '" & _
                            DataSet.Tables("Stock_C").Rows(Q).Item("TPrice").ToString & "', " & _
                            DataSet.Tables("Stock_C").Rows(Q).Item("UPrice").ToString & ", " & _
                            DataSet.Tables("Stock_C").Rows(Q).Item("Total").ToString)
                    Next

                    ' Only Stock_C is cleared, so the Stock_A rows remain for the outer loop.
                    DataSet.Tables("Stock_C").Clear()
                    '---------------------------

                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                DataSet.Clear()

                '-----------
                ToolText.Text = "جاري نسخ جدول أسعار المواد"

                '-----------
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Only price rows with a nonzero NumInv and both CodeA and CodeB filled are
                    ' copied.
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Stock_D Where [NumInv] <> 0 And [CodeA] <> '' And [CodeB] <> '' Order By [NumInv]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "Stock_D")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Stock_D Where NumInv <> 0 And CodeA <> '' And CodeB <> '' Order By NumInv", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "Stock_D")
                End If
                Quote_Text(DataSet.Tables("Stock_D"))
                Bar1.Maximum = DataSet.Tables("Stock_D").Rows.Count

                For J = 0 To DataSet.Tables("Stock_D").Rows.Count - 1
                    ' Every copied price row is inserted with NumInv 0 in place of its source
                    ' value.
                    Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", _
                                "0, '" & _
                                DataSet.Tables("Stock_D").Rows(J).Item("CodeA").ToString & "', '" & _
                                DataSet.Tables("Stock_D").Rows(J).Item("CodeB").ToString & "', '" & _
                                Format(CDate(DataSet.Tables("Stock_D").Rows(J).Item("Date").ToString), S_Date) & "', " & _
                                DataSet.Tables("Stock_D").Rows(J).Item("UPrice").ToString & ", '" & _
                                DataSet.Tables("Stock_D").Rows(J).Item("Money").ToString & "', " & _
                                DataSet.Tables("Stock_D").Rows(J).Item("SolM").ToString & ", '" & _
                                DataSet.Tables("Stock_D").Rows(J).Item("Type").ToString & "'")
                    Application.DoEvents()
                    Bar1.Value = J + 1
                Next

                '-----------------------
                DataSet.Clear()

                ' SPrice1 and SPrice2 are emptied before Get_Prices(TSale), which may set them to
                ' Stock_A price column names. If SPrice1 stays empty, the price is summed from the
                ' movements themselves; otherwise it is taken from those columns.
                SPrice1 = ""
                SPrice2 = ""
                ' TSale was set from CardG_Code in FrmANA4_Load.
                Call Get_Prices(TSale)
                If SPrice1 = "" Then
                    ' Users_Check(33) chooses the direction of the currency factor. With GG_Total
                    ' 100, a row SolM of 4 and a chosen SolM of 2, this branch gives 100 * 4 / 2 =
                    ' 200, while the other gives 100 * 2 / 4 = 50.
                    If Users_Check(33) Then
                        ' The sum adds rows with NoInv 'أول المدة' and non-opening rows with
                        ' QtyOut = 0. It subtracts non-opening rows with QtyIn = 0, net of
                        ' G_SolRet. With factor 1, an opening row of 500, a row of 300 with QtyOut
                        ' 0, and a row with GG_Total 200 and G_SolRet 50 with QtyIn 0 give 500 +
                        ' 300 - 150 = 650.
                        SPrice1 = "Sum(CASE WHEN Stock_F_G.NoInv = 'أول المدة' THEN " & _
                        "Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & _
                        " ELSE 0 END + " & _
                        "CASE WHEN Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyOut = 0 THEN " & _
                        "Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & _
                        " ELSE 0 END - " & _
                        "CASE WHEN Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyIn = 0 THEN " & _
                        "(Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ") - " & _
                        "(Stock_F_G.G_SolRet * Stock_F_G.SolM / " & SolM & ")" & _
                        " ELSE 0 END)"
                    Else
                        ' The same three cases with the factor inverted, so the row's SolM is the
                        ' divisor.
                        SPrice1 = "Sum(CASE WHEN Stock_F_G.NoInv = 'أول المدة' THEN " & _
                        "Stock_F_G.GG_Total * " & SolM & _
                        " / Stock_F_G.SolM ELSE 0 END + " & _
                        "CASE WHEN Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyOut = 0 THEN " & _
                        "Stock_F_G.GG_Total * " & SolM & _
                        " / Stock_F_G.SolM ELSE 0 END - " & _
                        "CASE WHEN Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyIn = 0 THEN " & _
                        "(Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM) - " & _
                        "(Stock_F_G.G_SolRet * " & SolM & " / Stock_F_G.SolM)" & _
                        " ELSE 0 END)"
                    End If
                    ' SPrice2 stays empty, so nothing is added to the Group By: the price here is
                    ' an aggregate.
                    SPrice2 = ""
                Else
                    ' Named columns: rows whose Type equals Stock_A.Type1 use the SPrice1 column
                    ' and all others the SPrice2 column, scaled by ACC_Y.SolM against the chosen
                    ' SolM.
                    If Users_Check(33) Then
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A." & SPrice1 & " * ACC_Y.SolM / " & SolM & _
                                  " ELSE Stock_A." & SPrice2 & " * ACC_Y.SolM / " & SolM & " END"
                    Else
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A." & SPrice1 & " * " & SolM & " / ACC_Y.SolM" & _
                                  " ELSE Stock_A." & SPrice2 & " * " & SolM & " / ACC_Y.SolM END"
                    End If
                    ' This price expression is not an aggregate, so it is also appended to the
                    ' Group By list as ", " plus the expression. Every non-aggregated select
                    ' expression must appear there.
                    SPrice2 = ", " & SPrice1
                End If

                ' The stock query runs on the source. It returns one row per item, name, unit,
                ' colour, type, stock, group and currency, with QtyNow as the net quantity between
                ' F_Date and T_Date.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    SQLCmd_Old.CommandType = CommandType.Text
                    SQLCmd_Old.Connection = SQLConnection_Old
                    ' Rows of four named NoInv kinds and rows with CodeInv 4 are left out, as are
                    ' items whose NoPec is not 'مخزنية'. Having drops combinations whose net
                    ' quantity is zero. Three of the excluded kinds are copied as whole documents
                    ' in the next stage.
                    SQLCmd_Old.CommandText = "Select " & _
                                              "Stock_F_G.G_NumCode AS SNumCode, " & _
                                              "Stock_F_G.G_Code AS SCode, " & _
                                              "Stock_F_G.G_Name AS SName, " & _
                                              "Stock_F_G.Mensure AS SMensure, " & _
                                              "Stock_F_G.Color AS SColor, " & _
                                              "Stock_F_G.Type AS SType, " & _
                                              "Stock_F_G.Stock AS SStock, " & _
                                              "Stock_F_G.SGroup AS SSGroup, " & _
                                             "Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) AS QtyNow, " & _
                                              SPrice1 & " AS SUPrice " & _
                                          "FROM " & _
                                              "(Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money " & _
                                              "Where " & _
                                              "Stock_F_G.NoInv <> 'نموذج صنع' And " & _
                                              "Stock_F_G.NoInv <> 'تصحيح' And " & _
                                              "Stock_F_G.NoInv <> 'إدخال أمانات' And " & _
                                              "Stock_F_G.NoInv <> 'إخراج أمانات' And " & _
                                              "Stock_A.NoPec = 'مخزنية' And " & _
                                              "Stock_F_G.CodeInv <> 4 And " & _
                                              "Stock_F_G.Date Between '" & Format(F_Date, R_Date) & "' And '" & Format(T_Date, R_Date) & "' " & _
                                          "Group By " & _
                                              "Stock_F_G.G_NumCode, " & _
                                              "Stock_F_G.G_Code, " & _
                                              "Stock_F_G.G_Name, " & _
                                              "Stock_F_G.Mensure, " & _
                                              "Stock_F_G.Color, " & _
                                              "Stock_F_G.Type, " & _
                                              "Stock_F_G.Stock, " & _
                                              "Stock_F_G.SGroup , " & _
                                              "ACC_Y.Money, ACC_Y.SolM" & SPrice2 & " Having Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) <> 0 Order By Stock_F_G.SGroup , Stock_F_G.G_Code, Stock_F_G.Stock"

                    ' OldGDR reads the result, and Load copies its rows into DataTable.
                    OldGDR = SQLCmd_Old.ExecuteReader
                    ' The reader is closed right after loading, which frees SQLCmd_Old and its
                    ' connection.
                    DataTable.Load(OldGDR)
                    OldGDR.Close()
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySQLCmd_Old.CommandType = CommandType.Text
                    MySQLCmd_Old.Connection = MySQLConnection_Old
                    ' The MySQL text matches the SQL Server one; CASE WHEN works in both.
                    MySQLCmd_Old.CommandText = "Select " & _
                                              "Stock_F_G.G_NumCode AS SNumCode, " & _
                                              "Stock_F_G.G_Code AS SCode, " & _
                                              "Stock_F_G.G_Name AS SName, " & _
                                              "Stock_F_G.Mensure AS SMensure, " & _
                                              "Stock_F_G.Color AS SColor, " & _
                                              "Stock_F_G.Type AS SType, " & _
                                              "Stock_F_G.Stock AS SStock, " & _
                                              "Stock_F_G.SGroup AS SSGroup, " & _
                                             "Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) AS QtyNow, " & _
                                              SPrice1 & " AS SUPrice " & _
                                          "FROM " & _
                                              "(Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money " & _
                                              "Where " & _
                                              "Stock_F_G.NoInv <> 'نموذج صنع' And " & _
                                              "Stock_F_G.NoInv <> 'تصحيح' And " & _
                                              "Stock_F_G.NoInv <> 'إدخال أمانات' And " & _
                                              "Stock_F_G.NoInv <> 'إخراج أمانات' And " & _
                                              "Stock_A.NoPec = 'مخزنية' And " & _
                                              "Stock_F_G.CodeInv <> 4 And " & _
                                              "Stock_F_G.Date Between '" & Format(F_Date, R_Date) & "' And '" & Format(T_Date, R_Date) & "' " & _
                                          "Group By " & _
                                              "Stock_F_G.G_NumCode, " & _
                                              "Stock_F_G.G_Code, " & _
                                              "Stock_F_G.G_Name, " & _
                                              "Stock_F_G.Mensure, " & _
                                              "Stock_F_G.Color, " & _
                                              "Stock_F_G.Type, " & _
                                              "Stock_F_G.Stock, " & _
                                              "Stock_F_G.SGroup , " & _
                                              "ACC_Y.Money, ACC_Y.SolM" & SPrice2 & " Having Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) <> 0 Order By Stock_F_G.SGroup , Stock_F_G.G_Code, Stock_F_G.Stock"

                    OldMyDR = MySQLCmd_Old.ExecuteReader
                    DataTable.Load(OldMyDR)
                    OldMyDR.Close()
                End If

                '-----------------------
            ElseIf DatabaseType = DatabaseTypes.Access Then

                ' For Access the target is a file, Folder + SFile + ".DAT". In this branch no
                ' master tables are copied; only the stock query is prepared and run before the
                ' shared stages below.
                AccessConnection.Close()
                ' DataName changes before the new connection string is built from it, as in the
                ' server branch.
                DataName = FrmNDocA.Folder.Text & FrmNDocA.SFile.Text & ".DAT"
                AccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DataName & ";")
                ' The global AccessConnection is replaced by a new object opened on the target
                ' file, and AccessConnection_Old is opened on the file that was in use.
                AccessConnection_Old = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DataFile_Old & ";")
                AccessConnection.Open()
                AccessConnection_Old.Open()

                ' Same price-expression choices as for the servers, written with IIf in place of
                ' CASE WHEN.
                SPrice1 = ""
                SPrice2 = ""
                Call Get_Prices(TSale)
                ' An empty SPrice1 again selects the summed form.
                If SPrice1 = "" Then
                    If Users_Check(33) Then
                        ' IIf takes the condition, the true value and the false value, so each
                        ' CASE WHEN ... ELSE 0 END above becomes IIf(..., ..., 0).
                        SPrice1 = "Sum(IIf(Stock_F_G.NoInv = 'أول المدة', " & _
                        "Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & _
                        ", 0) + " & _
                        "IIf(Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyOut = 0, " & _
                        "Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & _
                        ", 0) - " & _
                        "IIf(Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyIn = 0, " & _
                        "(Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ") - " & _
                        "(Stock_F_G.G_SolRet * Stock_F_G.SolM / " & SolM & ")" & _
                        ", 0))"
                    Else
                        SPrice1 = "Sum(IIf(Stock_F_G.NoInv = 'أول المدة', " & _
                        "Stock_F_G.GG_Total * " & SolM & _
                        " / Stock_F_G.SolM, 0) + " & _
                        "IIf(Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyOut = 0, " & _
                        "Stock_F_G.GG_Total * " & SolM & _
                        " / Stock_F_G.SolM, 0) - " & _
                        "IIf(Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyIn = 0, " & _
                        "(Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM) - " & _
                        "(Stock_F_G.G_SolRet * " & SolM & " / Stock_F_G.SolM), 0))"
                    End If
                    SPrice2 = ""
                Else
                    ' The named-column form as an IIf on Stock_A.Type1.
                    If Users_Check(33) Then
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A." & SPrice1 & " * ACC_Y.SolM / " & SolM & _
                                  ", Stock_A." & SPrice2 & " * ACC_Y.SolM / " & SolM & ")"
                    Else
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A." & SPrice1 & " * " & SolM & " / ACC_Y.SolM" & _
                                  ", Stock_A." & SPrice2 & " * " & SolM & " / ACC_Y.SolM)"
                    End If
                    ' As in the server branch, the non-aggregate price is added to the Group By.
                    SPrice2 = ", " & SPrice1
                End If

                '----------------------------
                AccessCmd_Old.CommandType = CommandType.Text
                ' The command is bound to the source connection. Dates are delimited with # in
                ' Access SQL instead of quotes; otherwise the query matches the server versions.
                AccessCmd_Old.Connection = AccessConnection_Old
                ' The filters, grouping and Having match the server versions exactly, so the
                ' inventory loop reads the same column names on every kind.
                AccessCmd_Old.CommandText = "Select " & _
                                          "Stock_F_G.G_NumCode AS SNumCode, " & _
                                          "Stock_F_G.G_Code AS SCode, " & _
                                          "Stock_F_G.G_Name AS SName, " & _
                                          "Stock_F_G.Mensure AS SMensure, " & _
                                          "Stock_F_G.Color AS SColor, " & _
                                          "Stock_F_G.Type AS SType, " & _
                                          "Stock_F_G.Stock AS SStock, " & _
                                          "Stock_F_G.SGroup AS SSGroup, " & _
                                         "Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) AS QtyNow, " & _
                                          SPrice1 & " AS SUPrice " & _
                                      "FROM " & _
                                          "(Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money " & _
                                          "Where " & _
                                          "Stock_F_G.NoInv <> 'نموذج صنع' And " & _
                                          "Stock_F_G.NoInv <> 'تصحيح' And " & _
                                          "Stock_F_G.NoInv <> 'إدخال أمانات' And " & _
                                          "Stock_F_G.NoInv <> 'إخراج أمانات' And " & _
                                          "Stock_A.NoPec = 'مخزنية' And " & _
                                          "Stock_F_G.CodeInv <> 4 And " & _
                                          "Stock_F_G.Date Between #" & Format(F_Date, R_Date) & "# And #" & Format(T_Date, R_Date) & "# " & _
                                      "Group By " & _
                                          "Stock_F_G.G_NumCode, " & _
                                          "Stock_F_G.G_Code, " & _
                                          "Stock_F_G.G_Name, " & _
                                          "Stock_F_G.Mensure, " & _
                                          "Stock_F_G.Color, " & _
                                          "Stock_F_G.Type, " & _
                                          "Stock_F_G.Stock, " & _
                                          "Stock_F_G.SGroup , " & _
                                          "ACC_Y.Money, ACC_Y.SolM" & SPrice2 & " Having Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) <> 0 Order By Stock_F_G.SGroup, Stock_F_G.G_Code, Stock_F_G.Stock"

                ' The global AccessDR is reused for this read and closed right after loading.
                AccessDR = AccessCmd_Old.ExecuteReader
                DataTable.Load(AccessDR)
                AccessDR.Close()
            End If
            '------------------------
            ToolText.Text = "جاري نسخ جداول الأمانات ونماذج الصنع"

            ' The three document kinds left out of the stock query are copied as whole documents,
            ' in source Number order, for every database kind, Access included.
            If DatabaseType = DatabaseTypes.SQLServer Then
                SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Stock_F Where [NoInv] = 'نموذج صنع' Or [NoInv] = 'إدخال أمانات' Or [NoInv] = 'إخراج أمانات' Order By [Number]", SQLConnection_Old)
                SqlDataAdapter.Fill(DataSet, "Stock_F")
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM Stock_F Where [NoInv] = 'نموذج صنع' Or [NoInv] = 'إدخال أمانات' Or [NoInv] = 'إخراج أمانات' Order By [Number]", AccessConnection_Old)
                AccessDataAdapter.Fill(DataSet, "Stock_F")
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Stock_F Where NoInv = 'نموذج صنع' Or NoInv = 'إدخال أمانات' Or NoInv = 'إخراج أمانات' Order By Number", MySQLConnection_Old)
                MySqlDataAdapter.Fill(DataSet, "Stock_F")
            End If

            ' Bar1 now counts documents.
            Bar1.Maximum = DataSet.Tables("Stock_F").Rows.Count

            ' SCG_Total is the share of a document's SolOther minus SolH assigned to one line, in
            ' proportion to the line's Total.
            Dim SCG_Total As Double

            ' Each document needs a Stock_F record, its lines in Stock_G, and for two of the kinds
            ' an ACC_D header with ACC_E lines.
            For J = 0 To DataSet.Tables("Stock_F").Rows.Count - 1

                ' tNumInv takes the new Stock_F Number. T_NumRec is reset to 0, and only documents
                ' other than 'نموذج صنع' get a new ACC_D record. A T_NumRec of 0 therefore marks a
                ' document without a journal.
                tNumInv = Add_Rec_Empty(13, "Stock_F")
                T_NumRec = 0

                ' The test reads the source NoInv text directly.
                If Not DataSet.Tables("Stock_F").Rows(J).Item("NoInv").ToString = "نموذج صنع" Then
                    T_NumRec = Add_Rec_Empty(12, "ACC_D")
                End If

                ' NumRec links the document to its new ACC_D record, or is 0 when there is none.
                ' FPay passes through Date_Or_Null, and the update targets tNumInv, not T_NumRec.
                Data_UpDate("Stock_F", "[NumB] = " & DataSet.Tables("Stock_F").Rows(J).Item("NumB").ToString & _
                                        ", [NumInv] = '" & DataSet.Tables("Stock_F").Rows(J).Item("NumInv").ToString & _
                                        "', [NumOrder] = '" & DataSet.Tables("Stock_F").Rows(J).Item("NumOrder").ToString & _
                                        "', [Date] = '" & Format(CDate(DataSet.Tables("Stock_F").Rows(J).Item("Date").ToString), S_Date) & _
                                        "', [NumRec] = " & T_NumRec & _
                                        ", [CodeInv] = " & DataSet.Tables("Stock_F").Rows(J).Item("CodeInv").ToString & _
                                        ", [NoInv] = '" & DataSet.Tables("Stock_F").Rows(J).Item("NoInv").ToString & _
                                        "', [NoInvE] = '" & DataSet.Tables("Stock_F").Rows(J).Item("NoInvE").ToString & _
                                        "', [Total] = " & DataSet.Tables("Stock_F").Rows(J).Item("Total").ToString & _
                                        ", [SolNet] = " & DataSet.Tables("Stock_F").Rows(J).Item("SolNet").ToString & _
                                        ", [SolH] = " & DataSet.Tables("Stock_F").Rows(J).Item("SolH").ToString & _
                                        ", [SolOther] = " & DataSet.Tables("Stock_F").Rows(J).Item("SolOther").ToString & _
                                        ", [SolD] = " & DataSet.Tables("Stock_F").Rows(J).Item("SolD").ToString & _
                                        ", [SolPay] = " & DataSet.Tables("Stock_F").Rows(J).Item("SolPay").ToString & _
                                        ", [SolRet] = " & DataSet.Tables("Stock_F").Rows(J).Item("SolRet").ToString & _
                                        ", [MVAT] = " & DataSet.Tables("Stock_F").Rows(J).Item("MVAT").ToString & _
                                        ", [Discount] = " & DataSet.Tables("Stock_F").Rows(J).Item("Discount").ToString & _
                                        ", [Money] = '" & DataSet.Tables("Stock_F").Rows(J).Item("Money").ToString & _
                                        "', [RMoney] = '" & DataSet.Tables("Stock_F").Rows(J).Item("RMoney").ToString & _
                                        "', [SolM] = " & DataSet.Tables("Stock_F").Rows(J).Item("SolM").ToString & _
                                        ", [NumCode] = " & DataSet.Tables("Stock_F").Rows(J).Item("NumCode").ToString & _
                                        ", [Code] = '" & DataSet.Tables("Stock_F").Rows(J).Item("Code").ToString & _
                                        "', [Name] = '" & DataSet.Tables("Stock_F").Rows(J).Item("Name").ToString & _
                                        "', [NCustomer] = " & DataSet.Tables("Stock_F").Rows(J).Item("NCustomer").ToString & _
                                        ", [CCode] = '" & DataSet.Tables("Stock_F").Rows(J).Item("CCode").ToString & _
                                        "', [Customer] = '" & DataSet.Tables("Stock_F").Rows(J).Item("Customer").ToString & _
                    "', [TSale] = '" & DataSet.Tables("Stock_F").Rows(J).Item("TSale").ToString & _
                    "', [TSaleE] = '" & DataSet.Tables("Stock_F").Rows(J).Item("TSaleE").ToString & _
                    "', [TPay] = '" & DataSet.Tables("Stock_F").Rows(J).Item("TPay").ToString & _
                    "', [TPayE] = '" & DataSet.Tables("Stock_F").Rows(J).Item("TPayE").ToString & _
                    "', [PayTime] = " & DataSet.Tables("Stock_F").Rows(J).Item("PayTime").ToString & _
                    ", [Note] = '" & DataSet.Tables("Stock_F").Rows(J).Item("Note").ToString & _
                    "', [SalesMan] = '" & DataSet.Tables("Stock_F").Rows(J).Item("SalesMan").ToString & _
                    "', [Audit] = " & Change_To_String(CBool(DataSet.Tables("Stock_F").Rows(J).Item("Audit").ToString)) & _
                    ", [SP] = " & Change_To_String(CBool(DataSet.Tables("Stock_F").Rows(J).Item("SP").ToString)) & _
                    ", [Send] = " & Change_To_String(CBool(DataSet.Tables("Stock_F").Rows(J).Item("Send").ToString)) & _
                    ", [SSend] = '" & DataSet.Tables("Stock_F").Rows(J).Item("SSend").ToString & _
                    "', [SSendE] = '" & DataSet.Tables("Stock_F").Rows(J).Item("SSendE").ToString & _
                    "', [Pay] = '" & DataSet.Tables("Stock_F").Rows(J).Item("Pay").ToString & _
                    "', [PayE] = '" & DataSet.Tables("Stock_F").Rows(J).Item("PayE").ToString & _
                    "', [Payment] = " & DataSet.Tables("Stock_F").Rows(J).Item("Payment").ToString & _
                    ", [CPay] = " & DataSet.Tables("Stock_F").Rows(J).Item("CPay").ToString & _
                    ", [FPay] = " & Date_Or_Null(DataSet.Tables("Stock_F").Rows(J).Item("FPay").ToString) & _
                    ", [UserName] = '" & DataSet.Tables("Stock_F").Rows(J).Item("UserName").ToString & _
                    "', [LastDate] = '" & Format(CDate(DataSet.Tables("Stock_F").Rows(J).Item("LastDate").ToString), S_Date) & "'", _
                                 " Where [Number] = " & CStr(tNumInv))

                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' Lines are read by the document's source Number, in Num order, and written
                    ' under tNumInv.
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Stock_G Where [Number] = " & DataSet.Tables("Stock_F").Rows(J).Item("Number").ToString & " Order By [Num]", SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "Stock_G")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM Stock_G Where [Number] = " & DataSet.Tables("Stock_F").Rows(J).Item("Number").ToString & " Order By [Num]", AccessConnection_Old)
                    AccessDataAdapter.Fill(DataSet, "Stock_G")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Stock_G Where Number = " & DataSet.Tables("Stock_F").Rows(J).Item("Number").ToString & " Order By Num", MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "Stock_G")
                End If

                ' A document with no lines skips straight to the journal part.
                For K = 0 To DataSet.Tables("Stock_G").Rows.Count - 1

                    ' Lines of 'نموذج صنع' documents are only copied as rows. For the other two
                    ' kinds, each line also updates balances through Add_Items_Balance or
                    ' Add_Items_Gather.
                    If Not DataSet.Tables("Stock_F").Rows(J).Item("NoInv").ToString = "نموذج صنع" Then

                        ' An empty TypeE selects Add_Items_Balance; any other value selects
                        ' Add_Items_Gather.
                        If DataSet.Tables("Stock_G").Rows(K).Item("TypeE").ToString = "" Then
                            ' SCG_Total = line Total * (SolOther - SolH) / document Total, rounded
                            ' to Users_Digits. A line of 200 in a document of 1000 with SolOther
                            ' 30 and SolH 10 gets 200 * 20 / 1000 = 4.
                            If Not Val(DataSet.Tables("Stock_F").Rows(J).Item("Total").ToString) = 0 Then
                                SCG_Total = Math.Round( _
                                    (Val(DataSet.Tables("Stock_G").Rows(K).Item("Total").ToString) * (Val(DataSet.Tables("Stock_F").Rows(J).Item("SolOther").ToString) - Val(DataSet.Tables("Stock_F").Rows(J).Item("SolH").ToString))) _
                                    / Val(DataSet.Tables("Stock_F").Rows(J).Item("Total").ToString), _
                                Users_Digits)
                            Else
                                ' A document Total of 0 gives a share of 0 instead of a division
                                ' by zero.
                                SCG_Total = 0
                            End If
                            ' Quantities, prices and the SCG_Total share go in as numbers through
                            ' Val, the Send flag through CBool, and the document date as its
                            ' source text.
                            Call Add_Items_Balance(DataSet.Tables("Stock_F").Rows(J).Item("NoInv").ToString, _
                               DataSet.Tables("Stock_F").Rows(J).Item("Money").ToString, Val(DataSet.Tables("Stock_F").Rows(J).Item("SolM").ToString), SCG_Total, CBool(DataSet.Tables("Stock_F").Rows(J).Item("Send").ToString), _
                               DataSet.Tables("Stock_G").Rows(K).Item("Code").ToString, _
                               DataSet.Tables("Stock_G").Rows(K).Item("Stock").ToString, _
                               DataSet.Tables("Stock_G").Rows(K).Item("Mensure").ToString, _
                               DataSet.Tables("Stock_G").Rows(K).Item("Color").ToString, _
                               DataSet.Tables("Stock_G").Rows(K).Item("Type").ToString, _
                               Val(DataSet.Tables("Stock_G").Rows(K).Item("Qty").ToString), _
                               Val(DataSet.Tables("Stock_G").Rows(K).Item("UPrice").ToString), _
                               Val(DataSet.Tables("Stock_G").Rows(K).Item("Total").ToString), CardG_Maden, tNumInv, DataSet.Tables("Stock_F").Rows(J).Item("Date").ToString)
                        Else
                            ' Add_Items_Gather takes the new document number and the line's
                            ' NumCode, Gather flag and Serial, with a fixed False just before the
                            ' date.
                            Call Add_Items_Gather(tNumInv, _
                               DataSet.Tables("Stock_F").Rows(J).Item("NoInv").ToString, _
                               DataSet.Tables("Stock_F").Rows(J).Item("Money").ToString, Val(DataSet.Tables("Stock_F").Rows(J).Item("SolM").ToString), _
                               CBool(DataSet.Tables("Stock_F").Rows(J).Item("Send").ToString), _
                               Val(DataSet.Tables("Stock_G").Rows(K).Item("NumCode").ToString), _
                               DataSet.Tables("Stock_G").Rows(K).Item("Stock").ToString, _
                               DataSet.Tables("Stock_G").Rows(K).Item("Mensure").ToString, _
                               DataSet.Tables("Stock_G").Rows(K).Item("Color").ToString, _
                               DataSet.Tables("Stock_G").Rows(K).Item("Type").ToString, _
                               Val(DataSet.Tables("Stock_G").Rows(K).Item("Qty").ToString), _
                               CBool(DataSet.Tables("Stock_G").Rows(K).Item("Gather").ToString), _
                               Val(DataSet.Tables("Stock_G").Rows(K).Item("Total").ToString), _
                               False, DataSet.Tables("Stock_F").Rows(J).Item("Date").ToString, _
                               DataSet.Tables("Stock_G").Rows(K).Item("Serial").ToString)
                        End If
                    End If

                    ' Every line of every kind is inserted under the new document number tNumInv,
                    ' keeping its Num. NumCode is the source value until the final relinking pass
                    ' sets it from Code.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                                tNumInv & ", " & _
                                DataSet.Tables("Stock_G").Rows(K).Item("Num").ToString & ", '" & _
                                DataSet.Tables("Stock_G").Rows(K).Item("Stock").ToString & "', '" & _
                        DataSet.Tables("Stock_G").Rows(K).Item("SGroup").ToString & "', " & _
                        DataSet.Tables("Stock_G").Rows(K).Item("NumCode").ToString & ", '" & _
                                DataSet.Tables("Stock_G").Rows(K).Item("Code").ToString & "', '" & _
                                DataSet.Tables("Stock_G").Rows(K).Item("Name").ToString & "', '" & _
                                DataSet.Tables("Stock_G").Rows(K).Item("Serial").ToString & "', '" & _
                                DataSet.Tables("Stock_G").Rows(K).Item("BarCode").ToString & "', '" & _
                                DataSet.Tables("Stock_G").Rows(K).Item("Note").ToString & "', '" & _
                                DataSet.Tables("Stock_G").Rows(K).Item("Mensure").ToString & "', '" & _
                                DataSet.Tables("Stock_G").Rows(K).Item("Color").ToString & "', '" & _
                                Format(CDate(DataSet.Tables("Stock_G").Rows(K).Item("Date1").ToString), S_Date) & "', '" & _
                                Format(CDate(DataSet.Tables("Stock_G").Rows(K).Item("Date2").ToString), S_Date) & "', '" & _
                                DataSet.Tables("Stock_G").Rows(K).Item("Type").ToString & "', '" & _
                                DataSet.Tables("Stock_G").Rows(K).Item("TypeE").ToString & "', " & _
                                DataSet.Tables("Stock_G").Rows(K).Item("Discount").ToString & ", " & _
                                DataSet.Tables("Stock_G").Rows(K).Item("VAT").ToString & ", " & _
                                DataSet.Tables("Stock_G").Rows(K).Item("Qty").ToString & ", " & _
                                DataSet.Tables("Stock_G").Rows(K).Item("UPrice").ToString & ", " & _
                                DataSet.Tables("Stock_G").Rows(K).Item("Total").ToString & ", " & _
                                DataSet.Tables("Stock_G").Rows(K).Item("TVAT").ToString & ", " & _
                                DataSet.Tables("Stock_G").Rows(K).Item("SolRet").ToString & ", " & _
                                Change_To_String(CBool(DataSet.Tables("Stock_G").Rows(K).Item("Gather").ToString)))
                Next
                ' Only Stock_G is cleared, so the Stock_F rows being iterated stay in place. On
                ' the next step, documents with T_NumRec = 0 jump to label 51.
                DataSet.Tables("Stock_G").Clear()

                '------------------------

                If T_NumRec = 0 Then GoTo 51

                ' The source journal is found through the document's source NumRec and copied into
                ' the ACC_D record created for this document.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_D Where [Number] = " & DataSet.Tables("Stock_F").Rows(J).Item("NumRec").ToString, SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "ACC_D")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM ACC_D Where [Number] = " & DataSet.Tables("Stock_F").Rows(J).Item("NumRec").ToString, AccessConnection_Old)
                    AccessDataAdapter.Fill(DataSet, "ACC_D")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_D Where Number = " & DataSet.Tables("Stock_F").Rows(J).Item("NumRec").ToString, MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "ACC_D")
                End If

                ' When the source NumRec matches no ACC_D row, the new ACC_D record keeps its
                ' empty values.
                If DataSet.Tables("ACC_D").Rows.Count > 0 Then
                    ' NumInv is set to the new document Number; the other columns are copied as
                    ' they were.
                    Data_UpDate("ACC_D", "[Date] = '" & Format(CDate(DataSet.Tables("ACC_D").Rows(0).Item("Date").ToString), S_Date) & _
                                        "', [NumInv] = " & CStr(tNumInv) & _
                                        ", [NumB] = " & DataSet.Tables("ACC_D").Rows(0).Item("NumB").ToString & _
                                        ", [NumRec] = '" & DataSet.Tables("ACC_D").Rows(0).Item("NumRec").ToString & _
                                        "', [Code] = " & DataSet.Tables("ACC_D").Rows(0).Item("Code").ToString & _
                                        ", [NoInv] = '" & DataSet.Tables("ACC_D").Rows(0).Item("NoInv").ToString & _
                                        "', [NoInvE] = '" & DataSet.Tables("ACC_D").Rows(0).Item("NoInvE").ToString & _
                                        "', [Maden] = " & DataSet.Tables("ACC_D").Rows(0).Item("Maden").ToString & _
                                        ", [Daen] = " & DataSet.Tables("ACC_D").Rows(0).Item("Daen").ToString & _
                                        ", [Betwen] = " & DataSet.Tables("ACC_D").Rows(0).Item("Betwen").ToString & _
                                        ", [Money] = '" & DataSet.Tables("ACC_D").Rows(0).Item("Money").ToString & _
                                        "', [RMoney] = '" & DataSet.Tables("ACC_D").Rows(0).Item("RMoney").ToString & _
                                        "', [SolM] = " & DataSet.Tables("ACC_D").Rows(0).Item("SolM").ToString & _
                    ", [Note] = '" & DataSet.Tables("ACC_D").Rows(0).Item("Note").ToString & _
                    "', [SP] = " & Change_To_String(CBool(DataSet.Tables("ACC_D").Rows(0).Item("SP").ToString)) & _
                    ", [Audit] = " & Change_To_String(CBool(DataSet.Tables("ACC_D").Rows(0).Item("Audit").ToString)) & _
                    ", [Send] = " & Change_To_String(CBool(DataSet.Tables("ACC_D").Rows(0).Item("Send").ToString)) & _
                    ", [SSend] = '" & DataSet.Tables("ACC_D").Rows(0).Item("SSend").ToString & _
                    "', [SSendE] = '" & DataSet.Tables("ACC_D").Rows(0).Item("SSendE").ToString & _
                    "', [UserName] = '" & DataSet.Tables("ACC_D").Rows(0).Item("UserName").ToString & _
                    "', [LastDate] = '" & Format(CDate(DataSet.Tables("ACC_D").Rows(0).Item("LastDate").ToString), S_Date) & "'", _
                                        " Where [Number] = " & T_NumRec)
                End If

                ' Clearing ACC_D leaves Stock_F intact for the loop.
                DataSet.Tables("ACC_D").Clear()

                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' The journal's lines in ACC_E are read by the same source NumRec.
                    SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_E Where [Number] = " & DataSet.Tables("Stock_F").Rows(J).Item("NumRec").ToString, SQLConnection_Old)
                    SqlDataAdapter.Fill(DataSet, "ACC_E")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM ACC_E Where [Number] = " & DataSet.Tables("Stock_F").Rows(J).Item("NumRec").ToString, AccessConnection_Old)
                    AccessDataAdapter.Fill(DataSet, "ACC_E")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_E Where Number = " & DataSet.Tables("Stock_F").Rows(J).Item("NumRec").ToString, MySQLConnection_Old)
                    MySqlDataAdapter.Fill(DataSet, "ACC_E")
                End If

                ' A journal with no lines skips this loop.
                For K = 0 To DataSet.Tables("ACC_E").Rows.Count - 1
                    ' Each line is inserted under the new T_NumRec with its Num. Abeer is written
                    ' as False and Type as 0 for every line; NumCode and NCustomer are fixed in
                    ' the relinking pass.
                    Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                T_NumRec & ", " & _
                                DataSet.Tables("ACC_E").Rows(K).Item("Num").ToString & ", '" & _
                                DataSet.Tables("ACC_E").Rows(K).Item("Money").ToString & "', '" & _
                                DataSet.Tables("ACC_E").Rows(K).Item("RMoney").ToString & "', " & _
                                DataSet.Tables("ACC_E").Rows(K).Item("SolM").ToString & ", " & _
                                DataSet.Tables("ACC_E").Rows(K).Item("NumCode").ToString & ", '" & _
                                DataSet.Tables("ACC_E").Rows(K).Item("Code").ToString & "', '" & _
                                DataSet.Tables("ACC_E").Rows(K).Item("Name").ToString & "', " & _
                                DataSet.Tables("ACC_E").Rows(K).Item("Maden").ToString & ", " & _
                                DataSet.Tables("ACC_E").Rows(K).Item("Daen").ToString & ", '" & _
                                DataSet.Tables("ACC_E").Rows(K).Item("Note").ToString & "', " & _
                                Change_To_String(False) & ", '" & _
                                DataSet.Tables("ACC_E").Rows(K).Item("SNumInv").ToString & "', " & _
                                DataSet.Tables("ACC_E").Rows(K).Item("NumInv").ToString & ", '" & _
                                DataSet.Tables("ACC_E").Rows(K).Item("SNumDoc").ToString & "', " & _
                                DataSet.Tables("ACC_E").Rows(K).Item("NumDoc").ToString & ", 0, " & _
                                DataSet.Tables("ACC_E").Rows(K).Item("NCustomer").ToString & ", '" & _
                                DataSet.Tables("ACC_E").Rows(K).Item("CCode").ToString & "', '" & _
                                DataSet.Tables("ACC_E").Rows(K).Item("Customer").ToString & "', '" & _
                                Format(CDate(DataSet.Tables("ACC_E").Rows(K).Item("Date").ToString), S_Date) & "'")
                Next
                ' Only ACC_E is cleared; the Stock_F rows remain for the next document.
                DataSet.Tables("ACC_E").Clear()

                '------------------------
51:             Application.DoEvents()
                ' Label 51 sits just above, so documents without a journal still advance the bar.
                Bar1.Value = J + 1
            Next

            ' The document stage is done, so its Stock_F rows are cleared.
            DataSet.Clear()

            '-----------------------------------

            '------------------
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' From here the account lookups use the global connections, which point at the
                ' target for every kind, Access included after its switch above.
                SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'", GSQLConnection)
                SqlDataAdapter.Fill(DataSetX, "ACC_A")
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'", AccessConnection)
                AccessDataAdapter.Fill(DataSetX, "ACC_A")
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & Users_Code2 & "'", MySQLConnection)
                MySqlDataAdapter.Fill(DataSetX, "ACC_A")
            End If

            If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                ' SCodeA, SNameA and SCodeB, the Number as text, feed the opening-inventory debit
                ' line. tCodeR, this account's CodeR, marks the grid row whose balance becomes
                ' SumJ.
                SCodeA = DataSetX.Tables("ACC_A").Rows(0).Item("Code").ToString
                SNameA = Replace(DataSetX.Tables("ACC_A").Rows(0).Item("Name").ToString, "'", "''")
                tCodeR = DataSetX.Tables("ACC_A").Rows(0).Item("CodeR").ToString
                SCodeB = DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString
            Else
                ' A missing account falls back to empty strings and a Number of "0".
                SCodeA = ""
                tCodeR = ""
                SCodeB = "0"
                SNameA = ""
            End If
            DataSetX.Clear()

            '------------------
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' SDateA, SNameR and SNumR are read for the Users_Code3 account. Grid rows with a
                ' Number of 0 are charged to this account below.
                SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", GSQLConnection)
                SqlDataAdapter.Fill(DataSetX, "ACC_A")
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", AccessConnection)
                AccessDataAdapter.Fill(DataSetX, "ACC_A")
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & Users_Code3 & "'", MySQLConnection)
                MySqlDataAdapter.Fill(DataSetX, "ACC_A")
            End If

            If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                SDateA = DataSetX.Tables("ACC_A").Rows(0).Item("Code").ToString
                SNameR = DataSetX.Tables("ACC_A").Rows(0).Item("Name").ToString
                SNumR = DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString
            Else
                SDateA = ""
                SNumR = "0"
                SNameR = ""
            End If
            DataSetX.Clear()

            '------------------
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Z3 and SCodeR, its Number, identify the account that takes SumJ as an adjustment
                ' in the opening entry and the credit line of the opening-inventory entry.
                SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", GSQLConnection)
                SqlDataAdapter.Fill(DataSetX, "ACC_A")
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", AccessConnection)
                AccessDataAdapter.Fill(DataSetX, "ACC_A")
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & Users_Code13 & "'", MySQLConnection)
                MySqlDataAdapter.Fill(DataSetX, "ACC_A")
            End If

            ' SNameB has its quotes doubled for the same reason as SNameA.
            If DataSetX.Tables("ACC_A").Rows.Count > 0 Then
                Z3 = DataSetX.Tables("ACC_A").Rows(0).Item("Code").ToString
                SNameB = Replace(DataSetX.Tables("ACC_A").Rows(0).Item("Name").ToString, "'", "''")
                SCodeR = DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString
            Else
                Z3 = ""
                SCodeR = "0"
                SNameB = ""
            End If
            DataSetX.Clear()

            '-------------------
            Ok = False
            ' SumJ starts at 0 and Ok at False. The grid loop sets SumJ from the tCodeR row and
            ' sets Ok once the Z3 row has been adjusted.
            SumJ = 0
            ' ToolText shows the current stage in the status bar.
            ToolText.Text = "جاري إنشاء القيد الإفتتاحي"

            ' A new ACC_D record holds the opening entry.
            T_NumRec = Add_Rec_Empty(12, "ACC_D")
            ' NumP numbers the entry's lines from 1 and rises only when a line is written.
            NumP = 1

            ' The opening entry is built from this form's grid DG, as filtered at that moment.
            ' Column 0 is read as Number, 1 as Maden, 2 as Daen, 4 as the account code and 6 as
            ' the currency, so the layout loaded by Get_Fields must keep these positions.
            With DG
                ' Progress now counts grid rows.
                Bar1.Maximum = .RowCount

                ' An empty grid adds no lines, and SumJ stays 0.
                For j = 0 To .RowCount - 1

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        ' Rows whose Number is 0 or empty are charged to the Users_Code3 account;
                        ' the others are matched by the code in column 4. Either way the account
                        ' is looked up in the target ACC_A.
                        If Val(.Item(0, j).Value) = 0 Then
                            SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", GSQLConnection)
                        Else
                            SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & .Item(4, j).Value & "'", GSQLConnection)
                        End If
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        If Val(.Item(0, j).Value) = 0 Then
                            AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", AccessConnection)
                        Else
                            AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & .Item(4, j).Value & "'", AccessConnection)
                        End If
                        AccessDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        If Val(.Item(0, j).Value) = 0 Then
                            MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & Users_Code3 & "'", MySQLConnection)
                        Else
                            MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & .Item(4, j).Value & "'", MySQLConnection)
                        End If
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If

                    ' A row whose account is missing from the target adds no line.
                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then

                        ' Val of the cell text gives 0 for an empty cell.
                        CardG_Maden = Val(.Item(1, j).Value.ToString)
                        CardG_Daen = Val(.Item(2, j).Value.ToString)

                        ' For the row of the tCodeR account, SumJ = Maden - Daen, rounded. With
                        ' 500 and 200, SumJ is 300.
                        If DataSetX.Tables("ACC_A").Rows(0).Item("Code").ToString = tCodeR Then
                            SumJ = Math.Round(CardG_Maden - CardG_Daen, Users_Digits)
                        End If

                        ' For the Z3 account, SumJ is taken off its Daen when that is positive,
                        ' otherwise added to its Maden. With SumJ 300, Daen 1000 becomes 700, or
                        ' Maden 400 becomes 700. SumJ is used as it stands when this row is
                        ' reached, so a tCodeR row later in the grid is not included.
                        If DataSetX.Tables("ACC_A").Rows(0).Item("Code").ToString = Z3 Then
                            If CardG_Daen > 0 Then
                                CardG_Daen = Math.Round(CardG_Daen - SumJ, Users_Digits)
                            Else
                                CardG_Maden = Math.Round(CardG_Maden + SumJ, Users_Digits)
                            End If
                            ' Ok records that the adjustment went into an existing row, so no
                            ' separate line is added after the loop.
                            Ok = True
                        End If

                        ' Lines are added only for accounts whose NoName is false and whose Maden
                        ' + Daen is nonzero. Flex_Ref's totals likewise count only rows with
                        ' NoName = 0.
                        If Not CBool(DataSetX.Tables("ACC_A").Rows(0).Item("NoName").ToString) And CardG_Maden + CardG_Daen <> 0 Then

                            ' With mixed currencies, each line takes its currency from column 6,
                            ' or from Users_Money when that cell is empty, and reads SolM, Money
                            ' and RMoney from the target ACC_Y.
                            If SMoney.Text = "العملة المستخدمة : مختلفة" Then

                                If DatabaseType = DatabaseTypes.SQLServer Then
                                    ' The cell is compared to "" as text.
                                    If .Item(6, j).Value <> "" Then
                                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & .Item(6, j).Value & "'", GSQLConnection)
                                    Else
                                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & Users_Money & "'", GSQLConnection)
                                    End If
                                    SqlDataAdapter.Fill(DataSetX, "ACC_Y")
                                ElseIf DatabaseType = DatabaseTypes.Access Then
                                    If .Item(6, j).Value <> "" Then
                                        AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & .Item(6, j).Value & "'", AccessConnection)
                                    Else
                                        AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & Users_Money & "'", AccessConnection)
                                    End If
                                    AccessDataAdapter.Fill(DataSetX, "ACC_Y")
                                ElseIf DatabaseType = DatabaseTypes.MySql Then
                                    If .Item(6, j).Value <> "" Then
                                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_Y Where Money = '" & .Item(6, j).Value & "'", MySQLConnection)
                                    Else
                                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_Y Where Money = '" & Users_Money & "'", MySQLConnection)
                                    End If
                                    MySqlDataAdapter.Fill(DataSetX, "ACC_Y")
                                End If

                                ' ACC_Y is cleared right after reading, so Rows(0) on the next row
                                ' is that row's currency.
                                SolM = DataSetX.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                TMoney = DataSetX.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                RMoney = DataSetX.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                ' Only ACC_Y is cleared; the account in ACC_A is still needed for
                                ' the line below.
                                DataSetX.Tables("ACC_Y").Clear()

                            Else
                                ' With a single currency, every line uses the values saved at
                                ' load.
                                SolM = SolM1
                                TMoney = TMoney1
                                RMoney = RMoney1
                            End If

                            ' A nonzero Maden is posted as a debit; otherwise the Daen amount is
                            ' posted as a credit. A row with both set is passed to Make_HR by its
                            ' Maden only, while the ACC_E line below stores both.
                            If CardG_Maden <> 0 Then
                                Call Make_HR(CardG_Maden, SolM, TMoney, True, DataSetX.Tables("ACC_A").Rows(0).Item("Code").ToString, T_NumRec, Now.Date)
                            Else
                                Call Make_HR(CardG_Daen, SolM, TMoney, False, DataSetX.Tables("ACC_A").Rows(0).Item("Code").ToString, T_NumRec, Now.Date)
                            End If

                            ' Each line is written with NumP as Num, the account's target Number
                            ' and Code, its Name with quotes doubled, the fixed note 'رصيد مدور'
                            ' and today's date.
                            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                      T_NumRec & ", " & _
                                      CStr(NumP) & ", '" & _
                                      TMoney & "', '" & _
                                      RMoney & "', " & _
                                      CStr(SolM) & ", " & _
                                      DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & _
                                      DataSetX.Tables("ACC_A").Rows(0).Item("Code").ToString & "', '" & _
                                      Replace(DataSetX.Tables("ACC_A").Rows(0).Item("Name").ToString, "'", "''") & "', " & _
                                      CStr(CardG_Maden) & ", " & _
                                      CStr(CardG_Daen) & ", 'رصيد مدور', " & _
                                      Change_To_String(False) & ", " & _
                                       "'', 0, '', 0, 0, 0, '', '', '" & _
                                      Format(Now.Date, S_Date) & "'")
                            ' NumP rises only for lines actually written, so Num has no gaps.
                            NumP += 1
                        End If
                    End If
                    ' Cleared for every row, including rows with no account, so the next Fill
                    ' starts empty.
                    DataSetX.Clear()

                    Bar1.Value = j + 1
                    Application.DoEvents()
                Next

                ' If no grid row belonged to the Z3 account but SumJ is nonzero, a separate line
                ' for the Users_Code13 account carries SumJ on its own.
                If Ok = False And Not SumJ = 0 Then

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", GSQLConnection)
                        SqlDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", AccessConnection)
                        AccessDataAdapter.Fill(DataSetX, "ACC_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & Users_Code13 & "'", MySQLConnection)
                        MySqlDataAdapter.Fill(DataSetX, "ACC_A")
                    End If

                    If DataSetX.Tables("ACC_A").Rows.Count > 0 Then

                        ' A positive SumJ becomes Maden; a negative one becomes Daen, so SumJ =
                        ' -250 gives a Daen of 250.
                        If SumJ > 0 Then
                            CardG_Maden = SumJ
                            CardG_Daen = 0
                        Else
                            CardG_Daen = Math.Abs(SumJ)
                            CardG_Maden = 0
                        End If

                        ' Here the currency comes from the account's own Money column rather than
                        ' from a grid cell.
                        If SMoney.Text = "العملة المستخدمة : مختلفة" Then

                            If DatabaseType = DatabaseTypes.SQLServer Then
                                SqlDataAdapter = New SqlDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & DataSetX.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", GSQLConnection)
                                SqlDataAdapter.Fill(DataSetX, "ACC_Y")
                            ElseIf DatabaseType = DatabaseTypes.Access Then
                                AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & DataSetX.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", AccessConnection)
                                AccessDataAdapter.Fill(DataSetX, "ACC_Y")
                            ElseIf DatabaseType = DatabaseTypes.MySql Then
                                MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_Y Where Money = '" & DataSetX.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", MySQLConnection)
                                MySqlDataAdapter.Fill(DataSetX, "ACC_Y")

                            End If

                            ' Same read-then-clear of ACC_Y as in the loop.
                            SolM = DataSetX.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                            TMoney = DataSetX.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            RMoney = DataSetX.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            DataSetX.Tables("ACC_Y").Clear()

                        Else
                            SolM = SolM1
                            TMoney = TMoney1
                            RMoney = RMoney1
                        End If

                        ' The same debit-or-credit choice as for the grid lines.
                        If CardG_Maden <> 0 Then
                            Call Make_HR(CardG_Maden, SolM, TMoney, True, DataSetX.Tables("ACC_A").Rows(0).Item("Code").ToString, T_NumRec, Now.Date)
                        Else
                            Call Make_HR(CardG_Daen, SolM, TMoney, False, DataSetX.Tables("ACC_A").Rows(0).Item("Code").ToString, T_NumRec, Now.Date)
                        End If

                        ' Written like the grid lines, with the next NumP.
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                  T_NumRec & ", " & _
                                  CStr(NumP) & ", '" & _
                                  TMoney & "', '" & _
                                  RMoney & "', " & _
                                  CStr(SolM) & ", " & _
                                  DataSetX.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & _
                                  DataSetX.Tables("ACC_A").Rows(0).Item("Code").ToString & "', '" & _
                                  Replace(DataSetX.Tables("ACC_A").Rows(0).Item("Name").ToString, "'", "''") & "', " & _
                                  CStr(CardG_Maden) & ", " & _
                                  CStr(CardG_Daen) & ", 'رصيد مدور', " & _
                                  Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & _
                                  Format(Now.Date, S_Date) & "'")

                        ' NumP is not used again for this entry; the inventory stage resets it.
                        NumP += 1
                    End If
                    DataSetX.Clear()

                End If
            End With

            '-----------------------------------
            If SMoney.Text = "العملة المستخدمة : مختلفة" Then
                ' The header currency is reset to the base choice, because the loop may have left
                ' the last line's currency in TMoney, RMoney and SolM.
                TMoney = Users_Money
                RMoney = Users_RmzMoney
                SolM = Users_SolM
            Else
                TMoney = TMoney1
                RMoney = RMoney1
                SolM = SolM1
            End If

            ' The entry header gets NumB 1, a text NumRec and the Send flag with its status texts,
            ' in the header currency.
            Data_UpDate("ACC_D", "[NumB] = 1, [NumRec] = 'قيد افتتاحي', [Money] = '" & TMoney & "', [RMoney] = '" & RMoney & "', [SolM] = " & SolM & ", [Send] = " & Change_To_String(True) & ", [SSend] = 'مرحل', [SSendE] = 'Confirm'", _
                        " Where [Number] = " & T_NumRec)
            Application.DoEvents()

            ToolText.Text = "جاري إنشاء جرد بضاعة أول المدة"
            '---------------------------------
            tNumInv = Add_Rec_Empty(13, "Stock_F")
            ' A new Stock_F document, tNumInv, created just above, and a new ACC_D record,
            ' T_NumRec, hold the opening inventory. The two are linked both ways at the end.
            T_NumRec = Add_Rec_Empty(12, "ACC_D")

            ' Line numbering restarts at 1 for the inventory document.
            NumP = 1
            ' CardG_Note is today's date in S_Date form. It is written to Date1 and Date2 of each
            ' line and as the date of the two journal lines.
            CardG_Note = Format(Now.Date, S_Date)

            Bar1.Maximum = DataTable.Rows.Count
            ' Y, YF and ABalance carry a unit conversion from one row to the next. When Y is True,
            ' ABalance holds the quantity moved, in the units of the row that set it: positive
            ' when that row gave quantity up, negative when it took some.
            Dim Y As Boolean = False
            ' YF is a scratch value: a remainder, a needed amount, or a converted amount,
            ' depending on the branch.
            Dim YF As Double = 0
            ' ABalance keeps its last value between rows; it is read only when Y is True.
            Dim ABalance As Double = 0

            ' An empty DataTable writes no lines, and the document keeps only the header values
            ' set at the end.
            For j = 0 To DataTable.Rows.Count - 1

                ' The CardG_ globals are loaded from the query row, then passed to
                ' Add_Items_Balance and pasted into the line.
                CardG_Code = DataTable.Rows(j).Item("SCode").ToString

                CardG_Name = DataTable.Rows(j).Item("SName").ToString
                CardG_Type = DataTable.Rows(j).Item("SType").ToString
                CardG_Stock = DataTable.Rows(j).Item("SStock").ToString
                CardG_Group = DataTable.Rows(j).Item("SSGroup").ToString
                CardG_Color = DataTable.Rows(j).Item("SColor").ToString
                ' CardG_SolM takes SNumCode and is written to the line's NumCode column.
                CardG_SolM = CDbl(DataTable.Rows(j).Item("SNumCode").ToString)
                CardG_Mensure = DataTable.Rows(j).Item("SMensure").ToString
                ' QtyNow is rounded to Users_Digits before any adjustment.
                CardG_Qty = Math.Round(Val(DataTable.Rows(j).Item("QtyNow").ToString), Users_Digits)

                ' Y was set on the previous row, which moved ABalance to or from this one.
                ' ABalance is converted to this row's units with the item's NumType from the
                ' source Stock_A and added.
                If Y = True Then

                    If DatabaseType = DatabaseTypes.SQLServer Then
                        SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Stock_A Where [Code] = '" & CardG_Code & "'", SQLConnection_Old)
                        SqlDataAdapter.Fill(DataSet, "Stock_A")
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM Stock_A Where [Code] = '" & CardG_Code & "'", AccessConnection_Old)
                        AccessDataAdapter.Fill(DataSet, "Stock_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Stock_A Where Code = '" & CardG_Code & "'", MySQLConnection_Old)
                        MySqlDataAdapter.Fill(DataSet, "Stock_A")
                    End If

                    ' A Type1 row divides. With NumType 12 and ABalance 24 from a Type2 row, it
                    ' gains 24 / 12 = 2.
                    If CardG_Type = DataSet.Tables("Stock_A").Rows(0).Item("Type1").ToString Then
                        YF = ABalance / Val(DataSet.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                        CardG_Qty += YF
                        CardG_Qty = Math.Round(CardG_Qty, Users_Digits)
                    ElseIf CardG_Type = DataSet.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                        ' A Type2 row multiplies. With NumType 12, ABalance 2 from a Type1 row
                        ' becomes 24 here.
                        YF = ABalance * Val(DataSet.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                        CardG_Qty += YF
                        CardG_Qty = Math.Round(CardG_Qty, Users_Digits)
                    End If
                    ' Y is cleared before this row checks its own neighbour.
                    Y = False
                    ' The Stock_A lookup is emptied so the next Fill returns only the next item.
                    DataSet.Tables("Stock_A").Clear()
                End If

                ' The last row has no neighbour to balance with.
                If j < DataTable.Rows.Count - 1 Then

                    ' The next row must be the same item in a different type, and one of the two
                    ' quantities must be negative. The test uses the next row's QtyNow as read,
                    ' before any adjustment.
                    If CardG_Code = DataTable.Rows(j + 1).Item("SCode").ToString And Not CardG_Type = DataTable.Rows(j + 1).Item("SType").ToString And (CardG_Qty < 0 Or CDbl(DataTable.Rows(j + 1).Item("QtyNow").ToString) < 0) Then

                        If DatabaseType = DatabaseTypes.SQLServer Then
                            SqlDataAdapter = New SqlDataAdapter("SELECT * FROM Stock_A Where [Code] = '" & CardG_Code & "'", SQLConnection_Old)
                            SqlDataAdapter.Fill(DataSet, "Stock_A")
                        ElseIf DatabaseType = DatabaseTypes.Access Then
                            AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM Stock_A Where [Code] = '" & CardG_Code & "'", AccessConnection_Old)
                            AccessDataAdapter.Fill(DataSet, "Stock_A")
                        ElseIf DatabaseType = DatabaseTypes.MySql Then
                            MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Stock_A Where Code = '" & CardG_Code & "'", MySQLConnection_Old)
                            MySqlDataAdapter.Fill(DataSet, "Stock_A")
                        End If

                        ' This row is positive and the next negative, so this row gives up enough
                        ' to cover the shortfall.
                        If CardG_Qty > 0 And CDbl(DataTable.Rows(j + 1).Item("QtyNow").ToString) < 0 Then

                            ' As Type1, ABalance is the shortfall in this row's units, rounded up.
                            If CardG_Type = DataSet.Tables("Stock_A").Rows(0).Item("Type1").ToString Then
                                ' With NumType 12 and a next row of -20, the remainder is 20 Mod
                                ' 12 = 8.
                                YF = Math.Abs(Val(DataTable.Rows(j + 1).Item("QtyNow").ToString)) Mod Val(DataSet.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                ' and the whole part is 20 \ 12 = 1.
                                ABalance = Math.Abs(Val(DataTable.Rows(j + 1).Item("QtyNow").ToString)) \ Val(DataSet.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                ' The nonzero remainder rounds up, so ABalance = 2.
                                If Not YF = 0 Then ABalance += 1
                                ' A row of 5 drops to 3, and the next row later gains 2 * 12 = 24,
                                ' ending at 4.
                                If CardG_Qty >= ABalance Then
                                    CardG_Qty -= ABalance
                                    CardG_Qty = Math.Round(CardG_Qty, Users_Digits)
                                Else
                                    ' If this row holds less than ABalance, all of it moves and
                                    ' this row ends at 0.
                                    ABalance = CardG_Qty
                                    CardG_Qty = 0
                                End If
                                Y = True
                            ElseIf CardG_Type = DataSet.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                                ' As Type2, the shortfall times NumType is needed. With NumType
                                ' 12, 30 here and -2 next, 24 moves, leaving 6 and bringing the
                                ' next row to 0, which is then skipped.
                                YF = Math.Abs(Val(DataTable.Rows(j + 1).Item("QtyNow").ToString)) * Val(DataSet.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                If CardG_Qty >= YF Then
                                    CardG_Qty -= YF
                                    CardG_Qty = Math.Round(CardG_Qty, Users_Digits)
                                    ABalance = YF
                                Else
                                    ' With too little here, only whole multiples of NumType move:
                                    ' with 10 here, 10 \ 12 = 0, so nothing changes.
                                    YF = Math.Round(CardG_Qty \ Val(DataSet.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                    ABalance = Math.Round(YF * Val(DataSet.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                    CardG_Qty -= ABalance
                                    CardG_Qty = Math.Round(CardG_Qty, Users_Digits)
                                End If
                                Y = True
                            End If
                        ElseIf CardG_Qty < 0 And CDbl(DataTable.Rows(j + 1).Item("QtyNow").ToString) > 0 Then

                            ' This row is negative and the next positive, so this row takes from
                            ' the next one.
                            If CardG_Type = DataSet.Tables("Stock_A").Rows(0).Item("Type1").ToString Then
                                ' As Type1 it needs |qty| * NumType from the next row. With -2,
                                ' NumType 12 and 30 next, it takes 2 and is zeroed, and ABalance =
                                ' -2 later makes the next row lose 24, ending at 6.
                                YF = Math.Abs(CardG_Qty) * Val(DataSet.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                If Val(DataTable.Rows(j + 1).Item("QtyNow").ToString) >= YF Then
                                    YF = Math.Abs(CardG_Qty)
                                    CardG_Qty = 0
                                Else
                                    ' If the next row has less than needed, this row takes only
                                    ' the whole units it can give, next \ NumType.
                                    YF = Math.Round(Val(DataTable.Rows(j + 1).Item("QtyNow").ToString) \ Val(DataSet.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                    CardG_Qty += YF
                                    CardG_Qty = Math.Round(CardG_Qty, Users_Digits)
                                End If
                                ABalance = -YF
                                Y = True
                            ElseIf CardG_Type = DataSet.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                                ' As Type2 it needs the shortfall in the next row's units, rounded
                                ' up. With -5 and NumType 12, 5 Mod 12 = 5 and 5 \ 12 = 0, so 1
                                ' unit is needed.
                                YF = Math.Abs(CardG_Qty) Mod Val(DataSet.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                ABalance = Math.Abs(CardG_Qty) \ Val(DataSet.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                If Not YF = 0 Then ABalance += 1
                                ' If the next row has at least that many, 1 * 12 = 12 is added
                                ' here, ending at 7, and the next row later loses 1.
                                If Val(DataTable.Rows(j + 1).Item("QtyNow").ToString) >= ABalance Then
                                    YF = ABalance * Val(DataSet.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                Else
                                    ' Otherwise all of the next row's units are taken, converted
                                    ' by NumType.
                                    YF = Val(DataTable.Rows(j + 1).Item("QtyNow").ToString) * Val(DataSet.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                End If
                                CardG_Qty += YF
                                CardG_Qty = Math.Round(CardG_Qty, Users_Digits)
                                ABalance = -YF
                                Y = True
                            End If
                        End If
                        ' Cleared whether or not a branch matched.
                        DataSet.Tables("Stock_A").Clear()
                    Else
                        ' With no matching neighbour, nothing is carried to the next row.
                        Y = False
                    End If
                End If

                ' Zero quantities, including rows zeroed by the balancing above, get no line, no
                ' NumP number and no progress step.
                If CardG_Qty = 0 Then Continue For

                CardG_UPrice = 0
                CardG_Total = 0

                ' With TSale equal to 'حسب الفواتير', SUPrice is read as the line total and the
                ' unit price is derived: 1200 over 8 gives 150. Otherwise SUPrice is the unit
                ' price, and the total is unit * quantity. Both are rounded to Users_Digits.
                If TSale = "حسب الفواتير" Then
                    CardG_Total = Math.Round(Val(DataTable.Rows(j).Item("SUPrice").ToString), Users_Digits)
                    CardG_UPrice = Math.Round(CardG_Total / CardG_Qty, Users_Digits)
                Else
                    CardG_UPrice = Math.Round(Val(DataTable.Rows(j).Item("SUPrice").ToString), Users_Digits)
                    CardG_Total = Math.Round(CardG_UPrice * CardG_Qty, Users_Digits)
                End If

                ' Balances are updated with NoInv 'أول المدة', the currency saved at load, a Send
                ' flag of True and today's date, under the new document tNumInv.
                Call Add_Items_Balance("أول المدة", TMoney1, SolM1, 0, True, _
                                         CardG_Code, CardG_Stock, CardG_Mensure, CardG_Color, CardG_Type, CardG_Qty, _
                                         CardG_UPrice, CardG_Total, 0, tNumInv, Now.Date)

                ' The line stores the adjusted quantity with its unit price and total. Serial,
                ' BarCode and Note are empty, and Discount, VAT, TVAT and SolRet are 0.
                Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                            tNumInv & ", " & CStr(NumP) & ", '" & CardG_Stock & "', '" & _
                            CardG_Group & "', " & _
                            CStr(CardG_SolM) & ", '" & _
                            CardG_Code & "', '" & _
                            CardG_Name & "', '', '', '', '" & CardG_Mensure & "', '" & _
                            CardG_Color & "', '" & _
                            CardG_Note & "', '" & _
                            CardG_Note & "', '" & _
                            CardG_Type & "', '', 0, 0, " & _
                            CStr(CardG_Qty) & ", " & _
                            CStr(CardG_UPrice) & ", " & _
                            CStr(CardG_Total) & ", 0, 0, " & _
                            Change_To_String(False))
                ' NumP rises only for written lines.
                NumP += 1
                Bar1.Value = j + 1
                Application.DoEvents()
            Next

            ' DataTable is emptied once the inventory lines are written.
            DataTable.Clear()

            '--------------
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                  T_NumRec & ", 1, '" & _
                  TMoney & "', '" & _
                  RMoney & "', " & _
                  CStr(SolM) & ", " & _
                  CStr(SCodeB) & ", '" & _
                  SCodeA & "', '" & _
                  SNameA & "', " & _
                  CStr(SumJ) & ", 0, '" & "جرد كمية أول المدة رقم 1', " & _
                  Change_To_String(False) & ", " & _
                  "'', 0, '', 0, 0, 0, '', '', '" & _
                  CardG_Note & "'")

            ' The first line of this document's journal, inserted just above, debits SumJ to the
            ' Users_Code2 account, SCodeA with Number SCodeB, and Make_HR is called with True to
            ' match. The amount is SumJ from the grid, not the sum of the line totals written
            ' above.
            Call Make_HR(SumJ, SolM, TMoney, True, SCodeA, T_NumRec, Now.Date)

            '--------------
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                  T_NumRec & ", 2, '" & _
                  TMoney & "', '" & _
                  RMoney & "', " & _
                  CStr(SolM) & ", " & _
                  CStr(SCodeR) & ", '" & _
                  Z3 & "', '" & _
                  SNameB & "', " & _
                  CStr(SumJ) & ", 0, '" & "جرد كمية أول المدة رقم 1', " & _
                  Change_To_String(False) & ", " & _
                  "'', 0, '', 0, 0, 0, '', '', '" & _
                  CardG_Note & "'")
            ' The second insert just above lists [Daen] before [Maden], so the same "SumJ, 0"
            ' values put SumJ in Daen for the Z3 account. Make_HR is called with False to match.
            Call Make_HR(SumJ, SolM, TMoney, False, Z3, T_NumRec, Now.Date)

            '--------------
            Data_UpDate("ACC_D", "[NumB] = 2, [Code] = 10, [NoInv] = 'أول المدة', [NoInvE] = 'Opening Inventory', [NumRec] = '1', [NumInv] = " & tNumInv & ", [Maden] = " & CStr(SumJ) & ", [Daen] = " & CStr(SumJ) & ", [Money] = '" & TMoney & "', [RMoney] = '" & RMoney & "', [SolM] = " & CStr(SolM) & ", [Send] = " & Change_To_String(True) & ", [SSend] = 'مرحل', [SSendE] = '" & To_English("مرحل") & "'", _
                        " Where [Number] = " & T_NumRec)

            ' The ACC_D update just above points to this document through NumInv, and this update
            ' points back through NumRec. Both carry SumJ as the amount, the 'أول المدة' kind and
            ' the Send flag.
            Data_UpDate("Stock_F", "[NumB] = 1, [CodeInv] = 5, [NoInv] = 'أول المدة', [NoInvE] = 'Opening Inventory', [NumInv] = '1', [NumRec] = " & T_NumRec & ", [Total] = " & CStr(SumJ) & ", [SolNet] = " & CStr(SumJ) & ", [Money] = '" & TMoney & "', [RMoney] = '" & RMoney & "', [SolM] = " & CStr(SolM) & ", [NumCode] = " & SCodeB & ", [Code] = '" & SCodeA & "', [Name] = '" & SNameA & "', [TSale] = '" & TSale & "', [TSaleE] = '" & To_English(TSale) & "', " & _
                        "[Send] = " & Change_To_String(True) & ", [SSend] = 'مرحل', [SSendE] = '" & To_English("مرحل") & "'", _
                        " Where [Number] = " & CStr(tNumInv))

            '---------------------------------------------
            ToolText.Text = "جاري ترتيب أرقام الحسابات والزبائن"

            '------------------
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Final pass: copied rows still carry source numbers in link columns such as
                ' NumCode and NCustomer. Each target account and customer is read with its new
                ' Number, and every row that names its Code is set to that Number.
                SqlDataAdapter = New SqlDataAdapter("SELECT * FROM [ACC_A]", GSQLConnection)
                SqlDataAdapter.Fill(DataSet, "ACC_A")

                SqlDataAdapter = New SqlDataAdapter("SELECT * FROM [ACC_B]", GSQLConnection)
                SqlDataAdapter.Fill(DataSet, "ACC_B")
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_A]", AccessConnection)
                AccessDataAdapter.Fill(DataSet, "ACC_A")

                AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_B]", AccessConnection)
                AccessDataAdapter.Fill(DataSet, "ACC_B")
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_A", MySQLConnection)
                MySqlDataAdapter.Fill(DataSet, "ACC_A")

                MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM ACC_B", MySQLConnection)
                MySqlDataAdapter.Fill(DataSet, "ACC_B")
            End If


            '------------------
            Bar1.Maximum = DataSet.Tables("ACC_A").Rows.Count

            ' With an empty target ACC_A nothing is relinked.
            For J = 0 To DataSet.Tables("ACC_A").Rows.Count - 1
                tCode = DataSet.Tables("ACC_A").Rows(J).Item("Code").ToString
                ' CInt of the target Number becomes the value written into every row naming this
                ' Code.
                T_NumRec = CInt(DataSet.Tables("ACC_A").Rows(J).Item("Number").ToString)
                ' Journal lines, including the ones copied from documents and the opening entries,
                ' get their NumCode from the account Code.
                Data_UpDate("ACC_E", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
                ' ACC_K has three code pairs, each relinked on its own.
                Data_UpDate("ACC_K", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & tCode & "'")
                Data_UpDate("ACC_K", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & tCode & "'")
                Data_UpDate("ACC_K", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode4] = " & T_NumRec, " Where [Code4] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode5] = " & T_NumRec, " Where [Code5] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode6] = " & T_NumRec, " Where [Code6] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode7] = " & T_NumRec, " Where [Code7] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode8] = " & T_NumRec, " Where [Code8] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode9] = " & T_NumRec, " Where [Code9] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode10] = " & T_NumRec, " Where [Code10] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode11] = " & T_NumRec, " Where [Code11] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode12] = " & T_NumRec, " Where [Code12] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode13] = " & T_NumRec, " Where [Code13] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode14] = " & T_NumRec, " Where [Code14] = '" & tCode & "'")
                ' Stock_F documents relink NumCode by their account Code.
                Data_UpDate("Stock_F", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")

                Bar1.Value = J + 1
                Application.DoEvents()
            Next


            '------------------
            Bar1.Maximum = DataSet.Tables("ACC_B").Rows.Count

            ' Customers are relinked by CCode into NCustomer in ACC_E, ACC_K and Stock_F.
            For J = 0 To DataSet.Tables("ACC_B").Rows.Count - 1
                tCode = DataSet.Tables("ACC_B").Rows(J).Item("Code").ToString
                T_NumRec = CInt(DataSet.Tables("ACC_B").Rows(J).Item("Number").ToString)
                Data_UpDate("ACC_E", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
                Data_UpDate("ACC_K", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
                Data_UpDate("Stock_F", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
                Bar1.Value = J + 1
                Application.DoEvents()
            Next
            ' Clear before the item pass, which fills Stock_A and Stock_W again from the target.
            DataSet.Clear()

            '------------------
            ToolText.Text = "جاري ترتيب أرقام المواد والمجموعات"

            '------------------
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Items and groups are read from the target so that their new Numbers are used.
                SqlDataAdapter = New SqlDataAdapter("SELECT * FROM [Stock_A]", GSQLConnection)
                SqlDataAdapter.Fill(DataSet, "Stock_A")

                SqlDataAdapter = New SqlDataAdapter("SELECT * FROM [Stock_W]", GSQLConnection)
                SqlDataAdapter.Fill(DataSet, "Stock_W")
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM [Stock_A]", AccessConnection)
                AccessDataAdapter.Fill(DataSet, "Stock_A")

                AccessDataAdapter = New OleDbDataAdapter("SELECT * FROM [Stock_W]", AccessConnection)
                AccessDataAdapter.Fill(DataSet, "Stock_W")
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Stock_A", MySQLConnection)
                MySqlDataAdapter.Fill(DataSet, "Stock_A")

                MySqlDataAdapter = New MySqlDataAdapter("SELECT * FROM Stock_W", MySQLConnection)
                MySqlDataAdapter.Fill(DataSet, "Stock_W")
            End If

            '------------------
            Bar1.Maximum = DataSet.Tables("Stock_A").Rows.Count

            ' For each item, Stock_A rows naming it in CodeG get its Number as NumG, and Stock_C
            ' and Stock_G lines with its Code get it as NumCode.
            For J = 0 To DataSet.Tables("Stock_A").Rows.Count - 1
                tCode = DataSet.Tables("Stock_A").Rows(J).Item("Code").ToString
                T_NumRec = CInt(DataSet.Tables("Stock_A").Rows(J).Item("Number").ToString)
                Data_UpDate("Stock_A", "[NumG] = " & T_NumRec, " Where [CodeG] = '" & tCode & "'")
                Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
                Data_UpDate("Stock_G", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
                Bar1.Value = J + 1
                Application.DoEvents()
            Next


            '------------------
            Bar1.Maximum = DataSet.Tables("Stock_W").Rows.Count

            ' For each group, items with that GCode get its Number as GNum. This sets again the
            ' value looked up during the item copy.
            For J = 0 To DataSet.Tables("Stock_W").Rows.Count - 1
                tCode = DataSet.Tables("Stock_W").Rows(J).Item("Code").ToString
                T_NumRec = CInt(DataSet.Tables("Stock_W").Rows(J).Item("Number").ToString)
                Data_UpDate("Stock_A", "[GNum] = " & T_NumRec, " Where [GCode] = '" & tCode & "'")
                Bar1.Value = J + 1
                Application.DoEvents()
            Next
            ' The relinking is done, so the tables are emptied.
            DataSet.Clear()

            '------------------------------------

            DataName = DataFile_Old
            ' DataName has just been set back to DataFile_Old, so the connection strings below
            ' return to the original database.
            Betwen.Visible = True

            ' The source connection is closed, and the global connection is reopened on the
            ' original catalog. The target stays on the server, no longer connected.
            If DatabaseType = DatabaseTypes.SQLServer Then
                SQLConnection_Old.Close()
                GSQLConnection.Close()
                GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                GSQLConnection.Open()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessConnection_Old.Close()
                AccessConnection.Close()
                ' For Access, a new connection object is made for the original file.
                AccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DataName & ";")
                AccessConnection.Open()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLConnection_Old.Close()
                MySQLConnection.Close()
                MySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
                MySQLConnection.Open()
            End If

            ' The cursor and status bar return to normal before the result is shown.
            Cursor = Cursors.Default

            ' ToolText is cleared, since it still shows the last stage.
            ToolText.Text = ""
            Bar1.Visible = False

            ' A success message appears only when sErr is empty; otherwise the recorded error is
            ' shown as critical.
            If sErr = "" Then MessageBox.Show(LMessage(29), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information) Else MsgBox(sErr, MsgBoxStyle.Critical, STitle)

        End If
        ' Exit Sub keeps the normal flow from running into the error handler below.
        Exit Sub
' Every runtime error in the method lands here, from any stage, including the account checks at
' the start.
Copy_Err:
        If sErr = "" Then sErr = Err.Description
        ' Resume Next continues at the statement after the one that failed. A failed row, lookup
        ' or update does not stop the copy; the next statement runs as if it had succeeded.
        Resume Next
    End Sub

    ''' <summary>
    ''' Doubles single quotes in every text field of T, so that the copied rows fit inside the SQL
    ''' string literals that the copy builds. For example, O'Neil becomes O''Neil.
    ''' </summary>
    Private Sub Quote_Text(ByVal T As DataTable)
        ' DataSet.Tables(name) gives Nothing for a table that was never filled, for example when
        ' no branch matched the database kind, and such a table is left alone.
        If T Is Nothing Then Exit Sub
        ' Every row and column is visited, so the cost grows with rows times columns.
        For Each R As DataRow In T.Rows
            For Each C As DataColumn In T.Columns
                ' Only String cells change; numbers, dates and DBNull are untouched. The table is
                ' changed in place, so every later read of it, including codes pasted into lookup
                ' queries, sees the doubled quotes.
                If TypeOf R(C) Is String Then R(C) = CStr(R(C)).Replace("'", "''")
            Next
        Next
    End Sub

End Class
