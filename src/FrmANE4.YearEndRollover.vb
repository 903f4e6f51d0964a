Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports ADODB
Imports MySql.Data.MySqlClient

Partial Public Class FrmANE4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rolls the open database forward into the target database named in FrmNDocE. The steps run in
    ''' this order: it checks three required accounts, copies the master tables (SQL Server and
    ''' MySQL only), copies documents carrying three fixed NoInv values, turns the grid DG into an
    ''' opening voucher, and builds an opening-inventory document from stock totals in the source.
    ''' It then rewrites the numeric references by code and reconnects to the source. The order
    ''' matters because later lookups by code search target tables that the earlier steps fill.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        ' A failing step is passed over as before, but Copy_Err keeps the first error, to show it in
        ' place of the success message.
        On Error GoTo Copy_Err
        ' sErr stays empty unless Copy_Err stores an error text. At the end, an empty sErr shows
        ' LMessage(29) and any other value shows sErr as a critical message, so one failed
        ' statement changes the final message but does not stop the run.
        Dim sErr As String = ""
        ' PassGo is set True so the first account check always runs. Each later check runs only
        ' while every earlier one found its account, so at most one "not found" message appears,
        ' and it names the first missing account in the order Users_Code3, Users_Code13,
        ' Users_Code2.
        PassGo = True
        If PassGo Then
            ' Users_Code3 must name an existing ACC_A account; the message calls it the Gains &
            ' Losses account. Only HasRows is used after one Read. The reader is closed on both
            ' outcomes because the shared GSQLCmd, AccessCmd and MySQLCmd objects run the next
            ' query through the same connection.
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'"
                GDR = GSQLCmd.ExecuteReader()
                Call GDR.Read()
                If Not GDR.HasRows Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Gains & Losses' account not found !", MsgBoxStyle.Exclamation, STitle)
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'"
                AccessDR = AccessCmd.ExecuteReader()
                Call AccessDR.Read()
                If Not AccessDR.HasRows Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Gains & Losses' account not found !", MsgBoxStyle.Exclamation, STitle)
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Users_Code3 & "'"
                MyDR = MySQLCmd.ExecuteReader()
                Call MyDR.Read()
                If Not MyDR.HasRows Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Gains & Losses' account not found !", MsgBoxStyle.Exclamation, STitle)
                End If
                MyDR.Close()
            End If
        End If
        ' The second required account is Users_Code13, reported as Capital. After step 17 it is
        ' read again into TCodeC, TName13 and TNumAcc13, and it takes the balancing amount of the
        ' opening voucher and the credit side of the opening-inventory voucher.
        If PassGo Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'"
                GDR = GSQLCmd.ExecuteReader()
                Call GDR.Read()
                If Not GDR.HasRows Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Capital' account not found !", MsgBoxStyle.Exclamation, STitle)
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'"
                AccessDR = AccessCmd.ExecuteReader()
                Call AccessDR.Read()
                If Not AccessDR.HasRows Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Capital' account not found !", MsgBoxStyle.Exclamation, STitle)
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Users_Code13 & "'"
                MyDR = MySQLCmd.ExecuteReader()
                Call MyDR.Read()
                If Not MyDR.HasRows Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Capital' account not found !", MsgBoxStyle.Exclamation, STitle)
                End If
                MyDR.Close()
            End If
        End If
        ' The third required account is Users_Code2, reported as Opening Inventory. Its Code,
        ' Name, CodeR and Number are read again at 1316 and become the debit side of the
        ' opening-inventory voucher.
        If PassGo Then
            If DatabaseType = DatabaseTypes.SQLServer Then
                GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'"
                GDR = GSQLCmd.ExecuteReader()
                Call GDR.Read()
                If Not GDR.HasRows Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Opening Inventory' account not found !", MsgBoxStyle.Exclamation, STitle)
                End If
                GDR.Close()
            ElseIf DatabaseType = DatabaseTypes.Access Then
                AccessCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'"
                AccessDR = AccessCmd.ExecuteReader()
                Call AccessDR.Read()
                If Not AccessDR.HasRows Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Opening Inventory' account not found !", MsgBoxStyle.Exclamation, STitle)
                End If
                AccessDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Users_Code2 & "'"
                MyDR = MySQLCmd.ExecuteReader()
                Call MyDR.Read()
                If Not MyDR.HasRows Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Opening Inventory' account not found !", MsgBoxStyle.Exclamation, STitle)
                End If
                MyDR.Close()
            End If
        End If
        ' A missing account ends the method here, before any connection is switched or any table
        ' is written.
        If PassGo = False Then Exit Sub
        ' The dialog must close with OK. Its SFile text, and for Access also its Folder text, name
        ' the target database. Cancelling leaves everything as it was.
        If FrmNDocE.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' DS holds each source table in turn and is cleared between steps. DS2 holds single-row
        ' lookups in the target and is cleared after each use, so that its Rows(0) always belongs
        ' to the latest lookup. TS receives the stock-balance rows that feed the opening
        ' inventory.
        Dim DS As New DataSet
        Dim TS As New DataTable
        Dim DA As SqlDataAdapter
        Dim DtA As OleDbDataAdapter
        Dim daaccA As MySQLDataAdapter
        Dim DS2 As New DataSet
        DA = New SqlDataAdapter
        DtA = New OleDbDataAdapter
        daaccA = New MySQLDataAdapter
        Dim DataNamel As String
        Dim TCode1, TCodeD, TCodeC As String
        Dim TNumAcc, TNumAcc2, TNumAcc13 As String
        Dim TName, TName2, TName13 As String
        ' These second connections are opened on the source database, while the global connections
        ' (GSQLConnection, MySQLConnection, AccessConnection) are moved to the target. The source
        ' can then be read while lookups by code go to the target in the same pass.
        Dim DbCommand2 As OleDbCommand
        Dim dbconnection2 As OleDbConnection
        Dim SQLConnection As SqlConnection
        Dim oldSQlCmd As SqlCommand
        Dim oldMySQLConnection As MySQLConnection
        Dim oldMySqlCmd As MySQLCommand
        Dim SolGt As Double
        Dim Lc, Lc1, Lc2, Lc3, Lc4, Lc5, Lc6, Lc7, Lc8, Lc9, Lc10, Lc11, Lc12, Lc13, Lc14, Lc18, Jump2 As Integer
        ' DataNamel keeps the name of the database that is open now. It opens the source
        ' connections and is written back into DataName at 1697, so the form returns to the
        ' database it started with.
        DataNamel = DataName
        SQLConnection = New SqlConnection
        oldMySQLConnection = New MySQLConnection
        dbconnection2 = New OleDbConnection
        ' Only the commands are created here. Their CommandType, Connection and CommandText are
        ' set just before the stock-balance query, at 1108, 1113 and 1140.
        oldSQlCmd = SQLConnection.CreateCommand
        oldMySqlCmd = oldMySQLConnection.CreateCommand
        DbCommand2 = dbconnection2.CreateCommand
        ' The wait cursor and the progress bar stay on until 1709. Betwen stays hidden until 1697,
        ' while ToolText shows the current step.
        Me.Cursor = Cursors.WaitCursor : Bar1.Visible = True : Betwen.Visible = False
        ' The currency trio follows the SMoney label. The exact "Different" text takes
        ' Users_Money, Users_RmzMoney and Users_SolM; any other text takes TMoney1, RMoney1 and
        ' SolM1. In this single-line If, the three assignments after Then form the Then part and
        ' the three after Else form the Else part.
        If SMoney.Text = "Currency Used : Different" Then TMoney = Users_Money : RMoney = Users_RmzMoney : SolM = Users_SolM Else TMoney = TMoney1 : RMoney = RMoney1 : SolM = SolM1
        ' Sets Color to empty text on Stock_G with an empty Where part. It runs while the global
        ' connections still point at the source, before any switch.
        Call Data_UpDate("Stock_G", "[Color] = ''", "")
        ' Only SQL Server and MySQL run steps 1 to 16 and the stock query in this branch. Access
        ' skips the master-table copy and goes to 1118, where it only swaps the two files and runs
        ' the same stock query in Jet syntax.
        If DatabaseType <> DatabaseTypes.Access Then
            ' For the server databases the target is the SFile text used as a catalog or database
            ' name. Access builds a file path from Folder and SFile at 1120 instead.
            DataName = FrmNDocE.SFile.Text
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' GSQLConnection is closed before its ConnectionString changes, because ADO.NET
                ' does not allow changing it on an open connection. The global connection then
                ' opens on the target catalog and SQLConnection on the source catalog, DataNamel.
                GSQLConnection.Close()
                GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                SQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataNamel & ";"
                GSQLConnection.Open()
                SQLConnection.Open()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                ' Same swap for MySQL: the global MySQLConnection moves to the target database and
                ' oldMySQLConnection opens on the source, each by setting Database= after
                ' SrvrConnectionString.
                MySQLConnection.Close()
                MySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
                oldMySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataNamel & ";"
                MySQLConnection.Open()
                oldMySQLConnection.Open()
            End If
            '***** Starting(1) Copy Accounts Table *****
            ToolText.Text = "Copying Accounts Table"
            ' Source rows are read in Number order, so the copies are made in the same order.
            ' Bar1.Maximum is the row count, and Bar1.Value reaches it when the last row sets Lc1
            ' + 1.
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM ACC_A Order By [Number]", SQLConnection)
                DA.Fill(DS, "ACC_A")
                Bar1.Maximum = DS.Tables("ACC_A").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Order By Number", oldMySQLConnection)
                daaccA.Fill(DS, "ACC_A")
                Bar1.Maximum = DS.Tables("ACC_A").Rows.Count
            End If
            ' Doubles every apostrophe in the string cells, so the values can be placed inside the
            ' quoted SQL literals built below. It must run once per fill: a second pass over the
            ' same rows would double them again.
            Call Quote_Text(DS.Tables("ACC_A"))
            For Lc1 = 0 To DS.Tables("ACC_A").Rows.Count - 1
                ' Each source row gets a fresh record from Add_Rec_Empty, and the Number it
                ' returns becomes the Where key of the update below. The source Number is not
                ' carried over, which is why 1611 onward maps codes to the new numbers.
                T_NumRec = Add_Rec_Empty(10, "ACC_A")
                ' Text fields are quoted, numeric fields are placed bare, flags pass through
                ' Change_To_String, and Date and LastDate are reparsed with CDate and written in
                ' S_Date form. If CDate cannot read a date, the whole call fails; Copy_Err keeps
                ' the first error and execution resumes after this call, so that row receives no
                ' copied values.
                Call Data_UpDate("ACC_A", "[Code] = '" & DS.Tables("ACC_A").Rows(Lc1)("Code").ToString & _
                                 "', [Name] = '" & DS.Tables("ACC_A").Rows(Lc1)("Name").ToString & _
                                 "', [CodeR] = '" & DS.Tables("ACC_A").Rows(Lc1)("CodeR").ToString & _
                                 "', [NameR] = '" & DS.Tables("ACC_A").Rows(Lc1)("NameR").ToString & _
                                 "', [Mos] = " & DS.Tables("ACC_A").Rows(Lc1)("Mos").ToString & _
                                 ", [NoName] = " & Change_To_String(DS.Tables("ACC_A").Rows(Lc1)("NoName").ToString) & _
                                 ", [SNoName] = '" & DS.Tables("ACC_A").Rows(Lc1)("SNoName").ToString & _
                                 "', [SNoNameE] = '" & DS.Tables("ACC_A").Rows(Lc1)("SNoNameE").ToString & _
                                 "', [NameKh] = '" & DS.Tables("ACC_A").Rows(Lc1)("NameKh").ToString & _
                                 "', [NameKhE] = '" & DS.Tables("ACC_A").Rows(Lc1)("NameKhE").ToString & _
                                 "', [Sol] = " & DS.Tables("ACC_A").Rows(Lc1)("Sol").ToString & _
                                 ", [Money] = '" & DS.Tables("ACC_A").Rows(Lc1)("Money").ToString & _
                                 "', [RMoney] = '" & DS.Tables("ACC_A").Rows(Lc1)("RMoney").ToString & _
                                 "', [Kind] = '" & DS.Tables("ACC_A").Rows(Lc1)("Kind").ToString & _
                                 "', [KindE] = '" & DS.Tables("ACC_A").Rows(Lc1)("KindE").ToString & _
                                 "', [KindR] = '" & DS.Tables("ACC_A").Rows(Lc1)("KindR").ToString & _
                                 "', [Date] = '" & Format(CDate(DS.Tables("ACC_A").Rows(Lc1)("Date").ToString), S_Date) & _
                                 "', [Note] = '" & DS.Tables("ACC_A").Rows(Lc1)("Note").ToString & _
                                 "', [Nationality] = '" & DS.Tables("ACC_A").Rows(Lc1)("Nationality").ToString & _
                                 "', [Phone1] = '" & DS.Tables("ACC_A").Rows(Lc1)("Phone1").ToString & _
                                 "', [Phone2] = '" & DS.Tables("ACC_A").Rows(Lc1)("Phone2").ToString & _
                                 "', [Phone3] = '" & DS.Tables("ACC_A").Rows(Lc1)("Phone3").ToString & _
                                 "', [Fax] = '" & DS.Tables("ACC_A").Rows(Lc1)("Fax").ToString & _
                                 "', [Identity] = '" & DS.Tables("ACC_A").Rows(Lc1)("Identity").ToString & _
                                 "', [EMail] = '" & DS.Tables("ACC_A").Rows(Lc1)("EMail").ToString & _
                                 "', [Web] = '" & DS.Tables("ACC_A").Rows(Lc1)("Web").ToString & _
                                 "', [Addr1] = '" & DS.Tables("ACC_A").Rows(Lc1)("Addr1").ToString & _
                                 "', [Addr2] = '" & DS.Tables("ACC_A").Rows(Lc1)("Addr2").ToString & _
                                 "', [Addr3] = '" & DS.Tables("ACC_A").Rows(Lc1)("Addr3").ToString & _
                                 "', [Addr4] = '" & DS.Tables("ACC_A").Rows(Lc1)("Addr4").ToString & _
                                 "', [Addr5] = '" & DS.Tables("ACC_A").Rows(Lc1)("Addr5").ToString & _
                                 "', [Addr6] = '" & DS.Tables("ACC_A").Rows(Lc1)("Addr6").ToString & _
                                 "', [TSale] = '" & DS.Tables("ACC_A").Rows(Lc1)("TSale").ToString & _
                                 "', [TSaleE] = '" & DS.Tables("ACC_A").Rows(Lc1)("TSaleE").ToString & _
                                 "', [Discount] = " & DS.Tables("ACC_A").Rows(Lc1)("Discount").ToString & _
                                 ", [Gift] = " & Change_To_String(DS.Tables("ACC_A").Rows(Lc1)("Gift").ToString) & _
                                 ", [TPay] = '" & DS.Tables("ACC_A").Rows(Lc1)("TPay").ToString & _
                                 "', [TPayE] = '" & DS.Tables("ACC_A").Rows(Lc1)("TPayE").ToString & _
                                 "', [Day] = '" & DS.Tables("ACC_A").Rows(Lc1)("Day").ToString & _
                                 "', [PayPer] = " & DS.Tables("ACC_A").Rows(Lc1)("PayPer").ToString & _
                                 ", [SP] = " & Change_To_String(DS.Tables("ACC_A").Rows(Lc1)("SP").ToString) & _
                                 ", [Tools] = " & Change_To_String(DS.Tables("ACC_A").Rows(Lc1)("Tools").ToString) & _
                                 ", [SSelect] = '" & DS.Tables("ACC_A").Rows(Lc1)("SSelect").ToString & _
                                 "', [UserName] = '" & DS.Tables("ACC_A").Rows(Lc1)("UserName").ToString & _
                                 "', [LastDate] = '" & Format(CDate(DS.Tables("ACC_A").Rows(Lc1)("LastDate").ToString), S_Date) & _
                                 "'", " Where [Number] = " & T_NumRec)
                ' DoEvents lets the form repaint and handle input between rows, so the bar and
                ' ToolText stay current during a long copy on the UI thread.
                Application.DoEvents() : Bar1.Value = Lc1 + 1
            Next
            ' Clear empties the rows of every table in DS but keeps their columns. The next Fill
            ' under a new table name adds that table alongside the emptied ones.
            DS.Clear()
            '***** Starting(2) Copy Customers Table *****
            ToolText.Text = "Copying Customers Table"
            ' Step 2 copies ACC_B the same way as step 1 copies ACC_A: read in Number order, quote
            ' once, then create a new record for each row and update it.
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM ACC_B Order By [Number]", SQLConnection)
                DA.Fill(DS, "ACC_B")
                Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM ACC_B Order By Number", oldMySQLConnection)
                daaccA.Fill(DS, "ACC_B")
                Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
            End If
            ' The quoting covers ACC_B's text columns before they are placed in the update string
            ' below.
            Call Quote_Text(DS.Tables("ACC_B"))
            For Lc2 = 0 To DS.Tables("ACC_B").Rows.Count - 1
                ' Each table passes its own first argument to Add_Rec_Empty. Step 2 passes 19, and
                ' the steps that follow pass 18, 16, 9, 11 and so on.
                T_NumRec = Add_Rec_Empty(19, "ACC_B")
                ' The source column Rased is written into the target column FRased; every other
                ' column keeps its own name. As in step 1, a LastDate that CDate cannot read makes
                ' this row's update fail as a whole.
                Call Data_UpDate("ACC_B", "[Code] = '" & DS.Tables("ACC_B").Rows(Lc2)("Code").ToString & _
                                 "', [Name] = '" & DS.Tables("ACC_B").Rows(Lc2)("Name").ToString & _
                                 "', [CodeR] = '" & DS.Tables("ACC_B").Rows(Lc2)("CodeR").ToString & _
                                 "', [NameR] = '" & DS.Tables("ACC_B").Rows(Lc2)("NameR").ToString & _
                                 "', [Mos] = " & DS.Tables("ACC_B").Rows(Lc2)("Mos").ToString & _
                                 ", [NoName] = " & Change_To_String(DS.Tables("ACC_B").Rows(Lc2)("NoName").ToString) & _
                                 ", [SNoName] = '" & DS.Tables("ACC_B").Rows(Lc2)("SNoName").ToString & _
                                 "', [SNoNameE] = '" & DS.Tables("ACC_B").Rows(Lc2)("SNoNameE").ToString & _
                                 "', [SRased] = '" & DS.Tables("ACC_B").Rows(Lc2)("SRased").ToString & _
                                 "', [SRasedE] = '" & DS.Tables("ACC_B").Rows(Lc2)("SRasedE").ToString & _
                                 "', [FRased] = " & DS.Tables("ACC_B").Rows(Lc2)("Rased").ToString & _
                                 ", [Money] = '" & DS.Tables("ACC_B").Rows(Lc2)("Money").ToString & _
                                 "', [RMoney] = '" & DS.Tables("ACC_B").Rows(Lc2)("RMoney").ToString & _
                                 "', [KindR] = '" & DS.Tables("ACC_B").Rows(Lc2)("KindR").ToString & _
                                 "', [Note] = '" & DS.Tables("ACC_B").Rows(Lc2)("Note").ToString & _
                                 "', [Nationality] = '" & DS.Tables("ACC_B").Rows(Lc2)("Nationality").ToString & _
                                 "', [Phone1] = '" & DS.Tables("ACC_B").Rows(Lc2)("Phone1").ToString & _
                                 "', [Phone2] = '" & DS.Tables("ACC_B").Rows(Lc2)("Phone2").ToString & _
                                 "', [Phone3] = '" & DS.Tables("ACC_B").Rows(Lc2)("Phone3").ToString & _
                                 "', [Fax] = '" & DS.Tables("ACC_B").Rows(Lc2)("Fax").ToString & _
                                 "', [Identity] = '" & DS.Tables("ACC_B").Rows(Lc2)("Identity").ToString & _
                                 "', [Addr1] = '" & DS.Tables("ACC_B").Rows(Lc2)("Addr1").ToString & _
                                 "', [Addr2] = '" & DS.Tables("ACC_B").Rows(Lc2)("Addr2").ToString & _
                                 "', [Addr3] = '" & DS.Tables("ACC_B").Rows(Lc2)("Addr3").ToString & _
                                 "', [Addr4] = '" & DS.Tables("ACC_B").Rows(Lc2)("Addr4").ToString & _
                                 "', [Addr5] = '" & DS.Tables("ACC_B").Rows(Lc2)("Addr5").ToString & _
                                 "', [Addr6] = '" & DS.Tables("ACC_B").Rows(Lc2)("Addr6").ToString & _
                                 "', [Allow] = " & DS.Tables("ACC_B").Rows(Lc2)("Allow").ToString & _
                                 ", [SP] = " & Change_To_String(DS.Tables("ACC_B").Rows(Lc2)("SP").ToString) & _
                                 ", [SSelect] = '" & DS.Tables("ACC_B").Rows(Lc2)("SSelect").ToString & _
                                 "', [UserName] = '" & DS.Tables("ACC_B").Rows(Lc2)("UserName").ToString & _
                                 "', [LastDate] = '" & Format(CDate(DS.Tables("ACC_B").Rows(Lc2)("LastDate").ToString), S_Date) & _
                                 "'", " Where [Number] = " & T_NumRec)
                Application.DoEvents() : Bar1.Value = Lc2 + 1
            Next
            ' Clears ACC_B's rows so the next step's Fill starts from an empty DS apart from table
            ' definitions.
            DS.Clear()
            '***** Starting(3) Copy Tables List Table *****
            ToolText.Text = "Copying Tables List"
            ' Step 3 copies ACC_X. Only Note, UserName and LastDate are carried, and each copy
            ' still receives a new Number from Add_Rec_Empty(18, ...).
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM ACC_X Order By [Number]", SQLConnection)
                DA.Fill(DS, "ACC_X")
                Bar1.Maximum = DS.Tables("ACC_X").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM ACC_X Order By Number", oldMySQLConnection)
                daaccA.Fill(DS, "ACC_X")
                Bar1.Maximum = DS.Tables("ACC_X").Rows.Count
            End If
            Call Quote_Text(DS.Tables("ACC_X"))
            For Lc3 = 0 To DS.Tables("ACC_X").Rows.Count - 1
                T_NumRec = Add_Rec_Empty(18, "ACC_X")
                ' The copied row takes no other field from the source, so any other ACC_X column
                ' keeps whatever the new record already holds.
                Call Data_UpDate("ACC_X", "[Note] = '" & DS.Tables("ACC_X").Rows(Lc3)("Note").ToString & _
                                 "', [UserName] = '" & DS.Tables("ACC_X").Rows(Lc3)("UserName").ToString & _
                                 "', [LastDate] = '" & Format(CDate(DS.Tables("ACC_X").Rows(Lc3)("LastDate").ToString), S_Date) & _
                                 "'", " Where [Number] = " & T_NumRec)
                Application.DoEvents() : Bar1.Value = Lc3 + 1
            Next
            DS.Clear()
            '**** Starting(4) Copy Currencies Table ****
            ToolText.Text = "Copying Currencies Table"
            ' Step 4 copies the currencies, read in Number order. Later steps read ACC_Y through
            ' the global connection, so their lookups see the rows written here.
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM ACC_Y Order By [Number]", SQLConnection)
                DA.Fill(DS, "ACC_Y")
                Bar1.Maximum = DS.Tables("ACC_Y").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM ACC_Y Order By Number", oldMySQLConnection)
                daaccA.Fill(DS, "ACC_Y")
                Bar1.Maximum = DS.Tables("ACC_Y").Rows.Count
            End If
            Call Quote_Text(DS.Tables("ACC_Y"))
            For Lc4 = 0 To DS.Tables("ACC_Y").Rows.Count - 1
                T_NumRec = Add_Rec_Empty(16, "ACC_Y")
                ' Money, RMoney and PMoney are quoted as text. SolM, SolN and SolO are placed bare
                ' as numbers, so an empty source value leaves "= ," and that row's update fails
                ' through Copy_Err.
                Call Data_UpDate("ACC_Y", "[Money] = '" & DS.Tables("ACC_Y").Rows(Lc4)("Money").ToString & _
                                 "', [RMoney] = '" & DS.Tables("ACC_Y").Rows(Lc4)("RMoney").ToString & _
                                 "', [PMoney] = '" & DS.Tables("ACC_Y").Rows(Lc4)("PMoney").ToString & _
                                 "', [SolM] = " & DS.Tables("ACC_Y").Rows(Lc4)("SolM").ToString & _
                                 ", [SolN] = " & DS.Tables("ACC_Y").Rows(Lc4)("SolN").ToString & _
                                 ", [SolO] = " & DS.Tables("ACC_Y").Rows(Lc4)("SolO").ToString & _
                                 ", [UserName] = '" & DS.Tables("ACC_Y").Rows(Lc4)("UserName").ToString & _
                                 "', [LastDate] = '" & Format(CDate(DS.Tables("ACC_Y").Rows(Lc4)("LastDate").ToString), S_Date) & _
                                 "'", " Where [Number] = " & T_NumRec)
                Application.DoEvents() : Bar1.Value = Lc4 + 1
            Next
            DS.Clear()
            '***** Starting(5) Copy Sections Table *****
            ToolText.Text = "Copying Sections Table"
            ' Step 5 copies ACC_Z, carrying only Ras, UserName and LastDate onto a record from
            ' Add_Rec_Empty(9, ...).
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM ACC_Z Order By [Number]", SQLConnection)
                DA.Fill(DS, "ACC_Z")
                Bar1.Maximum = DS.Tables("ACC_Z").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM ACC_Z Order By Number", oldMySQLConnection)
                daaccA.Fill(DS, "ACC_Z")
                Bar1.Maximum = DS.Tables("ACC_Z").Rows.Count
            End If
            Call Quote_Text(DS.Tables("ACC_Z"))
            For Lc5 = 0 To DS.Tables("ACC_Z").Rows.Count - 1
                T_NumRec = Add_Rec_Empty(9, "ACC_Z")
                ' Ras is quoted text; LastDate goes through CDate and S_Date like the other copied
                ' dates.
                Call Data_UpDate("ACC_Z", "[Ras] = '" & DS.Tables("ACC_Z").Rows(Lc5)("Ras").ToString & _
                                 "', [UserName] = '" & DS.Tables("ACC_Z").Rows(Lc5)("UserName").ToString & _
                                 "', [LastDate] = '" & Format(CDate(DS.Tables("ACC_Z").Rows(Lc5)("LastDate").ToString), S_Date) & _
                                 "'", " Where [Number] = " & T_NumRec)
                Application.DoEvents() : Bar1.Value = Lc5 + 1
            Next
            DS.Clear()
            '***** Starting(6) Copy Shifts Table *****
            ToolText.Text = "Copying Shifts Table"
            ' Step 6 copies the shift table Emp_S onto records from Add_Rec_Empty(11, ...).
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM Emp_S Order By [Number]", SQLConnection)
                DA.Fill(DS, "Emp_S")
                Bar1.Maximum = DS.Tables("Emp_S").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM Emp_S Order By Number", oldMySQLConnection)
                daaccA.Fill(DS, "Emp_S")
                Bar1.Maximum = DS.Tables("Emp_S").Rows.Count
            End If
            Call Quote_Text(DS.Tables("Emp_S"))
            For Lc6 = 0 To DS.Tables("Emp_S").Rows.Count - 1
                T_NumRec = Add_Rec_Empty(11, "Emp_S")
                ' Times, Rate1 and Rate2 are placed bare. Shift, Hour1, Hour2 and Hours are quoted
                ' text, so the hour values pass through as the source stored them.
                Call Data_UpDate("Emp_S", "[Shift] = '" & DS.Tables("Emp_S").Rows(Lc6)("Shift").ToString & _
                                 "', [Hour1] = '" & DS.Tables("Emp_S").Rows(Lc6)("Hour1").ToString & _
                                 "', [Hour2] = '" & DS.Tables("Emp_S").Rows(Lc6)("Hour2").ToString & _
                                 "', [Times] = " & DS.Tables("Emp_S").Rows(Lc6)("Times").ToString & _
                                 ", [Hours] = '" & DS.Tables("Emp_S").Rows(Lc6)("Hours").ToString & _
                                 "', [Rate1] = " & DS.Tables("Emp_S").Rows(Lc6)("Rate1").ToString & _
                                 ", [Rate2] = " & DS.Tables("Emp_S").Rows(Lc6)("Rate2").ToString & _
                                 ", [Note] = '" & DS.Tables("Emp_S").Rows(Lc6)("Note").ToString & _
                                 "', [UserName] = '" & DS.Tables("Emp_S").Rows(Lc6)("UserName").ToString & _
                                 "', [LastDate] = '" & Format(CDate(DS.Tables("Emp_S").Rows(Lc6)("LastDate").ToString), S_Date) & _
                                 "'", " Where [Number] = " & T_NumRec)
                Application.DoEvents() : Bar1.Value = Lc6 + 1
            Next
            DS.Clear()
            '**** Starting(7) Copy Private Operations Users Table ****
            ToolText.Text = "Copying Private Operations Tables"
            ' Step 7 copies the users. For each user it builds four records: the Users row, plus
            ' its Constants, Others and Emp_Users rows, each found in the source by the user's old
            ' Number.
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM Users Order By [Number]", SQLConnection)
                DA.Fill(DS, "Users")
                Bar1.Maximum = DS.Tables("Users").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM Users Order By Number", oldMySQLConnection)
                daaccA.Fill(DS, "Users")
                Bar1.Maximum = DS.Tables("Users").Rows.Count
            End If
            Call Quote_Text(DS.Tables("Users"))
            ' The bar tracks users, not the four sub-records of each user.
            For Lc7 = 0 To DS.Tables("Users").Rows.Count - 1
                T_NumRec = Add_Rec_Empty(2, "Users")
                ' gStr collects "[U1] = v, " up to "[U168] = v, ". The call below puts it after
                ' [Code] and closes with [U169] without a comma, so the SET list has no trailing
                ' separator. For example, Lc = 3 adds "[U3] = " plus Change_To_String of column U3
                ' plus ", ".
                gStr = ""
                For Lc = 1 To 168
                    gStr = gStr & "[U" & Trim(Str(Lc)) & "] = " & Change_To_String(DS.Tables("Users").Rows(Lc7)("U" & Trim(Str(Lc))).ToString) & ", "
                Next
                ' UserName and PassWord are quoted text, and Code and every U flag go through
                ' Change_To_String. The Where key is the new Users record from 509.
                Call Data_UpDate("Users", "[UserName] = '" & DS.Tables("Users").Rows(Lc7)("UserName").ToString & _
                                 "', [PassWord] = '" & DS.Tables("Users").Rows(Lc7)("PassWord").ToString & _
                                 "', [Code] = " & Change_To_String(DS.Tables("Users").Rows(Lc7)("Code").ToString) & ", " & gStr & _
                                 "[U169] = " & Change_To_String(DS.Tables("Users").Rows(Lc7)("U169").ToString), " Where [Number] = " & T_NumRec)
                ' Finds the source Constants row whose Number equals the user's source Number.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM Constants Where [Number] = " & DS.Tables("Users").Rows(Lc7)("Number").ToString, SQLConnection)
                    DA.Fill(DS, "Constants")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM Constants Where Number = " & DS.Tables("Users").Rows(Lc7)("Number").ToString, oldMySQLConnection)
                    daaccA.Fill(DS, "Constants")
                End If
                ' The Constants table is cleared at 697 before the next user's fill, so each fill
                ' is quoted only once and Rows(0) is this user's row. Rows(0) is read without a
                ' count check: with no match, each statement that reads it fails and Copy_Err
                ' passes over it.
                Call Quote_Text(DS.Tables("Constants"))
                ' T_NumRec now moves from the new Users record to the new Constants record. The
                ' Users update at 514 has already used the earlier value.
                T_NumRec = Add_Rec_Empty(4, "Constants")
                ' Same pattern as the U list: Check0 to Check39 each end with ", ", and [Stock]
                ' follows the last one.
                gStr = "" : For Lc = 0 To 39
                    gStr = gStr & "[Check" & Trim(Str(Lc)) & "] = " & Change_To_String(DS.Tables("Constants").Rows(0)("Check" & Trim(Str(Lc))).ToString) & ", "
                Next
                ' Code1 to Code14 are copied as text. Their numeric twins NumCode1 to NumCode14
                ' are filled by the lookups below and again at 1636.
                Call Data_UpDate("Constants", gStr & "[Stock] = '" & DS.Tables("Constants").Rows(0)("Stock").ToString & _
                                 "', [SGroup] = '" & DS.Tables("Constants").Rows(0)("SGroup").ToString & _
                                 "', [Kind] = '" & DS.Tables("Constants").Rows(0)("Kind").ToString & _
                                 "', [Money] = '" & DS.Tables("Constants").Rows(0)("Money").ToString & _
                                 "', [SalePrice] = '" & DS.Tables("Constants").Rows(0)("SalePrice").ToString & _
                                 "', [SalePriceE] = '" & DS.Tables("Constants").Rows(0)("SalePriceE").ToString & _
                                 "', [PurPrice] = '" & DS.Tables("Constants").Rows(0)("PurPrice").ToString & _
                                 "', [PurPriceE] = '" & DS.Tables("Constants").Rows(0)("PurPriceE").ToString & _
                                 "', [Code1] = '" & DS.Tables("Constants").Rows(0)("Code1").ToString & _
                                 "', [Name1] = '" & DS.Tables("Constants").Rows(0)("Name1").ToString & _
                                 "', [Code2] = '" & DS.Tables("Constants").Rows(0)("Code2").ToString & _
                                 "', [Name2] = '" & DS.Tables("Constants").Rows(0)("Name2").ToString & _
                                 "', [Code3] = '" & DS.Tables("Constants").Rows(0)("Code3").ToString & _
                                 "', [Name3] = '" & DS.Tables("Constants").Rows(0)("Name3").ToString & _
                                 "', [Code4] = '" & DS.Tables("Constants").Rows(0)("Code4").ToString & _
                                 "', [Name4] = '" & DS.Tables("Constants").Rows(0)("Name4").ToString & _
                                 "', [Code5] = '" & DS.Tables("Constants").Rows(0)("Code5").ToString & _
                                 "', [Name5] = '" & DS.Tables("Constants").Rows(0)("Name5").ToString & _
                                 "', [Code6] = '" & DS.Tables("Constants").Rows(0)("Code6").ToString & _
                                 "', [Name6] = '" & DS.Tables("Constants").Rows(0)("Name6").ToString & _
                                 "', [Code7] = '" & DS.Tables("Constants").Rows(0)("Code7").ToString & _
                                 "', [Name7] = '" & DS.Tables("Constants").Rows(0)("Name7").ToString & _
                                 "', [Code8] = '" & DS.Tables("Constants").Rows(0)("Code8").ToString & _
                                 "', [Name8] = '" & DS.Tables("Constants").Rows(0)("Name8").ToString & _
                                 "', [Code9] = '" & DS.Tables("Constants").Rows(0)("Code9").ToString & _
                                 "', [Name9] = '" & DS.Tables("Constants").Rows(0)("Name9").ToString & _
                                 "', [Code10] = '" & DS.Tables("Constants").Rows(0)("Code10").ToString & _
                                 "', [Name10] = '" & DS.Tables("Constants").Rows(0)("Name10").ToString & _
                                 "', [Code11] = '" & DS.Tables("Constants").Rows(0)("Code11").ToString & _
                                 "', [Name11] = '" & DS.Tables("Constants").Rows(0)("Name11").ToString & _
                                 "', [Code12] = '" & DS.Tables("Constants").Rows(0)("Code12").ToString & _
                                 "', [Name12] = '" & DS.Tables("Constants").Rows(0)("Name12").ToString & _
                                 "', [Code13] = '" & DS.Tables("Constants").Rows(0)("Code13").ToString & _
                                 "', [Name13] = '" & DS.Tables("Constants").Rows(0)("Name13").ToString & _
                                 "', [Code14] = '" & DS.Tables("Constants").Rows(0)("Code14").ToString & _
                                 "', [Name14] = '" & DS.Tables("Constants").Rows(0)("Name14").ToString & _
                                 "', [Title1] = '" & DS.Tables("Constants").Rows(0)("Title1").ToString & _
                                 "', [Title2] = '" & DS.Tables("Constants").Rows(0)("Title2").ToString & _
                                 "', [Title3] = '" & DS.Tables("Constants").Rows(0)("Title3").ToString & _
                                 "', [SDataBase] = '" & DS.Tables("Constants").Rows(0)("SDataBase").ToString & _
                                 "', [UserName] = '" & DS.Tables("Constants").Rows(0)("UserName").ToString & "'", " Where [Number] = " & T_NumRec)
                ' Each of Code1 to Code14 is looked up in ACC_A through the global connection,
                ' which now points at the target. The Number found is therefore the account's new
                ' number from step 1, so step 1 must run before this step.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code1").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code1").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                ' NumCodeN is written only when the target has that code. With no match, the
                ' column keeps whatever the new record holds until the pass at 1636 to 1649, which
                ' writes it for every code present in the target ACC_A.
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode1] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                ' DS2 is cleared after every lookup, so the next Rows(0) belongs to the next code
                ' and not to an earlier account.
                DS2.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code2").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code2").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode2] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                DS2.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code3").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code3").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode3] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                DS2.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code4").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code4").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode4] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                DS2.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code5").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code5").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode5] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                DS2.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code6").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code6").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode6] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                DS2.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code7").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code7").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode7] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                DS2.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code8").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code8").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode8] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                DS2.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code9").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code9").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode9] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                DS2.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code10").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code10").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode10] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                DS2.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code11").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code11").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode11] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                DS2.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code12").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code12").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode12] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                DS2.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code13").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code13").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode13] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                DS2.Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & DS.Tables("Constants").Rows(0)("Code14").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & DS.Tables("Constants").Rows(0)("Code14").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then Call Data_UpDate("Constants", "[NumCode14] = " & DS2.Tables("ACC_A").Rows(0)("Number").ToString, " Where [Number] = " & T_NumRec)
                DS2.Clear()
                ' Empties the Constants rows so the next user's fill and Quote_Text start clean.
                DS.Tables("Constants").Clear()
                ' Fills the user's Others row from the source, then adds the new Others record
                ' whose Number the update at 708 targets.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM Others Where [Number] = " & DS.Tables("Users").Rows(Lc7)("Number").ToString, SQLConnection)
                    DA.Fill(DS, "Others")
                    T_NumRec = Add_Rec_Empty(6, "Others")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM Others Where Number = " & DS.Tables("Users").Rows(Lc7)("Number").ToString, oldMySQLConnection)
                    daaccA.Fill(DS, "Others")
                    T_NumRec = Add_Rec_Empty(6, "Others")
                End If
                ' Text01 to Text20 are quoted, so the whole Others row is passed through
                ' Quote_Text first. Rows(0) again assumes the user has a source row.
                Call Quote_Text(DS.Tables("Others"))
                Call Data_UpDate("Others", "[Text01] = '" & DS.Tables("Others").Rows(0)("Text01").ToString & _
                                 "', [Text02] = '" & DS.Tables("Others").Rows(0)("Text02").ToString & _
                                 "', [Text03] = '" & DS.Tables("Others").Rows(0)("Text03").ToString & _
                                 "', [Text04] = '" & DS.Tables("Others").Rows(0)("Text04").ToString & _
                                 "', [Text05] = '" & DS.Tables("Others").Rows(0)("Text05").ToString & _
                                 "', [Text06] = '" & DS.Tables("Others").Rows(0)("Text06").ToString & _
                                 "', [Text07] = '" & DS.Tables("Others").Rows(0)("Text07").ToString & _
                                 "', [Text08] = '" & DS.Tables("Others").Rows(0)("Text08").ToString & _
                                 "', [Text09] = '" & DS.Tables("Others").Rows(0)("Text09").ToString & _
                                 "', [Text10] = '" & DS.Tables("Others").Rows(0)("Text10").ToString & _
                                 "', [Text11] = '" & DS.Tables("Others").Rows(0)("Text11").ToString & _
                                 "', [Text12] = '" & DS.Tables("Others").Rows(0)("Text12").ToString & _
                                 "', [Text13] = '" & DS.Tables("Others").Rows(0)("Text13").ToString & _
                                 "', [Text14] = '" & DS.Tables("Others").Rows(0)("Text14").ToString & _
                                 "', [Text15] = '" & DS.Tables("Others").Rows(0)("Text15").ToString & _
                                 "', [Text16] = '" & DS.Tables("Others").Rows(0)("Text16").ToString & _
                                 "', [Text17] = '" & DS.Tables("Others").Rows(0)("Text17").ToString & _
                                 "', [Text18] = '" & DS.Tables("Others").Rows(0)("Text18").ToString & _
                                 "', [Text19] = '" & DS.Tables("Others").Rows(0)("Text19").ToString & _
                                 "', [Text20] = '" & DS.Tables("Others").Rows(0)("Text20").ToString & _
                                 "'", " Where [Number] = " & T_NumRec)
                ' Cleared for the same reason as Constants at 697: one quoting pass and a fresh
                ' Rows(0) per user.
                DS.Tables("Others").Clear()
                ' Fills the user's Emp_Users row from the source, then adds its new record with
                ' Add_Rec_Empty(15, ...).
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM Emp_Users Where [Number] = " & DS.Tables("Users").Rows(Lc7)("Number").ToString, SQLConnection)
                    DA.Fill(DS, "Emp_Users")
                    T_NumRec = Add_Rec_Empty(15, "Emp_Users")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM Emp_Users Where Number = " & DS.Tables("Users").Rows(Lc7)("Number").ToString, oldMySQLConnection)
                    daaccA.Fill(DS, "Emp_Users")
                    T_NumRec = Add_Rec_Empty(15, "Emp_Users")
                End If
                ' U1 to U99 each end with ", " and U100 closes the list, as with the Users columns
                ' at 510. Every value goes through Change_To_String.
                gStr = ""
                For Lc = 1 To 99
                    gStr = gStr & "[U" & Trim(Str(Lc)) & "] = " & Change_To_String(DS.Tables("Emp_Users").Rows(0)("U" & Trim(Str(Lc))).ToString) & ", "
                Next
                ' The Where key is the new Emp_Users record from 733 or 737.
                Call Data_UpDate("Emp_Users", gStr & "[U100] = " & Change_To_String(DS.Tables("Emp_Users").Rows(0)("U100").ToString), " Where [Number] = " & T_NumRec)
                DS.Tables("Emp_Users").Clear()
                ' DoEvents and the bar advance once per user, after all four records are written.
                Application.DoEvents() : Bar1.Value = Lc7 + 1
            Next
            '***** Starting(8) Copy Self Accounts Table *****
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Step 8 sets no ToolText of its own, so the status still shows the users text.
                ' Rows are inserted with their own Number, Num and NumK instead of taking a new
                ' Number from Add_Rec_Empty. The Users table is still in DS here and is only
                ' cleared at 767.
                DA = New SqlDataAdapter("SELECT * FROM ACC_T Order By [Number]", SQLConnection)
                DA.Fill(DS, "ACC_T")
                Bar1.Maximum = DS.Tables("ACC_T").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM ACC_T Order By Number", oldMySQLConnection)
                daaccA.Fill(DS, "ACC_T")
                Bar1.Maximum = DS.Tables("ACC_T").Rows.Count
            End If
            Call Quote_Text(DS.Tables("ACC_T"))
            For Lc = 0 To DS.Tables("ACC_T").Rows.Count - 1
                ' NumDoc and Note are quoted; Number, Num, NumK and Amount are placed bare.
                Call Data_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", DS.Tables("ACC_T").Rows(Lc)("Number").ToString & ", " & _
                                 DS.Tables("ACC_T").Rows(Lc)("Num").ToString & ", " & _
                                 DS.Tables("ACC_T").Rows(Lc)("NumK").ToString & ", '" & _
                                 DS.Tables("ACC_T").Rows(Lc)("NumDoc").ToString & "', " & _
                                 DS.Tables("ACC_T").Rows(Lc)("Amount").ToString & ", '" & _
                                 DS.Tables("ACC_T").Rows(Lc)("Note").ToString & "'")
                Application.DoEvents() : Bar1.Value = Lc + 1
            Next
            ' Clears both Users and ACC_T so the lists step starts from empty rows.
            DS.Clear()
            '**** Starting(9) Copy Lists Table ****
            ToolText.Text = "Copying Lists Tables"
            ' List and Panel are read without an Order By and inserted with Data_Insert, so no new
            ' numbers are assigned. List stays in DS until the Clear at 812.
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM [List]", SQLConnection)
                DA.Fill(DS, "List")
                Bar1.Maximum = DS.Tables("List").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM List", oldMySQLConnection)
                daaccA.Fill(DS, "List")
                Bar1.Maximum = DS.Tables("List").Rows.Count
            End If
            Call Quote_Text(DS.Tables("List"))
            For Lc8 = 0 To DS.Tables("List").Rows.Count - 1
                ' Field_Name, the captions, Def_Field_Caption2 and Field_Type are quoted.
                ' Table_Number, Serial_Number and both widths are placed bare.
                Call Data_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]", DS.Tables("List").Rows(Lc8)("Table_Number").ToString & ", " & _
                                 DS.Tables("List").Rows(Lc8)("Serial_Number").ToString & ", '" & _
                                 DS.Tables("List").Rows(Lc8)("Field_Name").ToString & "', '" & _
                                 DS.Tables("List").Rows(Lc8)("Field_Caption1").ToString & "', '" & _
                                 DS.Tables("List").Rows(Lc8)("Field_Caption2").ToString & "', " & _
                                 DS.Tables("List").Rows(Lc8)("Field_Width").ToString & ", '" & _
                                 DS.Tables("List").Rows(Lc8)("Def_Field_Caption2").ToString & "', " & _
                                 DS.Tables("List").Rows(Lc8)("Def_Field_Width").ToString & ", '" & _
                                 DS.Tables("List").Rows(Lc8)("Field_Type").ToString & "'")
                Application.DoEvents() : Bar1.Value = Lc8 + 1
            Next
            '**** Starting(10) Copy Panel Table ****
            If DatabaseType = DatabaseTypes.SQLServer Then
                ' Step 10 reuses the counter Lc8 and sets no ToolText, so the lists text stays on
                ' screen.
                DA = New SqlDataAdapter("SELECT * FROM [Panel]", SQLConnection)
                DA.Fill(DS, "Panel")
                Bar1.Maximum = DS.Tables("Panel").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM Panel", oldMySQLConnection)
                daaccA.Fill(DS, "Panel")
                Bar1.Maximum = DS.Tables("Panel").Rows.Count
            End If
            Call Quote_Text(DS.Tables("Panel"))
            For Lc8 = 0 To DS.Tables("Panel").Rows.Count - 1
                ' Date is reparsed with CDate and written in S_Date form; Alert is placed bare.
                Call Data_Insert("Panel", "[SDesc], [Type], [Alert], [SAlert], [Date]", "'" & _
                                 DS.Tables("Panel").Rows(Lc8)("SDesc").ToString & "', '" & _
                                 DS.Tables("Panel").Rows(Lc8)("Type").ToString & "', " & _
                                 DS.Tables("Panel").Rows(Lc8)("Alert").ToString & ", '" & _
                                 DS.Tables("Panel").Rows(Lc8)("SAlert").ToString & "', '" & _
                                 Format(CDate(DS.Tables("Panel").Rows(Lc8)("Date").ToString), S_Date) & "'")
                Application.DoEvents() : Bar1.Value = Lc8 + 1
            Next
            ' Clears both List and Panel before the phone book step.
            DS.Clear()
            '**** Starting(11) Copy Phones Book Table ****
            ToolText.Text = "Copying Telephone Book Table"
            ' Step 11 copies the phone book as a plain insert, with no new numbers and no Order
            ' By.
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM Phones", SQLConnection)
                DA.Fill(DS, "Phones")
                Bar1.Maximum = DS.Tables("Phones").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM Phones", oldMySQLConnection)
                daaccA.Fill(DS, "Phones")
                Bar1.Maximum = DS.Tables("Phones").Rows.Count
            End If
            Call Quote_Text(DS.Tables("Phones"))
            For Lc9 = 0 To DS.Tables("Phones").Rows.Count - 1
                ' Only LastDate passes through CDate and S_Date. Birthday, DateBegin and DateEnd
                ' are inserted as their ToString text. The column name Palce is the same on both
                ' sides.
                Call Data_Insert("Phones", "[Code], [FirstName], [LastName], [Father], [Mother], [Palce], [Birthday], [DateBegin], [DateEnd], [Nationality], [Phone1], [Phone2], [Phone3], [Fax], [EMail], [Web], [Addr1], [Addr2], [Addr3], [Addr4], [Addr5], [Addr6], [Job], [Mark], [ByName], [Note], [UserName], [LastDate]", "'" & _
                                 DS.Tables("Phones").Rows(Lc9)("Code").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("FirstName").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("LastName").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Father").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Mother").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Palce").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Birthday").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("DateBegin").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("DateEnd").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Nationality").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Phone1").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Phone2").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Phone3").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Fax").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("EMail").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Web").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Addr1").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Addr2").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Addr3").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Addr4").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Addr5").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Addr6").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Job").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Mark").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("ByName").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("Note").ToString & "', '" & _
                                 DS.Tables("Phones").Rows(Lc9)("UserName").ToString & "', '" & _
                                 Format(CDate(DS.Tables("Phones").Rows(Lc9)("LastDate").ToString), S_Date) & "'")
                Application.DoEvents() : Bar1.Value = Lc9 + 1
            Next
            DS.Clear()
            '**** Starting(12) Copy Employees Table ****
            ToolText.Text = "Copying Employees Table"
            ' Step 12 copies Employee as a plain insert.
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM Employee", SQLConnection)
                DA.Fill(DS, "Employee")
                Bar1.Maximum = DS.Tables("Employee").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM Employee", oldMySQLConnection)
                daaccA.Fill(DS, "Employee")
                Bar1.Maximum = DS.Tables("Employee").Rows.Count
            End If
            Call Quote_Text(DS.Tables("Employee"))
            For Lc10 = 0 To DS.Tables("Employee").Rows.Count - 1
                ' Val turns an empty or non-numeric Mos or Salary into 0, so the bare numbers stay
                ' valid. LeavingDate goes through Date_Or_Null. The other eight dates pass through
                ' CDate, so an empty one makes this employee's insert fail and Copy_Err passes
                ' over it.
                Call Data_Insert("Employee", "[Mos], [Code], [NameA], [NameE], [Salary], " & _
                    "[JobType], [Nationality], [PassportNo], [IDNumber], [ResidentFileNo], " & _
                    "[JoiningDate], [LeavingDate], [PassportIssueDate], [PassportExpiryDate], " & _
                    "[ResidentIssueDate], [ResidentExpiryDate], [IDIssueDate], [IDExpiryDate], " & _
                    "[Notes], [Text01], [Text02], [Text03], [Text04], [Text05], " & _
                    "[Text06], [Text07], [Text08], [Text09], [Text10], [UserName], [LastDate]", _
                    Val(DS.Tables("Employee").Rows(Lc10)("Mos").ToString) & ", '" & _
                    DS.Tables("Employee").Rows(Lc10)("Code").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("NameA").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("NameE").ToString & "', " & _
                    Val(DS.Tables("Employee").Rows(Lc10)("Salary").ToString) & ", '" & _
                    DS.Tables("Employee").Rows(Lc10)("JobType").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("Nationality").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("PassportNo").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("IDNumber").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("ResidentFileNo").ToString & "', '" & _
                    Format(CDate(DS.Tables("Employee").Rows(Lc10)("JoiningDate").ToString), S_Date) & "', " & _
                    Date_Or_Null(DS.Tables("Employee").Rows(Lc10)("LeavingDate").ToString) & ", '" & _
                    Format(CDate(DS.Tables("Employee").Rows(Lc10)("PassportIssueDate").ToString), S_Date) & "', '" & _
                    Format(CDate(DS.Tables("Employee").Rows(Lc10)("PassportExpiryDate").ToString), S_Date) & "', '" & _
                    Format(CDate(DS.Tables("Employee").Rows(Lc10)("ResidentIssueDate").ToString), S_Date) & "', '" & _
                    Format(CDate(DS.Tables("Employee").Rows(Lc10)("ResidentExpiryDate").ToString), S_Date) & "', '" & _
                    Format(CDate(DS.Tables("Employee").Rows(Lc10)("IDIssueDate").ToString), S_Date) & "', '" & _
                    Format(CDate(DS.Tables("Employee").Rows(Lc10)("IDExpiryDate").ToString), S_Date) & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("Notes").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("Text01").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("Text02").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("Text03").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("Text04").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("Text05").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("Text06").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("Text07").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("Text08").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("Text09").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("Text10").ToString & "', '" & _
                    DS.Tables("Employee").Rows(Lc10)("UserName").ToString & "', '" & _
                    Format(CDate(DS.Tables("Employee").Rows(Lc10)("LastDate").ToString), S_Date) & "'")
                Application.DoEvents() : Bar1.Value = Lc10 + 1
            Next
            DS.Clear()
            '**** Starting(13) Copying Warehouses Table ****
            ToolText.Text = "Copying Warehouses Tables"
            ' Steps 13 and 14 both call Add_Rec_Empty with 17, for Stock_V and for Stock_W.
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM Stock_V Order By [Number]", SQLConnection)
                DA.Fill(DS, "Stock_V")
                Bar1.Maximum = DS.Tables("Stock_V").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM Stock_V Order By Number", oldMySQLConnection)
                daaccA.Fill(DS, "Stock_V")
                Bar1.Maximum = DS.Tables("Stock_V").Rows.Count
            End If
            Call Quote_Text(DS.Tables("Stock_V"))
            For Lc11 = 0 To DS.Tables("Stock_V").Rows.Count - 1
                ' Each warehouse copy gets a new Number. The Stock text carried on later lines
                ' refers to warehouses by their stored text, not by this number.
                T_NumRec = Add_Rec_Empty(17, "Stock_V")
                Call Data_UpDate("Stock_V", "[Code] = '" & DS.Tables("Stock_V").Rows(Lc11)("Code").ToString & _
                                 "', [Name] = '" & DS.Tables("Stock_V").Rows(Lc11)("Name").ToString & _
                                 "', [Note] = '" & DS.Tables("Stock_V").Rows(Lc11)("Note").ToString & _
                                 "', [UserName] = '" & DS.Tables("Stock_V").Rows(Lc11)("UserName").ToString & _
                                 "', [LastDate] = '" & Format(CDate(DS.Tables("Stock_V").Rows(Lc11)("LastDate").ToString), S_Date) & _
                                 "'", " Where [Number] = " & T_NumRec)
                Application.DoEvents() : Bar1.Value = Lc11 + 1
            Next
            DS.Clear()
            '**** Starting(14) Copy Categorise Stock Table ****
            ToolText.Text = "Copying Categories Tables"
            ' Stock_W must be copied before Stock_A in step 15, because each product looks up its
            ' category by GCode in the target Stock_W at 971.
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM Stock_W Order By [Number]", SQLConnection)
                DA.Fill(DS, "Stock_W")
                Bar1.Maximum = DS.Tables("Stock_W").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM Stock_W Order By Number", oldMySQLConnection)
                daaccA.Fill(DS, "Stock_W")
                Bar1.Maximum = DS.Tables("Stock_W").Rows.Count
            End If
            Call Quote_Text(DS.Tables("Stock_W"))
            For Lc12 = 0 To DS.Tables("Stock_W").Rows.Count - 1
                T_NumRec = Add_Rec_Empty(17, "Stock_W")
                Call Data_UpDate("Stock_W", "[Code] = '" & DS.Tables("Stock_W").Rows(Lc12)("Code").ToString & _
                                 "', [Name] = '" & DS.Tables("Stock_W").Rows(Lc12)("Name").ToString & _
                                 "', [Note] = '" & DS.Tables("Stock_W").Rows(Lc12)("Note").ToString & _
                                 "', [UserName] = '" & DS.Tables("Stock_W").Rows(Lc12)("UserName").ToString & _
                                 "', [LastDate] = '" & Format(CDate(DS.Tables("Stock_W").Rows(Lc12)("LastDate").ToString), S_Date) & _
                                 "'", " Where [Number] = " & T_NumRec)
                Application.DoEvents() : Bar1.Value = Lc12 + 1
            Next
            DS.Clear()
            '**** Starting(15) Copy Products Table ****
            ToolText.Text = "Copying Products Tables"
            ' Step 15 copies the products, and under each product its Stock_C rows.
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM Stock_A Order By [Number]", SQLConnection)
                DA.Fill(DS, "Stock_A")
                Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM Stock_A Order By Number", oldMySQLConnection)
                daaccA.Fill(DS, "Stock_A")
                Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
            End If
            Call Quote_Text(DS.Tables("Stock_A"))
            For Lc13 = 0 To DS.Tables("Stock_A").Rows.Count - 1
                ' The lookup goes through the global connection, which points at the target.
                ' tNumInv therefore becomes the category's new Number, or 0 when GCode has no
                ' match.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM Stock_W Where [Code] = '" & DS.Tables("Stock_A").Rows(Lc13)("GCode").ToString & "'", GSQLConnection)
                    DA.Fill(DS2, "Stock_W")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM Stock_W Where Code = '" & DS.Tables("Stock_A").Rows(Lc13)("GCode").ToString & "'", MySQLConnection)
                    daaccA.Fill(DS2, "Stock_W")
                End If
                ' tNumInv only carries the category number here. It is reused as the new document
                ' number from step 17 onward.
                If DS2.Tables("Stock_W").Rows.Count > 0 Then tNumInv = DS2.Tables("Stock_W").Rows(0)("Number").ToString Else tNumInv = 0
                DS2.Clear()
                ' The product receives its new Number before its Stock_C rows are read, because
                ' those rows are inserted under that number at 1069.
                T_NumRec = Add_Rec_Empty(1, "Stock_A")
                ' GNum is the new category number found above. NumG still carries the source
                ' value, and the pass at 1684 rewrites it from CodeG.
                Call Data_UpDate("Stock_A", "[GNum] = " & tNumInv & _
                                 ", [Code] = '" & DS.Tables("Stock_A").Rows(Lc13)("Code").ToString & _
                                 "', [NameA] = '" & DS.Tables("Stock_A").Rows(Lc13)("NameA").ToString & _
                                 "', [NameE] = '" & DS.Tables("Stock_A").Rows(Lc13)("NameE").ToString & _
                                 "', [NoPec] = '" & DS.Tables("Stock_A").Rows(Lc13)("NoPec").ToString & _
                                 "', [NoPecE] = '" & DS.Tables("Stock_A").Rows(Lc13)("NoPecE").ToString & _
                                 "', [Gather] = " & Change_To_String(DS.Tables("Stock_A").Rows(Lc13)("Gather").ToString) & _
                                 ", [FileName] = '" & DS.Tables("Stock_A").Rows(Lc13)("FileName").ToString & _
                                 "', [GCode] = '" & DS.Tables("Stock_A").Rows(Lc13)("GCode").ToString & _
                                 "', [SGroup] = '" & DS.Tables("Stock_A").Rows(Lc13)("SGroup").ToString & _
                                 "', [Quality] = '" & DS.Tables("Stock_A").Rows(Lc13)("Quality").ToString & _
                                 "', [Mensure] = '" & DS.Tables("Stock_A").Rows(Lc13)("Mensure").ToString & _
                                 "', [Source] = '" & DS.Tables("Stock_A").Rows(Lc13)("Source").ToString & _
                                 "', [Place] = '" & DS.Tables("Stock_A").Rows(Lc13)("Place").ToString & _
                                 "', [Maker] = '" & DS.Tables("Stock_A").Rows(Lc13)("Maker").ToString & _
                                 "', [Color] = '" & DS.Tables("Stock_A").Rows(Lc13)("Color").ToString & _
                                 "', [Origin] = '" & DS.Tables("Stock_A").Rows(Lc13)("Origin").ToString & _
                                 "', [Style] = '" & DS.Tables("Stock_A").Rows(Lc13)("Style").ToString & _
                                 "', [Type1] = '" & DS.Tables("Stock_A").Rows(Lc13)("Type1").ToString & _
                                 "', [Type2] = '" & DS.Tables("Stock_A").Rows(Lc13)("Type2").ToString & _
                                 "', [Serial1] = '" & DS.Tables("Stock_A").Rows(Lc13)("Serial1").ToString & _
                                 "', [Serial2] = '" & DS.Tables("Stock_A").Rows(Lc13)("Serial2").ToString & _
                                 "', [NumType] = " & DS.Tables("Stock_A").Rows(Lc13)("NumType").ToString & _
                                 ", [DefType] = " & Change_To_String(DS.Tables("Stock_A").Rows(Lc13)("DefType").ToString) & _
                                 ", [NumLow] = " & DS.Tables("Stock_A").Rows(Lc13)("NumLow").ToString & _
                                 ", [NumHigh] = " & DS.Tables("Stock_A").Rows(Lc13)("NumHigh").ToString & _
                                 ", [NH] = " & DS.Tables("Stock_A").Rows(Lc13)("NH").ToString & _
                                 ", [VAT] = " & DS.Tables("Stock_A").Rows(Lc13)("VAT").ToString & _
                                 ", [Gift] = " & DS.Tables("Stock_A").Rows(Lc13)("Gift").ToString & _
                                 ", [NumG] = " & DS.Tables("Stock_A").Rows(Lc13)("NumG").ToString & _
                                 ", [CodeG] = '" & DS.Tables("Stock_A").Rows(Lc13)("CodeG").ToString & _
                                 "', [TypeG1] = '" & DS.Tables("Stock_A").Rows(Lc13)("TypeG1").ToString & _
                                 "', [NumT] = " & DS.Tables("Stock_A").Rows(Lc13)("NumT").ToString & _
                                 ", [TypeG2] = '" & DS.Tables("Stock_A").Rows(Lc13)("TypeG2").ToString & _
                                 "', [Money] = '" & DS.Tables("Stock_A").Rows(Lc13)("Money").ToString & _
                                 "', [RMoney] = '" & DS.Tables("Stock_A").Rows(Lc13)("RMoney").ToString & _
                                 "', [NoTK] = '" & DS.Tables("Stock_A").Rows(Lc13)("NoTK").ToString & _
                                 "', [NoTKE] = '" & DS.Tables("Stock_A").Rows(Lc13)("NoTKE").ToString & _
                                 "', [Pur01] = " & DS.Tables("Stock_A").Rows(Lc13)("Pur01").ToString & _
                                 ", [Pur02] = " & DS.Tables("Stock_A").Rows(Lc13)("Pur02").ToString & _
                                 ", [Pur03] = " & DS.Tables("Stock_A").Rows(Lc13)("Pur03").ToString & _
                                 ", [Pur04] = " & DS.Tables("Stock_A").Rows(Lc13)("Pur04").ToString & _
                                 ", [Pur05] = " & DS.Tables("Stock_A").Rows(Lc13)("Pur05").ToString & _
                                 ", [Pur06] = " & DS.Tables("Stock_A").Rows(Lc13)("Pur06").ToString & _
                                 ", [Pur11] = " & DS.Tables("Stock_A").Rows(Lc13)("Pur11").ToString & _
                                 ", [Pur12] = " & DS.Tables("Stock_A").Rows(Lc13)("Pur12").ToString & _
                                 ", [Pur13] = " & DS.Tables("Stock_A").Rows(Lc13)("Pur13").ToString & _
                                 ", [Pur14] = " & DS.Tables("Stock_A").Rows(Lc13)("Pur14").ToString & _
                                 ", [Pur15] = " & DS.Tables("Stock_A").Rows(Lc13)("Pur15").ToString & _
                                 ", [Pur16] = " & DS.Tables("Stock_A").Rows(Lc13)("Pur16").ToString & _
                                 ", [PurF11] = " & DS.Tables("Stock_A").Rows(Lc13)("PurF11").ToString & _
                                 ", [PurF12] = " & DS.Tables("Stock_A").Rows(Lc13)("PurF12").ToString & _
                                 ", [PurF21] = " & DS.Tables("Stock_A").Rows(Lc13)("PurF21").ToString & _
                                 ", [PurF22] = " & DS.Tables("Stock_A").Rows(Lc13)("PurF22").ToString & _
                                 ", [Sale01] = " & DS.Tables("Stock_A").Rows(Lc13)("Sale01").ToString & _
                                 ", [Sale02] = " & DS.Tables("Stock_A").Rows(Lc13)("Sale02").ToString & _
                                 ", [Sale03] = " & DS.Tables("Stock_A").Rows(Lc13)("Sale03").ToString & _
                                 ", [Sale04] = " & DS.Tables("Stock_A").Rows(Lc13)("Sale04").ToString & _
                                 ", [Sale05] = " & DS.Tables("Stock_A").Rows(Lc13)("Sale05").ToString & _
                                 ", [Sale06] = " & DS.Tables("Stock_A").Rows(Lc13)("Sale06").ToString & _
                                 ", [Sale11] = " & DS.Tables("Stock_A").Rows(Lc13)("Sale11").ToString & _
                                 ", [Sale12] = " & DS.Tables("Stock_A").Rows(Lc13)("Sale12").ToString & _
                                 ", [Sale13] = " & DS.Tables("Stock_A").Rows(Lc13)("Sale13").ToString & _
                                 ", [Sale14] = " & DS.Tables("Stock_A").Rows(Lc13)("Sale14").ToString & _
                                 ", [Sale15] = " & DS.Tables("Stock_A").Rows(Lc13)("Sale15").ToString & _
                                 ", [Sale16] = " & DS.Tables("Stock_A").Rows(Lc13)("Sale16").ToString & _
                                 ", [LSale1] = " & DS.Tables("Stock_A").Rows(Lc13)("LSale1").ToString & _
                                 ", [OSale1] = " & DS.Tables("Stock_A").Rows(Lc13)("OSale1").ToString & _
                                 ", [WSale1] = " & DS.Tables("Stock_A").Rows(Lc13)("WSale1").ToString & _
                                 ", [ASale1] = " & DS.Tables("Stock_A").Rows(Lc13)("ASale1").ToString & _
                                 ", [LSale2] = " & DS.Tables("Stock_A").Rows(Lc13)("LSale2").ToString & _
                                 ", [OSale2] = " & DS.Tables("Stock_A").Rows(Lc13)("OSale2").ToString & _
                                 ", [WSale2] = " & DS.Tables("Stock_A").Rows(Lc13)("WSale2").ToString & _
                                 ", [ASale2] = " & DS.Tables("Stock_A").Rows(Lc13)("ASale2").ToString & _
                                 ", [Note] = '" & DS.Tables("Stock_A").Rows(Lc13)("Note").ToString & _
                                 "', [SP] = " & Change_To_String(DS.Tables("Stock_A").Rows(Lc13)("SP").ToString) & _
                                 ", [SSelect] = '" & DS.Tables("Stock_A").Rows(Lc13)("SSelect").ToString & _
                                 "', [UserName] = '" & DS.Tables("Stock_A").Rows(Lc13)("UserName").ToString & _
                                 "', [LastDate] = '" & Format(CDate(DS.Tables("Stock_A").Rows(Lc13)("LastDate").ToString), S_Date) & _
                                 "'", " Where [Number] = " & T_NumRec)
                ' Stock_C rows are found by the product's source Number and inserted under
                ' T_NumRec, the product's new number.
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM Stock_C Where [Number] = " & DS.Tables("Stock_A").Rows(Lc13)("Number").ToString, SQLConnection)
                    DA.Fill(DS, "Stock_C")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM Stock_C Where Number = " & DS.Tables("Stock_A").Rows(Lc13)("Number").ToString, oldMySQLConnection)
                    daaccA.Fill(DS, "Stock_C")
                End If
                ' Stock_C is quoted once per fill and cleared at 1071, so a product's rows are
                ' never quoted twice.
                Call Quote_Text(DS.Tables("Stock_C"))
                For Lc = 0 To DS.Tables("Stock_C").Rows.Count - 1
                    ' NumCode still holds the source number of the component; 1685 rewrites it
                    ' from Code.
                    Call Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", T_NumRec & ", " & DS.Tables("Stock_C").Rows(Lc)("NumCode").ToString & ", '" & DS.Tables("Stock_C").Rows(Lc)("Code").ToString & "', '" & DS.Tables("Stock_C").Rows(Lc)("Name").ToString & "', '" & DS.Tables("Stock_C").Rows(Lc)("Mensure").ToString & "', '" & DS.Tables("Stock_C").Rows(Lc)("Color").ToString & "', '" & DS.Tables("Stock_C").Rows(Lc)("Type").ToString & "', " & DS.Tables("Stock_C").Rows(Lc)("Qty").ToString & ", '" & DS.Tables("Stock_C").Rows(Lc)("TPrice").ToString & "', " & DS.Tables("Stock_C").Rows(Lc)("UPrice").ToString & ", " & DS.Tables("Stock_C").Rows(Lc)("Total").ToString)
                Next
                ' Empties Stock_C so the next product's fill holds only its own rows.
                DS.Tables("Stock_C").Clear()
                Application.DoEvents() : Bar1.Value = Lc13 + 1
            Next
            DS.Clear()
            '**** Starting(16) Copy Prices Of Products Table ****
            ToolText.Text = "Copying Prices Of Products Tables"
            ' Only price rows with a nonzero NumInv and both codes filled are read, and all of
            ' them are inserted with NumInv 0.
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM Stock_D Where [NumInv] <> 0 And [CodeA] <> '' And [CodeB] <> '' Order By [NumInv]", SQLConnection)
                DA.Fill(DS, "Stock_D")
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM Stock_D Where NumInv <> 0 And CodeA <> '' And CodeB <> '' Order By NumInv", oldMySQLConnection)
                daaccA.Fill(DS, "Stock_D")
            End If
            Call Quote_Text(DS.Tables("Stock_D"))
            ' Maximum is set after quoting here. The order makes no difference, because Quote_Text
            ' does not change the row count.
            Bar1.Maximum = DS.Tables("Stock_D").Rows.Count
            For Lc14 = 0 To DS.Tables("Stock_D").Rows.Count - 1
                ' Date is reformatted with S_Date, UPrice and SolM are placed bare, and Money and
                ' Type are quoted.
                Call Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", "0, '" & DS.Tables("Stock_D").Rows(Lc14)("CodeA").ToString & "', '" & DS.Tables("Stock_D").Rows(Lc14)("CodeB").ToString & "', '" & Format(CDate(DS.Tables("Stock_D").Rows(Lc14)("Date").ToString), S_Date) & "', " & DS.Tables("Stock_D").Rows(Lc14)("UPrice").ToString & ", '" & DS.Tables("Stock_D").Rows(Lc14)("Money").ToString & "', " & DS.Tables("Stock_D").Rows(Lc14)("SolM").ToString & ", '" & DS.Tables("Stock_D").Rows(Lc14)("Type").ToString & "'")
                Application.DoEvents() : Bar1.Value = Lc14 + 1
            Next
            DS.Clear()
            ' SPrice1 and SPrice2 are cleared first. If SPrice1 is still empty after
            ' Get_Prices(TSale), the stock is valued from invoice totals; otherwise SPrice1 and
            ' SPrice2 are used as Stock_A column names.
            SPrice1 = "" : SPrice2 = "" : Get_Prices(TSale)
            If SPrice1 = "" Then
                ' Users_Check(33) sets the direction of the currency conversion. True multiplies
                ' by the row's SolM and divides by the current SolM; False does the reverse.
                ' Example with GG_Total 100, row SolM 2 and SolM 4: True gives 100 * 2 / 4 = 50,
                ' False gives 100 * 4 / 2 = 200.
                If Users_Check(33) = True Then
                    ' The sum adds GG_Total for rows with the first fixed NoInv text and for other
                    ' rows with QtyOut = 0. It subtracts GG_Total minus G_SolRet for other rows
                    ' with QtyIn = 0. Each term is converted as described above, so SUPrice is a
                    ' total value per group.
                    SPrice1 = "Sum(CASE WHEN Stock_F_G.NoInv = '" & "أول المدة" & "' THEN Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & " ELSE 0 END + CASE WHEN Stock_F_G.NoInv <> '" & "أول المدة" & "' And Stock_F_G.QtyOut = 0 THEN Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & " ELSE 0 END - CASE WHEN Stock_F_G.NoInv <> '" & "أول المدة" & "' And Stock_F_G.QtyIn = 0 THEN (Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ") - (Stock_F_G.G_SolRet * Stock_F_G.SolM / " & SolM & ") ELSE 0 END)"
                Else
                    SPrice1 = "Sum(CASE WHEN Stock_F_G.NoInv = '" & "أول المدة" & "' THEN Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM ELSE 0 END + CASE WHEN Stock_F_G.NoInv <> '" & "أول المدة" & "' And Stock_F_G.QtyOut = 0 THEN Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM ELSE 0 END - CASE WHEN Stock_F_G.NoInv <> '" & "أول المدة" & "' And Stock_F_G.QtyIn = 0 THEN (Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM) - (Stock_F_G.G_SolRet * " & SolM & " / Stock_F_G.SolM) ELSE 0 END)"
                End If
                ' This expression is an aggregate, so it needs no place in the Group By and
                ' SPrice2 stays empty.
                SPrice2 = ""
            Else
                ' A per-row CASE picks the SPrice1 column when the row's Type equals Type1 and the
                ' SPrice2 column otherwise. It converts through ACC_Y.SolM of the product's
                ' currency, with the direction again set by Users_Check(33).
                If Users_Check(33) = True Then
                    SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A." & SPrice1 & " * ACC_Y.SolM / " & SolM & " ELSE Stock_A." & SPrice2 & " * ACC_Y.SolM / " & SolM & " END"
                Else
                    SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A." & SPrice1 & " * " & SolM & " / ACC_Y.SolM ELSE Stock_A." & SPrice2 & " * " & SolM & " / ACC_Y.SolM END"
                End If
                ' This runs after SPrice1 has already used SPrice2 as a column name. SPrice2 then
                ' becomes ", " plus the whole CASE, which joins the Group By because a
                ' non-aggregate select item must be grouped. With SPrice2 empty, the Group By ends
                ' at ACC_Y.SolM.
                SPrice2 = ", " & SPrice1
            End If
            ' The stock query runs on the source connection. It groups Stock_F_G by code, unit,
            ' color, type, store and group within F_Date to T_Date. It skips four fixed NoInv
            ' values, CodeInv 4 and products whose NoPec differs from the fixed text, and keeps
            ' only nonzero net quantities. Ordering by SGroup, G_Code and Stock puts rows of one
            ' product and store side by side for the pairing at 1510.
            If DatabaseType = DatabaseTypes.SQLServer Then
                oldSQlCmd.CommandType = CommandType.Text
                oldSQlCmd.Connection = SQLConnection
                oldSQlCmd.CommandText = "Select Stock_F_G.G_NumCode AS SNumCode, Stock_F_G.G_Code AS SCode, Stock_F_G.G_Name AS SName, Stock_F_G.Mensure AS SMensure, Stock_F_G.Color AS SColor, Stock_F_G.Type AS SType, Stock_F_G.Stock AS SStock, Stock_F_G.SGroup AS SSGroup, Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) AS QtyNow, " & SPrice1 & " AS SUPrice FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where Stock_F_G.NoInv <> '" & "نموذج صنع" & "' And Stock_F_G.NoInv <> '" & "تصحيح" & "' And Stock_F_G.NoInv <> '" & "إدخال أمانات" & "' And Stock_F_G.NoInv <> '" & "إخراج أمانات" & "' And Stock_A.NoPec = '" & "مخزنية" & "' And Stock_F_G.CodeInv <> 4 And Stock_F_G.Date Between '" & Format(F_Date, R_Date) & "' And '" & Format(T_Date, R_Date) & "' Group By Stock_F_G.G_NumCode, Stock_F_G.G_Code, Stock_F_G.G_Name, Stock_F_G.Mensure, Stock_F_G.Color, Stock_F_G.Type, Stock_F_G.Stock, Stock_F_G.SGroup , ACC_Y.Money, ACC_Y.SolM" & SPrice2 & " Having Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) <> 0 Order By Stock_F_G.SGroup , Stock_F_G.G_Code, Stock_F_G.Stock"
                ' TS.Load reads the whole result into TS, and the reader is closed at once so the
                ' connection is free again.
                OldGDR = oldSQlCmd.ExecuteReader : TS.Load(OldGDR) : OldGDR.Close()
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                oldMySqlCmd.CommandType = CommandType.Text
                oldMySqlCmd.Connection = oldMySQLConnection
                oldMySqlCmd.CommandText = "Select Stock_F_G.G_NumCode AS SNumCode, Stock_F_G.G_Code AS SCode, Stock_F_G.G_Name AS SName, Stock_F_G.Mensure AS SMensure, Stock_F_G.Color AS SColor, Stock_F_G.Type AS SType, Stock_F_G.Stock AS SStock, Stock_F_G.SGroup AS SSGroup, Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) AS QtyNow, " & SPrice1 & " AS SUPrice FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where Stock_F_G.NoInv <> '" & "نموذج صنع" & "' And Stock_F_G.NoInv <> '" & "تصحيح" & "' And Stock_F_G.NoInv <> '" & "إدخال أمانات" & "' And Stock_F_G.NoInv <> '" & "إخراج أمانات" & "' And Stock_A.NoPec = '" & "مخزنية" & "' And Stock_F_G.CodeInv <> 4 And Stock_F_G.Date Between '" & Format(F_Date, R_Date) & "' And '" & Format(T_Date, R_Date) & "' Group By Stock_F_G.G_NumCode, Stock_F_G.G_Code, Stock_F_G.G_Name, Stock_F_G.Mensure, Stock_F_G.Color, Stock_F_G.Type, Stock_F_G.Stock, Stock_F_G.SGroup , ACC_Y.Money, ACC_Y.SolM" & SPrice2 & " Having Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) <> 0 Order By Stock_F_G.SGroup , Stock_F_G.G_Code, Stock_F_G.Stock"
                OldMyDR = oldMySqlCmd.ExecuteReader : TS.Load(OldMyDR) : OldMyDR.Close()
            End If
        ElseIf DatabaseType = DatabaseTypes.Access Then
            ' For Access the target is a file. AccessConnection is closed and replaced by a new
            ' connection on the target file, and dbconnection2 opens the source file named by
            ' DataNamel.
            AccessConnection.Close()
            ' The target path is the Folder text followed directly by the SFile text and ".DAT",
            ' so any separator has to be part of the Folder text.
            DataName = FrmNDocE.Folder.Text & FrmNDocE.SFile.Text & ".DAT"
            AccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DataName & ";")
            dbconnection2 = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DataNamel & ";")
            AccessConnection.Open() : dbconnection2.Open()
            ' Same price selection as at 1091, written with IIf because Jet SQL has no CASE
            ' expression.
            SPrice1 = "" : SPrice2 = "" : Get_Prices(TSale)
            If SPrice1 = "" Then
                If Users_Check(33) = True Then
                    SPrice1 = "Sum(IIf(Stock_F_G.NoInv = '" & "أول المدة" & "', Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ", 0) + IIf(Stock_F_G.NoInv <> '" & "أول المدة" & "' And Stock_F_G.QtyOut = 0, Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ", 0) - IIf(Stock_F_G.NoInv <> '" & "أول المدة" & "' And Stock_F_G.QtyIn = 0, (Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ") - (Stock_F_G.G_SolRet * Stock_F_G.SolM / " & SolM & "), 0))"
                Else
                    SPrice1 = "Sum(IIf(Stock_F_G.NoInv = '" & "أول المدة" & "', Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM, 0) + IIf(Stock_F_G.NoInv <> '" & "أول المدة" & "' And Stock_F_G.QtyOut = 0, Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM, 0) - IIf(Stock_F_G.NoInv <> '" & "أول المدة" & "' And Stock_F_G.QtyIn = 0, (Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM) - (Stock_F_G.G_SolRet * " & SolM & " / Stock_F_G.SolM), 0))"
                End If
                SPrice2 = ""
            Else
                If Users_Check(33) = True Then
                    SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A." & SPrice1 & " * ACC_Y.SolM / " & SolM & ", Stock_A." & SPrice2 & " * ACC_Y.SolM / " & SolM & ")"
                Else
                    SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A." & SPrice1 & " * " & SolM & " / ACC_Y.SolM, Stock_A." & SPrice2 & " * " & SolM & " / ACC_Y.SolM)"
                End If
                SPrice2 = ", " & SPrice1
            End If
            ' The Access stock query reads the source file through dbconnection2, matching the
            ' server branches, which read through the source connections.
            DbCommand2.CommandType = CommandType.Text
            DbCommand2.Connection = dbconnection2
            ' Same grouping and filters as the server query. Jet date literals are delimited by #,
            ' and both ends are formatted with R_Date.
            DbCommand2.CommandText = "Select Stock_F_G.G_NumCode AS SNumCode, Stock_F_G.G_Code AS SCode, Stock_F_G.G_Name AS SName, Stock_F_G.Mensure AS SMensure, Stock_F_G.Color AS SColor, Stock_F_G.Type AS SType, Stock_F_G.Stock AS SStock, Stock_F_G.SGroup AS SSGroup, Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) AS QtyNow, " & SPrice1 & " AS SUPrice FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where Stock_F_G.NoInv <> '" & "نموذج صنع" & "' And Stock_F_G.NoInv <> '" & "تصحيح" & "' And Stock_F_G.NoInv <> '" & "إدخال أمانات" & "' And Stock_F_G.NoInv <> '" & "إخراج أمانات" & "' And Stock_A.NoPec = '" & "مخزنية" & "' And Stock_F_G.CodeInv <> 4 And Stock_F_G.Date Between #" & _
                    Format(F_Date, R_Date) & "# And #" & _
                    Format(T_Date, R_Date) & "# Group By Stock_F_G.G_NumCode, Stock_F_G.G_Code, Stock_F_G.G_Name, Stock_F_G.Mensure, Stock_F_G.Color, Stock_F_G.Type, Stock_F_G.Stock, Stock_F_G.SGroup , ACC_Y.Money, ACC_Y.SolM" & SPrice2 & " Having Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) <> 0 Order By Stock_F_G.SGroup, Stock_F_G.G_Code, Stock_F_G.Stock"
            AccessDR = DbCommand2.ExecuteReader() : TS.Load(AccessDR) : AccessDR.Close()
        End If
        '*** Starting (17) Copy Secretariats Tables And Produce Samples Tables ***
        ToolText.Text = "Copying Secretariats And Produce Samples Tables"
        ' Step 17 runs for all three database types. It reads the documents with three fixed NoInv
        ' values, three of the four that the stock query leaves out, so these documents are copied
        ' whole rather than folded into the opening stock.
        If DatabaseType = DatabaseTypes.SQLServer Then
            DA = New SqlDataAdapter("SELECT * FROM Stock_F Where [NoInv] = '" & "نموذج صنع" & "' Or [NoInv] = '" & "إدخال أمانات" & "' Or [NoInv] = '" & "إخراج أمانات" & "' Order By [Number]", SQLConnection)
            DA.Fill(DS, "Stock_F")
        ElseIf DatabaseType = DatabaseTypes.Access Then
            DtA = New OleDbDataAdapter("SELECT * FROM Stock_F Where [NoInv] = '" & "نموذج صنع" & "' Or [NoInv] = '" & "إدخال أمانات" & "' Or [NoInv] = '" & "إخراج أمانات" & "' Order By [Number]", dbconnection2)
            DtA.Fill(DS, "Stock_F")
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            daaccA = New MySQLDataAdapter("SELECT * FROM Stock_F Where NoInv = '" & "نموذج صنع" & "' Or NoInv = '" & "إدخال أمانات" & "' Or NoInv = '" & "إخراج أمانات" & "' Order By Number", oldMySQLConnection)
            daaccA.Fill(DS, "Stock_F")
        End If
        ' The bar counts documents; their lines and vouchers add no steps to it.
        Bar1.Maximum = DS.Tables("Stock_F").Rows.Count
        For Jump2 = 0 To DS.Tables("Stock_F").Rows.Count - 1
            ' tNumInv is the new Stock_F record. T_NumRec is reset to 0 and gets a new ACC_D
            ' record only when NoInv differs from the first of the three values. A 0 later means
            ' there is no voucher to copy (1261), and 0 is also what [NumRec] receives.
            tNumInv = Add_Rec_Empty(13, "Stock_F")
            T_NumRec = 0
            ' The reset at 1162 matters: without it, a document with the first NoInv value would
            ' keep the previous document's voucher number.
            If DS.Tables("Stock_F").Rows(Jump2)("NoInv").ToString <> "نموذج صنع" Then T_NumRec = Add_Rec_Empty(12, "ACC_D")
            ' The document keeps its NumInv text, NumB and date. NumRec points at the new voucher
            ' or 0. NumCode and NCustomer still hold source numbers until the passes at 1650 and
            ' 1659.
            Call Data_UpDate("Stock_F", "[NumB] = " & DS.Tables("Stock_F").Rows(Jump2)("NumB").ToString & _
                             ", [NumInv] = '" & DS.Tables("Stock_F").Rows(Jump2)("NumInv").ToString & _
                             "', [NumOrder] = '" & DS.Tables("Stock_F").Rows(Jump2)("NumOrder").ToString & _
                             "', [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(Jump2)("Date").ToString), S_Date) & _
                             "', [NumRec] = " & T_NumRec & _
                             ", [CodeInv] = " & DS.Tables("Stock_F").Rows(Jump2)("CodeInv").ToString & _
                             ", [NoInv] = '" & DS.Tables("Stock_F").Rows(Jump2)("NoInv").ToString & _
                             "', [NoInvE] = '" & DS.Tables("Stock_F").Rows(Jump2)("NoInvE").ToString & _
                             "', [Total] = " & DS.Tables("Stock_F").Rows(Jump2)("Total").ToString & _
                             ", [SolNet] = " & DS.Tables("Stock_F").Rows(Jump2)("SolNet").ToString & _
                             ", [SolH] = " & DS.Tables("Stock_F").Rows(Jump2)("SolH").ToString & _
                             ", [SolOther] = " & DS.Tables("Stock_F").Rows(Jump2)("SolOther").ToString & _
                             ", [SolD] = " & DS.Tables("Stock_F").Rows(Jump2)("SolD").ToString & _
                             ", [SolPay] = " & DS.Tables("Stock_F").Rows(Jump2)("SolPay").ToString & _
                             ", [SolRet] = " & DS.Tables("Stock_F").Rows(Jump2)("SolRet").ToString & _
                             ", [MVAT] = " & DS.Tables("Stock_F").Rows(Jump2)("MVAT").ToString & _
                             ", [Discount] = " & DS.Tables("Stock_F").Rows(Jump2)("Discount").ToString & _
                             ", [Money] = '" & DS.Tables("Stock_F").Rows(Jump2)("Money").ToString & _
                             "', [RMoney] = '" & DS.Tables("Stock_F").Rows(Jump2)("RMoney").ToString & _
                             "', [SolM] = " & DS.Tables("Stock_F").Rows(Jump2)("SolM").ToString & _
                             ", [NumCode] = " & DS.Tables("Stock_F").Rows(Jump2)("NumCode").ToString & _
                             ", [Code] = '" & DS.Tables("Stock_F").Rows(Jump2)("Code").ToString & _
                             "', [Name] = '" & DS.Tables("Stock_F").Rows(Jump2)("Name").ToString & _
                             "', [NCustomer] = " & DS.Tables("Stock_F").Rows(Jump2)("NCustomer").ToString & _
                             ", [CCode] = '" & DS.Tables("Stock_F").Rows(Jump2)("CCode").ToString & _
                             "', [Customer] = '" & DS.Tables("Stock_F").Rows(Jump2)("Customer").ToString & _
                             "', [TSale] = '" & DS.Tables("Stock_F").Rows(Jump2)("TSale").ToString & _
                             "', [TSaleE] = '" & DS.Tables("Stock_F").Rows(Jump2)("TSaleE").ToString & _
                             "', [TPay] = '" & DS.Tables("Stock_F").Rows(Jump2)("TPay").ToString & _
                             "', [TPayE] = '" & DS.Tables("Stock_F").Rows(Jump2)("TPayE").ToString & _
                             "', [PayTime] = " & DS.Tables("Stock_F").Rows(Jump2)("PayTime").ToString & _
                             ", [Note] = '" & DS.Tables("Stock_F").Rows(Jump2)("Note").ToString & _
                             "', [SalesMan] = '" & DS.Tables("Stock_F").Rows(Jump2)("SalesMan").ToString & _
                             "', [Audit] = " & Change_To_String(DS.Tables("Stock_F").Rows(Jump2)("Audit").ToString) & _
                             ", [SP] = " & Change_To_String(DS.Tables("Stock_F").Rows(Jump2)("SP").ToString) & _
                             ", [Send] = " & Change_To_String(DS.Tables("Stock_F").Rows(Jump2)("Send").ToString) & _
                             ", [SSend] = '" & DS.Tables("Stock_F").Rows(Jump2)("SSend").ToString & _
                             "', [SSendE] = '" & DS.Tables("Stock_F").Rows(Jump2)("SSendE").ToString & _
                             "', [Pay] = '" & DS.Tables("Stock_F").Rows(Jump2)("Pay").ToString & _
                             "', [PayE] = '" & DS.Tables("Stock_F").Rows(Jump2)("PayE").ToString & _
                             "', [Payment] = " & DS.Tables("Stock_F").Rows(Jump2)("Payment").ToString & _
                             ", [CPay] = " & DS.Tables("Stock_F").Rows(Jump2)("CPay").ToString & _
                             ", [FPay] = " & Date_Or_Null(DS.Tables("Stock_F").Rows(Jump2)("FPay").ToString) & _
                             ", [UserName] = '" & DS.Tables("Stock_F").Rows(Jump2)("UserName").ToString & _
                             "', [LastDate] = '" & Format(CDate(DS.Tables("Stock_F").Rows(Jump2)("LastDate").ToString), S_Date) & _
                             "'", " Where [Number] = " & tNumInv)
            ' The document's lines are read by its source Number in Num order and inserted under
            ' tNumInv at 1234.
            If DatabaseType = DatabaseTypes.SQLServer Then
                DA = New SqlDataAdapter("SELECT * FROM Stock_G Where [Number] = " & DS.Tables("Stock_F").Rows(Jump2)("Number").ToString & " Order By [Num]", SQLConnection)
                DA.Fill(DS, "Stock_G")
            ElseIf DatabaseType = DatabaseTypes.Access Then
                DtA = New OleDbDataAdapter("SELECT * FROM Stock_G Where [Number] = " & DS.Tables("Stock_F").Rows(Jump2)("Number").ToString & " Order By [Num]", dbconnection2)
                DtA.Fill(DS, "Stock_G")
            ElseIf DatabaseType = DatabaseTypes.MySql Then
                daaccA = New MySQLDataAdapter("SELECT * FROM Stock_G Where Number = " & DS.Tables("Stock_F").Rows(Jump2)("Number").ToString & " Order By Num", oldMySQLConnection)
                daaccA.Fill(DS, "Stock_G")
            End If
            For Lc = 0 To DS.Tables("Stock_G").Rows.Count - 1
                ' Lines of documents with the first NoInv value are only inserted. For the other
                ' two values, each line also goes to Add_Items_Balance when TypeE is empty, or to
                ' Add_Items_Gather when it is not.
                If DS.Tables("Stock_F").Rows(Jump2)("NoInv").ToString <> "نموذج صنع" Then
                    If DS.Tables("Stock_G").Rows(Lc)("TypeE").ToString = "" Then
                        ' SolGt is the line's share of SolOther minus SolH, in the ratio of line
                        ' Total to document Total, rounded to Users_Digits. Example: a line of 40
                        ' in a document of 200, with SolOther 30 and SolH 10, gives 40 * 20 / 200
                        ' = 4. A document Total of 0 gives 0 instead of a division.
                        If Val(DS.Tables("Stock_F").Rows(Jump2)("Total").ToString) <> 0 Then
                            SolGt = Math.Round(Val(DS.Tables("Stock_G").Rows(Lc)("Total").ToString) * (Val(DS.Tables("Stock_F").Rows(Jump2)("SolOther").ToString) - Val(DS.Tables("Stock_F").Rows(Jump2)("SolH").ToString)) / Val(DS.Tables("Stock_F").Rows(Jump2)("Total").ToString), Users_Digits)
                        Else
                            SolGt = 0
                        End If
                        ' Dates are passed as the source ToString text and Send as its text.
                        ' Quantity, price and total go through Val, so an empty cell becomes 0.
                        Call Add_Items_Balance(DS.Tables("Stock_F").Rows(Jump2)("NoInv").ToString, DS.Tables("Stock_F").Rows(Jump2)("Money").ToString, Val(DS.Tables("Stock_F").Rows(Jump2)("SolM").ToString), SolGt, DS.Tables("Stock_F").Rows(Jump2)("Send").ToString, DS.Tables("Stock_G").Rows(Lc)("Code").ToString, DS.Tables("Stock_G").Rows(Lc)("Stock").ToString, DS.Tables("Stock_G").Rows(Lc)("Mensure").ToString, DS.Tables("Stock_G").Rows(Lc)("Color").ToString, DS.Tables("Stock_G").Rows(Lc)("Type").ToString, Val(DS.Tables("Stock_G").Rows(Lc)("Qty").ToString), Val(DS.Tables("Stock_G").Rows(Lc)("UPrice").ToString), Val(DS.Tables("Stock_G").Rows(Lc)("Total").ToString), CardG_Maden, tNumInv, DS.Tables("Stock_F").Rows(Jump2)("Date").ToString)
                    Else
                        ' NumCode is reduced to an Integer with CInt(Val(...)), and False and the
                        ' line's Serial are passed last.
                        Call Add_Items_Gather(tNumInv, DS.Tables("Stock_F").Rows(Jump2)("NoInv").ToString, DS.Tables("Stock_F").Rows(Jump2)("Money").ToString, Val(DS.Tables("Stock_F").Rows(Jump2)("SolM").ToString), DS.Tables("Stock_F").Rows(Jump2)("Send").ToString, CInt(Val(DS.Tables("Stock_G").Rows(Lc)("NumCode").ToString)), DS.Tables("Stock_G").Rows(Lc)("Stock").ToString, DS.Tables("Stock_G").Rows(Lc)("Mensure").ToString, DS.Tables("Stock_G").Rows(Lc)("Color").ToString, DS.Tables("Stock_G").Rows(Lc)("Type").ToString, Val(DS.Tables("Stock_G").Rows(Lc)("Qty").ToString), DS.Tables("Stock_G").Rows(Lc)("Gather").ToString, Val(DS.Tables("Stock_G").Rows(Lc)("Total").ToString) _
                               , False, DS.Tables("Stock_F").Rows(Jump2)("Date").ToString, DS.Tables("Stock_G").Rows(Lc)("Serial").ToString)
                    End If
                End If
                ' NumCode here is still the source product number; 1686 rewrites it from Code.
                ' Date1 and Date2 go through CDate, so an empty one makes this line's insert fail.
                Call Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], " & _
                "[Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", tNumInv & ", " & _
                DS.Tables("Stock_G").Rows(Lc)("Num").ToString & ", '" & _
                DS.Tables("Stock_G").Rows(Lc)("Stock").ToString & "', '" & _
                DS.Tables("Stock_G").Rows(Lc)("SGroup").ToString & "', " & _
                DS.Tables("Stock_G").Rows(Lc)("NumCode").ToString & ", '" & _
                DS.Tables("Stock_G").Rows(Lc)("Code").ToString & "', '" & _
                DS.Tables("Stock_G").Rows(Lc)("Name").ToString & "', '" & _
                DS.Tables("Stock_G").Rows(Lc)("Serial").ToString & "', '" & _
                DS.Tables("Stock_G").Rows(Lc)("BarCode").ToString & "', '" & _
                DS.Tables("Stock_G").Rows(Lc)("Note").ToString & "', '" & _
                DS.Tables("Stock_G").Rows(Lc)("Mensure").ToString & "', '" & _
                DS.Tables("Stock_G").Rows(Lc)("Color").ToString & "', '" & _
                Format(CDate(DS.Tables("Stock_G").Rows(Lc)("Date1").ToString), S_Date) & "', '" & _
                Format(CDate(DS.Tables("Stock_G").Rows(Lc)("Date2").ToString), S_Date) & "', '" & _
                DS.Tables("Stock_G").Rows(Lc)("Type").ToString & "', '" & _
                DS.Tables("Stock_G").Rows(Lc)("TypeE").ToString & "', " & _
                DS.Tables("Stock_G").Rows(Lc)("Discount").ToString & ", " & _
                DS.Tables("Stock_G").Rows(Lc)("VAT").ToString & ", " & _
                DS.Tables("Stock_G").Rows(Lc)("Qty").ToString & ", " & _
                DS.Tables("Stock_G").Rows(Lc)("UPrice").ToString & ", " & _
                DS.Tables("Stock_G").Rows(Lc)("Total").ToString & ", " & _
                DS.Tables("Stock_G").Rows(Lc)("TVAT").ToString & ", " & _
                DS.Tables("Stock_G").Rows(Lc)("SolRet").ToString & ", " & _
                Change_To_String(DS.Tables("Stock_G").Rows(Lc)("Gather").ToString))
            Next
            ' Clears the lines so the next document's fill starts empty.
            DS.Tables("Stock_G").Clear()
            ' Only documents given a voucher at 1163 copy their ACC_D header and ACC_E lines,
            ' which are found by the source document's NumRec.
            If T_NumRec <> 0 Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_D Where [Number] = " & DS.Tables("Stock_F").Rows(Jump2)("NumRec").ToString, SQLConnection)
                    DA.Fill(DS, "ACC_D")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    DtA = New OleDbDataAdapter("SELECT * FROM ACC_D Where [Number] = " & DS.Tables("Stock_F").Rows(Jump2)("NumRec").ToString, dbconnection2)
                    DtA.Fill(DS, "ACC_D")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_D Where Number = " & DS.Tables("Stock_F").Rows(Jump2)("NumRec").ToString, oldMySQLConnection)
                    daaccA.Fill(DS, "ACC_D")
                End If
                If DS.Tables("ACC_D").Rows.Count > 0 Then
                    ' The header takes the source values, except that NumInv now points to the new
                    ' document tNumInv, so the voucher and its document refer to each other.
                    Call Data_UpDate("ACC_D", "[Date] = '" & Format(CDate(DS.Tables("ACC_D").Rows(0)("Date").ToString), S_Date) & "', [NumInv] = " & tNumInv & ", [NumB] = " & DS.Tables("ACC_D").Rows(0)("NumB").ToString & ", [NumRec] = '" & DS.Tables("ACC_D").Rows(0)("NumRec").ToString & "', [Code] = " & DS.Tables("ACC_D").Rows(0)("Code").ToString & ", [NoInv] = '" & DS.Tables("ACC_D").Rows(0)("NoInv").ToString & "', [NoInvE] = '" & DS.Tables("ACC_D").Rows(0)("NoInvE").ToString & "', [Maden] = " & DS.Tables("ACC_D").Rows(0)("Maden").ToString & ", [Daen] = " & DS.Tables("ACC_D").Rows(0)("Daen").ToString & ", [Betwen] = " & DS.Tables("ACC_D").Rows(0)("Betwen").ToString & ", [Money] = '" & DS.Tables("ACC_D").Rows(0)("Money").ToString & "', [RMoney] = '" & DS.Tables("ACC_D").Rows(0)("RMoney").ToString & "', [SolM] = " & DS.Tables("ACC_D").Rows(0)("SolM").ToString & ", [Note] = '" & DS.Tables("ACC_D").Rows(0)("Note").ToString & "', [SP] = " & Change_To_String(DS.Tables("ACC_D").Rows(0)("SP").ToString) & ", [Audit] = " & Change_To_String(DS.Tables("ACC_D").Rows(0)("Audit").ToString) & ", [Send] = " & Change_To_String(DS.Tables("ACC_D").Rows(0)("Send").ToString) & ", [SSend] = '" & DS.Tables("ACC_D").Rows(0)("SSend").ToString & "', [SSendE] = '" & DS.Tables("ACC_D").Rows(0)("SSendE").ToString & "', [UserName] = '" & DS.Tables("ACC_D").Rows(0)("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS.Tables("ACC_D").Rows(0)("LastDate").ToString), S_Date) & "'", " Where [Number] = " & T_NumRec)
                End If
                DS.Tables("ACC_D").Clear()
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_E Where [Number] = " & DS.Tables("Stock_F").Rows(Jump2)("NumRec").ToString, SQLConnection)
                    DA.Fill(DS, "ACC_E")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    DtA = New OleDbDataAdapter("SELECT * FROM ACC_E Where [Number] = " & DS.Tables("Stock_F").Rows(Jump2)("NumRec").ToString, dbconnection2)
                    DtA.Fill(DS, "ACC_E")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_E Where Number = " & DS.Tables("Stock_F").Rows(Jump2)("NumRec").ToString, oldMySQLConnection)
                    daaccA.Fill(DS, "ACC_E")
                End If
                ' Lc1 is reused as the line counter. Each line goes under T_NumRec with Abeer set
                ' through Change_To_String(False) and Type 0, whatever the source held.
                For Lc1 = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", T_NumRec & ", " & _
                     DS.Tables("ACC_E").Rows(Lc1)("Num").ToString & ", '" & _
                     DS.Tables("ACC_E").Rows(Lc1)("Money").ToString & "', '" & _
                     DS.Tables("ACC_E").Rows(Lc1)("RMoney").ToString & "', " & _
                     DS.Tables("ACC_E").Rows(Lc1)("SolM").ToString & ", " & _
                     DS.Tables("ACC_E").Rows(Lc1)("NumCode").ToString & ", '" & _
                     DS.Tables("ACC_E").Rows(Lc1)("Code").ToString & "', '" & _
                     DS.Tables("ACC_E").Rows(Lc1)("Name").ToString & "', " & _
                     DS.Tables("ACC_E").Rows(Lc1)("Maden").ToString & ", " & _
                     DS.Tables("ACC_E").Rows(Lc1)("Daen").ToString & ", '" & _
                     DS.Tables("ACC_E").Rows(Lc1)("Note").ToString & "', " & _
                     Change_To_String(False) & ", '" & _
                     DS.Tables("ACC_E").Rows(Lc1)("SNumInv").ToString & "', " & _
                     DS.Tables("ACC_E").Rows(Lc1)("NumInv").ToString & ", '" & _
                     DS.Tables("ACC_E").Rows(Lc1)("SNumDoc").ToString & "', " & _
                     DS.Tables("ACC_E").Rows(Lc1)("NumDoc").ToString & ", " & _
                     "0" & ", " & _
                     DS.Tables("ACC_E").Rows(Lc1)("NCustomer").ToString & ", '" & _
                     DS.Tables("ACC_E").Rows(Lc1)("CCode").ToString & "', '" & _
                     DS.Tables("ACC_E").Rows(Lc1)("Customer").ToString & "', '" & _
                     Format(CDate(DS.Tables("ACC_E").Rows(Lc1)("Date").ToString), S_Date) & "'")
                Next
                DS.Tables("ACC_E").Clear()
            End If
            Application.DoEvents() : Bar1.Value = Jump2 + 1
        Next
        ' Clears Stock_F and the other emptied tables before the opening voucher is built.
        DS.Clear()
        '*** Starting (17.1) Make Open Journal Voucher ***
        If DatabaseType = DatabaseTypes.SQLServer Then
            ' Reads the Users_Code2 account from the target into TCode1, TName (apostrophes
            ' doubled for SQL), tCodeR (its CodeR) and TNumAcc. When it is missing, the texts are
            ' empty and TNumAcc holds "0".
            DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'", GSQLConnection)
            DA.Fill(DS2, "ACC_A")
        ElseIf DatabaseType = DatabaseTypes.Access Then
            DtA = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'", AccessConnection)
            DtA.Fill(DS2, "ACC_A")
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & Users_Code2 & "'", MySQLConnection)
            daaccA.Fill(DS2, "ACC_A")
        End If
        ' tCodeR decides which grid row supplies SumJ at 1395.
        If DS2.Tables("ACC_A").Rows.Count > 0 Then
            TCode1 = DS2.Tables("ACC_A").Rows(0)("Code").ToString
            TName = Replace(DS2.Tables("ACC_A").Rows(0)("Name").ToString, "'", "''")
            tCodeR = DS2.Tables("ACC_A").Rows(0)("CodeR").ToString
            TNumAcc = DS2.Tables("ACC_A").Rows(0)("Number").ToString
        Else
            TCode1 = ""
            tCodeR = ""
            TNumAcc = 0
            TName = ""
        End If
        DS2.Clear()
        ' Users_Code3 fills TCodeD, TName2 and TNumAcc2 from the target, with empty texts and "0"
        ' when it is missing.
        If DatabaseType = DatabaseTypes.SQLServer Then
            DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", GSQLConnection)
            DA.Fill(DS2, "ACC_A")
        ElseIf DatabaseType = DatabaseTypes.Access Then
            DtA = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", AccessConnection)
            DtA.Fill(DS2, "ACC_A")
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & Users_Code3 & "'", MySQLConnection)
            daaccA.Fill(DS2, "ACC_A")
        End If
        If DS2.Tables("ACC_A").Rows.Count > 0 Then
            TCodeD = DS2.Tables("ACC_A").Rows(0)("Code").ToString
            TName2 = DS2.Tables("ACC_A").Rows(0)("Name").ToString
            TNumAcc2 = DS2.Tables("ACC_A").Rows(0)("Number").ToString
        Else
            TCodeD = ""
            TNumAcc2 = 0
            TName2 = ""
        End If
        DS2.Clear()
        ' Users_Code13 fills TCodeC, TName13 and TNumAcc13. TCodeC decides which grid row takes
        ' the balancing amount at 1396, and it is the credit side at 1607.
        If DatabaseType = DatabaseTypes.SQLServer Then
            DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", GSQLConnection)
            DA.Fill(DS2, "ACC_A")
        ElseIf DatabaseType = DatabaseTypes.Access Then
            DtA = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", AccessConnection)
            DtA.Fill(DS2, "ACC_A")
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & Users_Code13 & "'", MySQLConnection)
            daaccA.Fill(DS2, "ACC_A")
        End If
        If DS2.Tables("ACC_A").Rows.Count > 0 Then
            TCodeC = DS2.Tables("ACC_A").Rows(0)("Code").ToString
            TName13 = Replace(DS2.Tables("ACC_A").Rows(0)("Name").ToString, "'", "''")
            TNumAcc13 = DS2.Tables("ACC_A").Rows(0)("Number").ToString
        Else
            TCodeC = ""
            TNumAcc13 = 0
            TName13 = ""
        End If
        ' Ok records whether the grid held a row for the TCodeC account. SumJ holds the net of the
        ' row whose code equals tCodeR. Both start cleared for the loop.
        DS2.Clear() : Ok = False : SumJ = 0
        ToolText.Text = "Creating Open Journal Voucher"
        ' A new ACC_D voucher holds the opening balances, and NumP numbers its lines from 1.
        T_NumRec = Add_Rec_Empty(12, "ACC_D") : NumP = 1
        With DG
            Bar1.Maximum = .RowCount
            ' Each grid row yields at most one voucher line. Column 0 holds a number, and 0
            ' selects the Users_Code3 account; column 4 holds the code, columns 1 and 2 the debit
            ' and credit, and column 6 the currency.
            For Lc18 = 0 To .RowCount - 1
                If DatabaseType = DatabaseTypes.SQLServer Then
                    ' The code comes from the grid cell and is looked up in the target ACC_A
                    ' through the global connection.
                    If Val(.Item(0, Lc18).Value) = 0 Then DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", GSQLConnection) Else DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & .Item(4, Lc18).Value & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    If Val(.Item(0, Lc18).Value) = 0 Then DtA = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", AccessConnection) Else DtA = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & .Item(4, Lc18).Value & "'", AccessConnection)
                    DtA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    If Val(.Item(0, Lc18).Value) = 0 Then daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & Users_Code3 & "'", MySQLConnection) Else daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & .Item(4, Lc18).Value & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                ' A code that the target ACC_A lacks skips the row: no line is written and SumJ
                ' and Ok are untouched.
                If DS2.Tables("ACC_A").Rows.Count > 0 Then
                    CardG_Maden = Val(.Item(1, Lc18).Value.ToString)
                    CardG_Daen = Val(.Item(2, Lc18).Value.ToString)
                    ' SumJ comes from the row whose account Code equals tCodeR. That row must come
                    ' before the TCodeC row in the grid to affect it. Example: debit 500 and
                    ' credit 0 give SumJ 500.
                    If DS2.Tables("ACC_A").Rows(0)("Code").ToString = tCodeR Then SumJ = Math.Round(CardG_Maden - CardG_Daen, Users_Digits)
                    ' The TCodeC row takes the balancing amount: a credit is reduced by SumJ,
                    ' otherwise the debit grows by it. Example with SumJ 500: credit 2000 becomes
                    ' 1500, and debit 300 becomes 800.
                    If DS2.Tables("ACC_A").Rows(0)("Code").ToString = TCodeC Then
                        If CardG_Daen > 0 Then
                            CardG_Daen = Math.Round(CardG_Daen - SumJ, Users_Digits)
                        Else
                            CardG_Maden = Math.Round(CardG_Maden + SumJ, Users_Digits)
                        End If
                        Ok = True
                    End If
                    ' A line is written only when the account's NoName reads as False and debit
                    ' plus credit is nonzero.
                    If DS2.Tables("ACC_A").Rows(0)("NoName").ToString = False And (CardG_Maden + CardG_Daen) <> 0 Then
                        ' With different currencies, the rate comes from the ACC_Y row named in
                        ' column 6, or from Users_Money when column 6 is empty. Rows(0) is read
                        ' without a count check.
                        If SMoney.Text = "Currency Used : Different" Then
                            If DatabaseType = DatabaseTypes.SQLServer Then
                                If .Item(6, Lc18).Value <> "" Then DA = New SqlDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & .Item(6, Lc18).Value & "'", GSQLConnection) Else DA = New SqlDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & Users_Money & "'", GSQLConnection)
                                DA.Fill(DS2, "ACC_Y")
                            ElseIf DatabaseType = DatabaseTypes.Access Then
                                If .Item(6, Lc18).Value <> "" Then DtA = New OleDbDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & .Item(6, Lc18).Value & "'", AccessConnection) Else DtA = New OleDbDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & Users_Money & "'", AccessConnection)
                                DtA.Fill(DS2, "ACC_Y")
                            ElseIf DatabaseType = DatabaseTypes.MySql Then
                                If .Item(6, Lc18).Value <> "" Then daaccA = New MySQLDataAdapter("SELECT * FROM ACC_Y Where Money = '" & .Item(6, Lc18).Value & "'", MySQLConnection) Else daaccA = New MySQLDataAdapter("SELECT * FROM ACC_Y Where Money = '" & Users_Money & "'", MySQLConnection)
                                daaccA.Fill(DS2, "ACC_Y")
                            End If
                            ' These values overwrite SolM, TMoney and RMoney for this line only;
                            ' 1465 restores them after the loop.
                            SolM = DS2.Tables("ACC_Y").Rows(0)("SolM").ToString : TMoney = DS2.Tables("ACC_Y").Rows(0)("Money").ToString : RMoney = DS2.Tables("ACC_Y").Rows(0)("RMoney").ToString
                            DS2.Tables("ACC_Y").Clear()
                        Else
                            SolM = SolM1 : TMoney = TMoney1 : RMoney = RMoney1
                        End If
                        ' Make_HR receives the debit with True when it is nonzero, otherwise the
                        ' credit with False. The line is inserted with Note "Open Balance" and
                        ' today's date.
                        If CardG_Maden <> 0 Then Make_HR(CardG_Maden, SolM, TMoney, True, DS2.Tables("ACC_A").Rows(0)("Code").ToString, T_NumRec, Now.Date) Else Make_HR(CardG_Daen, SolM, TMoney, False, DS2.Tables("ACC_A").Rows(0)("Code").ToString, T_NumRec, Now.Date)
                        Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", T_NumRec & ", " & NumP & ", '" & TMoney & "', '" & RMoney & "', " & SolM & ", " & DS2.Tables("ACC_A").Rows(0)("Number").ToString & ", '" & DS2.Tables("ACC_A").Rows(0)("Code").ToString & "', '" & Replace(DS2.Tables("ACC_A").Rows(0)("Name").ToString, "'", "''") & "', " & CardG_Maden & ", " & CardG_Daen & ", '" & "Open Balance" & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & Format(Now.Date, S_Date) & "'")
                        ' NumP advances only when a line is written, so the voucher's line numbers
                        ' have no gaps.
                        NumP += 1
                    End If
                End If
                DS2.Clear() : Bar1.Value = Lc18 + 1 : Application.DoEvents()
            Next
            ' If the grid had no TCodeC row but SumJ is nonzero, one more line goes to the
            ' Users_Code13 account: a positive SumJ as a debit, a negative one as a credit of its
            ' absolute value. Example: SumJ -120 gives credit 120.
            If Ok = False And SumJ <> 0 Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", GSQLConnection)
                    DA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    DtA = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", AccessConnection)
                    DtA.Fill(DS2, "ACC_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A Where Code = '" & Users_Code13 & "'", MySQLConnection)
                    daaccA.Fill(DS2, "ACC_A")
                End If
                If DS2.Tables("ACC_A").Rows.Count > 0 Then
                    ' In this single-line If, both assignments after Then run when SumJ > 0, and
                    ' both after Else run otherwise.
                    If SumJ > 0 Then CardG_Maden = SumJ : CardG_Daen = 0 Else CardG_Daen = Math.Abs(SumJ) : CardG_Maden = 0
                    If SMoney.Text = "Currency Used : Different" Then
                        If DatabaseType = DatabaseTypes.SQLServer Then
                            ' The rate comes from ACC_Y for the account's own Money, not from a
                            ' grid cell.
                            DA = New SqlDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & DS2.Tables("ACC_A").Rows(0)("Money").ToString & "'", GSQLConnection)
                            DA.Fill(DS2, "ACC_Y")
                        ElseIf DatabaseType = DatabaseTypes.Access Then
                            DtA = New OleDbDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & DS2.Tables("ACC_A").Rows(0)("Money").ToString & "'", AccessConnection)
                            DtA.Fill(DS2, "ACC_Y")
                        ElseIf DatabaseType = DatabaseTypes.MySql Then
                            daaccA = New MySQLDataAdapter("SELECT * FROM ACC_Y Where Money = '" & DS2.Tables("ACC_A").Rows(0)("Money").ToString & "'", MySQLConnection)
                            daaccA.Fill(DS2, "ACC_Y")
                        End If
                        SolM = DS2.Tables("ACC_Y").Rows(0)("SolM").ToString : TMoney = DS2.Tables("ACC_Y").Rows(0)("Money").ToString : RMoney = DS2.Tables("ACC_Y").Rows(0)("RMoney").ToString
                        DS2.Tables("ACC_Y").Clear()
                    Else
                        SolM = SolM1 : TMoney = TMoney1 : RMoney = RMoney1
                    End If
                    If CardG_Maden <> 0 Then Make_HR(CardG_Maden, SolM, TMoney, True, DS2.Tables("ACC_A").Rows(0)("Code").ToString, T_NumRec, Now.Date) Else Make_HR(CardG_Daen, SolM, TMoney, False, DS2.Tables("ACC_A").Rows(0)("Code").ToString, T_NumRec, Now.Date)
                    Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", T_NumRec & ", " & NumP & ", '" & TMoney & "', '" & RMoney & "', " & SolM & ", " & DS2.Tables("ACC_A").Rows(0)("Number").ToString & ", '" & DS2.Tables("ACC_A").Rows(0)("Code").ToString & "', '" & Replace(DS2.Tables("ACC_A").Rows(0)("Name").ToString, "'", "''") & "', " & CardG_Maden & ", " & CardG_Daen & ", '" & "Open Balance" & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & Format(Now.Date, S_Date) & "'")
                    NumP += 1
                End If
                DS2.Clear()
            End If
        End With
        '***** (17.2) Insert Open Balance High Or Low ******
        If SMoney.Text = "Currency Used : Different" Then TMoney = Users_Money : RMoney = Users_RmzMoney : SolM = Users_SolM Else TMoney = TMoney1 : RMoney = RMoney1 : SolM = SolM1
        ' Completes the voucher header: NumB 1, NumRec 'Open Balance', Send True, SSend set to the
        ' fixed text and SSendE to Confirm.
        Call Data_UpDate("ACC_D", "[NumB] = 1, [NumRec] = 'Open Balance', [Money] = '" & TMoney & _
        "', [RMoney] = '" & RMoney & _
        "', [SolM] = " & SolM & _
        ", [Send] = " & Change_To_String(True) & _
        ", [SSend] = '" & "مرحل" & _
        "', [SSendE] = '" & "Confirm" & _
        "'", " Where [Number] = " & T_NumRec)
        Application.DoEvents()
        '***** (17.4) Insert First Period Inventory No 1 ******
        ToolText.Text = "Creating First Period Inventory"
        ' Creates the new inventory document tNumInv and its voucher T_NumRec.
        tNumInv = Add_Rec_Empty(13, "Stock_F")
        ' CardG_Note holds today's date as S_Date text; it supplies Date1, Date2 and the voucher
        ' line dates below.
        T_NumRec = Add_Rec_Empty(12, "ACC_D") : NumP = 1 : CardG_Note = Format(Now.Date, S_Date)
        Bar1.Maximum = TS.Rows.Count
        ' Inn marks that the previous row moved Qty4 into this row. Qty3 and Qty4 are carried from
        ' the pairing step of one row to the next.
        Dim Inn As Boolean = False : Dim Qty3 As Double = 0 : Dim Qty4 As Double = 0
        For Lc2 = 0 To TS.Rows.Count - 1
            CardG_Code = TS.Rows(Lc2)("SCode").ToString
            CardG_Name = TS.Rows(Lc2)("SName").ToString
            CardG_Type = TS.Rows(Lc2)("SType").ToString
            CardG_Stock = TS.Rows(Lc2)("SStock").ToString
            CardG_Group = TS.Rows(Lc2)("SSGroup").ToString
            CardG_Color = TS.Rows(Lc2)("SColor").ToString
            ' CardG_SolM carries SNumCode, the product's source number, and is written into
            ' [NumCode] at 1584; 1686 rewrites it later.
            CardG_SolM = CDbl(TS.Rows(Lc2)("SNumCode").ToString)
            CardG_Mensure = TS.Rows(Lc2)("SMensure").ToString
            ' The net quantity is rounded to Users_Digits before any pairing.
            CardG_Qty = Math.Round(Val(TS.Rows(Lc2)("QtyNow").ToString), Users_Digits)
            ' Applies the move prepared on the previous row, converted to this row's type. The
            ' arithmetic treats NumType as Type2 units per Type1 unit: a Type1 row adds Qty4 /
            ' NumType and a Type2 row adds Qty4 * NumType. Example: Qty4 2 and NumType 12 add 24
            ' to a Type2 row.
            If Inn = True Then
                If DatabaseType = DatabaseTypes.SQLServer Then
                    DA = New SqlDataAdapter("SELECT * FROM Stock_A Where [Code] = '" & CardG_Code & "'", SQLConnection)
                    DA.Fill(DS, "Stock_A")
                ElseIf DatabaseType = DatabaseTypes.Access Then
                    DtA = New OleDbDataAdapter("SELECT * FROM Stock_A Where [Code] = '" & CardG_Code & "'", dbconnection2)
                    DtA.Fill(DS, "Stock_A")
                ElseIf DatabaseType = DatabaseTypes.MySql Then
                    daaccA = New MySQLDataAdapter("SELECT * FROM Stock_A Where Code = '" & CardG_Code & "'", oldMySQLConnection)
                    daaccA.Fill(DS, "Stock_A")
                End If
                ' Stock_A is read fresh from the source for this code. A type matching neither
                ' Type1 nor Type2 leaves the quantity unchanged.
                If CardG_Type = DS.Tables("Stock_A").Rows(0)("Type1").ToString Then
                    Qty3 = Qty4 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)
                    CardG_Qty = Math.Round(CardG_Qty + Qty3, Users_Digits)
                ElseIf CardG_Type = DS.Tables("Stock_A").Rows(0)("Type2").ToString Then
                    Qty3 = Qty4 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)
                    CardG_Qty = Math.Round(CardG_Qty + Qty3, Users_Digits)
                End If
                Inn = False : DS.Tables("Stock_A").Clear()
            End If
            ' Pairing happens only when the next row has the same code, a different type, and one
            ' of the two quantities is negative. Units then move from the positive row to cover
            ' the negative one. In any other case Inn is cleared and the row stands alone.
            If Lc2 < TS.Rows.Count - 1 Then
                ' CDbl reads the next row's QtyNow. The last row is never compared, because 1510
                ' stops at TS.Rows.Count - 1.
                If CardG_Code = TS.Rows(Lc2 + 1)("SCode").ToString And CardG_Type <> TS.Rows(Lc2 + 1)("SType").ToString And (CardG_Qty < 0 Or CDbl(TS.Rows(Lc2 + 1)("QtyNow").ToString) < 0) Then
                    If DatabaseType = DatabaseTypes.SQLServer Then
                        DA = New SqlDataAdapter("SELECT * FROM Stock_A Where [Code] = '" & CardG_Code & "'", SQLConnection)
                        DA.Fill(DS, "Stock_A")
                    ElseIf DatabaseType = DatabaseTypes.Access Then
                        DtA = New OleDbDataAdapter("SELECT * FROM Stock_A Where [Code] = '" & CardG_Code & "'", dbconnection2)
                        DtA.Fill(DS, "Stock_A")
                    ElseIf DatabaseType = DatabaseTypes.MySql Then
                        daaccA = New MySQLDataAdapter("SELECT * FROM Stock_A Where Code = '" & CardG_Code & "'", oldMySQLConnection)
                        daaccA.Fill(DS, "Stock_A")
                    End If
                    ' The current row is positive and the next is negative.
                    If CardG_Qty > 0 And CDbl(TS.Rows(Lc2 + 1)("QtyNow").ToString) < 0 Then
                        ' A Type1 row covers a Type2 deficit. Qty4 is the deficit in Type1 units,
                        ' rounded up. Example: NumType 12 and a deficit of 20 give 1 remainder 8,
                        ' so Qty4 = 2; a current 5 drops to 3, and the next row becomes -20 + 24 =
                        ' 4. If the current row holds less than Qty4, all of it moves.
                        If CardG_Type = DS.Tables("Stock_A").Rows(0)("Type1").ToString Then
                            Qty3 = Math.Abs(Val(TS.Rows(Lc2 + 1)("QtyNow").ToString)) Mod Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)
                            Qty4 = Math.Abs(Val(TS.Rows(Lc2 + 1)("QtyNow").ToString)) \ Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)
                            If Qty3 <> 0 Then Qty4 = Qty4 + 1
                            If CardG_Qty >= Qty4 Then
                                CardG_Qty = Math.Round(CardG_Qty - Qty4, Users_Digits)
                            Else
                                Qty4 = CardG_Qty : CardG_Qty = 0
                            End If
                            Inn = True
                        ElseIf CardG_Type = DS.Tables("Stock_A").Rows(0)("Type2").ToString Then
                            ' A Type2 row covers a Type1 deficit, which needs |next| * NumType
                            ' units. Example: NumType 12, current 30 and next -2 move 24, leaving
                            ' current 6 and next 0. With too little, only whole Type1 units are
                            ' moved: current 30 against next -3 moves 24, and the next row becomes
                            ' -1.
                            Qty3 = Math.Abs(Val(TS.Rows(Lc2 + 1)("QtyNow").ToString)) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)
                            If CardG_Qty >= Qty3 Then
                                CardG_Qty = Math.Round(CardG_Qty - Qty3, Users_Digits)
                                Qty4 = Qty3
                            Else
                                Qty3 = Math.Round(CardG_Qty \ Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                                Qty4 = Math.Round(Qty3 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                                CardG_Qty = Math.Round(CardG_Qty - Qty4, Users_Digits)
                            End If
                            Inn = True
                        End If
                    ElseIf CardG_Qty < 0 And CDbl(TS.Rows(Lc2 + 1)("QtyNow").ToString) > 0 Then
                        ' The current row is negative and the next is positive. For a Type1
                        ' deficit, if the next row holds at least |current| * NumType, the current
                        ' row becomes 0 and the next row loses |current| * NumType. Example:
                        ' NumType 12, current -1 and next 30 give 0 and 18. Otherwise the current
                        ' row gains next \ NumType whole units, and the next row loses their Type2
                        ' equivalent at 1490.
                        If CardG_Type = DS.Tables("Stock_A").Rows(0)("Type1").ToString Then
                            Qty3 = Math.Abs(CardG_Qty) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)
                            If Val(TS.Rows(Lc2 + 1)("QtyNow").ToString) >= Qty3 Then
                                Qty3 = Math.Abs(CardG_Qty)
                                CardG_Qty = 0
                            Else
                                Qty3 = Math.Round(Val(TS.Rows(Lc2 + 1)("QtyNow").ToString) \ Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                                CardG_Qty = Math.Round(CardG_Qty + Qty3, Users_Digits)
                            End If
                            Qty4 = -Qty3 : Inn = True
                        ElseIf CardG_Type = DS.Tables("Stock_A").Rows(0)("Type2").ToString Then
                            ' A Type2 deficit is filled from Type1. The need is |current| /
                            ' NumType Type1 units, rounded up and capped at the next row's
                            ' quantity; that count times NumType is added here and removed from
                            ' the next row. Example: NumType 12, current -5 and next 3 give 1
                            ' unit, so the current row becomes 7 and the next 2.
                            Qty3 = Math.Abs(CardG_Qty) Mod Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)
                            Qty4 = Math.Abs(CardG_Qty) \ Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)
                            If Qty3 <> 0 Then Qty4 = Qty4 + 1
                            If Val(TS.Rows(Lc2 + 1)("QtyNow").ToString) >= Qty4 Then
                                Qty3 = Qty4 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)
                            Else
                                Qty3 = Val(TS.Rows(Lc2 + 1)("QtyNow").ToString) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)
                            End If
                            CardG_Qty = Math.Round(CardG_Qty + Qty3, Users_Digits)
                            Qty4 = -Qty3 : Inn = True
                        End If
                    End If
                    ' Clears the Stock_A rows so the next lookup's Rows(0) is that product's.
                    DS.Tables("Stock_A").Clear()
                Else
                    ' Clears any pending move when the next row does not pair with this one.
                    Inn = False
                End If
            End If
            ' Rows that end at zero are skipped: they produce no line, and Bar1 does not advance
            ' for them.
            If CardG_Qty <> 0 Then
                CardG_UPrice = 0 : CardG_Total = 0
                ' With TSale "According Invoices", SUPrice is taken as the total and the unit
                ' price is derived from it; otherwise SUPrice is the unit price and the total is
                ' derived. Example: SUPrice 120 and quantity 4 give a unit price of 30 in the
                ' first case and a total of 480 in the second.
                If TSale = "According Invoices" Then
                    CardG_Total = Math.Round(Val(TS.Rows(Lc2)("SUPrice").ToString), Users_Digits)
                    CardG_UPrice = Math.Round(CardG_Total / CardG_Qty, Users_Digits)
                Else
                    CardG_UPrice = Math.Round(Val(TS.Rows(Lc2)("SUPrice").ToString), Users_Digits)
                    CardG_Total = Math.Round(CardG_UPrice * CardG_Qty, Users_Digits)
                End If
                ' Each line is recorded with the first fixed NoInv text, the base currency TMoney1
                ' and SolM1, a cost of 0, True, and today's date, under the new document tNumInv.
                Call Add_Items_Balance("أول المدة", TMoney1, SolM1, 0, True, CardG_Code, CardG_Stock, CardG_Mensure, CardG_Color, CardG_Type, CardG_Qty, CardG_UPrice, CardG_Total, 0, tNumInv, Now.Date)
                ' Each line gets number NumP. Serial, BarCode, Note and TypeE are empty; Discount,
                ' VAT, TVAT and SolRet are 0; Gather is False.
                Call Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], " & _
                 "[Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", tNumInv & ", " & _
                 NumP & ", '" & _
                 CardG_Stock & "', '" & _
                 CardG_Group & "', " & _
                 CardG_SolM & ", '" & _
                 CardG_Code & "', '" & _
                 CardG_Name & "', '', '', '', '" & _
                 CardG_Mensure & "', '" & _
                 CardG_Color & "', '" & _
                 CardG_Note & "', '" & _
                 CardG_Note & "', '" & _
                 CardG_Type & "', '', 0, 0, " & _
                 CardG_Qty & ", " & _
                 CardG_UPrice & ", " & _
                 CardG_Total & ", 0, 0, " & _
                 Change_To_String(False))
                ' NumP counts only written lines, so the inventory lines are numbered without
                ' gaps.
                NumP = NumP + 1
                Bar1.Value = Lc2 + 1 : Application.DoEvents()
            End If
        Next Lc2 : TS.Clear()
        Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", T_NumRec & ", " & 1 & ", '" & TMoney & "', '" & RMoney & "', " & SolM & ", " & TNumAcc & ", '" & TCode1 & "', '" & TName & "', " & SumJ & ", " & 0 & ", '" & "First Period Inventory No 1" & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & CardG_Note & "'")
        Make_HR(SumJ, SolM, TMoney, True, TCode1, T_NumRec, Now.Date)
        Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", T_NumRec & ", " & 2 & ", '" & TMoney & "', '" & RMoney & "', " & SolM & ", " & TNumAcc13 & ", '" & TCodeC & "', '" & TName13 & "', " & SumJ & ", " & 0 & ", '" & "First Period Inventory No 1" & "', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & CardG_Note & "'")
        Make_HR(SumJ, SolM, TMoney, False, TCodeC, T_NumRec, Now.Date)
        ' The voucher header gets NumB 2, Code 10 and NumRec '1'. Maden and Daen both equal SumJ,
        ' NumInv links to the new document, and Send is True.
        Call Data_UpDate("ACC_D", "[NumB] = 2, [Code] = 10, [NoInv] = '" & "أول المدة" & "', [NoInvE] = '" & "Opening Inventory" & "', [NumRec] = '" & "1" & "', [NumInv] = " & tNumInv & ", [Maden] = " & SumJ & ", [Daen] = " & SumJ & ", [Money] = '" & TMoney & "', [RMoney] = '" & RMoney & "', [SolM] = " & SolM & ", [Send] = " & Change_To_String(True) & ", [SSend] = '" & "مرحل" & "', [SSendE] = '" & To_English("مرحل") & "'", " Where [Number] = " & T_NumRec)
        ' The document header gets CodeInv 5 and NumInv '1', and its NumRec links back to the
        ' voucher. Total and SolNet are SumJ, and TSale is stored with To_English(TSale) beside
        ' it.
        Call Data_UpDate("Stock_F", "[NumB] = 1, [CodeInv] = 5, [NoInv] = '" & "أول المدة" & "', [NoInvE] = '" & "Opening Inventory" & "', [NumInv] = '" & "1" & "', [NumRec] = " & T_NumRec & ", [Total] = " & SumJ & ", [SolNet] = " & SumJ & ", [Money] = '" & TMoney & "', [RMoney] = '" & RMoney & "', [SolM] = " & SolM & ", [NumCode] = " & TNumAcc & ", [Code] = '" & TCode1 & "', [Name] = '" & TName & "', [TSale] = '" & TSale & "', [TSaleE] = '" & To_English(TSale) & "', [Send] = " & Change_To_String(True) & ", [SSend] = '" & "مرحل" & "', [SSendE] = '" & To_English("مرحل") & "'", " Where [Number] = " & tNumInv)
        ' The copies kept their source numeric references. This pass reads every account and
        ' customer in the target and, for each Code, writes that row's Number into every column
        ' that refers to it by code. Example: an account with Code X and new Number 57 sets
        ' NumCode = 57 on each ACC_E row whose Code is X.
        ToolText.Text = "Arrangement Accounts And Customers Numbers"
        If DatabaseType = DatabaseTypes.SQLServer Then
            DA = New SqlDataAdapter("SELECT * FROM [ACC_A]", GSQLConnection)
            DA.Fill(DS, "ACC_A")
            DA = New SqlDataAdapter("SELECT * FROM [ACC_B]", GSQLConnection)
            DA.Fill(DS, "ACC_B")
        ElseIf DatabaseType = DatabaseTypes.Access Then
            DtA = New OleDbDataAdapter("SELECT * FROM [ACC_A]", AccessConnection)
            DtA.Fill(DS, "ACC_A")
            DtA = New OleDbDataAdapter("SELECT * FROM [ACC_B]", AccessConnection)
            DtA.Fill(DS, "ACC_B")
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            daaccA = New MySQLDataAdapter("SELECT * FROM ACC_A", MySQLConnection)
            daaccA.Fill(DS, "ACC_A")
            daaccA = New MySQLDataAdapter("SELECT * FROM ACC_B", MySQLConnection)
            daaccA.Fill(DS, "ACC_B")
        End If
        Bar1.Maximum = DS.Tables("ACC_A").Rows.Count
        ' ACC_E, ACC_K, Constants and Stock_F are all updated per account code. Constants NumCode1
        ' to NumCode14 are written again here, covering any lookup at 578 that found no row.
        For Lc = 0 To DS.Tables("ACC_A").Rows.Count - 1
            tCode = DS.Tables("ACC_A").Rows(Lc)("Code").ToString
            T_NumRec = DS.Tables("ACC_A").Rows(Lc)("Number").ToString
            Call Data_UpDate("ACC_E", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
            Call Data_UpDate("ACC_K", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & tCode & "'")
            Call Data_UpDate("ACC_K", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & tCode & "'")
            Call Data_UpDate("ACC_K", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode4] = " & T_NumRec, " Where [Code4] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode5] = " & T_NumRec, " Where [Code5] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode6] = " & T_NumRec, " Where [Code6] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode7] = " & T_NumRec, " Where [Code7] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode8] = " & T_NumRec, " Where [Code8] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode9] = " & T_NumRec, " Where [Code9] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode10] = " & T_NumRec, " Where [Code10] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode11] = " & T_NumRec, " Where [Code11] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode12] = " & T_NumRec, " Where [Code12] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode13] = " & T_NumRec, " Where [Code13] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode14] = " & T_NumRec, " Where [Code14] = '" & tCode & "'")
            Call Data_UpDate("Stock_F", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
            Bar1.Value = Lc + 1 : Application.DoEvents()
        Next
        ' Customers follow the same pattern: NCustomer is matched by CCode in ACC_E, ACC_K and
        ' Stock_F.
        Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
        For Lc = 0 To DS.Tables("ACC_B").Rows.Count - 1
            tCode = DS.Tables("ACC_B").Rows(Lc)("Code").ToString
            T_NumRec = DS.Tables("ACC_B").Rows(Lc)("Number").ToString
            Call Data_UpDate("ACC_E", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Call Data_UpDate("ACC_K", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Call Data_UpDate("Stock_F", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Bar1.Value = Lc + 1 : Application.DoEvents()
        Next
        ' Clears the accounts and customers before the product tables are read from the target.
        DS.Clear()
        ' For products, NumG is set where CodeG equals a product's code, and NumCode in Stock_C
        ' and Stock_G is set by Code. For categories, GNum in Stock_A is set by GCode.
        ToolText.Text = "Arrangement Products And Categoris Numbers"
        If DatabaseType = DatabaseTypes.SQLServer Then
            DA = New SqlDataAdapter("SELECT * FROM [Stock_A]", GSQLConnection)
            DA.Fill(DS, "Stock_A")
            DA = New SqlDataAdapter("SELECT * FROM [Stock_W]", GSQLConnection)
            DA.Fill(DS, "Stock_W")
        ElseIf DatabaseType = DatabaseTypes.Access Then
            DtA = New OleDbDataAdapter("SELECT * FROM [Stock_A]", AccessConnection)
            DtA.Fill(DS, "Stock_A")
            DtA = New OleDbDataAdapter("SELECT * FROM [Stock_W]", AccessConnection)
            DtA.Fill(DS, "Stock_W")
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            daaccA = New MySQLDataAdapter("SELECT * FROM Stock_A", MySQLConnection)
            daaccA.Fill(DS, "Stock_A")
            daaccA = New MySQLDataAdapter("SELECT * FROM Stock_W", MySQLConnection)
            daaccA.Fill(DS, "Stock_W")
        End If
        ' Each product's new Number replaces the source numbers carried by NumG, by Stock_C
        ' NumCode (1069) and by Stock_G NumCode (1234 and 1584).
        Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
        For Lc = 0 To DS.Tables("Stock_A").Rows.Count - 1
            tCode = DS.Tables("Stock_A").Rows(Lc)("Code").ToString
            T_NumRec = DS.Tables("Stock_A").Rows(Lc)("Number").ToString
            Call Data_UpDate("Stock_A", "[NumG] = " & T_NumRec, " Where [CodeG] = '" & tCode & "'")
            Call Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
            Call Data_UpDate("Stock_G", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
            Bar1.Value = Lc + 1 : Application.DoEvents()
        Next
        ' GNum was already set at 980 from the same lookup, and this pass writes it again for
        ' every category in the target.
        Bar1.Maximum = DS.Tables("Stock_W").Rows.Count
        For Lc = 0 To DS.Tables("Stock_W").Rows.Count - 1
            tCode = DS.Tables("Stock_W").Rows(Lc)("Code").ToString
            T_NumRec = DS.Tables("Stock_W").Rows(Lc)("Number").ToString
            Call Data_UpDate("Stock_A", "[GNum] = " & T_NumRec, " Where [GCode] = '" & tCode & "'")
            Bar1.Value = Lc + 1 : Application.DoEvents()
        Next
        DS.Clear()
        ' DataName is set back to the source name before reconnecting, so the global connections
        ' reopen on the database the form started with.
        DataName = DataNamel : Betwen.Visible = True
        ' The source connections are closed and the global connection reopens on DataName. For
        ' Access, a new AccessConnection is opened on the source file.
        If DatabaseType = DatabaseTypes.SQLServer Then
            SQLConnection.Close() : GSQLConnection.Close()
            GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";" : GSQLConnection.Open()
        ElseIf DatabaseType = DatabaseTypes.Access Then
            dbconnection2.Close() : AccessConnection.Close()
            AccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DataName & ";")
            AccessConnection.Open()
        ElseIf DatabaseType = DatabaseTypes.MySql Then
            oldMySQLConnection.Close() : MySQLConnection.Close()
            MySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";" : MySQLConnection.Open()
        End If
        ' Restores the cursor, clears ToolText and hides the bar, whether or not errors occurred.
        Me.Cursor = Cursors.Default : ToolText.Text = "" : Bar1.Visible = False
        ' The success text comes from LMessage(29). If any step failed, the first error text is
        ' shown instead.
        If sErr = "" Then MessageBox.Show(LMessage(29), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information) Else MsgBox(sErr, MsgBoxStyle.Critical, STitle)
        ' Exit Sub keeps the normal path from falling into Copy_Err.
        Exit Sub
' Any error from the On Error line onward lands here, including errors inside long argument
' expressions.
Copy_Err:
        ' Only the first error text is kept.
        If sErr = "" Then sErr = Err.Description
        ' Resume Next continues with the statement after the one that failed. The rollover
        ' therefore runs to the end and reconnects to the source even after errors, and later
        ' failures go unreported.
        Resume Next
    End Sub

    ''' <summary>
    ''' Doubles each apostrophe in the string cells of T, in place, so every copied text can sit
    ''' inside single-quoted SQL literals. Example: Ab'c becomes Ab''c, and a second pass would make
    ''' it Ab''''c, so each filled table is passed once.
    ''' </summary>
    Private Sub Quote_Text(ByVal T As DataTable)
        ' A table name that Fill never created comes back as Nothing, and the method simply
        ' returns.
        If T Is Nothing Then Exit Sub
        ' Every row and every column is visited.
        For Each R As DataRow In T.Rows
            For Each C As DataColumn In T.Columns
                ' DBNull and non-text cells fail the TypeOf String test and are left as they are,
                ' so only real strings change.
                If TypeOf R(C) Is String Then R(C) = CStr(R(C)).Replace("'", "''")
            Next
        Next
    End Sub
End Class
