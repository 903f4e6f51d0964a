' Applies the user interface language stored in the database to the main form, and keeps the
' toolbar separators tidy. View_By_Lang reads a single language flag from the database next to the
' executable, stores it in xLang, and then sets the form's reading direction, the caption of every
' menu and toolbar item, and the LMessage prompt table for either Arabic or English. Other code
' displays prompts by looking them up in LMessage by index. Because of that, the text is chosen
' once here rather than at each place a message is shown. ToolsSeparatorVisible is independent of
' the language logic: it shows or hides each toolbar separator depending on the visibility of the
' buttons grouped beside it.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "View By Language"
    ''' <summary>
    ''' Reads the language flag from the database, then rewrites the visible captions and the
    ''' message table to match it. It works through the shared Cn, Cmd and DR objects, so it must
    ''' finish and close them before any other code reuses them. It needs to run again whenever the
    ''' flag changes, because nothing else refreshes the captions.
    ''' </summary>
    Private Sub View_By_Lang()
        ' The settings database is always looked up beside the executable through
        ' Application.StartupPath, whatever database the user has opened for their data. The query
        ' selects every column of the ConnectionToServer table, but only the Lang column is used
        ' below.
        PassGo = Open_DatabaseAccess(Cn, Application.StartupPath & "\DataBase.Mdb") : Cmd.CommandText = "Select * From [ConnectionToServer]"
        ' Only the first row is read, so the language setting lives in row one of
        ' ConnectionToServer. CByte converts the column value, and a value outside 0 to 255 makes
        ' the conversion throw before the reader and connection are closed. The reader is closed
        ' before the connection, and both are closed here so the shared objects are free for the
        ' next query.
        Cmd.Connection = Cn : DR = Cmd.ExecuteReader : DR.Read() : xLang = CByte(DR("Lang")) : DR.Close() : Cn.Close()

        ' Zero selects Arabic; any other value falls through to English, so there is no third
        ' language and no error for unexpected numbers.
        If xLang = 0 Then
            ' Setting RightToLeft on the form mirrors the menu strip and toolbar, and also any
            ' child control left at its inherited RightToLeft value. Without this the Arabic
            ' captions would appear in a left-to-right layout.
            Me.RightToLeft = Windows.Forms.RightToLeft.Yes
            ' The ampersand inside a caption marks the next letter as the keyboard access key for
            ' that menu. A doubled ampersand, as in the backup item, displays as a literal
            ' ampersand instead.
            FilesMenu.Text = "ال&ملفات" : MenuF1.Text = "إنشاء ملف قاعدة البيانات" : MenuF2.Text = "فتح ملف قاعدة البيانات" : MenuF3.Text = "إغلاق ملف قاعدة البيانات" : MenuF4.Text = "صيانة ملف قاعدة البيانات" : MenuF5.Text = "... BackUp && Restore Database" : MenuF6.Text = "نسخ قاعدة البيانات إلى ملف Access" : MenuF7.Text = "استيراد قاعدة بيانات خارجية ..." : MenuF8.Text = "نسخ قاعدة البيانات إلى ملف SQLite" : MenuF9.Text = "تصدير إلى قاعدة بيانات خارجية" : MenuExit.Text = "خروج من البرنامج"
            ConstantsMenu.Text = "ال&ثوابت" : MenuC1.Text = "الثوابت العامة ..." : MenuC2.Text = "إدارة المستثمرين" : MenuC3.Text = "قائمة المجموعات" : MenuC4.Text = "قائمة العملات ..." : MenuC5.Text = "قائمة الطاولات ..." : MenuC6.Text = "قائمة المستودعات" : MenuC7.Text = "قائمة الأقسام ..."
            AccountsMenu.Text = "ال&حسابات" : MenuA1.Text = "قائمة بطاقات الحسابات" : MenuA2.Text = "حركة حساب محدد" : MenuA3.Text = "ميزان المراجعة" : MenuA4.Text = "الحسابات الختامية" : MenuA5.Text = "قائمة بطاقات الزبائن"
            TransportMenu.Text = "الم&ستودعات" : MenuB1.Text = "قائمة بطاقات المواد" : MenuB2.Text = "جرد المستودعات" : MenuB3.Text = "كمية أول المدة ..." : MenuB4.Text = "تقارير الحركات" : MenuB41.Text = "الحركة اليومية للمواد" : MenuB42.Text = "الحركة اليومية للمجموعات" : MenuB43.Text = "الحركة اليومية للمستودعات" : MenuB44.Text = "حركة مادة محددة" : MenuB45.Text = "حركة مجموعة محددة" : MenuB46.Text = "حركة مستودع محدد" : MenuB47.Text = "حركة إجمالي المواد" : MenuB48.Text = "حركة إجمالي المجموعات" : MenuB49.Text = "حركة إجمالي المستودعات" : MenuB5.Text = "تقارير الأرباح" : MenuB51.Text = "قائمة المواد وأرباحها" : MenuB52.Text = "قائمة الحسابات والأرباح" : MenuB53.Text = "قائمة الزبائن والأرباح" : MenuB54.Text = "قائمة الفواتير وأرباحها" : MenuB55.Text = "ضريبة القيمة المضافة" : MenuB6.Text = "تقارير مختلفة" : MenuB61.Text = "المواد الجامدة" : MenuB62.Text = "المواد الأكثر حركة" : MenuB7.Text = "تقارير المبيعات" : MenuB71.Text = "يومي تفصيلي" : MenuB72.Text = "يومي إجمالي" : MenuB73.Text = "التقرير اليومي ..." : MenuB74.Text = "جدول التقارير اليومية" : MenuB75.Text = "جدول المبيعات اليومية"
            JournalMenu.Text = "الحر&كات اليومية" : MenuQ1.Text = "تنظيم سندات القيد" : MenuQ2.Text = "تنظيم السندات النقدية" : MenuQ3.Text = "تنظيم إيصالات الدفع والقبض" : MenuQ4.Text = "الحركة اليومية للحسابات" : MenuQ7.Text = "تسوية أرصدة الحسابات"
            ' Several Tool items carry the same caption as their matching Menu item. Any change to
            ' one caption therefore has to be repeated for its twin, in both language branches.
            StatementsMenu.Text = "ال&فواتير" : MenuI1.Text = "فواتير المواد اليومية" : MenuI11.Text = "فواتير المبيعات" : MenuI12.Text = "فواتير المشتريات" : MenuI13.Text = "الإدخال والخراج" : MenuI14.Text = "كافة الفواتير" : MenuI15.Text = "تسديد الفواتير" : ToolI15.Text = "تسديد الفواتير" : MenuI2.Text = "نقاط البيع النقدية" : MenuI3.Text = "تجميع وتفكيك المواد" : MenuI4.Text = "بطاقات مناقلة المواد" : MenuI5.Text = "الطلبيات وعروض الأسعار" : MenuI6.Text = "الفواتير الموجزة" : MenuI61.Text = "فواتير المبيعات" : MenuI62.Text = "فواتير المشتريات" : MenuI63.Text = "عروض الأسعار" : MenuI64.Text = "طلبات الشراء" : MenuI65.Text = "كافة الفواتير" : MenuI67.Text = "تسديد الفواتير" : ToolI6.Text = "الفواتير الموجزة" : ToolI61.Text = "فواتير المبيعات" : ToolI62.Text = "فواتير المشتريات" : ToolI63.Text = "عروض الأسعار" : ToolI64.Text = "طلبات الشراء" : ToolI65.Text = "كافة الفواتير" : ToolI67.Text = "تسديد الفواتير" : MenuI7.Text = "المشتريات والمصاريف" : MenuI71.Text = "فواتير المشتريات" : MenuI72.Text = "مرتجعات المشتريات" : MenuI73.Text = "فواتير المصاريف" : MenuI74.Text = "كافة الفواتير" : MenuI75.Text = "قائمة الضريبة" : MenuI76.Text = "تسديد الفواتير" : ToolI7.Text = "المشتريات والمصاريف" : ToolI71.Text = "فواتير المشتريات" : ToolI72.Text = "مرتجعات المشتريات" : ToolI73.Text = "فواتير المصاريف" : ToolI74.Text = "كافة الفواتير" : ToolI75.Text = "قائمة الضريبة" : ToolI76.Text = "تسديد الفواتير"
            EmployeesMenu.Text = "المو&ظفين" : MenuE1.Text = "قائمة بطاقات الموظفين" : MenuE2.Text = "كشف حساب الموظف" : MenuE3.Text = "جدول الدوام اليومي ..." : MenuE4.Text = "ترحيل الأجور للموظفين" : MenuE5.Text = "تسديد رواتب الموظفين" : MenuE6.Text = "جدول سلف الموظفين" : MenuE7.Text = "قائمة الورديات"
            ServicesMenu.Text = "ال&خدمات" : MenuZ1.Text = "الآلة الحاسبة" : MenuZ2.Text = "إعادة ترتيب الأرصدة" : MenuZ3.Text = "حول البرنامج" : MenuZ4.Text = "دليل الهاتف" : MenuZ6.Text = "جدول الآليات" : MenuZ7.Text = "جدول الموجودات"
            ' The language menu item is labelled with the other language, the one a click would
            ' switch to, so in Arabic mode it reads English.
            xLangMenu.Text = "&English"
        Else
            ' Clearing RightToLeft is needed even though it is the default, because this method
            ' may run again after Arabic mode was applied.
            Me.RightToLeft = Windows.Forms.RightToLeft.No
            FilesMenu.Text = "&Files" : MenuF1.Text = "New Database" : MenuF2.Text = "Open Database" : MenuF3.Text = "Close Database" : MenuF4.Text = "Database Repair" : MenuF5.Text = "BackUp && Restore Database" : MenuF6.Text = "Copy Database To Access File" : MenuF7.Text = "Database Import ..." : MenuF8.Text = "Copy Database To SQLite File" : MenuF9.Text = "Database Export ..." : MenuExit.Text = "Exit"
            ConstantsMenu.Text = "&Constants" : MenuC1.Text = "Public Constants" : MenuC2.Text = "Users Manager" : MenuC3.Text = "Categories List" : MenuC4.Text = "Currencies List" : MenuC5.Text = "Tables List ..." : MenuC6.Text = "Warehouses List" : MenuC7.Text = "Sections List ..."
            AccountsMenu.Text = "&Accounts" : MenuA1.Text = "Accounts Table" : MenuA2.Text = "Account Statement" : MenuA3.Text = "Trial Balance ..." : MenuA4.Text = "The Final Accounts" : MenuA5.Text = "Customers Table"
            ' The same MenuB items are assigned in the same order as in the Arabic branch. Any
            ' item added to one branch must be added to the other, otherwise it keeps the caption
            ' from the previous language.
            TransportMenu.Text = "&Warehouses" : MenuB1.Text = "Products Table" : MenuB2.Text = "Warehouse Inventory" : MenuB3.Text = "First Period Inventory" : MenuB4.Text = "Reports Of Movements" : MenuB41.Text = "Daily Products Statement" : MenuB42.Text = "Daily Categories Statement" : MenuB43.Text = "Daily Warehouses Statement" : MenuB44.Text = "Product Statement" : MenuB45.Text = "Category Statement" : MenuB46.Text = "Warehouse Statement" : MenuB47.Text = "Total Products Movement" : MenuB48.Text = "Total Categories Movement" : MenuB49.Text = "Total Warehouses Movement" : MenuB5.Text = "Earnings Reports" : MenuB51.Text = "Products && Profits" : MenuB52.Text = "Accounts && Profits" : MenuB53.Text = "Customers && Profits" : MenuB54.Text = "Invoices && Profits" : MenuB55.Text = "V.A.T. List ..." : MenuB6.Text = "Various Reports" : MenuB61.Text = "Products Rigid" : MenuB62.Text = "Products The Most Movement" : MenuB7.Text = "Sales Reports" : MenuB71.Text = "Detailed Daily" : MenuB72.Text = "Summary Daily" : MenuB73.Text = "Z. Report ..." : MenuB74.Text = "Z. Reports Table" : MenuB75.Text = "Daily Sales Table"
            JournalMenu.Text = "&Daily Movements" : MenuQ1.Text = "Journal Vouchers" : MenuQ2.Text = "Cash Vouchers" : MenuQ3.Text = "Receiving && Payment Receipts" : MenuQ4.Text = "Daily Movement Of Accounts" : MenuQ7.Text = "Adjustment Accounts Balance"
            StatementsMenu.Text = "&Invoices" : MenuI1.Text = "Product Invoices" : MenuI11.Text = "Sales Invoices" : MenuI12.Text = "Purchase Invoices" : MenuI13.Text = "Products In && Out" : MenuI14.Text = "All Invoices" : MenuI15.Text = "Invoices Payment" : ToolI15.Text = "Invoices Payment" : MenuI2.Text = "Point of Sale Cash" : MenuI3.Text = "Collection && Dismantling" : MenuI4.Text = "Transfers Of Products" : MenuI5.Text = "Purchase Orders && Quotes" : MenuI6.Text = "Summary Invoices" : MenuI61.Text = "Sales Invoices" : MenuI62.Text = "Purchase Invoices" : MenuI63.Text = "Quotes" : MenuI64.Text = "Purchase Orders" : MenuI65.Text = "All Invoices" : MenuI67.Text = "Invoices Payment" : ToolI6.Text = "Summary Invoices" : ToolI61.Text = "Sales Invoices" : ToolI62.Text = "Purchase Invoices" : ToolI63.Text = "Quotes" : ToolI64.Text = "Purchase Orders" : ToolI65.Text = "All Invoices" : ToolI67.Text = "Invoices Payment" : MenuI7.Text = "Purchases && Expenses" : MenuI71.Text = "Purchase Invoices" : MenuI72.Text = "Purchases Return" : MenuI73.Text = "Expenses Invoices" : MenuI74.Text = "All Invoices" : MenuI75.Text = "VAT List ..." : MenuI76.Text = "Invoices Payment" : ToolI7.Text = "Purchases && Expenses" : ToolI71.Text = "Purchase Invoices" : ToolI72.Text = "Purchases Return " : ToolI73.Text = "Expenses Invoices" : ToolI74.Text = "All Invoices" : ToolI75.Text = "VAT List ..." : ToolI76.Text = "Invoices Payment"
            EmployeesMenu.Text = "&Employees" : MenuE1.Text = "Employees Table" : MenuE2.Text = "Individual Account" : MenuE3.Text = "Daily Working Hours" : MenuE4.Text = "Credit Wages To Employees" : MenuE5.Text = "Pay Employees Wages" : MenuE6.Text = "Employees Advances" : MenuE7.Text = "Shifts List"
            ServicesMenu.Text = "&Services" : MenuZ1.Text = "Calculator" : MenuZ2.Text = "Arrangement ..." : MenuZ3.Text = "About Program ..." : MenuZ4.Text = "Telephone Book" : MenuZ6.Text = "Machines Table" : MenuZ7.Text = "Assets Table"
            ' In English mode the toggle is labelled in Arabic, mirroring the Arabic branch.
            xLangMenu.Text = "&عربي"
        End If

        ' A second test on the same xLang value keeps the message table apart from the captions.
        ' Both blocks still depend on the single value read above.
        If xLang = 0 Then
            ' LMessage entries are fetched by index, so each index must hold the same meaning in
            ' both languages. For example, index 3 is the exit confirmation in both branches, and
            ' a caller that asks for LMessage(3) gets that prompt in whichever language is active.
            LMessage(0) = "مجموعة البرامج المطورة - برنامج محاسبة المطاعم"
            LMessage(1) = "من فضلك ، أدخل دارة الحماية"
            LMessage(2) = "هل أنت متأكد من الإصلاح والضغط ؟"
            LMessage(3) = "هل أنت متأكد من الخروج ؟"
            LMessage(4) = "... تعديل إسم قاعدة البيانات"
            LMessage(5) = "استعراض ..."
            LMessage(6) = "هل أنت متأكد من الحذف ؟"
            LMessage(7) = "كلمة المرور المدخلة خاطئة"
            LMessage(8) = "هل أنت متأكد من الإنشاء ؟"
            LMessage(9) = "تمت عملية إنشاء النسخة الإحتياطية بنجاح"
            LMessage(10) = "تمت عملية استعادة النسخة الإحتياطية بنجاح"
            LMessage(11) = "سيتم إغلاق البرنامج بسبب قطع الإتصال مع قاعدة البيانات ، قم بإعادة فتح البرنامج من جديد"
            LMessage(12) = "تمت عملية نسخ قاعدة البيانات بنجاح"
            LMessage(13) = "فشلت عملية إنشاء النسخة الإحتياطية لقاعدة البيانات"
            LMessage(14) = "فشلت عملية استعادة قاعدة البيانات من النسخة الإحتياطية"
            LMessage(15) = "سيتم إنشاء نسخة احتياطية للبيانات فهل تريد إتمام العملية ؟"
            LMessage(16) = "هل أنت متأكد من الاستيراد ؟"
            LMessage(17) = "هل تريد الحفظ قبل الإغلاق ؟"
            LMessage(18) = "هل تريد الحفظ فبل إنشاء بطاقة جديدة ؟"
            LMessage(19) = "إنتبه ! أنت على وشك ترقيم لا يمكنك الرجوع عنه ، فهل أنت متأكد من الترقيم ؟"
            LMessage(20) = "... أدخل عدد السجلات التي تريد إدراجها"
            LMessage(21) = "... أدخل الجملة المطلوبة"
            LMessage(22) = "هل أنت متأكد من التغيير ؟"
            LMessage(23) = "... أدخل العدد الذي تريد ضربه بالكميات"
            LMessage(24) = "هل أنت متأكد من الإدراج ؟"
            LMessage(25) = "هل أنت متأكد من الحفظ ؟"
            LMessage(26) = "قاعدة البيانات موجودة مسبقاً ، رجاء إنشاء قاعدة بيانات جديدة"
            LMessage(27) = "هل أنت متأكد من التدوير ؟"
            LMessage(28) = "قاعدة البيانات غير متوافقة مع هذا البرنامج"
            LMessage(29) = "تمت عملية تدوير القيود بنجاح"
            LMessage(30) = "... أدخل عدد اللواصق التي تريد طباعتها"
            LMessage(31) = "هل أنت متأكد من الحفظ ؟"
            LMessage(32) = "تمت عملية الإحضار بنجاح"
            LMessage(33) = "هل أنت متأكد من الإحضار ؟"
            LMessage(34) = "إنتبه ! أنت على وشك تجميع لا يمكنك الرجوع عنه ، فهل أنت متأكد من التجميع ؟"
            LMessage(35) = "هذا المستثمر لا يمتلك السماحية لتنفيذ هذا الأمر"
            LMessage(36) = "هل أنت متأكد من التصدير ؟"
            LMessage(37) = "هل أنت متأكد من الحفظ والتسديد ؟"
            LMessage(38) = "هل أنت متأكد من النقل ؟"
            LMessage(39) = "هل تريد طباعة الفاتورة ؟"
        Else
            ' The English table fills indices 0 to 39, exactly as the Arabic one does. A new
            ' message needs the same index in both branches, or one language would show an empty
            ' or out-of-date entry.
            LMessage(0) = "The Developed Software Group ( Restaurants Accounting Program )"
            LMessage(1) = "Please, enter the security circuit"
            LMessage(2) = "Are you sure for repair ?"
            LMessage(3) = "Are you sure for exit ?"
            LMessage(4) = "Edit database name ..."
            LMessage(5) = "Browse ..."
            LMessage(6) = "Are you sure for delete ?"
            LMessage(7) = "Invalid userName or password ...!"
            LMessage(8) = "Are you sure for create ?"
            LMessage(9) = "Process has successfully created the backup"
            LMessage(10) = "Has the process of restoring the backup successfully"
            LMessage(11) = "The program will be closing due to des contact with the database, Re-Open the program again"
            LMessage(12) = "Has a copy of the database successfully"
            LMessage(13) = "Failed to create the backup of the database"
            LMessage(14) = "Failed to restore the database from backup"
            LMessage(15) = "Will create a backup copy of data, do you want to complete the process ?"
            LMessage(16) = "Are you sure for import ?"
            LMessage(17) = "Do you want to save before closing ?"
            LMessage(18) = "Do you want to save before creating a new card ?"
            LMessage(19) = "Attention ! You will numbering, you can't go back, are you sure of Punctuation ?"
            LMessage(20) = "Enter the number of records that you want to include ..."
            LMessage(21) = "Enter the required sentence"
            LMessage(22) = "Are you sure for change ?"
            LMessage(23) = "Enter the number ..."
            LMessage(24) = "Are you sure for insertion ?"
            LMessage(25) = "Are you sure for save ?"
            LMessage(26) = "The database already exists, please create a new database"
            LMessage(27) = "Are you sure for rotation ?"
            LMessage(28) = "Database is not compatible with this program"
            LMessage(29) = "Has a rotation successfully"
            LMessage(30) = "Enter the number of labels you want to print ..."
            LMessage(31) = "Are you sure for save ?"
            LMessage(32) = "Downloaded successfully"
            LMessage(33) = "Are you sure for download ?"
            LMessage(34) = "Attention ! You will Collecting, you can't go back, are you sure of Collecting ?"
            LMessage(35) = "This user does not have the authority to execute this command"
            LMessage(36) = "Are you sure for export ?"
            LMessage(37) = "Are you sure for save & pay ?"
            LMessage(38) = "Are you sure for transfer ?"
            LMessage(39) = "Do you want to print the bill ?"
        End If
    End Sub
