' Backs up the program's data to an Access .MDB file that the user chooses. A JRO Jet engine first
' compacts Backup.dat from the startup folder into the chosen path, so the new file already holds
' the tables that later statements select from, and dbTemp is then opened on that copy. For each
' table in a fixed sequence, a recordset is opened on the copy through Open_Rec, rows are loaded
' under the same table name through Read_To_DataSet, and Add_To_Temp is called once per row index
' while Bar1 and SP7 on FrmMain show progress. TDataRc and DS are closed and cleared after each
' table, before the next one starts. One error handler restores the form and reports the error,
' whichever step fails.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.IO

Partial Module Module5

    ''' <summary>
    ''' Runs on the UI thread from start to end. Application.DoEvents inside every row loop keeps
    ''' FrmMain repainting while the copy runs.
    ''' </summary>
    Public Sub BackUp_Database_Access()
        ' Any statement that raises an error stops the backup. The handler at the end restores
        ' the form and shows the error instead of the final message.
        On Error GoTo Backup_Error
        ' Row index shared by every table loop. Each loop resets it from 0, so no value carries
        ' over between tables.
        Dim I As Integer

        With FrmMain
            ' The dialog lists only .MDB files. The extension check below still adds .MDB to a
            ' typed name that has none.
            .SaveFileDialog1.Filter = "Microsoft Office Access Files (*.MDB) | *.MDB"
            ' Clearing FileName before ShowDialog is how a cancel is detected. A cancelled dialog
            ' leaves it empty, and the next check exits before anything is deleted or created.
            .SaveFileDialog1.FileName = ""
            ' The dialog caption reuses the text of MenuF6, so it appears in the same language as
            ' that menu item.
            .SaveFileDialog1.Title = .MenuF6.Text
            .SaveFileDialog1.InitialDirectory = ""
            ' With name validation off, the dialog returns the typed path without checking it. A
            ' bad path surfaces later as an error in the compact step and goes to Backup_Error.
            .SaveFileDialog1.ValidateNames = False
            .SaveFileDialog1.ShowDialog()
            ' Exits before the wait cursor or progress bar are set, so a cancel needs no cleanup.
            If .SaveFileDialog1.FileName = "" Then Exit Sub
            Dim No_Copy As Boolean = True
            ' Mid takes the last four characters of the path. For example, "D:\Save\Shop" has 12
            ' characters, so Mid from 9 gives "Shop", which is not ".MDB", and the name becomes
            ' "D:\Save\Shop.MDB". For "D:\Save\Shop.mdb" Mid from 13 gives ".mdb", which UCase
            ' turns into ".MDB", so the name is left unchanged.
            If UCase(Mid(.SaveFileDialog1.FileName, Len(.SaveFileDialog1.FileName) - 3, 4)) <> ".MDB" Then .SaveFileDialog1.FileName = .SaveFileDialog1.FileName & ".MDB"
            ' An existing file at the target path is deleted without another prompt. This lets the
            ' compact step create the destination as a new file.
            If System.IO.File.Exists(.SaveFileDialog1.FileName) Then
                System.IO.File.Delete(.SaveFileDialog1.FileName)
            End If
            ' The wait cursor is reset both at the normal end and in Backup_Error, so every exit
            ' after this point restores it.
            .Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' JRO.JetEngine is created late-bound through COM, so CompactDatabase is resolved at
            ' run time. If the component is not registered, the error goes to Backup_Error.
            Dim jet = CreateObject("JRO.JetEngine")
            ' Compacts the template into the chosen file, which both copies its tables and creates
            ' the file. With the program in C:\App and "D:\Save\Shop.MDB" chosen, the source is
            ' C:\App\Backup.dat and the destination is D:\Save\Shop.MDB, both opened through the
            ' Jet 4.0 OLE DB provider.
            jet.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Backup.dat", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & .SaveFileDialog1.FileName)
            ' A State of 1 means dbTemp is still open from earlier use. It is closed here so that
            ' the Open below can target the new file.
            If dbTemp.State = 1 Then dbTemp.Close()
            ' From here until the close at the end, every Open_Rec call works against the new
            ' backup file and not against Backup.dat.
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & .SaveFileDialog1.FileName)
            ' The bar stays visible for the whole copy and is hidden again both at the end and in
            ' Backup_Error.
            .Bar1.Visible = True
            ' An xLang of 0 selects the Arabic status text. Any other value selects English. The
            ' same test is repeated before each group of tables.
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جدول الحسابات"
            Else
                .SP7.Text = "Copying Accounts Table ..."
            End If
            ' Opens TDataRc on the backup's ACC_A table. TDataRc must be closed before the next
            ' Open_Rec call reuses it, which is why each table block ends with TDataRc.Close.
            Open_Rec(dbTemp, TDataRc, "Select * From ACC_A")
            ' The table name passed here is the one the following lines look up in DS.Tables. If
            ' they differ, the Rows lookup fails and the backup stops in Backup_Error.
            Read_To_DataSet("SELECT * FROM [ACC_A]", "ACC_A", DS)
            ' Sets the bar's Maximum to the row count before the loop, so the Value assignments
            ' inside it never exceed Maximum.
            .Bar1.Maximum = DS.Tables("ACC_A").Rows.Count
            ' The loop runs from 0 to Count - 1, so an empty table (0 To -1) makes no Add_To_Temp
            ' calls and moves straight to the next table.
            For I = 0 To DS.Tables("ACC_A").Rows.Count - 1
                ' Add_To_Temp receives only the row index and the table name. It depends on
                ' TDataRc and DS being prepared for that same table by the two calls above.
                Add_To_Temp(I, "ACC_A")
                ' Value is set after the row is handled, so it counts rows already done. For 250
                ' rows, Maximum is 250 and Value runs from 1 to 250, reaching Maximum on the last
                ' row.
                .Bar1.Value = I + 1
                ' DoEvents lets the label and bar repaint and lets the form process pending
                ' messages between rows.
                Application.DoEvents()
            Next
            ' Closing the recordset here makes TDataRc free for the next Open_Rec call.
            TDataRc.Close()
            ' DS is cleared before the next table is read, so no rows from this table remain when
            ' the next one is loaded.
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جدول الزبائن"
            Else
                .SP7.Text = "Copying Customers Table ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From ACC_B")
            Read_To_DataSet("SELECT * FROM [ACC_B]", "ACC_B", DS)
            .Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
            For I = 0 To DS.Tables("ACC_B").Rows.Count - 1
                Add_To_Temp(I, "ACC_B")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جداول سندات القيد"
            Else
                .SP7.Text = "Copying Vouchers Tables ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From ACC_D")
            Read_To_DataSet("SELECT * FROM [ACC_D]", "ACC_D", DS)
            .Bar1.Maximum = DS.Tables("ACC_D").Rows.Count
            For I = 0 To DS.Tables("ACC_D").Rows.Count - 1
                Add_To_Temp(I, "ACC_D")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            ' ACC_E has no status text of its own, so the vouchers text set for ACC_D stays on SP7
            ' while it is copied.
            Open_Rec(dbTemp, TDataRc, "Select * From ACC_E")
            Read_To_DataSet("SELECT * FROM [ACC_E]", "ACC_E", DS)
            .Bar1.Maximum = DS.Tables("ACC_E").Rows.Count
            For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                Add_To_Temp(I, "ACC_E")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جدول الأوراق المالية"
            Else
                .SP7.Text = "Copying Cheques Tables ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From ACC_K")
            Read_To_DataSet("SELECT * FROM [ACC_K]", "ACC_K", DS)
            .Bar1.Maximum = DS.Tables("ACC_K").Rows.Count
            For I = 0 To DS.Tables("ACC_K").Rows.Count - 1
                Add_To_Temp(I, "ACC_K")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جداول التقارير اليومية"
            Else
                .SP7.Text = "Copying Z. Reports Tables ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From ACC_S")
            Read_To_DataSet("SELECT * FROM [ACC_S]", "ACC_S", DS)
            .Bar1.Maximum = DS.Tables("ACC_S").Rows.Count
            For I = 0 To DS.Tables("ACC_S").Rows.Count - 1
                Add_To_Temp(I, "ACC_S")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            ' ACC_T keeps the daily reports text set for ACC_S, in the same way that ACC_E keeps
            ' the vouchers text.
            Open_Rec(dbTemp, TDataRc, "Select * From ACC_T")
            Read_To_DataSet("SELECT * FROM [ACC_T]", "ACC_T", DS)
            .Bar1.Maximum = DS.Tables("ACC_T").Rows.Count
            For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
                Add_To_Temp(I, "ACC_T")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جدول الطاولات"
            Else
                .SP7.Text = "Copying Tables List ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From ACC_X")
            Read_To_DataSet("SELECT * FROM [ACC_X]", "ACC_X", DS)
            .Bar1.Maximum = DS.Tables("ACC_X").Rows.Count
            For I = 0 To DS.Tables("ACC_X").Rows.Count - 1
                Add_To_Temp(I, "ACC_X")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جدول العملات"
            Else
                .SP7.Text = "Copying Currencies Table ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From ACC_Y")
            Read_To_DataSet("SELECT * FROM [ACC_Y]", "ACC_Y", DS)
            .Bar1.Maximum = DS.Tables("ACC_Y").Rows.Count
            For I = 0 To DS.Tables("ACC_Y").Rows.Count - 1
                Add_To_Temp(I, "ACC_Y")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جدول الأقسام"
            Else
                .SP7.Text = "Copying Sections Table ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From ACC_Z")
            Read_To_DataSet("SELECT * FROM [ACC_Z]", "ACC_Z", DS)
            .Bar1.Maximum = DS.Tables("ACC_Z").Rows.Count
            For I = 0 To DS.Tables("ACC_Z").Rows.Count - 1
                Add_To_Temp(I, "ACC_Z")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جدول الموظفين"
            Else
                .SP7.Text = "Copying Employees Table ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From Employee")
            Read_To_DataSet("SELECT * FROM [Employee]", "Employee", DS)
            .Bar1.Maximum = DS.Tables("Employee").Rows.Count
            For I = 0 To DS.Tables("Employee").Rows.Count - 1
                Add_To_Temp(I, "Employee")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جدول الدوام اليومي"
            Else
                .SP7.Text = "Copying Daily Working Hours Table ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From Emp_A")
            Read_To_DataSet("SELECT * FROM [Emp_A]", "Emp_A", DS)
            .Bar1.Maximum = DS.Tables("Emp_A").Rows.Count
            For I = 0 To DS.Tables("Emp_A").Rows.Count - 1
                Add_To_Temp(I, "Emp_A")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جداول أجور الموظفين"
            Else
                .SP7.Text = "Copying Employees Wages Tables ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From Emp_B")
            Read_To_DataSet("SELECT * FROM [Emp_B]", "Emp_B", DS)
            .Bar1.Maximum = DS.Tables("Emp_B").Rows.Count
            For I = 0 To DS.Tables("Emp_B").Rows.Count - 1
                Add_To_Temp(I, "Emp_B")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            ' Emp_C is copied under the wages text shown for Emp_B.
            Open_Rec(dbTemp, TDataRc, "Select * From Emp_C")
            Read_To_DataSet("SELECT * FROM [Emp_C]", "Emp_C", DS)
            .Bar1.Maximum = DS.Tables("Emp_C").Rows.Count
            For I = 0 To DS.Tables("Emp_C").Rows.Count - 1
                Add_To_Temp(I, "Emp_C")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جدول الورديات"
            Else
                .SP7.Text = "Copying Shifts Table ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From Emp_S")
            Read_To_DataSet("SELECT * FROM [Emp_S]", "Emp_S", DS)
            .Bar1.Maximum = DS.Tables("Emp_S").Rows.Count
            For I = 0 To DS.Tables("Emp_S").Rows.Count - 1
                Add_To_Temp(I, "Emp_S")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جدول دليل الهاتف"
            Else
                .SP7.Text = "Copying Telephone Book Table ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From Phones")
            Read_To_DataSet("SELECT * FROM [Phones]", "Phones", DS)
            .Bar1.Maximum = DS.Tables("Phones").Rows.Count
            For I = 0 To DS.Tables("Phones").Rows.Count - 1
                Add_To_Temp(I, "Phones")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جداول أذونات المستثمرين"
            Else
                .SP7.Text = "Copying Private Operations Tables ..."
            End If
            ' The private operations text covers Constants and also Others, Users, Emp_Users, List
            ' and Panel, which follow without changing SP7.
            Open_Rec(dbTemp, TDataRc, "Select * From Constants")
            Read_To_DataSet("SELECT * FROM [Constants]", "Constants", DS)
            .Bar1.Maximum = DS.Tables("Constants").Rows.Count
            For I = 0 To DS.Tables("Constants").Rows.Count - 1
                Add_To_Temp(I, "Constants")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            ' Others is copied with the status text left over from Constants.
            Open_Rec(dbTemp, TDataRc, "Select * From Others")
            Read_To_DataSet("SELECT * FROM [Others]", "Others", DS)
            .Bar1.Maximum = DS.Tables("Others").Rows.Count
            For I = 0 To DS.Tables("Others").Rows.Count - 1
                Add_To_Temp(I, "Others")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            ' The Users table is copied in the same way as every other table, one Add_To_Temp call
            ' per row index.
            Open_Rec(dbTemp, TDataRc, "Select * From Users")
            Read_To_DataSet("SELECT * FROM [Users]", "Users", DS)
            .Bar1.Maximum = DS.Tables("Users").Rows.Count
            For I = 0 To DS.Tables("Users").Rows.Count - 1
                Add_To_Temp(I, "Users")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            ' Emp_Users is copied after both Users and the Employee tables earlier in the
            ' sequence.
            Open_Rec(dbTemp, TDataRc, "Select * From Emp_Users")
            Read_To_DataSet("SELECT * FROM [Emp_Users]", "Emp_Users", DS)
            .Bar1.Maximum = DS.Tables("Emp_Users").Rows.Count
            For I = 0 To DS.Tables("Emp_Users").Rows.Count - 1
                Add_To_Temp(I, "Emp_Users")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            ' List keeps the status text last set before Constants.
            Open_Rec(dbTemp, TDataRc, "Select * From List")
            Read_To_DataSet("SELECT * FROM [List]", "List", DS)
            .Bar1.Maximum = DS.Tables("List").Rows.Count
            For I = 0 To DS.Tables("List").Rows.Count - 1
                Add_To_Temp(I, "List")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            ' Panel is the last table copied before the products group begins.
            Open_Rec(dbTemp, TDataRc, "Select * From Panel")
            Read_To_DataSet("SELECT * FROM [Panel]", "Panel", DS)
            .Bar1.Maximum = DS.Tables("Panel").Rows.Count
            For I = 0 To DS.Tables("Panel").Rows.Count - 1
                Add_To_Temp(I, "Panel")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جداول المواد"
            Else
                .SP7.Text = "Copying Products Tables ..."
            End If
            ' The products text set just above stays on SP7 for Stock_A, Stock_B and Stock_C.
            Open_Rec(dbTemp, TDataRc, "Select * From Stock_A")
            Read_To_DataSet("SELECT * FROM [Stock_A]", "Stock_A", DS)
            .Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
            For I = 0 To DS.Tables("Stock_A").Rows.Count - 1
                Add_To_Temp(I, "Stock_A")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            ' Stock_B has no status text of its own and is shown under the products text.
            Open_Rec(dbTemp, TDataRc, "Select * From Stock_B")
            Read_To_DataSet("SELECT * FROM [Stock_B]", "Stock_B", DS)
            .Bar1.Maximum = DS.Tables("Stock_B").Rows.Count
            For I = 0 To DS.Tables("Stock_B").Rows.Count - 1
                Add_To_Temp(I, "Stock_B")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            Open_Rec(dbTemp, TDataRc, "Select * From Stock_C")
            Read_To_DataSet("SELECT * FROM [Stock_C]", "Stock_C", DS)
            .Bar1.Maximum = DS.Tables("Stock_C").Rows.Count
            For I = 0 To DS.Tables("Stock_C").Rows.Count - 1
                Add_To_Temp(I, "Stock_C")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جداول فواتير المواد"
            Else
                .SP7.Text = "Copying Product Invoices Tables ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From Stock_D")
            Read_To_DataSet("SELECT * FROM [Stock_D]", "Stock_D", DS)
            .Bar1.Maximum = DS.Tables("Stock_D").Rows.Count
            For I = 0 To DS.Tables("Stock_D").Rows.Count - 1
                Add_To_Temp(I, "Stock_D")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            ' Stock_F, Stock_G, Stock_I and Stock_J follow Stock_D under the product invoices
            ' text.
            Open_Rec(dbTemp, TDataRc, "Select * From Stock_F")
            Read_To_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
            .Bar1.Maximum = DS.Tables("Stock_F").Rows.Count
            For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
                Add_To_Temp(I, "Stock_F")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            Open_Rec(dbTemp, TDataRc, "Select * From Stock_G")
            Read_To_DataSet("SELECT * FROM [Stock_G]", "Stock_G", DS)
            .Bar1.Maximum = DS.Tables("Stock_G").Rows.Count
            For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                Add_To_Temp(I, "Stock_G")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            Open_Rec(dbTemp, TDataRc, "Select * From Stock_I")
            Read_To_DataSet("SELECT * FROM [Stock_I]", "Stock_I", DS)
            .Bar1.Maximum = DS.Tables("Stock_I").Rows.Count
            For I = 0 To DS.Tables("Stock_I").Rows.Count - 1
                Add_To_Temp(I, "Stock_I")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            Open_Rec(dbTemp, TDataRc, "Select * From Stock_J")
            Read_To_DataSet("SELECT * FROM [Stock_J]", "Stock_J", DS)
            .Bar1.Maximum = DS.Tables("Stock_J").Rows.Count
            For I = 0 To DS.Tables("Stock_J").Rows.Count - 1
                Add_To_Temp(I, "Stock_J")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جداول الفواتير الموجزة"
            Else
                .SP7.Text = "Copying Summary Invoices Tables ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From Stock_L")
            Read_To_DataSet("SELECT * FROM [Stock_L]", "Stock_L", DS)
            .Bar1.Maximum = DS.Tables("Stock_L").Rows.Count
            For I = 0 To DS.Tables("Stock_L").Rows.Count - 1
                Add_To_Temp(I, "Stock_L")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            ' Stock_M is copied under the summary invoices text set for Stock_L.
            Open_Rec(dbTemp, TDataRc, "Select * From Stock_M")
            Read_To_DataSet("SELECT * FROM [Stock_M]", "Stock_M", DS)
            .Bar1.Maximum = DS.Tables("Stock_M").Rows.Count
            For I = 0 To DS.Tables("Stock_M").Rows.Count - 1
                Add_To_Temp(I, "Stock_M")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جدول المستودعات"
            Else
                .SP7.Text = "Copying Warehouses Tables ..."
            End If
            Open_Rec(dbTemp, TDataRc, "Select * From Stock_V")
            Read_To_DataSet("SELECT * FROM [Stock_V]", "Stock_V", DS)
            .Bar1.Maximum = DS.Tables("Stock_V").Rows.Count
            For I = 0 To DS.Tables("Stock_V").Rows.Count - 1
                Add_To_Temp(I, "Stock_V")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            If xLang = 0 Then
                .SP7.Text = "جاري نسخ جدول المجموعات"
            Else
                .SP7.Text = "Copying Categoris Tables ..."
            End If
            ' Stock_W is the final table. After its block, TDataRc is closed and DS is cleared, as
            ' for every earlier table.
            Open_Rec(dbTemp, TDataRc, "Select * From Stock_W")
            Read_To_DataSet("SELECT * FROM [Stock_W]", "Stock_W", DS)
            .Bar1.Maximum = DS.Tables("Stock_W").Rows.Count
            For I = 0 To DS.Tables("Stock_W").Rows.Count - 1
                Add_To_Temp(I, "Stock_W")
                .Bar1.Value = I + 1
                Application.DoEvents()
            Next
            TDataRc.Close()
            DS.Clear()
            ' The connection to the backup file is closed only after every table block has
            ' finished. On an error, it is closed in Backup_Error instead.
            dbTemp.Close()
            .Cursor = System.Windows.Forms.Cursors.Default
            .Bar1.Visible = False
            ' The status label goes back to NameData. Backup_Error does the same.
            .SP7.Text = NameData
            ' The success message is reached only if no statement raised an error, because any
            ' error jumps past this line to Backup_Error.
            MessageBox.Show(LMessage(12), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End With
        ' Leaves before the label, so a successful run never enters the error handler below it.
        Exit Sub

' Reached from any failing statement after On Error GoTo. The backup file keeps whatever was
' written before the failure, since nothing here deletes it.
Backup_Error:
        ' FrmMain is named in full here because the handler sits outside the With block.
        FrmMain.Cursor = System.Windows.Forms.Cursors.Default
        FrmMain.Bar1.Visible = False
        FrmMain.SP7.Text = NameData
        ' The State check avoids calling Close on a connection that was never opened, as when the
        ' compact step fails before the Open call.
        If dbTemp.State = 1 Then dbTemp.Close()
        ' Err.Description holds the text of whichever statement failed, shown with an error icon
        ' under STitle instead of the LMessage(12) success message.
        MessageBox.Show(Err.Description, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub

End Module
