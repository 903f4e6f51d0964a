Imports System.Data.SQLite
Partial Module Module6

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' literal of the built SQL; for
    ''' example, it's becomes it''s. Callers pass ToString of a column, so a null column arrives as
    ''' "" and is written as ''.
    ''' </summary>
    Private Function SqlStr(ByVal Value As String) As String
        ' Replace here is the Visual Basic runtime function and swaps every quote, not only the
        ' first, so a'b'c becomes a''b''c, and a value with no quote comes back unchanged. Only
        ' text values pass through it. Numbers come from Val and flags from CBool, and their text
        ' holds no quote, so they need no escaping.
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Copies every listed table, row by row, into a new SQLite file made from the Backup.db
    ''' template. Each table is read into DS through Read_To_DataSet and then written through
    ''' SQLite_Data_Insert, one literal SQL value list per row. Tables go in a fixed order, one
    ''' transaction each. An error stops the copy at the table where it happens, and the tables
    ''' already finished stay in the file.
    ''' </summary>
    Public Sub BackUp_Database_SQLite()
        Dim xDataBase As Boolean


        ' The text before the bar is the label the dialog shows in its type list, and the part
        ' after it is the pattern used to list files. The extension check further down handles a
        ' name typed without .db.
        FrmMain.SaveFileDialog1.Filter = "DataBase SQLite Files (*.db) | *.db"
        ' ShowDialog's result is not checked. Clearing FileName first means an empty name after
        ' the dialog stands for a cancelled dialog.
        FrmMain.SaveFileDialog1.FileName = ""
        ' The dialog title reuses MenuF8's text.
        FrmMain.SaveFileDialog1.Title = FrmMain.MenuF8.Text
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        ' With ValidateNames off, the dialog hands back the typed name without checking it. The
        ' first code to act on that name is the extension check and the file calls that follow the
        ' dialog.
        FrmMain.SaveFileDialog1.ValidateNames = False
        ' ShowDialog is modal and returns only when the dialog closes. The method then reads
        ' FileName instead of the DialogResult that ShowDialog returns.
        FrmMain.SaveFileDialog1.ShowDialog()

        ' After a cancel nothing below runs, and no message appears.
        If FrmMain.SaveFileDialog1.FileName <> "" Then
            xDataBase = True
            ' Mid takes the last three characters of the path. So "...\day1" becomes
            ' "...\day1.db", while "...\day1.db" is left as it is.
            If Mid(FrmMain.SaveFileDialog1.FileName, Len(FrmMain.SaveFileDialog1.FileName) - 2, 3) <> ".db" Then FrmMain.SaveFileDialog1.FileName = FrmMain.SaveFileDialog1.FileName & ".db"

            ' File.Copy without an overwrite flag throws when the target exists, so a file of the
            ' same name is deleted first.
            If System.IO.File.Exists(FrmMain.SaveFileDialog1.FileName) Then System.IO.File.Delete(FrmMain.SaveFileDialog1.FileName)
            ' The wait cursor goes on FrmMain before the template is copied. It returns to Default
            ' only after the Try, together with hiding Bar1 and restoring SP7.
            FrmMain.Cursor = Cursors.WaitCursor
            ' Backup.db in the program folder is the template, and the new file starts as its
            ' copy. Every table and column named below must therefore already exist in it. This
            ' line is outside the Try, so a missing template throws to the caller instead of
            ' reaching the message box in the Catch.
            System.IO.File.Copy(Application.StartupPath & "\Backup.db", FrmMain.SaveFileDialog1.FileName)

            ' The Try spans the connection open and all 34 tables, from ACC_A to Stock_W. An
            ' exception anywhere inside skips the failing table and every table after it and lands
            ' in the Catch. The clean-up below End Try then runs once.
            Try
                ' The shared SQLiteConnection is pointed at the new copy made above.
                SQLiteConnection.ConnectionString = "Data Source=" & FrmMain.SaveFileDialog1.FileName & ";Version=3;"
                ' The connection is opened after the template copy exists, so it finds a file that
                ' already holds the template's tables. Every begin, insert and end below relies on
                ' this connection staying open until the Close after End Try.
                SQLiteConnection.Open()
                ' SQLiteDR is the shared reader field. It is set to Nothing here and is not used
                ' again in this method.
                SQLiteDR = Nothing
                ' CommandType is set on whatever command SQLiteCmd holds at this moment. Each
                ' begin and end step below assigns a new SQLiteCommand to SQLiteCmd, and a new
                ' command's CommandType is already Text by default.
                SQLiteCmd.CommandType = CommandType.Text
                ' Bar1 stays visible across all the tables. It is hidden again only after End Try,
                ' whether the copy finished or stopped in the Catch.
                FrmMain.Bar1.Visible = True

                ' xLang 0 selects the Arabic text; any other value selects English.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جدول الحسابات" Else FrmMain.SP7.Text = "Copying Accounts Table ..."

                ' Read_To_DataSet gets the SELECT, the name under which the rows are then looked
                ' up through DS.Tables, and DS itself. Every column that the insert below reads by
                ' name must come back from this SELECT *, because a DataRow indexer given an
                ' unknown column name throws.
                Read_To_DataSet("SELECT * FROM [ACC_A]", "ACC_A", DS)
                ' Bar1 is rescaled for every table. Value then runs from 1 to this count and ends
                ' exactly at Maximum. A table with no rows skips the loop and inserts nothing.
                FrmMain.Bar1.Maximum = DS.Tables("ACC_A").Rows.Count
                ' Each table is copied inside one SQLite transaction opened by "begin" and closed
                ' by "end". This makes SQLite commit once per table instead of once per inserted
                ' row. Only statements sent on SQLiteConnection join this transaction.
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                ' Running "begin" opens the transaction on the connection, and every ACC_A row
                ' inserted before the matching "end" stays uncommitted until then. SQLite refuses
                ' a second "begin" while one is open, so each table's begin must come after the
                ' previous table's end, as it does all the way down.
                SQLiteCmd.ExecuteNonQuery()
                ' Worked example: a row with Number 15 and Code A'1 gives a value list that starts
                ' 15, 'A''1', so the quote inside the code is stored as a single quote. With no
                ' rows the range 0 to -1 is empty, and "begin" is followed directly by "end".
                For I = 0 To DS.Tables("ACC_A").Rows.Count - 1
                    ' The column list and the value list are matched by position, so a column
                    ' added, removed or moved in one must change at the same place in the other.
                    ' Text goes through SqlStr inside quotes. Numbers go through Val unquoted,
                    ' where "" gives 0 and "3.5x" gives 3.5. Flags go through CBool and are
                    ' written as the text 'True' or 'False'. Date and LastDate are rewritten as
                    ' yyyy-MM-dd, with any time part dropped. A null flag or date arrives as "",
                    ' and CBool("") or CDate("") throws, which ends the whole copy in the Catch at
                    ' this table.
                    SQLite_Data_Insert("ACC_A", "[Number], [Code], [Name], [CodeR], [NameR], [Mos], [NoName], [SNoName], [SNoNameE], [NameKh], [NameKhE], [Maden], [Daen], [Sol], [Bak], [Rased], [SRased], [SRasedE], [Money], [RMoney], [Kind], [KindE], [KindR], [Date], [Note], [Nationality], [Phone1], [Phone2], [Phone3], [Fax], [Identity], [EMail], [Web], [Addr1], [Addr2], [Addr3], [Addr4], [Addr5], [Addr6], [TSale], [TSaleE], [Discount], [Gift], [TPay], [TPayE], [Day], [PayPer], [SP], [Tools], [SSelect], [UserName], [LastDate]", "" & Val(DS.Tables("ACC_A").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Code").ToString) & "', " & "'" & SqlStr(DS.Tables("ACC_A").Rows(I)("Name").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("CodeR").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("NameR").ToString) & "', " & Val(DS.Tables("ACC_A").Rows(I)("Mos").ToString) & ", '" & CBool(DS.Tables("ACC_A").Rows(I)("NoName").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("SNoName").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("SNoNameE").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("NameKh").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("NameKhE").ToString) & "', " & Val(DS.Tables("ACC_A").Rows(I)("Maden").ToString) & ", " & Val(DS.Tables("ACC_A").Rows(I)("Daen").ToString) & ", " & Val(DS.Tables("ACC_A").Rows(I)("Sol").ToString) & ", " & Val(DS.Tables("ACC_A").Rows(I)("Bak").ToString) & ", " & Val(DS.Tables("ACC_A").Rows(I)("Rased").ToString) & ", '" & SqlStr(DS.Tables("ACC_A").Rows(I)("SRased").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("SRasedE").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Money").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("RMoney").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Kind").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("KindE").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("KindR").ToString) & "', '" & Format(CDate(DS.Tables("ACC_A").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Note").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Nationality").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Phone1").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Phone2").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Phone3").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Fax").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Identity").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("EMail").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Web").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Addr1").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Addr2").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Addr3").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Addr4").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Addr5").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("Addr6").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("TSale").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("TSaleE").ToString) & "', " & Val(DS.Tables("ACC_A").Rows(I)("Discount").ToString) & ", '" & CBool(DS.Tables("ACC_A").Rows(I)("Gift").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("TPay").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("TPayE").ToString) & "', " & Val(DS.Tables("ACC_A").Rows(I)("Day").ToString) & ", " & Val(DS.Tables("ACC_A").Rows(I)("PayPer").ToString) & ", '" & CBool(DS.Tables("ACC_A").Rows(I)("SP").ToString) & "', '" & CBool(DS.Tables("ACC_A").Rows(I)("Tools").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("SSelect").ToString) & "', '" & SqlStr(DS.Tables("ACC_A").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("ACC_A").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    ' The bar is set after the insert, so it counts rows already written. After
                    ' row index 0 it reads 1, and with 120 rows it reads 120 after the last one,
                    ' which equals the Maximum set above.
                    FrmMain.Bar1.Value = I + 1
                    ' DoEvents lets the form repaint the bar and status text between rows. It also
                    ' runs any queued clicks or keys, so other handlers can execute while this
                    ' table's transaction is still open.
                    Application.DoEvents()
                Next
                ' "end" is SQLite's synonym for COMMIT.
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Once this commit runs, ACC_A is the first of the 34 tables stored for good in
                ' the file. An error in any later table does not remove its rows.
                SQLiteCmd.ExecuteNonQuery()


                ' DataSet.Clear empties the rows of every table in DS, freeing the previous
                ' table's rows before the next read. The emptied DataTable objects stay in DS.
                DS.Clear()
                ' The status text changes before the read, so the label already names the
                ' customers table while Read_To_DataSet runs. xLang picks the language in the same
                ' way as for ACC_A.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جدول الزبائن" Else FrmMain.SP7.Text = "Copying Customers Table ..."
                ' ACC_B's rows go into DS under the name ACC_B. The emptied ACC_A table that Clear
                ' left in DS is not read again.
                Read_To_DataSet("SELECT * FROM [ACC_B]", "ACC_B", DS)
                ' With 40 customer rows, Maximum becomes 40 and the loop below then sets Value
                ' from 1 up to 40.
                FrmMain.Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
                ' A new command object is created for every begin and end instead of reusing one.
                ' SQLiteCmd therefore always holds the command of the most recent transaction
                ' step.
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' NoName and SP are ACC_B's two flags and LastDate is its only date, so a customer
                ' row copies only when these three hold values that CBool and CDate accept. The
                ' Val and SqlStr columns accept any text, an empty one included.
                For I = 0 To DS.Tables("ACC_B").Rows.Count - 1
                    ' ACC_B has no Date column, so LastDate is its only parsed date. FRased and
                    ' Allow are numbers.
                    SQLite_Data_Insert("ACC_B", "[Number], [Code], [Name], [CodeR], [NameR], [Mos], [NoName], [SNoName], [SNoNameE], [Maden], [Daen], [Rased], [SRased], [SRasedE], [FRased], [Money], [RMoney], [KindR], [Note], [Nationality], [Phone1], [Phone2], [Phone3], [Fax], [Identity], [Addr1], [Addr2], [Addr3], [Addr4], [Addr5], [Addr6], [Allow], [SP], [SSelect], [UserName], [LastDate]", "" & Val(DS.Tables("ACC_B").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Code").ToString) & "', " & "'" & SqlStr(DS.Tables("ACC_B").Rows(I)("Name").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("CodeR").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("NameR").ToString) & "', " & Val(DS.Tables("ACC_B").Rows(I)("Mos").ToString) & ", '" & CBool(DS.Tables("ACC_B").Rows(I)("NoName").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("SNoName").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("SNoNameE").ToString) & "', " & Val(DS.Tables("ACC_B").Rows(I)("Maden").ToString) & ", " & Val(DS.Tables("ACC_B").Rows(I)("Daen").ToString) & ", " & Val(DS.Tables("ACC_B").Rows(I)("Rased").ToString) & ", '" & SqlStr(DS.Tables("ACC_B").Rows(I)("SRased").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("SRasedE").ToString) & "', " & Val(DS.Tables("ACC_B").Rows(I)("FRased").ToString) & ", '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Money").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("RMoney").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("KindR").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Note").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Nationality").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Phone1").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Phone2").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Phone3").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Fax").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Identity").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Addr1").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Addr2").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Addr3").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Addr4").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Addr5").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("Addr6").ToString) & "', " & Val(DS.Tables("ACC_B").Rows(I)("Allow").ToString) & ", '" & CBool(DS.Tables("ACC_B").Rows(I)("SP").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("SSelect").ToString) & "', '" & SqlStr(DS.Tables("ACC_B").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("ACC_B").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    ' DoEvents runs once per customer row, so on a large table the status text and
                    ' bar are repainted many times within a single transaction.
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' After this commit, ACC_A and ACC_B, the first two of the 34 tables, are stored
                ' in the file.
                SQLiteCmd.ExecuteNonQuery()

                ' This clear drops ACC_B's rows before the voucher tables are read, so no copied
                ' table's rows are still held in DS when the next read starts.
                DS.Clear()
                ' This status text stays up for ACC_E as well, which sets none of its own.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جداول سندات القيد" Else FrmMain.SP7.Text = "Copying Vouchers Tables ..."
                ' The vouchers text set just above covers this read and the ACC_E read that
                ' follows it.
                Read_To_DataSet("SELECT * FROM [ACC_D]", "ACC_D", DS)
                ' The bar restarts for the vouchers: with 300 rows, Maximum is 300 and Value
                ' climbs from 1 as each insert finishes.
                FrmMain.Bar1.Maximum = DS.Tables("ACC_D").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                ' This "begin" can succeed only because ACC_B's "end" has already run. If that
                ' "end" were skipped, SQLite would reject this statement and the copy would stop
                ' in the Catch.
                SQLiteCmd.ExecuteNonQuery()
                ' Both Date and LastDate pass through CDate in this list, so a voucher row stops
                ' the copy when either is empty. NumB, NumInv, Code and the other Val columns turn
                ' an empty value into 0 instead.
                For I = 0 To DS.Tables("ACC_D").Rows.Count - 1
                    ' Code is a number here, not text as in ACC_A and ACC_B, and NumRec is text.
                    ' Abeer, SP, Audit and Send are flags.
                    SQLite_Data_Insert("ACC_D", "[Number], [Date], [NumB], [NumRec], [NumInv], [Code], [NoInv], [NoInvE], [Maden], [Daen], [Betwen], [Money], [RMoney], [SolM], [NumCodeD], [CodeD], [NameD], [Note], [Abeer], [SP], [Audit], [Send], [SSend], [SSendE], [UserName], [LastDate]", "" & Val(DS.Tables("ACC_D").Rows(I)("Number").ToString) & ", '" & Format(CDate(DS.Tables("ACC_D").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("ACC_D").Rows(I)("NumB").ToString) & ", '" & SqlStr(DS.Tables("ACC_D").Rows(I)("NumRec").ToString) & "', " & Val(DS.Tables("ACC_D").Rows(I)("NumInv").ToString) & ", " & Val(DS.Tables("ACC_D").Rows(I)("Code").ToString) & ", '" & SqlStr(DS.Tables("ACC_D").Rows(I)("NoInv").ToString) & "', '" & SqlStr(DS.Tables("ACC_D").Rows(I)("NoInvE").ToString) & "', " & Val(DS.Tables("ACC_D").Rows(I)("Maden").ToString) & ", " & Val(DS.Tables("ACC_D").Rows(I)("Daen").ToString) & ", " & Val(DS.Tables("ACC_D").Rows(I)("Betwen").ToString) & ", '" & SqlStr(DS.Tables("ACC_D").Rows(I)("Money").ToString) & "', '" & SqlStr(DS.Tables("ACC_D").Rows(I)("RMoney").ToString) & "', " & Val(DS.Tables("ACC_D").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("ACC_D").Rows(I)("NumCodeD").ToString) & ", '" & SqlStr(DS.Tables("ACC_D").Rows(I)("CodeD").ToString) & "', '" & SqlStr(DS.Tables("ACC_D").Rows(I)("NameD").ToString) & "', '" & SqlStr(DS.Tables("ACC_D").Rows(I)("Note").ToString) & "', '" & CBool(DS.Tables("ACC_D").Rows(I)("Abeer").ToString) & "', '" & CBool(DS.Tables("ACC_D").Rows(I)("SP").ToString) & "', '" & CBool(DS.Tables("ACC_D").Rows(I)("Audit").ToString) & "', '" & CBool(DS.Tables("ACC_D").Rows(I)("Send").ToString) & "', '" & SqlStr(DS.Tables("ACC_D").Rows(I)("SSend").ToString) & "', '" & SqlStr(DS.Tables("ACC_D").Rows(I)("SSendE").ToString) & "', '" & SqlStr(DS.Tables("ACC_D").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("ACC_D").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' After this commit three of the 34 tables are stored: ACC_A, ACC_B and ACC_D.
                SQLiteCmd.ExecuteNonQuery()


                ' The clear before ACC_E empties ACC_D's rows. ACC_E is then read straight away,
                ' with no change of status text.
                DS.Clear()
                ' No status text is set here, so the vouchers text set for ACC_D stays up.
                Read_To_DataSet("SELECT * FROM [ACC_E]", "ACC_E", DS)
                ' ACC_E's own row count becomes the bar's range, even though the label still reads
                ' as for ACC_D.
                FrmMain.Bar1.Maximum = DS.Tables("ACC_E").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Type goes through Val here and is written unquoted, while ACC_K, read next,
                ' writes its Type as quoted text. NumDoc is likewise a number here and text in
                ' ACC_K, so the handling of one table cannot be carried to another by column name
                ' alone.
                For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    ' ACC_E has Date but no LastDate, and Abeer is its only flag.
                    SQLite_Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", "" & Val(DS.Tables("ACC_E").Rows(I)("Number").ToString) & ", " & Val(DS.Tables("ACC_E").Rows(I)("Num").ToString) & ", '" & SqlStr(DS.Tables("ACC_E").Rows(I)("Money").ToString) & "', '" & SqlStr(DS.Tables("ACC_E").Rows(I)("RMoney").ToString) & "', " & Val(DS.Tables("ACC_E").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("ACC_E").Rows(I)("NumCode").ToString) & ", '" & SqlStr(DS.Tables("ACC_E").Rows(I)("Code").ToString) & "', '" & SqlStr(DS.Tables("ACC_E").Rows(I)("Name").ToString) & "', " & Val(DS.Tables("ACC_E").Rows(I)("Maden").ToString) & ", " & Val(DS.Tables("ACC_E").Rows(I)("Daen").ToString) & ", '" & SqlStr(DS.Tables("ACC_E").Rows(I)("Note").ToString) & "', '" & CBool(DS.Tables("ACC_E").Rows(I)("Abeer").ToString) & "', '" & SqlStr(DS.Tables("ACC_E").Rows(I)("SNumInv").ToString) & "', " & Val(DS.Tables("ACC_E").Rows(I)("NumInv").ToString) & ", '" & SqlStr(DS.Tables("ACC_E").Rows(I)("SNumDoc").ToString) & "', " & Val(DS.Tables("ACC_E").Rows(I)("NumDoc").ToString) & ", " & Val(DS.Tables("ACC_E").Rows(I)("Type").ToString) & ", " & Val(DS.Tables("ACC_E").Rows(I)("NCustomer").ToString) & ", '" & SqlStr(DS.Tables("ACC_E").Rows(I)("CCode").ToString) & "', '" & SqlStr(DS.Tables("ACC_E").Rows(I)("Customer").ToString) & "', '" & Format(CDate(DS.Tables("ACC_E").Rows(I)("Date").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' ACC_E's commit makes four stored tables. Its rows were written under the
                ' vouchers text set before ACC_D.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' The cheques text is shown for ACC_K only, because ACC_S sets its own text after
                ' it.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جدول الأوراق المالية" Else FrmMain.SP7.Text = "Copying Cheques Tables ..."
                Read_To_DataSet("SELECT * FROM [ACC_K]", "ACC_K", DS)
                ' Maximum comes from ACC_K's row count. With 12 cheques, the last insert sets
                ' Value to 12.
                FrmMain.Bar1.Maximum = DS.Tables("ACC_K").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                ' This begin opens ACC_K's transaction. ACC_K is the fifth table, so four
                ' committed tables already sit in the file.
                SQLiteCmd.ExecuteNonQuery()
                ' Part1, Audit, SP and Send are ACC_K's flags, so together with its three parsed
                ' dates, seven values in each row must convert for the row to copy. NumRec1 to
                ' NumRec5 go through Val, while NumRec in ACC_D is quoted text.
                For I = 0 To DS.Tables("ACC_K").Rows.Count - 1
                    ' Only FDate, TDate and LastDate go through CDate. PDate, RDate, EnDate and
                    ' EmDate are copied as stored text, so an empty one passes without error.
                    ' SAmount is text while Amount is a number.
                    SQLite_Data_Insert("ACC_K", "[Number], [NumB], [NumDoc], [Type], [NoInv], [NoInvE], [FDate], [TDate], [PDate], [RDate], [EnDate], [EmDate], [NumRec1], [NumRec2], [NumRec3], [NumRec4], [NumRec5], [Part1], [Amount], [SolPay], [Money], [RMoney], [SolM], [NumCode1], [Code1], [Name1], [NumCode2], [Code2], [Name2], [NumCode3], [Code3], [Name3], [NCustomer], [CCode], [Customer], [Note], [TypeInv], [NumInv], [SNumInv], [Audit], [SP], [Send], [SSend], [SSendE], [SPay], [SPayE], [UserName], [LastDate], [SAmount]", "" & Val(DS.Tables("ACC_K").Rows(I)("Number").ToString) & ", " & Val(DS.Tables("ACC_K").Rows(I)("NumB").ToString) & ", '" & SqlStr(DS.Tables("ACC_K").Rows(I)("NumDoc").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("Type").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("NoInv").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("NoInvE").ToString) & "', '" & Format(CDate(DS.Tables("ACC_K").Rows(I)("FDate").ToString), "yyyy-MM-dd") & "', '" & Format(CDate(DS.Tables("ACC_K").Rows(I)("TDate").ToString), "yyyy-MM-dd") & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("PDate").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("RDate").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("EnDate").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("EmDate").ToString) & "', " & Val(DS.Tables("ACC_K").Rows(I)("NumRec1").ToString) & ", " & Val(DS.Tables("ACC_K").Rows(I)("NumRec2").ToString) & ", " & Val(DS.Tables("ACC_K").Rows(I)("NumRec3").ToString) & ", " & Val(DS.Tables("ACC_K").Rows(I)("NumRec4").ToString) & ", " & Val(DS.Tables("ACC_K").Rows(I)("NumRec5").ToString) & ", '" & CBool(DS.Tables("ACC_K").Rows(I)("Part1").ToString) & "', " & Val(DS.Tables("ACC_K").Rows(I)("Amount").ToString) & ", " & Val(DS.Tables("ACC_K").Rows(I)("SolPay").ToString) & ", '" & SqlStr(DS.Tables("ACC_K").Rows(I)("Money").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("RMoney").ToString) & "', " & Val(DS.Tables("ACC_K").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("ACC_K").Rows(I)("NumCode1").ToString) & ", '" & SqlStr(DS.Tables("ACC_K").Rows(I)("Code1").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("Name1").ToString) & "', " & Val(DS.Tables("ACC_K").Rows(I)("NumCode2").ToString) & ", '" & SqlStr(DS.Tables("ACC_K").Rows(I)("Code2").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("Name2").ToString) & "', " & Val(DS.Tables("ACC_K").Rows(I)("NumCode3").ToString) & ", '" & SqlStr(DS.Tables("ACC_K").Rows(I)("Code3").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("Name3").ToString) & "', " & Val(DS.Tables("ACC_K").Rows(I)("NCustomer").ToString) & ", '" & SqlStr(DS.Tables("ACC_K").Rows(I)("CCode").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("Customer").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("Note").ToString) & "', " & Val(DS.Tables("ACC_K").Rows(I)("TypeInv").ToString) & ", " & Val(DS.Tables("ACC_K").Rows(I)("NumInv").ToString) & ", '" & SqlStr(DS.Tables("ACC_K").Rows(I)("SNumInv").ToString) & "', '" & CBool(DS.Tables("ACC_K").Rows(I)("Audit").ToString) & "', '" & CBool(DS.Tables("ACC_K").Rows(I)("SP").ToString) & "', '" & CBool(DS.Tables("ACC_K").Rows(I)("Send").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("SSend").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("SSendE").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("SPay").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("SPayE").ToString) & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("ACC_K").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & SqlStr(DS.Tables("ACC_K").Rows(I)("SAmount").ToString) & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' With this commit five of the 34 tables are stored.
                SQLiteCmd.ExecuteNonQuery()

                ' ACC_K's rows are dropped here, before the daily report tables are read.
                DS.Clear()
                ' This status text stays up for ACC_T as well.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جداول التقارير اليومية" Else FrmMain.SP7.Text = "Copying Z. Reports Tables ..."
                ' ACC_S is read under the daily reports text set just above.
                Read_To_DataSet("SELECT * FROM [ACC_S]", "ACC_S", DS)
                ' The bar is rescaled to ACC_S's row count before the first insert.
                FrmMain.Bar1.Maximum = DS.Tables("ACC_S").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                ' This begin opens the sixth table's transaction.
                SQLiteCmd.ExecuteNonQuery()
                ' The value list opens with Number and then the formatted Date. A row with Number
                ' 9 therefore starts with 9 followed by that day's date in yyyy-MM-dd form, in
                ' quotes.
                For I = 0 To DS.Tables("ACC_S").Rows.Count - 1
                    ' NumInv is quoted text here while NumRec and CodeInv go through Val, so a
                    ' stored 7 in NumInv is written '7' and the same 7 in NumRec is written 7.
                    ' Audit, SP and Send are the flags, and Date and LastDate must both parse.
                    SQLite_Data_Insert("ACC_S", "[Number], [Date], [NumB], [NumInv], [NumRec], [CodeInv], [NoInv], [NoInvE], [Total], [NDoc], [Money], [RMoney], [SolM], [NumCode1], [Code1], [Name1], [NumCode2], [Code2], [Name2], [Note], [Audit], [SP], [Send], [SSend], [SSendE], [UserName], [LastDate]", "" & Val(DS.Tables("ACC_S").Rows(I)("Number").ToString) & ", '" & Format(CDate(DS.Tables("ACC_S").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("ACC_S").Rows(I)("NumB").ToString) & ", '" & SqlStr(DS.Tables("ACC_S").Rows(I)("NumInv").ToString) & "', " & Val(DS.Tables("ACC_S").Rows(I)("NumRec").ToString) & ", " & Val(DS.Tables("ACC_S").Rows(I)("CodeInv").ToString) & ", '" & SqlStr(DS.Tables("ACC_S").Rows(I)("NoInv").ToString) & "', '" & SqlStr(DS.Tables("ACC_S").Rows(I)("NoInvE").ToString) & "', " & Val(DS.Tables("ACC_S").Rows(I)("Total").ToString) & ", " & Val(DS.Tables("ACC_S").Rows(I)("NDoc").ToString) & ", '" & SqlStr(DS.Tables("ACC_S").Rows(I)("Money").ToString) & "', '" & SqlStr(DS.Tables("ACC_S").Rows(I)("RMoney").ToString) & "', " & Val(DS.Tables("ACC_S").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("ACC_S").Rows(I)("NumCode1").ToString) & ", '" & SqlStr(DS.Tables("ACC_S").Rows(I)("Code1").ToString) & "', '" & SqlStr(DS.Tables("ACC_S").Rows(I)("Name1").ToString) & "', " & Val(DS.Tables("ACC_S").Rows(I)("NumCode2").ToString) & ", '" & SqlStr(DS.Tables("ACC_S").Rows(I)("Code2").ToString) & "', '" & SqlStr(DS.Tables("ACC_S").Rows(I)("Name2").ToString) & "', '" & SqlStr(DS.Tables("ACC_S").Rows(I)("Note").ToString) & "', '" & CBool(DS.Tables("ACC_S").Rows(I)("Audit").ToString) & "', '" & CBool(DS.Tables("ACC_S").Rows(I)("SP").ToString) & "', '" & CBool(DS.Tables("ACC_S").Rows(I)("Send").ToString) & "', '" & SqlStr(DS.Tables("ACC_S").Rows(I)("SSend").ToString) & "', '" & SqlStr(DS.Tables("ACC_S").Rows(I)("SSendE").ToString) & "', '" & SqlStr(DS.Tables("ACC_S").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("ACC_S").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Six tables are committed after this step.
                SQLiteCmd.ExecuteNonQuery()

                ' The clear comes before ACC_T, which keeps the daily reports text.
                DS.Clear()
                ' ACC_T's rows are read into DS under the name ACC_T, which the loop below uses.
                Read_To_DataSet("SELECT * FROM [ACC_T]", "ACC_T", DS)
                ' Maximum follows ACC_T's count, and with no rows the loop is skipped.
                FrmMain.Bar1.Maximum = DS.Tables("ACC_T").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Worked example: Number 3, Num 1, NumK 2, NumDoc X-9, Amount 12 and an empty Note
                ' give 3, 1, 2, 'X-9', 12, ''. None of these values needs a date or flag to
                ' convert.
                For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    ' ACC_T has no flag or date column, so CBool and CDate are not used for it.
                    SQLite_Data_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "" & Val(DS.Tables("ACC_T").Rows(I)("Number").ToString) & ", " & Val(DS.Tables("ACC_T").Rows(I)("Num").ToString) & ", " & Val(DS.Tables("ACC_T").Rows(I)("NumK").ToString) & ", '" & SqlStr(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString) & "', " & Val(DS.Tables("ACC_T").Rows(I)("Amount").ToString) & ", '" & SqlStr(DS.Tables("ACC_T").Rows(I)("Note").ToString) & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Seven tables are committed after ACC_T.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' The tables list text covers ACC_X only.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جدول الطاولات" Else FrmMain.SP7.Text = "Copying Tables List ..."
                ' ACC_X is read into DS under its own name.
                Read_To_DataSet("SELECT * FROM [ACC_X]", "ACC_X", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_X").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' The loop writes one four-value row per ACC_X row, with Value tracking the count.
                For I = 0 To DS.Tables("ACC_X").Rows.Count - 1
                    ' ACC_X has four columns: Number through Val, Note and UserName as quoted
                    ' text, and LastDate through CDate. A row with Number 4 and Note a'b starts 4,
                    ' 'a''b', and it fails only when LastDate will not parse.
                    SQLite_Data_Insert("ACC_X", "[Number], [Note], [UserName], [LastDate]", "" & Val(DS.Tables("ACC_X").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("ACC_X").Rows(I)("Note").ToString) & "', '" & SqlStr(DS.Tables("ACC_X").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("ACC_X").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Eight tables are committed once ACC_X's "end" runs.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' The currencies text covers ACC_Y only.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جدول العملات" Else FrmMain.SP7.Text = "Copying Currencies Table ..."
                ' ACC_Y is read next, and its column names are looked up exactly as written in the
                ' insert.
                Read_To_DataSet("SELECT * FROM [ACC_Y]", "ACC_Y", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_Y").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' A currency row with Number 2 and SolM 1500 starts with 2, then the three quoted
                ' text fields, then 1500 unquoted. The value list has nine entries to match the
                ' nine columns.
                For I = 0 To DS.Tables("ACC_Y").Rows.Count - 1
                    ' Money, RMoney and PMoney are text here, while SolM, SolN and SolO are
                    ' numbers.
                    SQLite_Data_Insert("ACC_Y", "[Number], [Money], [RMoney], [PMoney], [SolM], [SolN], [SolO], [UserName], [LastDate]", "" & Val(DS.Tables("ACC_Y").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("ACC_Y").Rows(I)("Money").ToString) & "', '" & SqlStr(DS.Tables("ACC_Y").Rows(I)("RMoney").ToString) & "', '" & SqlStr(DS.Tables("ACC_Y").Rows(I)("PMoney").ToString) & "', " & Val(DS.Tables("ACC_Y").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("ACC_Y").Rows(I)("SolN").ToString) & ", " & Val(DS.Tables("ACC_Y").Rows(I)("SolO").ToString) & ", '" & SqlStr(DS.Tables("ACC_Y").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("ACC_Y").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Nine tables are committed after this step.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' The sections text covers ACC_Z only.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جدول الأقسام" Else FrmMain.SP7.Text = "Copying Sections Table ..."
                ' ACC_Z's rows go into DS under the name ACC_Z.
                Read_To_DataSet("SELECT * FROM [ACC_Z]", "ACC_Z", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_Z").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Each ACC_Z row produces one insert, and the bar reaches the row count at the
                ' last one.
                For I = 0 To DS.Tables("ACC_Z").Rows.Count - 1
                    ' ACC_Z's four columns are Number through Val, Ras and UserName as quoted
                    ' text, and LastDate through CDate. This is the same shape as ACC_X, with Ras
                    ' in place of Note.
                    SQLite_Data_Insert("ACC_Z", "[Number], [Ras], [UserName], [LastDate]", "" & Val(DS.Tables("ACC_Z").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("ACC_Z").Rows(I)("Ras").ToString) & "', '" & SqlStr(DS.Tables("ACC_Z").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("ACC_Z").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Ten tables are committed after ACC_Z.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' The employees text covers the Employee table only.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جدول الموظفين" Else FrmMain.SP7.Text = "Copying Employees Table ..."
                ' Employee is read with SELECT *, so all nine date columns named in the insert
                ' must be present in the result.
                Read_To_DataSet("SELECT * FROM [Employee]", "Employee", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Employee").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                ' The Employee transaction opens here. It is the eleventh table.
                SQLiteCmd.ExecuteNonQuery()
                ' The If around LeavingDate is one of only two places, the other being FPay in
                ' Stock_F, where an empty value becomes NULL. If evaluates only the branch it
                ' picks, so an empty LeavingDate never reaches CDate, while a filled one is quoted
                ' and formatted like the other dates.
                For I = 0 To DS.Tables("Employee").Rows.Count - 1
                    ' The nine date columns go through CDate, so each must hold a date for the row
                    ' to copy; only an empty LeavingDate (an employee still working) is written as
                    ' NULL. Mos and Salary go through Val as the other numbers do, so an empty one
                    ' is written as 0.
                    SQLite_Data_Insert("Employee", "[Number], [Mos], [Code], [NameA], [NameE], [Salary], [JobType], [Nationality], [PassportNo], [IDNumber], [ResidentFileNo], [JoiningDate], [LeavingDate], [PassportIssueDate], [PassportExpiryDate], [ResidentIssueDate], [ResidentExpiryDate], [IDIssueDate], [IDExpiryDate], [Notes], [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10], [UserName], [LastDate]", "" & Val(DS.Tables("Employee").Rows(I)("Number").ToString) & ", " & Val(DS.Tables("Employee").Rows(I)("Mos").ToString) & ", '" & SqlStr(DS.Tables("Employee").Rows(I)("Code").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("NameA").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("NameE").ToString) & "', " & Val(DS.Tables("Employee").Rows(I)("Salary").ToString) & ", '" & SqlStr(DS.Tables("Employee").Rows(I)("JobType").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("Nationality").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("PassportNo").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("IDNumber").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("ResidentFileNo").ToString) & "', '" & Format(CDate(DS.Tables("Employee").Rows(I)("JoiningDate").ToString), "yyyy-MM-dd") & "', " & If(DS.Tables("Employee").Rows(I)("LeavingDate").ToString = "", "NULL", "'" & Format(CDate(DS.Tables("Employee").Rows(I)("LeavingDate").ToString), "yyyy-MM-dd") & "'") & ", '" & Format(CDate(DS.Tables("Employee").Rows(I)("PassportIssueDate").ToString), "yyyy-MM-dd") & "', '" & Format(CDate(DS.Tables("Employee").Rows(I)("PassportExpiryDate").ToString), "yyyy-MM-dd") & "', '" & Format(CDate(DS.Tables("Employee").Rows(I)("ResidentIssueDate").ToString), "yyyy-MM-dd") & "', '" & Format(CDate(DS.Tables("Employee").Rows(I)("ResidentExpiryDate").ToString), "yyyy-MM-dd") & "', '" & Format(CDate(DS.Tables("Employee").Rows(I)("IDIssueDate").ToString), "yyyy-MM-dd") & "', '" & Format(CDate(DS.Tables("Employee").Rows(I)("IDExpiryDate").ToString), "yyyy-MM-dd") & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("Notes").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("Text01").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("Text02").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("Text03").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("Text04").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("Text05").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("Text06").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("Text07").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("Text08").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("Text09").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("Text10").ToString) & "', '" & SqlStr(DS.Tables("Employee").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("Employee").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Eleven tables are committed after the Employee table.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' The daily hours text covers Emp_A only.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جدول الدوام اليومي" Else FrmMain.SP7.Text = "Copying Daily Working Hours Table ..."
                ' Emp_A's rows go into DS under the name Emp_A.
                Read_To_DataSet("SELECT * FROM [Emp_A]", "Emp_A", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Emp_A").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Date and LastDate both go through CDate, and Audit goes through CBool. A row
                ' with an empty Hours still copies, written as '', because the hours columns are
                ' text.
                For I = 0 To DS.Tables("Emp_A").Rows.Count - 1
                    ' Hour1, Hour2, Hours, Hours1 and Hours2 are copied as text, and Times, Times1
                    ' and Times2 are numbers. Audit is the only flag.
                    SQLite_Data_Insert("Emp_A", "[Number], [Date], [Hour1], [Hour2], [Times], [Hours], [Times1], [Hours1], [Times2], [Hours2], [Shift], [NCustomer], [CCode], [Customer], [Note], [Audit], [UserName], [LastDate]", "" & Val(DS.Tables("Emp_A").Rows(I)("Number").ToString) & ", '" & Format(CDate(DS.Tables("Emp_A").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', '" & SqlStr(DS.Tables("Emp_A").Rows(I)("Hour1").ToString) & "', '" & SqlStr(DS.Tables("Emp_A").Rows(I)("Hour2").ToString) & "', " & Val(DS.Tables("Emp_A").Rows(I)("Times").ToString) & ", '" & SqlStr(DS.Tables("Emp_A").Rows(I)("Hours").ToString) & "', " & Val(DS.Tables("Emp_A").Rows(I)("Times1").ToString) & ", '" & SqlStr(DS.Tables("Emp_A").Rows(I)("Hours1").ToString) & "', " & Val(DS.Tables("Emp_A").Rows(I)("Times2").ToString) & ", '" & SqlStr(DS.Tables("Emp_A").Rows(I)("Hours2").ToString) & "', '" & SqlStr(DS.Tables("Emp_A").Rows(I)("Shift").ToString) & "', " & Val(DS.Tables("Emp_A").Rows(I)("NCustomer").ToString) & ", '" & SqlStr(DS.Tables("Emp_A").Rows(I)("CCode").ToString) & "', '" & SqlStr(DS.Tables("Emp_A").Rows(I)("Customer").ToString) & "', '" & SqlStr(DS.Tables("Emp_A").Rows(I)("Note").ToString) & "', '" & CBool(DS.Tables("Emp_A").Rows(I)("Audit").ToString) & "', '" & SqlStr(DS.Tables("Emp_A").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("Emp_A").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Twelve tables are committed after Emp_A.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' This status text stays up for Emp_C as well.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جداول أجور الموظفين" Else FrmMain.SP7.Text = "Copying Employees Wages Tables ..."
                ' Emp_B is the first of the two tables copied under the wages text.
                Read_To_DataSet("SELECT * FROM [Emp_B]", "Emp_B", DS)
                ' Maximum follows Emp_B's row count.
                FrmMain.Bar1.Maximum = DS.Tables("Emp_B").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' The quoted text in Emp_B is limited to NoInv, Code1 to Code3, Name1 to Name3,
                ' Note and UserName, besides the two formatted dates. Every other column, from
                ' SQty to SPaid and the NumCode columns, goes through Val and turns an empty value
                ' into 0.
                For I = 0 To DS.Tables("Emp_B").Rows.Count - 1
                    ' Emp_B has no flag column; Date and LastDate are parsed.
                    SQLite_Data_Insert("Emp_B", "[Number], [Date], [NumRec1], [NumRec2], [NoInv], [SQty], [SMonth], [SWeek], [SYear], [SSum], [SPaid], [NumCode1], [Code1], [Name1], [NumCode2], [Code2], [Name2], [NumCode3], [Code3], [Name3], [Note], [UserName], [LastDate]", "" & Val(DS.Tables("Emp_B").Rows(I)("Number").ToString) & ", '" & Format(CDate(DS.Tables("Emp_B").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("Emp_B").Rows(I)("NumRec1").ToString) & ", " & Val(DS.Tables("Emp_B").Rows(I)("NumRec2").ToString) & ", '" & SqlStr(DS.Tables("Emp_B").Rows(I)("NoInv").ToString) & "', " & Val(DS.Tables("Emp_B").Rows(I)("SQty").ToString) & ", " & Val(DS.Tables("Emp_B").Rows(I)("SMonth").ToString) & ", " & Val(DS.Tables("Emp_B").Rows(I)("SWeek").ToString) & ", " & Val(DS.Tables("Emp_B").Rows(I)("SYear").ToString) & ", " & Val(DS.Tables("Emp_B").Rows(I)("SSum").ToString) & ", " & Val(DS.Tables("Emp_B").Rows(I)("SPaid").ToString) & ", " & Val(DS.Tables("Emp_B").Rows(I)("NumCode1").ToString) & ", '" & SqlStr(DS.Tables("Emp_B").Rows(I)("Code1").ToString) & "', '" & SqlStr(DS.Tables("Emp_B").Rows(I)("Name1").ToString) & "', " & Val(DS.Tables("Emp_B").Rows(I)("NumCode2").ToString) & ", '" & SqlStr(DS.Tables("Emp_B").Rows(I)("Code2").ToString) & "', '" & SqlStr(DS.Tables("Emp_B").Rows(I)("Name2").ToString) & "', " & Val(DS.Tables("Emp_B").Rows(I)("NumCode3").ToString) & ", '" & SqlStr(DS.Tables("Emp_B").Rows(I)("Code3").ToString) & "', '" & SqlStr(DS.Tables("Emp_B").Rows(I)("Name3").ToString) & "', '" & SqlStr(DS.Tables("Emp_B").Rows(I)("Note").ToString) & "', '" & SqlStr(DS.Tables("Emp_B").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("Emp_B").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Thirteen tables are committed after Emp_B.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' Emp_C is read with no status change, under the wages text.
                Read_To_DataSet("SELECT * FROM [Emp_C]", "Emp_C", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Emp_C").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Money, RMoney, CCode, Customer and Note are Emp_C's only quoted text, and the
                ' other eleven of its sixteen columns go through Val. A row of Emp_C therefore
                ' needs no date or flag to parse.
                For I = 0 To DS.Tables("Emp_C").Rows.Count - 1
                    ' Emp_C has no date or flag column.
                    SQLite_Data_Insert("Emp_C", "[Number], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], [SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]", "" & Val(DS.Tables("Emp_C").Rows(I)("Number").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("NumP").ToString) & ", '" & SqlStr(DS.Tables("Emp_C").Rows(I)("Money").ToString) & "', '" & SqlStr(DS.Tables("Emp_C").Rows(I)("RMoney").ToString) & "', " & Val(DS.Tables("Emp_C").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("NCustomer").ToString) & ", '" & SqlStr(DS.Tables("Emp_C").Rows(I)("CCode").ToString) & "', '" & SqlStr(DS.Tables("Emp_C").Rows(I)("Customer").ToString) & "', " & Val(DS.Tables("Emp_C").Rows(I)("SRate").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("SHour").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("SPaid").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("Wages").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("Extra").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("Rased1").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("Rased2").ToString) & ", '" & SqlStr(DS.Tables("Emp_C").Rows(I)("Note").ToString) & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Fourteen tables are committed after Emp_C.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' The shifts text covers Emp_S only.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جدول الورديات" Else FrmMain.SP7.Text = "Copying Shifts Table ..."
                ' Emp_S's rows go into DS under the name Emp_S.
                Read_To_DataSet("SELECT * FROM [Emp_S]", "Emp_S", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Emp_S").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Rate1 and Rate2 go through Val next to Times, while Shift, Hour1, Hour2 and
                ' Hours stay quoted text. A shift whose Hour1 holds 08:00 is therefore written as
                ' '08:00', exactly as stored.
                For I = 0 To DS.Tables("Emp_S").Rows.Count - 1
                    ' This follows the same hours-as-text layout as Emp_A, and LastDate is the
                    ' only parsed date.
                    SQLite_Data_Insert("Emp_S", "[Number], [Shift], [Hour1], [Hour2], [Times], [Hours], [Rate1], [Rate2], [Note], [UserName], [LastDate]", "" & Val(DS.Tables("Emp_S").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("Emp_S").Rows(I)("Shift").ToString) & "', '" & SqlStr(DS.Tables("Emp_S").Rows(I)("Hour1").ToString) & "', '" & SqlStr(DS.Tables("Emp_S").Rows(I)("Hour2").ToString) & "', " & Val(DS.Tables("Emp_S").Rows(I)("Times").ToString) & ", '" & SqlStr(DS.Tables("Emp_S").Rows(I)("Hours").ToString) & "', " & Val(DS.Tables("Emp_S").Rows(I)("Rate1").ToString) & ", " & Val(DS.Tables("Emp_S").Rows(I)("Rate2").ToString) & ", '" & SqlStr(DS.Tables("Emp_S").Rows(I)("Note").ToString) & "', '" & SqlStr(DS.Tables("Emp_S").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("Emp_S").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Fifteen tables are committed after Emp_S.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' The telephone book text covers Phones only.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جدول دليل الهاتف" Else FrmMain.SP7.Text = "Copying Telephone Book Table ..."
                ' Phones is read into DS, and its column Palce is used under that exact name in
                ' the insert.
                Read_To_DataSet("SELECT * FROM [Phones]", "Phones", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Phones").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Number is the only column passed through Val and LastDate the only one passed
                ' through CDate. The other 27 of the 29 columns are quoted text, so a Phones row
                ' fails conversion only on its LastDate.
                For I = 0 To DS.Tables("Phones").Rows.Count - 1
                    ' Birthday, DateBegin and DateEnd are copied as stored text, not through
                    ' CDate; only LastDate is parsed.
                    SQLite_Data_Insert("Phones", "[Number], [Code], [FirstName], [LastName], [Father], [Mother], [Palce], [Birthday], [DateBegin], [DateEnd], [Nationality], [Phone1], [Phone2], [Phone3], [Fax], [EMail], [Web], [Addr1], [Addr2], [Addr3], [Addr4], [Addr5], [Addr6], [Job], [Mark], [ByName], [Note], [UserName], [LastDate]", "" & Val(DS.Tables("Phones").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("Phones").Rows(I)("Code").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("FirstName").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("LastName").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Father").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Mother").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Palce").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Birthday").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("DateBegin").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("DateEnd").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Nationality").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Phone1").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Phone2").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Phone3").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Fax").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("EMail").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Web").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Addr1").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Addr2").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Addr3").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Addr4").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Addr5").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Addr6").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Job").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Mark").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("ByName").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("Note").ToString) & "', '" & SqlStr(DS.Tables("Phones").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("Phones").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Sixteen tables are committed after Phones.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' This status text stays up for Others, Users, Emp_Users, List and Panel, which
                ' set none of their own.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جداول أذونات المستثمرين" Else FrmMain.SP7.Text = "Copying Private Operations Tables ..."
                ' Constants is the first of the tables read under the private operations text.
                Read_To_DataSet("SELECT * FROM [Constants]", "Constants", DS)
                ' The bar's range is Constants' row count.
                FrmMain.Bar1.Maximum = DS.Tables("Constants").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Each Constants row gets its own xx1 and xx2, declared inside this loop.
                For I = 0 To DS.Tables("Constants").Rows.Count - 1
                    ' Constants starts both lists with Number, and the loop below then adds the
                    ' forty flag columns Check0 to Check39.
                    Dim xx1 As String = "[Number], "
                    ' For a row with Number 1, xx2 starts as "1, " and xx1 as "[Number], ". After
                    ' the 40 flags, xx1 holds 41 bracketed names, each followed by ", ".
                    Dim xx2 As String = Val(DS.Tables("Constants").Rows(I)("Number").ToString) & ", "
                    ' Str puts a leading space before a non-negative number, Str(7) giving " 7",
                    ' so Trim is needed to build "[Check7]". The & on the value side adds no
                    ' space. Both lists grow in the same order and end with ", ", so the fixed
                    ' columns follow directly.
                    For X = 0 To 39
                        ' X runs from 0 to 39, so the names run from Check0 to Check39, not from
                        ' Check1 to Check40.
                        xx1 = xx1 & "[Check" & Trim(Str(X)) & "], "
                        ' Each flag is looked up as "Check" & X, so X = 7 reads Check7, the same
                        ' name the column list gets. A Check column that is empty, or that holds
                        ' text CBool rejects, stops the copy at Constants.
                        xx2 = xx2 & "'" & CBool(DS.Tables("Constants").Rows(I)("Check" & X).ToString) & "', "
                    Next
                    ' Constants has no LastDate. After the flags, NumCode1 to NumCode14 and Digits
                    ' are the only numbers.
                    SQLite_Data_Insert("Constants", xx1 & "[Stock], SGroup , [Kind], [Money], [SalePrice], [SalePriceE], [PurPrice], [PurPriceE], [Code1], [Name1], [Code2], [Name2], [Code3], [Name3], [Code4], [Name4], [Code5], [Name5], [Code6], [Name6], [Code7], [Name7], [Code8], [Name8], [Code9], [Name9], [Code10], [Name10], [Code11], [Name11], [Code12], [Name12], [Code13], [Name13], [Code14], [Name14], [NumCode1], [NumCode2], [NumCode3], [NumCode4], [NumCode5], [NumCode6], [NumCode7], [NumCode8], [NumCode9], [NumCode10], [NumCode11], [NumCode12], [NumCode13], [NumCode14], [UserName], [Title1], [Title2], [Title3], [Digits], [SDataBase]", xx2 & "'" & SqlStr(DS.Tables("Constants").Rows(I)("Stock").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("SGroup").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Kind").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Money").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("SalePrice").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("SalePriceE").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("PurPrice").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("PurPriceE").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code1").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name1").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code2").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name2").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code3").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name3").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code4").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name4").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code5").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name5").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code6").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name6").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code7").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name7").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code8").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name8").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code9").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name9").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code10").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name10").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code11").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name11").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code12").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name12").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code13").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name13").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Code14").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Name14").ToString) & "', " & Val(DS.Tables("Constants").Rows(I)("NumCode1").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode2").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode3").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode4").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode5").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode6").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode7").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode8").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode9").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode10").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode11").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode12").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode13").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode14").ToString) & ", '" & SqlStr(DS.Tables("Constants").Rows(I)("UserName").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Title1").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Title2").ToString) & "', '" & SqlStr(DS.Tables("Constants").Rows(I)("Title3").ToString) & "', " & Val(DS.Tables("Constants").Rows(I)("Digits").ToString) & ", '" & SqlStr(DS.Tables("Constants").Rows(I)("SDataBase").ToString) & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Seventeen tables are committed after Constants.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' Others is read under the private operations text.
                Read_To_DataSet("SELECT * FROM [Others]", "Others", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Others").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Worked example: a row with Number 2 and Text01 a'b gives 2, 'a''b', followed by
                ' nineteen more quoted texts for Text02 to Text20.
                For I = 0 To DS.Tables("Others").Rows.Count - 1
                    ' Others holds only Number and Text01 to Text20, all of them text.
                    SQLite_Data_Insert("Others", "[Number], [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10], [Text11], [Text12], [Text13], [Text14], [Text15], [Text16], [Text17], [Text18], [Text19], [Text20]", "" & Val(DS.Tables("Others").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("Others").Rows(I)("Text01").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text02").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text03").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text04").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text05").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text06").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text07").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text08").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text09").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text10").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text11").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text12").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text13").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text14").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text15").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text16").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text17").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text18").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text19").ToString) & "', '" & SqlStr(DS.Tables("Others").Rows(I)("Text20").ToString) & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Eighteen tables are committed after Others.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' Users is read into DS under its own name. Its flag columns are looked up below
                ' by built names.
                Read_To_DataSet("SELECT * FROM [Users]", "Users", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Users").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' One insert is built per user, and the two lists are rebuilt from scratch each
                ' time.
                For I = 0 To DS.Tables("Users").Rows.Count - 1
                    ' xx1 and xx2 are declared inside the loop, so they restart empty for every
                    ' user row.
                    Dim xx1 As String = ""
                    ' xx2 is overwritten in the next statement, while xx1 grows from this empty
                    ' start inside the loop.
                    Dim xx2 As String = ""
                    ' The value list opens with Net and Code so it lines up with "[Net], [Code]"
                    ' in the fixed column list. The loop then adds U1 to U169 to both lists in the
                    ' same order. All 171 flags go through CBool, so a single null flag stops the
                    ' copy.
                    xx2 = ", '" & CBool(DS.Tables("Users").Rows(I)("Net").ToString) & "', '" & CBool(DS.Tables("Users").Rows(I)("Code").ToString) & "'"
                    ' X runs from 1 to 169 here, unlike the 0 to 39 used for Constants, so the
                    ' names run from U1 to U169 with no U0.
                    For X = 1 To 169
                        ' For X = 12 the lookup is "U12", and its value is appended as , 'True' or
                        ' , 'False' after the Net and Code flags that xx2 already holds.
                        xx2 = xx2 & ", '" & CBool(DS.Tables("Users").Rows(I)("U" & Trim(Str(X))).ToString) & "'"
                        ' xx1 gets ", [U12]" at the same step, so after the loop both lists hold
                        ' 169 pieces in matching order.
                        xx1 = xx1 & ", [U" & Trim(Str(X)) & "]"
                    Next
                    ' PassWord is copied as stored, passing through SqlStr only.
                    SQLite_Data_Insert("Users", "[Number], [UserName], [PassWord], [Net], [Code]" & xx1 & "", "" & Val(DS.Tables("Users").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("Users").Rows(I)("UserName").ToString) & "', '" & SqlStr(DS.Tables("Users").Rows(I)("PassWord").ToString) & "'" & xx2 & "")
                    ' For a user with Number 5, the value list is 5, then the quoted UserName and
                    ' PassWord, then the 171 flags in xx2. This gives 174 values for the 174
                    ' names. Code is a flag here, unlike the text Code of ACC_A, ACC_B and the
                    ' Stock tables.
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Nineteen tables are committed after Users.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' Emp_Users is read under the same private operations text.
                Read_To_DataSet("SELECT * FROM [Emp_Users]", "Emp_Users", DS)
                ' Maximum follows the row count of Emp_Users.
                FrmMain.Bar1.Maximum = DS.Tables("Emp_Users").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                For I = 0 To DS.Tables("Emp_Users").Rows.Count - 1
                    ' xx1 starts empty for each row, and every name added later carries its own
                    ' leading comma.
                    Dim xx1 As String = ""
                    Dim xx2 As String = ""
                    ' Emp_Users has 100 flag columns, U1 to U100. Each piece starts with ", " so
                    ' it attaches directly after Number.
                    For X = 1 To 100
                        ' For X = 100 the lookup is "U100", the last flag. Every one of the 100
                        ' flags must convert through CBool for the row to copy.
                        xx2 = xx2 & ", '" & CBool(DS.Tables("Emp_Users").Rows(I)("U" & Trim(Str(X))).ToString) & "'"
                        ' The column names grow in the same order as the values, from U1 to U100.
                        xx1 = xx1 & ", [U" & Trim(Str(X)) & "]"
                    Next
                    ' For Number 3, the column list is [Number], [U1], and so on up to [U100], and
                    ' the value list is 3 followed by the 100 quoted flags, so both lists have 101
                    ' entries.
                    SQLite_Data_Insert("Emp_Users", "[Number]" & xx1 & "", "" & Val(DS.Tables("Emp_Users").Rows(I)("Number").ToString) & xx2 & "")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Twenty tables are committed after Emp_Users.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' List is read under the private operations text.
                Read_To_DataSet("SELECT * FROM [List]", "List", DS)
                FrmMain.Bar1.Maximum = DS.Tables("List").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' List rows are keyed by Table_Number and Serial_Number, both through Val. A row
                ' with Table_Number 2 and Serial_Number 5 starts 2, 5, followed by the quoted
                ' Field_Name.
                For I = 0 To DS.Tables("List").Rows.Count - 1
                    ' List has no Number column and starts with Table_Number and Serial_Number.
                    ' Field_Width and Def_Field_Width are numbers.
                    SQLite_Data_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]", "" & Val(DS.Tables("List").Rows(I)("Table_Number").ToString) & ", " & Val(DS.Tables("List").Rows(I)("Serial_Number").ToString) & ", '" & SqlStr(DS.Tables("List").Rows(I)("Field_Name").ToString) & "', '" & SqlStr(DS.Tables("List").Rows(I)("Field_Caption1").ToString) & "', '" & SqlStr(DS.Tables("List").Rows(I)("Field_Caption2").ToString) & "', " & Val(DS.Tables("List").Rows(I)("Field_Width").ToString) & ", '" & SqlStr(DS.Tables("List").Rows(I)("Def_Field_Caption2").ToString) & "', " & Val(DS.Tables("List").Rows(I)("Def_Field_Width").ToString) & ", '" & SqlStr(DS.Tables("List").Rows(I)("Field_Type").ToString) & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Twenty-one tables are committed after List.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' Panel is the last table read under the private operations text.
                Read_To_DataSet("SELECT * FROM [Panel]", "Panel", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Panel").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Panel has six columns. A row with Number 1, Alert 3 and SAlert holding 3 writes
                ' Alert as 3 unquoted and SAlert as '3'.
                For I = 0 To DS.Tables("Panel").Rows.Count - 1
                    ' Alert is a number and SAlert is text, and Date must hold a date.
                    SQLite_Data_Insert("Panel", "[Number], [SDesc], [Type], [Alert], [SAlert], [Date]", "" & Val(DS.Tables("Panel").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("Panel").Rows(I)("SDesc").ToString) & "', '" & SqlStr(DS.Tables("Panel").Rows(I)("Type").ToString) & "', " & Val(DS.Tables("Panel").Rows(I)("Alert").ToString) & ", '" & SqlStr(DS.Tables("Panel").Rows(I)("SAlert").ToString) & "', '" & Format(CDate(DS.Tables("Panel").Rows(I)("Date").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Twenty-two tables are committed after Panel.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' This status text stays up for Stock_B and Stock_C as well.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جداول المواد" Else FrmMain.SP7.Text = "Copying Products Tables ..."
                ' Stock_A is the first of the three tables read under the products text.
                Read_To_DataSet("SELECT * FROM [Stock_A]", "Stock_A", DS)
                ' The bar is rescaled to the product count before the first insert.
                FrmMain.Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' LastDate is the only Stock_A column that goes through CDate, so a product row
                ' copies when its three flags convert and LastDate parses. All the Pur, Sale, Num
                ' and UNum columns go through Val. SGroup is listed without brackets, which SQLite
                ' accepts for a plain identifier.
                For I = 0 To DS.Tables("Stock_A").Rows.Count - 1
                    ' Gift is a number here through Val, while in ACC_A it is a flag through
                    ' CBool. Gather, DefType and SP are this table's flags.
                    SQLite_Data_Insert("Stock_A", "[Number], [Code], [NameA], [NameE], [NoPec], [NoPecE], [Gather], [FileName], [GNum], [GCode], SGroup , [Quality], [Mensure], [Source], [Place], [Maker], [Color], [Origin], [Style], [Type1], [Type2], [Serial1], [Serial2], [NumType], [DefType], [NumLow], [NumHigh], [FNum1], [FNum2], [NumIn1], [NumIn2], [NumOut1], [NumOut2], [NumNow1], [NumNow2], [UFNum1], [UFNum2], [UNumIn1], [UNumIn2], [UNumOut1], [UNumOut2], [UNumNow1], [UNumNow2], [NH], [VAT], [Gift], [NumG], [CodeG], [TypeG1], [NumT], [TypeG2], [Money], [RMoney], [NoTK], [NoTKE], [Pur01], [Pur02], [Pur03], [Pur04], [Pur05], [Pur06], [Pur11], [Pur12], [Pur13], [Pur14], [Pur15], [Pur16], [PurF11], [PurF12], [PurF21], [PurF22], [Sale01], [Sale02], [Sale03], [Sale04], [Sale05], [Sale06], [Sale11], [Sale12], [Sale13], [Sale14], [Sale15], [Sale16], [LSale1], [OSale1], [WSale1], [ASale1], [LSale2], [OSale2], [WSale2], [ASale2], [Rased1], [Rased2], [SolRet], [Note], [SP], [SSelect], [UserName], [LastDate]", "" & Val(DS.Tables("Stock_A").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Code").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("NameA").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("NameE").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("NoPec").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("NoPecE").ToString) & "', '" & CBool(DS.Tables("Stock_A").Rows(I)("Gather").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("FileName").ToString) & "', " & Val(DS.Tables("Stock_A").Rows(I)("GNum").ToString) & ", '" & SqlStr(DS.Tables("Stock_A").Rows(I)("GCode").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("SGroup").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Quality").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Mensure").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Source").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Place").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Maker").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Color").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Origin").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Style").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Type1").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Type2").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Serial1").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Serial2").ToString) & "', " & Val(DS.Tables("Stock_A").Rows(I)("NumType").ToString) & ", '" & CBool(DS.Tables("Stock_A").Rows(I)("DefType").ToString) & "', " & Val(DS.Tables("Stock_A").Rows(I)("NumLow").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumHigh").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("FNum1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("FNum2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumIn1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumIn2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumOut1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumOut2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumNow1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumNow2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UFNum1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UFNum2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UNumIn1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UNumIn2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UNumOut1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UNumOut2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UNumNow1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UNumNow2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NH").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("VAT").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Gift").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumG").ToString) & ", '" & SqlStr(DS.Tables("Stock_A").Rows(I)("CodeG").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("TypeG1").ToString) & "', " & Val(DS.Tables("Stock_A").Rows(I)("NumT").ToString) & ", '" & SqlStr(DS.Tables("Stock_A").Rows(I)("TypeG2").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Money").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("RMoney").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("NoTK").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("NoTKE").ToString) & "', " & Val(DS.Tables("Stock_A").Rows(I)("Pur01").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur02").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur03").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur04").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur05").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur06").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur11").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur12").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur13").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur14").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur15").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur16").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("PurF11").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("PurF12").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("PurF21").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("PurF22").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale01").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale02").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale03").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale04").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale05").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale06").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale11").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale12").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale13").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale14").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale15").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale16").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("LSale1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("OSale1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("WSale1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("ASale1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("LSale2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("OSale2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("WSale2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("ASale2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Rased1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Rased2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("SolRet").ToString) & ", '" & SqlStr(DS.Tables("Stock_A").Rows(I)("Note").ToString) & "', '" & CBool(DS.Tables("Stock_A").Rows(I)("SP").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("SSelect").ToString) & "', '" & SqlStr(DS.Tables("Stock_A").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("Stock_A").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Twenty-three tables are committed after Stock_A.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' Stock_B is read under the products text.
                Read_To_DataSet("SELECT * FROM [Stock_B]", "Stock_B", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_B").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Stock_B's numeric columns, from FNum1 to SolRet, use the same names and Val
                ' handling as in Stock_A. The value list ends with SolRet, since there is no
                ' UserName or LastDate to add.
                For I = 0 To DS.Tables("Stock_B").Rows.Count - 1
                    ' Stock_B has no flag or date column, and Stock is text.
                    SQLite_Data_Insert("Stock_B", "[Number], [Code], [Stock], [Mensure], [Color], [FNum1], [FNum2], [NumIn1], [NumIn2], [NumOut1], [NumOut2], [NumNow1], [NumNow2], [UFNum1], [UFNum2], [UNumIn1], [UNumIn2], [UNumOut1], [UNumOut2], [UNumNow1], [UNumNow2], [Pur01], [Pur02], [Pur03], [Pur04], [Pur05], [Pur06], [Pur11], [Pur12], [Pur13], [Pur14], [Pur15], [Pur16], [PurF11], [PurF12], [PurF21], [PurF22], [Sale01], [Sale02], [Sale03], [Sale04], [Sale05], [Sale06], [Sale11], [Sale12], [Sale13], [Sale14], [Sale15], [Sale16], [LSale1], [OSale1], [WSale1], [ASale1], [LSale2], [OSale2], [WSale2], [ASale2], [Rased1], [Rased2], [SolRet]", "" & Val(DS.Tables("Stock_B").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("Stock_B").Rows(I)("Code").ToString) & "', '" & SqlStr(DS.Tables("Stock_B").Rows(I)("Stock").ToString) & "', '" & SqlStr(DS.Tables("Stock_B").Rows(I)("Mensure").ToString) & "', '" & SqlStr(DS.Tables("Stock_B").Rows(I)("Color").ToString) & "', " & Val(DS.Tables("Stock_B").Rows(I)("FNum1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("FNum2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("NumIn1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("NumIn2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("NumOut1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("NumOut2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("NumNow1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("NumNow2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UFNum1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UFNum2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UNumIn1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UNumIn2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UNumOut1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UNumOut2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UNumNow1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UNumNow2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur01").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur02").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur03").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur04").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur05").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur06").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur11").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur12").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur13").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur14").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur15").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur16").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("PurF11").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("PurF12").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("PurF21").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("PurF22").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale01").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale02").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale03").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale04").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale05").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale06").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale11").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale12").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale13").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale14").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale15").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale16").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("LSale1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("OSale1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("WSale1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("ASale1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("LSale2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("OSale2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("WSale2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("ASale2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Rased1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Rased2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("SolRet").ToString) & "")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Twenty-four tables are committed after Stock_B.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' Stock_C is the last table read under the products text.
                Read_To_DataSet("SELECT * FROM [Stock_C]", "Stock_C", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_C").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Stock_C has eleven columns. A line with Qty 4, UPrice 5 and Total 20 writes 4,
                ' then the quoted TPrice, then 5, 20.
                For I = 0 To DS.Tables("Stock_C").Rows.Count - 1
                    ' TPrice is text while UPrice and Total are numbers.
                    SQLite_Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "" & Val(DS.Tables("Stock_C").Rows(I)("Number").ToString) & ", " & Val(DS.Tables("Stock_C").Rows(I)("NumCode").ToString) & ", '" & SqlStr(DS.Tables("Stock_C").Rows(I)("Code").ToString) & "', '" & SqlStr(DS.Tables("Stock_C").Rows(I)("Name").ToString) & "', '" & SqlStr(DS.Tables("Stock_C").Rows(I)("Mensure").ToString) & "', '" & SqlStr(DS.Tables("Stock_C").Rows(I)("Color").ToString) & "', '" & SqlStr(DS.Tables("Stock_C").Rows(I)("Type").ToString) & "', " & Val(DS.Tables("Stock_C").Rows(I)("Qty").ToString) & ", '" & SqlStr(DS.Tables("Stock_C").Rows(I)("TPrice").ToString) & "', " & Val(DS.Tables("Stock_C").Rows(I)("UPrice").ToString) & ", " & Val(DS.Tables("Stock_C").Rows(I)("Total").ToString) & "")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Twenty-five tables are committed after Stock_C.
                SQLiteCmd.ExecuteNonQuery()
                ' This clear comes right after the commit, before the invoices text is set.
                DS.Clear()

                ' This status text stays up for Stock_F, Stock_G, Stock_I and Stock_J as well.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جداول فواتير المواد" Else FrmMain.SP7.Text = "Copying Product Invoices Tables ..."
                ' Stock_D is read under the product invoices text.
                Read_To_DataSet("SELECT * FROM [Stock_D]", "Stock_D", DS)
                ' Maximum follows Stock_D's row count.
                FrmMain.Bar1.Maximum = DS.Tables("Stock_D").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' The list starts with NumInv through Val. CodeA and CodeB are quoted text, and
                ' Date must parse for the row to copy.
                For I = 0 To DS.Tables("Stock_D").Rows.Count - 1
                    ' Stock_D has no Number column. Type and Money are text, while UPrice and SolM
                    ' are numbers.
                    SQLite_Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", "" & Val(DS.Tables("Stock_D").Rows(I)("NumInv").ToString) & ", '" & SqlStr(DS.Tables("Stock_D").Rows(I)("CodeA").ToString) & "', '" & SqlStr(DS.Tables("Stock_D").Rows(I)("CodeB").ToString) & "', '" & Format(CDate(DS.Tables("Stock_D").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("Stock_D").Rows(I)("UPrice").ToString) & ", '" & SqlStr(DS.Tables("Stock_D").Rows(I)("Money").ToString) & "', " & Val(DS.Tables("Stock_D").Rows(I)("SolM").ToString) & ", '" & SqlStr(DS.Tables("Stock_D").Rows(I)("Type").ToString) & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Twenty-six tables are committed after Stock_D.
                SQLiteCmd.ExecuteNonQuery()
                ' Stock_D's rows are dropped before the Stock_F read.
                DS.Clear()
                ' Stock_F is read under the product invoices text.
                Read_To_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_F").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' For FPay, the If picks the bare word NULL when the text is empty, which puts ,
                ' NULL, into the list. Otherwise it builds a quoted, formatted date, and CDate
                ' runs only in that case. PayTime, Payment and CPay go through Val.
                For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
                    ' Date and LastDate go through CDate; an empty FPay (no deferred payment date) is
                    ' written as NULL. NumInv and NumOrder are text here.
                    SQLite_Data_Insert("Stock_F", "[Number], [Date], [NumB], [NumInv], [NumOrder], [NumRec], [CodeInv], [NoInv], [NoInvE], [Total], [SolNet], [SolH], [SolOther], [SolD], [SolPay], [SolRet], [MVAT], [Discount], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [NCustomer], [CCode], [Customer], [TSale], [TSaleE], [TPay], [TPayE], [PayTime], [Note], [SalesMan], [Audit], [SP], [Send], [SSend], [SSendE], [Pay], [PayE], [Payment], [CPay], [FPay], [UserName], [LastDate]", "" & Val(DS.Tables("Stock_F").Rows(I)("Number").ToString) & ", '" & Format(CDate(DS.Tables("Stock_F").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("Stock_F").Rows(I)("NumB").ToString) & ", '" & SqlStr(DS.Tables("Stock_F").Rows(I)("NumInv").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("NumOrder").ToString) & "', " & Val(DS.Tables("Stock_F").Rows(I)("NumRec").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("CodeInv").ToString) & ", '" & SqlStr(DS.Tables("Stock_F").Rows(I)("NoInv").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("NoInvE").ToString) & "', " & Val(DS.Tables("Stock_F").Rows(I)("Total").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("SolNet").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("SolH").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("SolOther").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("SolD").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("SolPay").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("SolRet").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("MVAT").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("Discount").ToString) & ", '" & SqlStr(DS.Tables("Stock_F").Rows(I)("Money").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("RMoney").ToString) & "', " & Val(DS.Tables("Stock_F").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("NumCode").ToString) & ", '" & SqlStr(DS.Tables("Stock_F").Rows(I)("Code").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("Name").ToString) & "', " & Val(DS.Tables("Stock_F").Rows(I)("NCustomer").ToString) & ", '" & SqlStr(DS.Tables("Stock_F").Rows(I)("CCode").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("Customer").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("TSale").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("TSaleE").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("TPay").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("TPayE").ToString) & "', " & Val(DS.Tables("Stock_F").Rows(I)("PayTime").ToString) & ", '" & SqlStr(DS.Tables("Stock_F").Rows(I)("Note").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("SalesMan").ToString) & "', '" & CBool(DS.Tables("Stock_F").Rows(I)("Audit").ToString) & "', '" & CBool(DS.Tables("Stock_F").Rows(I)("SP").ToString) & "', '" & CBool(DS.Tables("Stock_F").Rows(I)("Send").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("SSend").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("SSendE").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("Pay").ToString) & "', '" & SqlStr(DS.Tables("Stock_F").Rows(I)("PayE").ToString) & "', " & Val(DS.Tables("Stock_F").Rows(I)("Payment").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("CPay").ToString) & ", " & If(DS.Tables("Stock_F").Rows(I)("FPay").ToString = "", "NULL", "'" & Format(CDate(DS.Tables("Stock_F").Rows(I)("FPay").ToString), "yyyy-MM-dd") & "'") & ", '" & SqlStr(DS.Tables("Stock_F").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("Stock_F").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Twenty-seven tables are committed after Stock_F.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' Stock_G is read under the product invoices text.
                Read_To_DataSet("SELECT * FROM [Stock_G]", "Stock_G", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_G").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Stock_G has no UserName or LastDate, so its list ends with SolRet and the Gather
                ' flag. SGroup again appears without brackets.
                For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    ' Date1 and Date2 must both hold dates, and Gather is the only flag.
                    SQLite_Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "" & Val(DS.Tables("Stock_G").Rows(I)("Number").ToString) & ", " & Val(DS.Tables("Stock_G").Rows(I)("Num").ToString) & ", '" & SqlStr(DS.Tables("Stock_G").Rows(I)("Stock").ToString) & "', '" & SqlStr(DS.Tables("Stock_G").Rows(I)("SGroup").ToString) & "', " & Val(DS.Tables("Stock_G").Rows(I)("NumCode").ToString) & ", '" & SqlStr(DS.Tables("Stock_G").Rows(I)("Code").ToString) & "', '" & SqlStr(DS.Tables("Stock_G").Rows(I)("Name").ToString) & "', '" & SqlStr(DS.Tables("Stock_G").Rows(I)("Serial").ToString) & "', '" & SqlStr(DS.Tables("Stock_G").Rows(I)("BarCode").ToString) & "', '" & SqlStr(DS.Tables("Stock_G").Rows(I)("Note").ToString) & "', '" & SqlStr(DS.Tables("Stock_G").Rows(I)("Mensure").ToString) & "', '" & SqlStr(DS.Tables("Stock_G").Rows(I)("Color").ToString) & "', '" & Format(CDate(DS.Tables("Stock_G").Rows(I)("Date1").ToString), "yyyy-MM-dd") & "', '" & Format(CDate(DS.Tables("Stock_G").Rows(I)("Date2").ToString), "yyyy-MM-dd") & "', '" & SqlStr(DS.Tables("Stock_G").Rows(I)("Type").ToString) & "', '" & SqlStr(DS.Tables("Stock_G").Rows(I)("TypeE").ToString) & "', " & Val(DS.Tables("Stock_G").Rows(I)("Discount").ToString) & ", " & Val(DS.Tables("Stock_G").Rows(I)("VAT").ToString) & ", " & Val(DS.Tables("Stock_G").Rows(I)("Qty").ToString) & ", " & Val(DS.Tables("Stock_G").Rows(I)("UPrice").ToString) & ", " & Val(DS.Tables("Stock_G").Rows(I)("Total").ToString) & ", " & Val(DS.Tables("Stock_G").Rows(I)("TVAT").ToString) & ", " & Val(DS.Tables("Stock_G").Rows(I)("SolRet").ToString) & ", '" & CBool(DS.Tables("Stock_G").Rows(I)("Gather").ToString) & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Twenty-eight tables are committed after Stock_G.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' Stock_I is read under the product invoices text.
                Read_To_DataSet("SELECT * FROM [Stock_I]", "Stock_I", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_I").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                For I = 0 To DS.Tables("Stock_I").Rows.Count - 1
                    ' Stock_I's five columns need no flag or date: Number, Num and Amount go
                    ' through Val, and SDesc and Note are quoted. A row with Number 6, Num 2,
                    ' SDesc a'b and Amount 30 gives 6, 2, 'a''b', 30, followed by the Note.
                    SQLite_Data_Insert("Stock_I", "[Number], [Num], [SDesc], [Amount], [Note]", "" & Val(DS.Tables("Stock_I").Rows(I)("Number").ToString) & ", " & Val(DS.Tables("Stock_I").Rows(I)("Num").ToString) & ", '" & SqlStr(DS.Tables("Stock_I").Rows(I)("SDesc").ToString) & "', " & Val(DS.Tables("Stock_I").Rows(I)("Amount").ToString) & ", '" & SqlStr(DS.Tables("Stock_I").Rows(I)("Note").ToString) & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Twenty-nine tables are committed after Stock_I.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' Stock_J is the last table read under the product invoices text.
                Read_To_DataSet("SELECT * FROM [Stock_J]", "Stock_J", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_J").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' NumInv, NumDoc and NumCode go through Val here, while ACC_K and ACC_T write
                ' NumDoc as quoted text.
                For I = 0 To DS.Tables("Stock_J").Rows.Count - 1
                    ' Date is parsed here, while Code and CCode are text.
                    SQLite_Data_Insert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", "" & Val(DS.Tables("Stock_J").Rows(I)("NumInv").ToString) & ", " & Val(DS.Tables("Stock_J").Rows(I)("NumDoc").ToString) & ", " & Val(DS.Tables("Stock_J").Rows(I)("NumCode").ToString) & ", '" & SqlStr(DS.Tables("Stock_J").Rows(I)("Code").ToString) & "', '" & SqlStr(DS.Tables("Stock_J").Rows(I)("CCode").ToString) & "', '" & Format(CDate(DS.Tables("Stock_J").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("Stock_J").Rows(I)("Payment").ToString) & ", '" & SqlStr(DS.Tables("Stock_J").Rows(I)("Note").ToString) & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Thirty tables are committed after Stock_J.
                SQLiteCmd.ExecuteNonQuery()
                ' The clear runs before the summary invoices text is set.
                DS.Clear()

                ' This status text stays up for Stock_M as well.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جداول الفواتير الموجزة" Else FrmMain.SP7.Text = "Copying Summary Invoices Tables ..."
                ' Stock_L is read under the summary invoices text.
                Read_To_DataSet("SELECT * FROM [Stock_L]", "Stock_L", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_L").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                ' Audit, SP and Send are the flags, and Date and LastDate are the parsed dates, so
                ' five values in each summary invoice must convert before the row copies.
                For I = 0 To DS.Tables("Stock_L").Rows.Count - 1
                    ' NumInv is text here while NumRec is a number.
                    SQLite_Data_Insert("Stock_L", "[Number], [Date], [NumB], [NumInv], [NumRec], [NoInv], [NoInvE], [Total], [SolNet], [SolH], [SolD], [Discount], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [NCustomer], [CCode], [Customer], [Note], [SalesMan], [Audit], [SP], [Send], [SSend], [SSendE], [UserName], [LastDate]", "" & Val(DS.Tables("Stock_L").Rows(I)("Number").ToString) & ", '" & Format(CDate(DS.Tables("Stock_L").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("Stock_L").Rows(I)("NumB").ToString) & ", '" & SqlStr(DS.Tables("Stock_L").Rows(I)("NumInv").ToString) & "', " & Val(DS.Tables("Stock_L").Rows(I)("NumRec").ToString) & ", '" & SqlStr(DS.Tables("Stock_L").Rows(I)("NoInv").ToString) & "', '" & SqlStr(DS.Tables("Stock_L").Rows(I)("NoInvE").ToString) & "', " & Val(DS.Tables("Stock_L").Rows(I)("Total").ToString) & ", " & Val(DS.Tables("Stock_L").Rows(I)("SolNet").ToString) & ", " & Val(DS.Tables("Stock_L").Rows(I)("SolH").ToString) & ", " & Val(DS.Tables("Stock_L").Rows(I)("SolD").ToString) & ", " & Val(DS.Tables("Stock_L").Rows(I)("Discount").ToString) & ", '" & SqlStr(DS.Tables("Stock_L").Rows(I)("Money").ToString) & "', '" & SqlStr(DS.Tables("Stock_L").Rows(I)("RMoney").ToString) & "', " & Val(DS.Tables("Stock_L").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("Stock_L").Rows(I)("NumCode").ToString) & ", '" & SqlStr(DS.Tables("Stock_L").Rows(I)("Code").ToString) & "', '" & SqlStr(DS.Tables("Stock_L").Rows(I)("Name").ToString) & "', " & Val(DS.Tables("Stock_L").Rows(I)("NCustomer").ToString) & ", '" & SqlStr(DS.Tables("Stock_L").Rows(I)("CCode").ToString) & "', '" & SqlStr(DS.Tables("Stock_L").Rows(I)("Customer").ToString) & "', '" & SqlStr(DS.Tables("Stock_L").Rows(I)("Note").ToString) & "', '" & SqlStr(DS.Tables("Stock_L").Rows(I)("SalesMan").ToString) & "', '" & CBool(DS.Tables("Stock_L").Rows(I)("Audit").ToString) & "', '" & CBool(DS.Tables("Stock_L").Rows(I)("SP").ToString) & "', '" & CBool(DS.Tables("Stock_L").Rows(I)("Send").ToString) & "', '" & SqlStr(DS.Tables("Stock_L").Rows(I)("SSend").ToString) & "', '" & SqlStr(DS.Tables("Stock_L").Rows(I)("SSendE").ToString) & "', '" & SqlStr(DS.Tables("Stock_L").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("Stock_L").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Thirty-one tables are committed after Stock_L.
                SQLiteCmd.ExecuteNonQuery()

                DS.Clear()
                ' Stock_M is read under the summary invoices text.
                Read_To_DataSet("SELECT * FROM [Stock_M]", "Stock_M", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_M").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                For I = 0 To DS.Tables("Stock_M").Rows.Count - 1
                    ' Stock_M has seven columns: Number, Num, Qty, UPrice and Total through Val,
                    ' and Name and Note quoted. With Qty 3, UPrice 4 and Total 12, the middle of
                    ' the list reads 3, 4, 12.
                    SQLite_Data_Insert("Stock_M", "[Number], [Num], [Name], [Qty], [UPrice], [Total], [Note]", "" & Val(DS.Tables("Stock_M").Rows(I)("Number").ToString) & ", " & Val(DS.Tables("Stock_M").Rows(I)("Num").ToString) & ", '" & SqlStr(DS.Tables("Stock_M").Rows(I)("Name").ToString) & "', " & Val(DS.Tables("Stock_M").Rows(I)("Qty").ToString) & ", " & Val(DS.Tables("Stock_M").Rows(I)("UPrice").ToString) & ", " & Val(DS.Tables("Stock_M").Rows(I)("Total").ToString) & ", '" & SqlStr(DS.Tables("Stock_M").Rows(I)("Note").ToString) & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Thirty-two tables are committed after Stock_M.
                SQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                ' The warehouses text covers Stock_V only.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جدول المستودعات" Else FrmMain.SP7.Text = "Copying Warehouses Tables ..."
                Read_To_DataSet("SELECT * FROM [Stock_V]", "Stock_V", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_V").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                For I = 0 To DS.Tables("Stock_V").Rows.Count - 1
                    ' Stock_V has six columns: Number through Val, Code, Name, Note and UserName
                    ' quoted, and LastDate through CDate. A row with Number 1 and Code W'1 starts
                    ' 1, 'W''1'.
                    SQLite_Data_Insert("Stock_V", "[Number], [Code], [Name], [Note], [UserName], [LastDate]", "" & Val(DS.Tables("Stock_V").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("Stock_V").Rows(I)("Code").ToString) & "', '" & SqlStr(DS.Tables("Stock_V").Rows(I)("Name").ToString) & "', '" & SqlStr(DS.Tables("Stock_V").Rows(I)("Note").ToString) & "', '" & SqlStr(DS.Tables("Stock_V").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("Stock_V").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' Thirty-three tables are committed after Stock_V.
                SQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                ' The categories text covers Stock_W, the last table.
                If xLang = 0 Then FrmMain.SP7.Text = "جاري نسخ جدول المجموعات" Else FrmMain.SP7.Text = "Copying Categoris Tables ..."
                Read_To_DataSet("SELECT * FROM [Stock_W]", "Stock_W", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_W").Rows.Count
                SQLiteCmd = New SQLiteCommand("begin", SQLiteConnection)
                SQLiteCmd.ExecuteNonQuery()
                For I = 0 To DS.Tables("Stock_W").Rows.Count - 1
                    ' Stock_W uses the same six columns and the same handling as Stock_V, written
                    ' into its own table.
                    SQLite_Data_Insert("Stock_W", "[Number], [Code], [Name], [Note], [UserName], [LastDate]", "" & Val(DS.Tables("Stock_W").Rows(I)("Number").ToString) & ", '" & SqlStr(DS.Tables("Stock_W").Rows(I)("Code").ToString) & "', '" & SqlStr(DS.Tables("Stock_W").Rows(I)("Name").ToString) & "', '" & SqlStr(DS.Tables("Stock_W").Rows(I)("Note").ToString) & "', '" & SqlStr(DS.Tables("Stock_W").Rows(I)("UserName").ToString) & "', '" & Format(CDate(DS.Tables("Stock_W").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                SQLiteCmd = New SQLiteCommand("end", SQLiteConnection)
                ' This last commit completes all 34 tables. After it the Try ends and control goes
                ' straight to the clean-up below End Try.
                SQLiteCmd.ExecuteNonQuery()
                ' The final clear leaves DS empty of copied rows when the method returns.
                DS.Clear()

            Catch ex As Exception
                ' The exception message is shown, and the steps after the Try still run: the
                ' connection is closed and the cursor, bar and status text are restored.
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
            End Try
            ' If an insert throws, control jumps to the Catch without running "end". The table
            ' being copied then still has an open transaction here, and closing the connection
            ' rolls it back. Tables whose "end" already ran stay committed in the file.
            SQLiteConnection.Close()
            ' The cursor is reset after the connection closes, on both the finished path and the
            ' failed path.
            FrmMain.Cursor = Cursors.Default
            ' Hiding Bar1 leaves its last Maximum and Value in place. The next run sets both again
            ' for each table before using them.
            FrmMain.Bar1.Visible = False
            ' The status bar goes back to NameData once the copy is over.
            FrmMain.SP7.Text = NameData
            ' This message is shown after the Try whether the Try finished or ended in the Catch,
            ' so it also follows an error box.
            MessageBox.Show(LMessage(12), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

End Module