#End Region

#Region "ToolDropDown W\ MagazinesMenu"
    ''' <summary>
    ''' Shows a toolbar separator only when at least one button in its group is visible. This way,
    ''' hiding a whole group leaves no empty divider or back-to-back dividers on the toolbar. It
    ''' reads the buttons' current Visible values, so it must be called after those values have been
    ''' set.
    ''' </summary>
    Private Sub ToolsSeparatorVisible()

        ' The first group has a single button, so its separator simply copies ToolF2's visibility.
        ToolStripSeparator1.Visible = ToolF2.Visible
        ' Or produces True if any one of the three account buttons is visible. For example, with
        ' ToolA1 and ToolA5 hidden but ToolA2 shown, the result is True and the separator stays.
        ToolStripSeparator2.Visible = ToolA1.Visible Or ToolA2.Visible Or ToolA5.Visible
        ' The warehouse and sales group spans six buttons. The separator disappears only when all
        ' six are hidden.
        ToolStripSeparator3.Visible = ToolB1.Visible Or ToolB2.Visible Or ToolB44.Visible Or ToolB71.Visible Or ToolB72.Visible Or ToolB73.Visible
        ' The separator for the journal voucher buttons follows ToolQ1, ToolQ2 and ToolQ3.
        ToolStripSeparator4.Visible = ToolQ1.Visible Or ToolQ2.Visible Or ToolQ3.Visible
        ' The invoice group is checked through its top-level buttons ToolI1, ToolI2, ToolI6 and
        ' ToolI7. The captioned sub-items under ToolI6 and ToolI7 do not affect this separator.
        ToolStripSeparator5.Visible = ToolI1.Visible Or ToolI2.Visible Or ToolI6.Visible Or ToolI7.Visible
        ' ToolE2 is not part of this test, so only E1, E3, E4 and E5 decide whether the employee
        ' separator is visible.
        ToolStripSeparator6.Visible = ToolE1.Visible Or ToolE3.Visible Or ToolE4.Visible Or ToolE5.Visible

    End Sub
#End Region
End Class
