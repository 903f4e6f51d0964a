-- DataBase.Mdb: the settings file that sits beside RESTAURANT.exe.
-- The build turns this script into the file with: sqlite3 <exe dir>/DataBase.Mdb < src/Data/DataBase.Mdb.sql
-- The program opens it as an Access file (Open_DatabaseAccess in MdlConnection.vb) through the
-- Jet/OLE DB stand-in in stubs/OleDb, which hands on to SQLite.
-- Every table and column below is one that the code reads or writes. Columns declared BOOLEAN
-- come back from System.Data.SQLite as Boolean, so DR("OnLocalComputer") = True and
-- [Type] = True work as written; they hold 1 or 0.

BEGIN TRANSACTION;

-- Server settings: GetConnection, Read_SrvrConnectionString (MdlConnection.vb), FrmServer,
-- FrmOpenE (SType), FrmMain.LanguageCaptions View_By_Lang and FrmMain.ServicesAndLanguage xLangMenu_Click (Lang: 0 Arabic, 1 English).
-- MySQL mode (SType 2) on this machine with the MariaDB account restaurant / restaurant.
DROP TABLE IF EXISTS ConnectionToServer;
CREATE TABLE ConnectionToServer (
    SType INTEGER NOT NULL DEFAULT 2,
    OnLocalComputer BOOLEAN NOT NULL DEFAULT 1,
    OnComputerServer BOOLEAN NOT NULL DEFAULT 0,
    ServerIPAddress TEXT NOT NULL DEFAULT '',
    ServerName TEXT NOT NULL DEFAULT '',
    UserName TEXT NOT NULL DEFAULT '',
    UserPassword TEXT NOT NULL DEFAULT '',
    Lang INTEGER NOT NULL DEFAULT 1
);
INSERT INTO ConnectionToServer (SType, OnLocalComputer, OnComputerServer, ServerIPAddress, ServerName, UserName, UserPassword, Lang)
VALUES (2, 1, 0, '', '', 'restaurant', 'restaurant', 1);

-- Source of an import or export: FrmCServer (load and save), FrmImpA2.ConnectionCheck/FrmImpE2.ConnectionCheck and
-- FrmExpA1/FrmExpE1 Check_Connection. ServerName holds the database name, which the user picks.
DROP TABLE IF EXISTS ConnectionImport;
CREATE TABLE ConnectionImport (
    SType INTEGER NOT NULL DEFAULT 2,
    OnLocalComputer BOOLEAN NOT NULL DEFAULT 1,
    OnComputerServer BOOLEAN NOT NULL DEFAULT 0,
    ServerIPAddress TEXT NOT NULL DEFAULT '',
    ServerName TEXT NOT NULL DEFAULT '',
    UserName TEXT NOT NULL DEFAULT '',
    UserPassword TEXT NOT NULL DEFAULT ''
);
INSERT INTO ConnectionImport (SType, OnLocalComputer, OnComputerServer, ServerIPAddress, ServerName, UserName, UserPassword)
VALUES (2, 1, 0, '', '', 'restaurant', 'restaurant');

-- Company databases: FrmOpenE (grid over Select *, so the column order stays Id, DataName,
-- FileName, Type, SType), FrmNewA/FrmNewE and FrmNDocA/FrmNDocE (INSERT), FrmMain.LoadAndTimers Timer1_Tick
-- (the default one: [Type] = True). Empty until a database is made.
DROP TABLE IF EXISTS Files;
CREATE TABLE Files (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    DataName TEXT NOT NULL DEFAULT '',
    FileName TEXT NOT NULL DEFAULT '',
    Type BOOLEAN NOT NULL DEFAULT 0,
    SType INTEGER NOT NULL DEFAULT 0
);

-- Main toolbar buttons: FrmMain.ToolbarSettings Read_Tools (Tool_Width and Tool_Caption2 in Arabic,
-- Def_Tool_Width and Def_Tool_Caption2 in English; width 0 hides a button), FrmFixed1 and
-- FrmFixed2 (Serial_Number runs 1..N). One row for each button that Read_Tools names, with the
-- width and Arabic caption of FrmMain's designer.
DROP TABLE IF EXISTS Tools;
CREATE TABLE Tools (
    Serial_Number INTEGER PRIMARY KEY,
    Tool_Name TEXT NOT NULL DEFAULT '',
    Tool_Width INTEGER NOT NULL DEFAULT 0,
    Tool_Caption2 TEXT NOT NULL DEFAULT '',
    Def_Tool_Width INTEGER NOT NULL DEFAULT 0,
    Def_Tool_Caption2 TEXT NOT NULL DEFAULT ''
);
INSERT INTO Tools (Serial_Number, Tool_Name, Tool_Width, Tool_Caption2, Def_Tool_Width, Def_Tool_Caption2) VALUES
    (1, 'ToolF2', 80, 'قاعدة البيانات', 80, 'Database'),
    (2, 'ToolA1', 80, 'الحسابات', 80, 'Accounts'),
    (3, 'ToolA2', 80, 'حركة حساب', 80, 'Statement'),
    (4, 'ToolA5', 80, 'الزبائن', 80, 'Customers'),
    (5, 'ToolB1', 80, 'المواد', 80, 'Products'),
    (6, 'ToolB2', 80, 'الجرد', 80, 'Inventory'),
    (7, 'ToolB44', 80, 'حركة مادة', 80, 'Product Mov.'),
    (8, 'ToolB71', 80, 'تفصيلي', 80, 'Detailed'),
    (9, 'ToolB72', 80, 'إجمالي', 80, 'Summary'),
    (10, 'ToolB73', 80, 'Z. Report', 80, 'Z. Report'),
    (11, 'ToolQ1', 80, 'سندات القيد', 80, 'Journal'),
    (12, 'ToolQ2', 80, 'سندات نقدية', 80, 'Cash Vouchers'),
    (13, 'ToolQ3', 80, 'الإيصالات', 80, 'Receipts'),
    (14, 'ToolI1', 80, 'فواتير المواد', 80, 'Invoices'),
    (15, 'ToolI11', 163, 'فواتير المبيعات', 163, 'Sales Invoices'),
    (16, 'ToolI12', 163, 'فواتير المشتريات', 163, 'Purchase Invoices'),
    (17, 'ToolI13', 163, 'الإدخال والإخراج', 163, 'Products In && Out'),
    (18, 'ToolI14', 163, 'كافة الفواتير', 163, 'All Invoices'),
    (19, 'ToolI2', 80, 'نقاط البيع', 80, 'Point of Sale'),
    (20, 'ToolI6', 80, 'ف. الموجزة', 80, 'Summary Inv.'),
    (21, 'ToolI7', 80, 'المشتريات', 80, 'Purchases'),
    (22, 'ToolE1', 80, 'الموظفين', 80, 'Employees'),
    (23, 'ToolE3', 80, 'الدوام اليومي', 80, 'Working Hours'),
    (24, 'ToolE4', 80, 'ترحيل الأجور', 80, 'Credit Wages'),
    (25, 'ToolE5', 80, 'تسديد الأجور', 80, 'Pay Wages'),
    (26, 'ToolExit', 80, 'الخروج', 80, 'Exit');

-- Currencies offered when a company database is made: FrmNewE reads ACC_YE, FrmNewA reads ACC_YA
-- (Money, RMoney the symbol, PMoney the name of the part, SolO parts in one unit); the chosen one
-- goes into the company's ACC_Y. FrmNewE preselects "SYP", FrmNewA "ليرة سورية".
DROP TABLE IF EXISTS ACC_YE;
CREATE TABLE ACC_YE (
    Money TEXT NOT NULL DEFAULT '',
    RMoney TEXT NOT NULL DEFAULT '',
    PMoney TEXT NOT NULL DEFAULT '',
    SolO INTEGER NOT NULL DEFAULT 100
);
INSERT INTO ACC_YE (Money, RMoney, PMoney, SolO) VALUES
    ('SYP', 'SYP', 'Piastre', 100),
    ('USD', '$', 'Cent', 100),
    ('EUR', '€', 'Cent', 100);

DROP TABLE IF EXISTS ACC_YA;
CREATE TABLE ACC_YA (
    Money TEXT NOT NULL DEFAULT '',
    RMoney TEXT NOT NULL DEFAULT '',
    PMoney TEXT NOT NULL DEFAULT '',
    SolO INTEGER NOT NULL DEFAULT 100
);
INSERT INTO ACC_YA (Money, RMoney, PMoney, SolO) VALUES
    ('ليرة سورية', 'ل.س', 'قرش', 100),
    ('دولار أمريكي', '$', 'سنت', 100),
    ('يورو', '€', 'سنت', 100);

-- Charts of accounts copied into the company's ACC_A by FrmNewE (ACC_AE "General", ACC_SE
-- "Summary") and FrmNewA (ACC_AA, ACC_SA), in Number order; "Empty" asks for Number 0 and gets
-- no row. Code/CodeR make the tree, Mos is the level, NoName marks a main account. SNoName,
-- NameKh and Kind hold the Arabic words that To_English translates, the ...E columns the English
-- ones. The Summary chart is the first 25 rows of the General one, so an account has the same
-- Number in both, and NumCode1..NumCode14 of the Constants rows below fit either.
DROP TABLE IF EXISTS ACC_AE;
CREATE TABLE ACC_AE (
    Number INTEGER PRIMARY KEY,
    Code TEXT NOT NULL DEFAULT '',
    Name TEXT NOT NULL DEFAULT '',
    CodeR TEXT NOT NULL DEFAULT '',
    NameR TEXT NOT NULL DEFAULT '',
    Mos INTEGER NOT NULL DEFAULT 1,
    NoName BOOLEAN NOT NULL DEFAULT 0,
    SNoName TEXT NOT NULL DEFAULT '',
    SNoNameE TEXT NOT NULL DEFAULT '',
    NameKh TEXT NOT NULL DEFAULT '',
    NameKhE TEXT NOT NULL DEFAULT '',
    Kind TEXT NOT NULL DEFAULT '',
    KindE TEXT NOT NULL DEFAULT ''
);
INSERT INTO ACC_AE (Number, Code, Name, CodeR, NameR, Mos, NoName, SNoName, SNoNameE, NameKh, NameKhE, Kind, KindE) VALUES
    (1, '1', 'Assets', '', '', 1, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (2, '101', 'Cash Box', '1', 'Assets', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (3, '102', 'Bank', '1', 'Assets', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (4, '103', 'Cheques', '1', 'Assets', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (5, '104', 'Customers', '1', 'Assets', 2, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'الزبائن', 'Customers'),
    (6, '2', 'Liabilities', '', '', 1, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (7, '201', 'Suppliers', '2', 'Liabilities', 2, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'الموردون', 'Suppliers'),
    (8, '202', 'VAT', '2', 'Liabilities', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (9, '203', 'Accrued Wages', '2', 'Liabilities', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (10, '3', 'Equity', '', '', 1, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (11, '301', 'Capital', '3', 'Equity', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (12, '302', 'Gains And Losses', '3', 'Equity', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (13, '4', 'Trading', '', '', 1, 1, 'رئيسي', 'Main', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (14, '401', 'First Period Inventory', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (15, '402', 'Purchases', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (16, '403', 'Purchases Returns', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (17, '404', 'Sales', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (18, '405', 'Sales Returns', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (19, '406', 'Products In', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (20, '407', 'Products Out', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (21, '5', 'Revenues And Discounts', '', '', 1, 1, 'رئيسي', 'Main', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (22, '501', 'Discount Granted', '5', 'Revenues And Discounts', 2, 0, 'فرعي', 'Part', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (23, '502', 'Discount Received', '5', 'Revenues And Discounts', 2, 0, 'فرعي', 'Part', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (24, '6', 'Expenses', '', '', 1, 1, 'رئيسي', 'Main', 'التشغيل', 'Operating Account', 'بلا', 'None'),
    (25, '601', 'Salaries And Wages', '6', 'Expenses', 2, 0, 'فرعي', 'Part', 'التشغيل', 'Operating Account', 'بلا', 'None'),
    (26, '503', 'Other Revenues', '5', 'Revenues And Discounts', 2, 0, 'فرعي', 'Part', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (27, '602', 'Rent', '6', 'Expenses', 2, 0, 'فرعي', 'Part', 'التشغيل', 'Operating Account', 'بلا', 'None'),
    (28, '603', 'Electricity And Water', '6', 'Expenses', 2, 0, 'فرعي', 'Part', 'التشغيل', 'Operating Account', 'بلا', 'None'),
    (29, '604', 'Maintenance', '6', 'Expenses', 2, 0, 'فرعي', 'Part', 'التشغيل', 'Operating Account', 'بلا', 'None');

DROP TABLE IF EXISTS ACC_SE;
CREATE TABLE ACC_SE (
    Number INTEGER PRIMARY KEY,
    Code TEXT NOT NULL DEFAULT '',
    Name TEXT NOT NULL DEFAULT '',
    CodeR TEXT NOT NULL DEFAULT '',
    NameR TEXT NOT NULL DEFAULT '',
    Mos INTEGER NOT NULL DEFAULT 1,
    NoName BOOLEAN NOT NULL DEFAULT 0,
    SNoName TEXT NOT NULL DEFAULT '',
    SNoNameE TEXT NOT NULL DEFAULT '',
    NameKh TEXT NOT NULL DEFAULT '',
    NameKhE TEXT NOT NULL DEFAULT '',
    Kind TEXT NOT NULL DEFAULT '',
    KindE TEXT NOT NULL DEFAULT ''
);
INSERT INTO ACC_SE (Number, Code, Name, CodeR, NameR, Mos, NoName, SNoName, SNoNameE, NameKh, NameKhE, Kind, KindE) VALUES
    (1, '1', 'Assets', '', '', 1, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (2, '101', 'Cash Box', '1', 'Assets', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (3, '102', 'Bank', '1', 'Assets', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (4, '103', 'Cheques', '1', 'Assets', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (5, '104', 'Customers', '1', 'Assets', 2, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'الزبائن', 'Customers'),
    (6, '2', 'Liabilities', '', '', 1, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (7, '201', 'Suppliers', '2', 'Liabilities', 2, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'الموردون', 'Suppliers'),
    (8, '202', 'VAT', '2', 'Liabilities', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (9, '203', 'Accrued Wages', '2', 'Liabilities', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (10, '3', 'Equity', '', '', 1, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (11, '301', 'Capital', '3', 'Equity', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (12, '302', 'Gains And Losses', '3', 'Equity', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (13, '4', 'Trading', '', '', 1, 1, 'رئيسي', 'Main', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (14, '401', 'First Period Inventory', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (15, '402', 'Purchases', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (16, '403', 'Purchases Returns', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (17, '404', 'Sales', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (18, '405', 'Sales Returns', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (19, '406', 'Products In', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (20, '407', 'Products Out', '4', 'Trading', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (21, '5', 'Revenues And Discounts', '', '', 1, 1, 'رئيسي', 'Main', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (22, '501', 'Discount Granted', '5', 'Revenues And Discounts', 2, 0, 'فرعي', 'Part', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (23, '502', 'Discount Received', '5', 'Revenues And Discounts', 2, 0, 'فرعي', 'Part', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (24, '6', 'Expenses', '', '', 1, 1, 'رئيسي', 'Main', 'التشغيل', 'Operating Account', 'بلا', 'None'),
    (25, '601', 'Salaries And Wages', '6', 'Expenses', 2, 0, 'فرعي', 'Part', 'التشغيل', 'Operating Account', 'بلا', 'None');

DROP TABLE IF EXISTS ACC_AA;
CREATE TABLE ACC_AA (
    Number INTEGER PRIMARY KEY,
    Code TEXT NOT NULL DEFAULT '',
    Name TEXT NOT NULL DEFAULT '',
    CodeR TEXT NOT NULL DEFAULT '',
    NameR TEXT NOT NULL DEFAULT '',
    Mos INTEGER NOT NULL DEFAULT 1,
    NoName BOOLEAN NOT NULL DEFAULT 0,
    SNoName TEXT NOT NULL DEFAULT '',
    SNoNameE TEXT NOT NULL DEFAULT '',
    NameKh TEXT NOT NULL DEFAULT '',
    NameKhE TEXT NOT NULL DEFAULT '',
    Kind TEXT NOT NULL DEFAULT '',
    KindE TEXT NOT NULL DEFAULT ''
);
INSERT INTO ACC_AA (Number, Code, Name, CodeR, NameR, Mos, NoName, SNoName, SNoNameE, NameKh, NameKhE, Kind, KindE) VALUES
    (1, '1', 'الموجودات', '', '', 1, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (2, '101', 'الصندوق', '1', 'الموجودات', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (3, '102', 'المصرف', '1', 'الموجودات', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (4, '103', 'الشيكات', '1', 'الموجودات', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (5, '104', 'الزبائن', '1', 'الموجودات', 2, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'الزبائن', 'Customers'),
    (6, '2', 'المطاليب', '', '', 1, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (7, '201', 'الموردون', '2', 'المطاليب', 2, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'الموردون', 'Suppliers'),
    (8, '202', 'ضريبة القيمة المضافة', '2', 'المطاليب', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (9, '203', 'أجور مستحقة', '2', 'المطاليب', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (10, '3', 'حقوق الملكية', '', '', 1, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (11, '301', 'رأس المال', '3', 'حقوق الملكية', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (12, '302', 'الأرباح والخسائر', '3', 'حقوق الملكية', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (13, '4', 'المتاجرة', '', '', 1, 1, 'رئيسي', 'Main', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (14, '401', 'بضاعة أول المدة', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (15, '402', 'المشتريات', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (16, '403', 'مردودات المشتريات', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (17, '404', 'المبيعات', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (18, '405', 'مردودات المبيعات', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (19, '406', 'إدخال المواد', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (20, '407', 'إخراج المواد', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (21, '5', 'الإيرادات والحسومات', '', '', 1, 1, 'رئيسي', 'Main', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (22, '501', 'الحسم الممنوح', '5', 'الإيرادات والحسومات', 2, 0, 'فرعي', 'Part', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (23, '502', 'الحسم المكتسب', '5', 'الإيرادات والحسومات', 2, 0, 'فرعي', 'Part', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (24, '6', 'المصاريف', '', '', 1, 1, 'رئيسي', 'Main', 'التشغيل', 'Operating Account', 'بلا', 'None'),
    (25, '601', 'الرواتب والأجور', '6', 'المصاريف', 2, 0, 'فرعي', 'Part', 'التشغيل', 'Operating Account', 'بلا', 'None'),
    (26, '503', 'إيرادات أخرى', '5', 'الإيرادات والحسومات', 2, 0, 'فرعي', 'Part', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (27, '602', 'الإيجارات', '6', 'المصاريف', 2, 0, 'فرعي', 'Part', 'التشغيل', 'Operating Account', 'بلا', 'None'),
    (28, '603', 'الكهرباء والماء', '6', 'المصاريف', 2, 0, 'فرعي', 'Part', 'التشغيل', 'Operating Account', 'بلا', 'None'),
    (29, '604', 'الصيانة', '6', 'المصاريف', 2, 0, 'فرعي', 'Part', 'التشغيل', 'Operating Account', 'بلا', 'None');

DROP TABLE IF EXISTS ACC_SA;
CREATE TABLE ACC_SA (
    Number INTEGER PRIMARY KEY,
    Code TEXT NOT NULL DEFAULT '',
    Name TEXT NOT NULL DEFAULT '',
    CodeR TEXT NOT NULL DEFAULT '',
    NameR TEXT NOT NULL DEFAULT '',
    Mos INTEGER NOT NULL DEFAULT 1,
    NoName BOOLEAN NOT NULL DEFAULT 0,
    SNoName TEXT NOT NULL DEFAULT '',
    SNoNameE TEXT NOT NULL DEFAULT '',
    NameKh TEXT NOT NULL DEFAULT '',
    NameKhE TEXT NOT NULL DEFAULT '',
    Kind TEXT NOT NULL DEFAULT '',
    KindE TEXT NOT NULL DEFAULT ''
);
INSERT INTO ACC_SA (Number, Code, Name, CodeR, NameR, Mos, NoName, SNoName, SNoNameE, NameKh, NameKhE, Kind, KindE) VALUES
    (1, '1', 'الموجودات', '', '', 1, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (2, '101', 'الصندوق', '1', 'الموجودات', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (3, '102', 'المصرف', '1', 'الموجودات', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (4, '103', 'الشيكات', '1', 'الموجودات', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (5, '104', 'الزبائن', '1', 'الموجودات', 2, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'الزبائن', 'Customers'),
    (6, '2', 'المطاليب', '', '', 1, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (7, '201', 'الموردون', '2', 'المطاليب', 2, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'الموردون', 'Suppliers'),
    (8, '202', 'ضريبة القيمة المضافة', '2', 'المطاليب', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (9, '203', 'أجور مستحقة', '2', 'المطاليب', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (10, '3', 'حقوق الملكية', '', '', 1, 1, 'رئيسي', 'Main', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (11, '301', 'رأس المال', '3', 'حقوق الملكية', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (12, '302', 'الأرباح والخسائر', '3', 'حقوق الملكية', 2, 0, 'فرعي', 'Part', 'الميزانية', 'Balance Sheet', 'بلا', 'None'),
    (13, '4', 'المتاجرة', '', '', 1, 1, 'رئيسي', 'Main', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (14, '401', 'بضاعة أول المدة', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (15, '402', 'المشتريات', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (16, '403', 'مردودات المشتريات', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (17, '404', 'المبيعات', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (18, '405', 'مردودات المبيعات', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (19, '406', 'إدخال المواد', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (20, '407', 'إخراج المواد', '4', 'المتاجرة', 2, 0, 'فرعي', 'Part', 'المتاجرة', 'Trading Account', 'بلا', 'None'),
    (21, '5', 'الإيرادات والحسومات', '', '', 1, 1, 'رئيسي', 'Main', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (22, '501', 'الحسم الممنوح', '5', 'الإيرادات والحسومات', 2, 0, 'فرعي', 'Part', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (23, '502', 'الحسم المكتسب', '5', 'الإيرادات والحسومات', 2, 0, 'فرعي', 'Part', 'الأرباح والخسائر', 'Gains & Losses', 'بلا', 'None'),
    (24, '6', 'المصاريف', '', '', 1, 1, 'رئيسي', 'Main', 'التشغيل', 'Operating Account', 'بلا', 'None'),
    (25, '601', 'الرواتب والأجور', '6', 'المصاريف', 2, 0, 'فرعي', 'Part', 'التشغيل', 'Operating Account', 'بلا', 'None');

-- Company settings copied into the company's Constants by FrmNewE (ConstantsE) and FrmNewA
-- (ConstantsA): the first row for the General chart, the second for Summary and Empty. Money,
-- SalePriceE and UserName come from the form, so they are not here. Code1..Code14 are the fixed
-- accounts of FrmCNE1 (1 cash box, 2 first period inventory, 3 gains and losses, 4 discount
-- granted, 5 purchases, 6 purchases returns, 7 sales, 8 sales returns, 9 products in,
-- 10 products out, 11 cheques, 12 VAT, 13 capital, 14 discount received), NumCode1..NumCode14
-- their Number in ACC_A. Stock is the name of the warehouse that FrmNewE/FrmNewA write into Stock_V;
-- Kind (default shift), SalePrice, PurPrice and PurPriceE (week end day) hold the Arabic words
-- that To_English translates, as FrmCNE1 stores them. Check3 on (Close asks whether to save: the
-- only way the Invoices Payment screens FrmSQE1/6/7 and FrmSQA1/6/7 save), the others off.
DROP TABLE IF EXISTS ConstantsE;
CREATE TABLE ConstantsE (
    Check0 BOOLEAN NOT NULL DEFAULT 0,
    Check1 BOOLEAN NOT NULL DEFAULT 0,
    Check2 BOOLEAN NOT NULL DEFAULT 0,
    Check3 BOOLEAN NOT NULL DEFAULT 0,
    Check4 BOOLEAN NOT NULL DEFAULT 0,
    Check5 BOOLEAN NOT NULL DEFAULT 0,
    Check6 BOOLEAN NOT NULL DEFAULT 0,
    Check7 BOOLEAN NOT NULL DEFAULT 0,
    Check8 BOOLEAN NOT NULL DEFAULT 0,
    Check9 BOOLEAN NOT NULL DEFAULT 0,
    Check10 BOOLEAN NOT NULL DEFAULT 0,
    Check11 BOOLEAN NOT NULL DEFAULT 0,
    Check12 BOOLEAN NOT NULL DEFAULT 0,
    Check13 BOOLEAN NOT NULL DEFAULT 0,
    Check14 BOOLEAN NOT NULL DEFAULT 0,
    Check15 BOOLEAN NOT NULL DEFAULT 0,
    Check16 BOOLEAN NOT NULL DEFAULT 0,
    Check17 BOOLEAN NOT NULL DEFAULT 0,
    Check18 BOOLEAN NOT NULL DEFAULT 0,
    Check19 BOOLEAN NOT NULL DEFAULT 0,
    Check20 BOOLEAN NOT NULL DEFAULT 0,
    Check21 BOOLEAN NOT NULL DEFAULT 0,
    Check22 BOOLEAN NOT NULL DEFAULT 0,
    Check23 BOOLEAN NOT NULL DEFAULT 0,
    Check24 BOOLEAN NOT NULL DEFAULT 0,
    Check25 BOOLEAN NOT NULL DEFAULT 0,
    Check26 BOOLEAN NOT NULL DEFAULT 0,
    Check27 BOOLEAN NOT NULL DEFAULT 0,
    Check28 BOOLEAN NOT NULL DEFAULT 0,
    Check29 BOOLEAN NOT NULL DEFAULT 0,
    Check30 BOOLEAN NOT NULL DEFAULT 0,
    Check31 BOOLEAN NOT NULL DEFAULT 0,
    Check32 BOOLEAN NOT NULL DEFAULT 0,
    Check33 BOOLEAN NOT NULL DEFAULT 0,
    Check34 BOOLEAN NOT NULL DEFAULT 0,
    Check35 BOOLEAN NOT NULL DEFAULT 0,
    Check36 BOOLEAN NOT NULL DEFAULT 0,
    Check37 BOOLEAN NOT NULL DEFAULT 0,
    Check38 BOOLEAN NOT NULL DEFAULT 0,
    Check39 BOOLEAN NOT NULL DEFAULT 0,
    Stock TEXT NOT NULL DEFAULT '',
    SGroup TEXT NOT NULL DEFAULT '',
    Kind TEXT NOT NULL DEFAULT '',
    SalePrice TEXT NOT NULL DEFAULT '',
    PurPrice TEXT NOT NULL DEFAULT '',
    PurPriceE TEXT NOT NULL DEFAULT '',
    Code1 TEXT NOT NULL DEFAULT '',
    Name1 TEXT NOT NULL DEFAULT '',
    Code2 TEXT NOT NULL DEFAULT '',
    Name2 TEXT NOT NULL DEFAULT '',
    Code3 TEXT NOT NULL DEFAULT '',
    Name3 TEXT NOT NULL DEFAULT '',
    Code4 TEXT NOT NULL DEFAULT '',
    Name4 TEXT NOT NULL DEFAULT '',
    Code5 TEXT NOT NULL DEFAULT '',
    Name5 TEXT NOT NULL DEFAULT '',
    Code6 TEXT NOT NULL DEFAULT '',
    Name6 TEXT NOT NULL DEFAULT '',
    Code7 TEXT NOT NULL DEFAULT '',
    Name7 TEXT NOT NULL DEFAULT '',
    Code8 TEXT NOT NULL DEFAULT '',
    Name8 TEXT NOT NULL DEFAULT '',
    Code9 TEXT NOT NULL DEFAULT '',
    Name9 TEXT NOT NULL DEFAULT '',
    Code10 TEXT NOT NULL DEFAULT '',
    Name10 TEXT NOT NULL DEFAULT '',
    Code11 TEXT NOT NULL DEFAULT '',
    Name11 TEXT NOT NULL DEFAULT '',
    Code12 TEXT NOT NULL DEFAULT '',
    Name12 TEXT NOT NULL DEFAULT '',
    Code13 TEXT NOT NULL DEFAULT '',
    Name13 TEXT NOT NULL DEFAULT '',
    Code14 TEXT NOT NULL DEFAULT '',
    Name14 TEXT NOT NULL DEFAULT '',
    NumCode1 INTEGER NOT NULL DEFAULT 0,
    NumCode2 INTEGER NOT NULL DEFAULT 0,
    NumCode3 INTEGER NOT NULL DEFAULT 0,
    NumCode4 INTEGER NOT NULL DEFAULT 0,
    NumCode5 INTEGER NOT NULL DEFAULT 0,
    NumCode6 INTEGER NOT NULL DEFAULT 0,
    NumCode7 INTEGER NOT NULL DEFAULT 0,
    NumCode8 INTEGER NOT NULL DEFAULT 0,
    NumCode9 INTEGER NOT NULL DEFAULT 0,
    NumCode10 INTEGER NOT NULL DEFAULT 0,
    NumCode11 INTEGER NOT NULL DEFAULT 0,
    NumCode12 INTEGER NOT NULL DEFAULT 0,
    NumCode13 INTEGER NOT NULL DEFAULT 0,
    NumCode14 INTEGER NOT NULL DEFAULT 0,
    Title1 TEXT NOT NULL DEFAULT '',
    Title2 TEXT NOT NULL DEFAULT '',
    Title3 TEXT NOT NULL DEFAULT '',
    Digits INTEGER NOT NULL DEFAULT 0,
    SDataBase TEXT NOT NULL DEFAULT ''
);
INSERT INTO ConstantsE (Check0, Check1, Check2, Check3, Check4, Check5, Check6, Check7, Check8, Check9, Check10, Check11, Check12, Check13, Check14, Check15, Check16, Check17, Check18, Check19, Check20, Check21, Check22, Check23, Check24, Check25, Check26, Check27, Check28, Check29, Check30, Check31, Check32, Check33, Check34, Check35, Check36, Check37, Check38, Check39, Stock, SGroup, Kind, SalePrice, PurPrice, PurPriceE, Code1, Name1, Code2, Name2, Code3, Name3, Code4, Name4, Code5, Name5, Code6, Name6, Code7, Name7, Code8, Name8, Code9, Name9, Code10, Name10, Code11, Name11, Code12, Name12, Code13, Name13, Code14, Name14, NumCode1, NumCode2, NumCode3, NumCode4, NumCode5, NumCode6, NumCode7, NumCode8, NumCode9, NumCode10, NumCode11, NumCode12, NumCode13, NumCode14, Title1, Title2, Title3, Digits, SDataBase)
VALUES
    (0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 'Warehouse', '', 'وردية 1', 'مبيع طاولة', 'وسطي التكلفة', 'الجمعة', '101', 'Cash Box', '401', 'First Period Inventory', '302', 'Gains And Losses', '501', 'Discount Granted', '402', 'Purchases', '403', 'Purchases Returns', '404', 'Sales', '405', 'Sales Returns', '406', 'Products In', '407', 'Products Out', '103', 'Cheques', '202', 'VAT', '301', 'Capital', '502', 'Discount Received', 2, 14, 12, 22, 15, 16, 17, 18, 19, 20, 4, 8, 11, 23, '', '', '', 2, ''),
    (0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 'Warehouse', '', 'وردية 1', 'مبيع طاولة', 'وسطي التكلفة', 'الجمعة', '101', 'Cash Box', '401', 'First Period Inventory', '302', 'Gains And Losses', '501', 'Discount Granted', '402', 'Purchases', '403', 'Purchases Returns', '404', 'Sales', '405', 'Sales Returns', '406', 'Products In', '407', 'Products Out', '103', 'Cheques', '202', 'VAT', '301', 'Capital', '502', 'Discount Received', 2, 14, 12, 22, 15, 16, 17, 18, 19, 20, 4, 8, 11, 23, '', '', '', 2, '');

DROP TABLE IF EXISTS ConstantsA;
CREATE TABLE ConstantsA (
    Check0 BOOLEAN NOT NULL DEFAULT 0,
    Check1 BOOLEAN NOT NULL DEFAULT 0,
    Check2 BOOLEAN NOT NULL DEFAULT 0,
    Check3 BOOLEAN NOT NULL DEFAULT 0,
    Check4 BOOLEAN NOT NULL DEFAULT 0,
    Check5 BOOLEAN NOT NULL DEFAULT 0,
    Check6 BOOLEAN NOT NULL DEFAULT 0,
    Check7 BOOLEAN NOT NULL DEFAULT 0,
    Check8 BOOLEAN NOT NULL DEFAULT 0,
    Check9 BOOLEAN NOT NULL DEFAULT 0,
    Check10 BOOLEAN NOT NULL DEFAULT 0,
    Check11 BOOLEAN NOT NULL DEFAULT 0,
    Check12 BOOLEAN NOT NULL DEFAULT 0,
    Check13 BOOLEAN NOT NULL DEFAULT 0,
    Check14 BOOLEAN NOT NULL DEFAULT 0,
    Check15 BOOLEAN NOT NULL DEFAULT 0,
    Check16 BOOLEAN NOT NULL DEFAULT 0,
    Check17 BOOLEAN NOT NULL DEFAULT 0,
    Check18 BOOLEAN NOT NULL DEFAULT 0,
    Check19 BOOLEAN NOT NULL DEFAULT 0,
    Check20 BOOLEAN NOT NULL DEFAULT 0,
    Check21 BOOLEAN NOT NULL DEFAULT 0,
    Check22 BOOLEAN NOT NULL DEFAULT 0,
    Check23 BOOLEAN NOT NULL DEFAULT 0,
    Check24 BOOLEAN NOT NULL DEFAULT 0,
    Check25 BOOLEAN NOT NULL DEFAULT 0,
    Check26 BOOLEAN NOT NULL DEFAULT 0,
    Check27 BOOLEAN NOT NULL DEFAULT 0,
    Check28 BOOLEAN NOT NULL DEFAULT 0,
    Check29 BOOLEAN NOT NULL DEFAULT 0,
    Check30 BOOLEAN NOT NULL DEFAULT 0,
    Check31 BOOLEAN NOT NULL DEFAULT 0,
    Check32 BOOLEAN NOT NULL DEFAULT 0,
    Check33 BOOLEAN NOT NULL DEFAULT 0,
    Check34 BOOLEAN NOT NULL DEFAULT 0,
    Check35 BOOLEAN NOT NULL DEFAULT 0,
    Check36 BOOLEAN NOT NULL DEFAULT 0,
    Check37 BOOLEAN NOT NULL DEFAULT 0,
    Check38 BOOLEAN NOT NULL DEFAULT 0,
    Check39 BOOLEAN NOT NULL DEFAULT 0,
    Stock TEXT NOT NULL DEFAULT '',
    SGroup TEXT NOT NULL DEFAULT '',
    Kind TEXT NOT NULL DEFAULT '',
    SalePrice TEXT NOT NULL DEFAULT '',
    PurPrice TEXT NOT NULL DEFAULT '',
    PurPriceE TEXT NOT NULL DEFAULT '',
    Code1 TEXT NOT NULL DEFAULT '',
    Name1 TEXT NOT NULL DEFAULT '',
    Code2 TEXT NOT NULL DEFAULT '',
    Name2 TEXT NOT NULL DEFAULT '',
    Code3 TEXT NOT NULL DEFAULT '',
    Name3 TEXT NOT NULL DEFAULT '',
    Code4 TEXT NOT NULL DEFAULT '',
    Name4 TEXT NOT NULL DEFAULT '',
    Code5 TEXT NOT NULL DEFAULT '',
    Name5 TEXT NOT NULL DEFAULT '',
    Code6 TEXT NOT NULL DEFAULT '',
    Name6 TEXT NOT NULL DEFAULT '',
    Code7 TEXT NOT NULL DEFAULT '',
    Name7 TEXT NOT NULL DEFAULT '',
    Code8 TEXT NOT NULL DEFAULT '',
    Name8 TEXT NOT NULL DEFAULT '',
    Code9 TEXT NOT NULL DEFAULT '',
    Name9 TEXT NOT NULL DEFAULT '',
    Code10 TEXT NOT NULL DEFAULT '',
    Name10 TEXT NOT NULL DEFAULT '',
    Code11 TEXT NOT NULL DEFAULT '',
    Name11 TEXT NOT NULL DEFAULT '',
    Code12 TEXT NOT NULL DEFAULT '',
    Name12 TEXT NOT NULL DEFAULT '',
    Code13 TEXT NOT NULL DEFAULT '',
    Name13 TEXT NOT NULL DEFAULT '',
    Code14 TEXT NOT NULL DEFAULT '',
    Name14 TEXT NOT NULL DEFAULT '',
    NumCode1 INTEGER NOT NULL DEFAULT 0,
    NumCode2 INTEGER NOT NULL DEFAULT 0,
    NumCode3 INTEGER NOT NULL DEFAULT 0,
    NumCode4 INTEGER NOT NULL DEFAULT 0,
    NumCode5 INTEGER NOT NULL DEFAULT 0,
    NumCode6 INTEGER NOT NULL DEFAULT 0,
    NumCode7 INTEGER NOT NULL DEFAULT 0,
    NumCode8 INTEGER NOT NULL DEFAULT 0,
    NumCode9 INTEGER NOT NULL DEFAULT 0,
    NumCode10 INTEGER NOT NULL DEFAULT 0,
    NumCode11 INTEGER NOT NULL DEFAULT 0,
    NumCode12 INTEGER NOT NULL DEFAULT 0,
    NumCode13 INTEGER NOT NULL DEFAULT 0,
    NumCode14 INTEGER NOT NULL DEFAULT 0,
    Title1 TEXT NOT NULL DEFAULT '',
    Title2 TEXT NOT NULL DEFAULT '',
    Title3 TEXT NOT NULL DEFAULT '',
    Digits INTEGER NOT NULL DEFAULT 0,
    SDataBase TEXT NOT NULL DEFAULT ''
);
INSERT INTO ConstantsA (Check0, Check1, Check2, Check3, Check4, Check5, Check6, Check7, Check8, Check9, Check10, Check11, Check12, Check13, Check14, Check15, Check16, Check17, Check18, Check19, Check20, Check21, Check22, Check23, Check24, Check25, Check26, Check27, Check28, Check29, Check30, Check31, Check32, Check33, Check34, Check35, Check36, Check37, Check38, Check39, Stock, SGroup, Kind, SalePrice, PurPrice, PurPriceE, Code1, Name1, Code2, Name2, Code3, Name3, Code4, Name4, Code5, Name5, Code6, Name6, Code7, Name7, Code8, Name8, Code9, Name9, Code10, Name10, Code11, Name11, Code12, Name12, Code13, Name13, Code14, Name14, NumCode1, NumCode2, NumCode3, NumCode4, NumCode5, NumCode6, NumCode7, NumCode8, NumCode9, NumCode10, NumCode11, NumCode12, NumCode13, NumCode14, Title1, Title2, Title3, Digits, SDataBase)
VALUES
    (0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 'مستودع', '', 'وردية 1', 'مبيع طاولة', 'وسطي التكلفة', 'الجمعة', '101', 'الصندوق', '401', 'بضاعة أول المدة', '302', 'الأرباح والخسائر', '501', 'الحسم الممنوح', '402', 'المشتريات', '403', 'مردودات المشتريات', '404', 'المبيعات', '405', 'مردودات المبيعات', '406', 'إدخال المواد', '407', 'إخراج المواد', '103', 'الشيكات', '202', 'ضريبة القيمة المضافة', '301', 'رأس المال', '502', 'الحسم المكتسب', 2, 14, 12, 22, 15, 16, 17, 18, 19, 20, 4, 8, 11, 23, '', '', '', 2, ''),
    (0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 'مستودع', '', 'وردية 1', 'مبيع طاولة', 'وسطي التكلفة', 'الجمعة', '101', 'الصندوق', '401', 'بضاعة أول المدة', '302', 'الأرباح والخسائر', '501', 'الحسم الممنوح', '402', 'المشتريات', '403', 'مردودات المشتريات', '404', 'المبيعات', '405', 'مردودات المبيعات', '406', 'إدخال المواد', '407', 'إخراج المواد', '103', 'الشيكات', '202', 'ضريبة القيمة المضافة', '301', 'رأس المال', '502', 'الحسم المكتسب', 2, 14, 12, 22, 15, 16, 17, 18, 19, 20, 4, 8, 11, 23, '', '', '', 2, '');

-- More company settings copied into the company's Others by FrmNewE (OthersE) and FrmNewA
-- (OthersA), first row General, second Summary and Empty: Text05/Text06 bank account,
-- Text07 attendance file type, Text16 work days in a week, Text17/Text18 salaries and wages
-- account, Text19/Text20 accrued wages account; the rest (printer, photo folder, attendance
-- file fields) empty.
DROP TABLE IF EXISTS OthersE;
CREATE TABLE OthersE (
    Text01 TEXT NOT NULL DEFAULT '',
    Text02 TEXT NOT NULL DEFAULT '',
    Text03 TEXT NOT NULL DEFAULT '',
    Text04 TEXT NOT NULL DEFAULT '',
    Text05 TEXT NOT NULL DEFAULT '',
    Text06 TEXT NOT NULL DEFAULT '',
    Text07 TEXT NOT NULL DEFAULT '',
    Text08 TEXT NOT NULL DEFAULT '',
    Text09 TEXT NOT NULL DEFAULT '',
    Text10 TEXT NOT NULL DEFAULT '',
    Text11 TEXT NOT NULL DEFAULT '',
    Text12 TEXT NOT NULL DEFAULT '',
    Text13 TEXT NOT NULL DEFAULT '',
    Text14 TEXT NOT NULL DEFAULT '',
    Text15 TEXT NOT NULL DEFAULT '',
    Text16 TEXT NOT NULL DEFAULT '',
    Text17 TEXT NOT NULL DEFAULT '',
    Text18 TEXT NOT NULL DEFAULT '',
    Text19 TEXT NOT NULL DEFAULT '',
    Text20 TEXT NOT NULL DEFAULT ''
);
INSERT INTO OthersE (Text01, Text02, Text03, Text04, Text05, Text06, Text07, Text08, Text09, Text10, Text11, Text12, Text13, Text14, Text15, Text16, Text17, Text18, Text19, Text20)
VALUES
    ('', '', '', '', '102', 'Bank', 'Excel File', '', '', '', '', '', '', '', '', '6', '601', 'Salaries And Wages', '203', 'Accrued Wages'),
    ('', '', '', '', '102', 'Bank', 'Excel File', '', '', '', '', '', '', '', '', '6', '601', 'Salaries And Wages', '203', 'Accrued Wages');

DROP TABLE IF EXISTS OthersA;
CREATE TABLE OthersA (
    Text01 TEXT NOT NULL DEFAULT '',
    Text02 TEXT NOT NULL DEFAULT '',
    Text03 TEXT NOT NULL DEFAULT '',
    Text04 TEXT NOT NULL DEFAULT '',
    Text05 TEXT NOT NULL DEFAULT '',
    Text06 TEXT NOT NULL DEFAULT '',
    Text07 TEXT NOT NULL DEFAULT '',
    Text08 TEXT NOT NULL DEFAULT '',
    Text09 TEXT NOT NULL DEFAULT '',
    Text10 TEXT NOT NULL DEFAULT '',
    Text11 TEXT NOT NULL DEFAULT '',
    Text12 TEXT NOT NULL DEFAULT '',
    Text13 TEXT NOT NULL DEFAULT '',
    Text14 TEXT NOT NULL DEFAULT '',
    Text15 TEXT NOT NULL DEFAULT '',
    Text16 TEXT NOT NULL DEFAULT '',
    Text17 TEXT NOT NULL DEFAULT '',
    Text18 TEXT NOT NULL DEFAULT '',
    Text19 TEXT NOT NULL DEFAULT '',
    Text20 TEXT NOT NULL DEFAULT ''
);
INSERT INTO OthersA (Text01, Text02, Text03, Text04, Text05, Text06, Text07, Text08, Text09, Text10, Text11, Text12, Text13, Text14, Text15, Text16, Text17, Text18, Text19, Text20)
VALUES
    ('', '', '', '', '102', 'المصرف', 'Excel File', '', '', '', '', '', '', '', '', '6', '601', 'الرواتب والأجور', '203', 'أجور مستحقة'),
    ('', '', '', '', '102', 'المصرف', 'Excel File', '', '', '', '', '', '', '', '', '6', '601', 'الرواتب والأجور', '203', 'أجور مستحقة');

DROP TABLE IF EXISTS List;
-- Grid column definitions for DataBase.Mdb: the List table that FrmNewE/FrmNewA copy into each new
-- company database, and that Read_Records, Flex_Size_Caption and FrmFilterA/E read there.
-- Table_Number is the number each form passes to Read_Records (English forms add 100); Field_Type is
-- N number, D date, B flag, T text, as FrmFilterA/E expect.
CREATE TABLE [List] ([Number] INTEGER PRIMARY KEY AUTOINCREMENT, [Table_Number] DOUBLE DEFAULT 0, [Serial_Number] DOUBLE DEFAULT 0, [Field_Name] TEXT DEFAULT '', [Field_Caption1] TEXT DEFAULT '', [Field_Caption2] TEXT DEFAULT '', [Field_Width] DOUBLE DEFAULT 0, [Def_Field_Caption2] TEXT DEFAULT '', [Def_Field_Width] DOUBLE DEFAULT 0, [Field_Type] TEXT DEFAULT '');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (1, 1, 'Code', 'رمز الحساب', 'رمز الحساب', 116, 'رمز الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (1, 2, 'CodeR', 'الحساب الرئيسي', 'الحساب الرئيسي', 118, 'الحساب الرئيسي', 118, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (1, 3, 'Name', 'اسم الحساب', 'اسم الحساب', 200, 'اسم الحساب', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (1, 4, 'Kind', 'نوع الحساب', 'نوع الحساب', 116, 'نوع الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (1, 5, 'NameKh', 'الحساب الختامي', 'الحساب الختامي', 124, 'الحساب الختامي', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (1, 6, 'SP', 'حساب خاص', 'حساب خاص', 140, 'حساب خاص', 140, 'B');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (1, 7, 'Rased', 'الرصيد', 'الرصيد', 100, 'الرصيد', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (1, 8, 'SSelect', 'تحديد', 'تحديد', 68, 'تحديد', 68, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (2, 1, 'Code', 'رمز الزبون', 'رمز الزبون', 124, 'رمز الزبون', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (2, 2, 'Name', 'اسم الزبون', 'اسم الزبون', 180, 'اسم الزبون', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (2, 3, 'CodeR', 'الزبون الرئيسي', 'الزبون الرئيسي', 124, 'الزبون الرئيسي', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (2, 4, 'Phone1', 'رقم الهاتف', 'رقم الهاتف', 100, 'رقم الهاتف', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (2, 5, 'Phone3', 'رقم الجوال', 'رقم الجوال', 100, 'رقم الجوال', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (2, 6, 'Money', 'العملة', 'العملة', 84, 'العملة', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (2, 7, 'Maden', 'مجموع مدين', 'مجموع مدين', 116, 'مجموع مدين', 116, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (2, 8, 'Daen', 'مجموع دائن', 'مجموع دائن', 124, 'مجموع دائن', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (2, 9, 'Rased', 'الرصيد', 'الرصيد', 90, 'الرصيد', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (2, 10, 'Srased', 'نوع الرصيد', 'نوع الرصيد', 116, 'نوع الرصيد', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (2, 11, 'SSelect', 'تحديد', 'تحديد', 68, 'تحديد', 68, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (3, 1, 'Code', 'الرمز', 'الرمز', 90, 'الرمز', 90, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (3, 2, 'NameA', 'الاسم', 'الاسم', 180, 'الاسم', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (3, 3, 'NameE', 'الاسم الأجنبي', 'الاسم الأجنبي', 150, 'الاسم الأجنبي', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (3, 4, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (3, 5, 'Type1', 'الوحدة الأولى', 'الوحدة الأولى', 111, 'الوحدة الأولى', 111, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (3, 6, 'Price1', 'سعر الوحدة الأولى', 'سعر الوحدة الأولى', 139, 'سعر الوحدة الأولى', 139, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (3, 7, 'NumNow1', 'الكمية الحالية 1', 'الكمية الحالية 1', 132, 'الكمية الحالية 1', 132, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (3, 8, 'Type2', 'الوحدة الثانية', 'الوحدة الثانية', 118, 'الوحدة الثانية', 118, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (3, 9, 'Price2', 'سعر الوحدة الثانية', 'سعر الوحدة الثانية', 146, 'سعر الوحدة الثانية', 146, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (3, 10, 'NumNow2', 'الكمية الحالية 2', 'الكمية الحالية 2', 132, 'الكمية الحالية 2', 132, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 1, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 2, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 3, 'Code', 'رمز المادة', 'رمز المادة', 116, 'رمز المادة', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 4, 'Name', 'إسم المادة', 'إسم المادة', 180, 'إسم المادة', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 5, 'BarCode', 'الباركود', 'الباركود', 100, 'الباركود', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 6, 'Serial', 'الرقم التسلسلي', 'الرقم التسلسلي', 118, 'الرقم التسلسلي', 118, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 7, 'Mensure', 'القياس', 'القياس', 80, 'القياس', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 8, 'Color', 'اللون', 'اللون', 80, 'اللون', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 9, 'Qty', 'الكمية', 'الكمية', 70, 'الكمية', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 10, 'Type', 'الوحدة', 'الوحدة', 80, 'الوحدة', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 11, 'UPrice', 'السعر الإفرادي', 'السعر الإفرادي', 118, 'السعر الإفرادي', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 12, 'Total', 'السعر الإجمالي', 'السعر الإجمالي', 118, 'السعر الإجمالي', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 13, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 14, 'Date1', 'تاريخ الإنتاج', 'تاريخ الإنتاج', 164, 'تاريخ الإنتاج', 164, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (4, 15, 'Date2', 'تاريخ الصلاحية', 'تاريخ الصلاحية', 118, 'تاريخ الصلاحية', 118, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 1, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 2, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 3, 'Code', 'رمز المادة', 'رمز المادة', 116, 'رمز المادة', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 4, 'Name', 'إسم المادة', 'إسم المادة', 180, 'إسم المادة', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 5, 'BarCode', 'الباركود', 'الباركود', 100, 'الباركود', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 6, 'Serial', 'الرقم التسلسلي', 'الرقم التسلسلي', 118, 'الرقم التسلسلي', 118, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 7, 'Mensure', 'القياس', 'القياس', 80, 'القياس', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 8, 'Color', 'اللون', 'اللون', 80, 'اللون', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 9, 'Qty', 'الكمية', 'الكمية', 70, 'الكمية', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 10, 'Type', 'الوحدة', 'الوحدة', 80, 'الوحدة', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 11, 'Discount', 'الحسم', 'الحسم', 84, 'الحسم', 84, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 12, 'VAT', 'الضريبة', 'الضريبة', 70, 'الضريبة', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 13, 'UPrice', 'السعر الإفرادي', 'السعر الإفرادي', 118, 'السعر الإفرادي', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 14, 'Total', 'السعر الإجمالي', 'السعر الإجمالي', 118, 'السعر الإجمالي', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 15, 'TVAT', 'مجموع الضريبة', 'مجموع الضريبة', 111, 'مجموع الضريبة', 111, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 16, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 17, 'Date1', 'تاريخ الإنتاج', 'تاريخ الإنتاج', 164, 'تاريخ الإنتاج', 164, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 18, 'Date2', 'تاريخ الصلاحية', 'تاريخ الصلاحية', 118, 'تاريخ الصلاحية', 118, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 19, 'Balance', 'الكمية المتبقية', 'الكمية المتبقية', 125, 'الكمية المتبقية', 125, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 20, 'NameE', 'إسم المادة الثاني', 'إسم المادة الثاني', 172, 'إسم المادة الثاني', 172, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (5, 21, 'GNum', 'غير قابل للحسم', 'غير قابل للحسم', 0, 'غير قابل للحسم', 0, 'B');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 1, 'Maden', 'مدين', 'مدين', 100, 'مدين', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 2, 'Daen', 'دائن', 'دائن', 100, 'دائن', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 3, 'Code', 'رمز الحساب', 'رمز الحساب', 116, 'رمز الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 4, 'Name', 'إسم الحساب', 'إسم الحساب', 180, 'إسم الحساب', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 5, 'Note', 'البيان', 'البيان', 200, 'البيان', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 6, 'Money', 'إسم العملة', 'إسم العملة', 90, 'إسم العملة', 90, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 7, 'SolM', 'سعر التعادل', 'سعر التعادل', 124, 'سعر التعادل', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 8, 'NoInv', 'نوع المستند', 'نوع المستند', 0, 'نوع المستند', 0, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 9, 'SNumDoc', 'رقم المستند', 'رقم المستند', 108, 'رقم المستند', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 10, 'RMoney', 'رمز العملة', 'رمز العملة', 0, 'رمز العملة', 0, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 11, 'NumInv', 'رقم الفاتورة', 'رقم الفاتورة', 0, 'رقم الفاتورة', 0, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 12, 'NumDoc', 'رقم السند', 'رقم السند', 0, 'رقم السند', 0, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 13, 'CCode', 'رمز المركز', 'رمز المركز', 108, 'رمز المركز', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 14, 'Customer', 'إسم المركز', 'إسم المركز', 150, 'إسم المركز', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (6, 15, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 130, 'نوع المستند', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 3, 'NumInv', 'رقم المستند', 'رقم المستند', 108, 'رقم المستند', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 4, 'Code', 'رمز الحساب', 'رمز الحساب', 116, 'رمز الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 5, 'Name', 'اسم الحساب', 'اسم الحساب', 150, 'اسم الحساب', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 6, 'CCode', 'رمز الزبون', 'رمز الزبون', 124, 'رمز الزبون', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 7, 'Customer', 'الزبون', 'الزبون', 150, 'الزبون', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 8, 'SalesMan', 'المندوب', 'المندوب', 100, 'المندوب', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 9, 'Money', 'العملة', 'العملة', 84, 'العملة', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 10, 'Total', 'الإجمالي', 'الإجمالي', 100, 'الإجمالي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 11, 'Discount', 'نسبة الحسم', 'نسبة الحسم', 100, 'نسبة الحسم', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 12, 'MVAT', 'الضريبة', 'الضريبة', 80, 'الضريبة', 80, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 13, 'SolNet', 'الصافي', 'الصافي', 100, 'الصافي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 14, 'SolPay', 'المدفوع', 'المدفوع', 100, 'المدفوع', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (7, 15, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 1, 'Daen', 'المقبوض', 'المقبوض', 116, 'المقبوض', 116, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 2, 'Maden', 'المدفوع', 'المدفوع', 124, 'المدفوع', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 3, 'Code', 'رمز الحساب', 'رمز الحساب', 116, 'رمز الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 4, 'Name', 'إسم الحساب', 'إسم الحساب', 180, 'إسم الحساب', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 5, 'Note', 'البيان', 'البيان', 200, 'البيان', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 6, 'Money', 'إسم العملة', 'إسم العملة', 90, 'إسم العملة', 90, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 7, 'SolM', 'سعر التعادل', 'سعر التعادل', 124, 'سعر التعادل', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 8, 'NoInv', 'نوع المستند', 'نوع المستند', 0, 'نوع المستند', 0, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 9, 'SNumDoc', 'رقم المستند', 'رقم المستند', 108, 'رقم المستند', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 10, 'RMoney', 'رمز العملة', 'رمز العملة', 0, 'رمز العملة', 0, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 11, 'NumInv', 'رقم الفاتورة', 'رقم الفاتورة', 0, 'رقم الفاتورة', 0, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 12, 'NumDoc', 'رقم السند', 'رقم السند', 0, 'رقم السند', 0, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 13, 'CCode', 'رمز المركز', 'رمز المركز', 108, 'رمز المركز', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 14, 'Customer', 'إسم المركز', 'إسم المركز', 150, 'إسم المركز', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (8, 15, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (9, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (9, 2, 'NumRec', 'رقم الإيصال', 'رقم الإيصال', 100, 'رقم الإيصال', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (9, 3, 'NoInv', 'نوع الإيصال', 'نوع الإيصال', 116, 'نوع الإيصال', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (9, 4, 'CodeD', 'رمز الحساب النقدي', 'رمز الحساب النقدي', 156, 'رمز الحساب النقدي', 156, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (9, 5, 'NameD', 'الحساب النقدي', 'الحساب النقدي', 150, 'الحساب النقدي', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (9, 6, 'E_Code', 'رمز الحساب المقابل', 'رمز الحساب المقابل', 146, 'رمز الحساب المقابل', 146, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (9, 7, 'Name', 'الحساب المقابل', 'الحساب المقابل', 150, 'الحساب المقابل', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (9, 8, 'CCode', 'رمز الزبون', 'رمز الزبون', 124, 'رمز الزبون', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (9, 9, 'Customer', 'الزبون', 'الزبون', 150, 'الزبون', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (9, 10, 'Amount', 'قيمة الإيصال', 'قيمة الإيصال', 124, 'قيمة الإيصال', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (9, 11, 'Money', 'العملة', 'العملة', 84, 'العملة', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (9, 12, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 130, 'نوع المستند', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 3, 'NumInv', 'رقم المستند', 'رقم المستند', 108, 'رقم المستند', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 4, 'Code', 'رمز الحساب', 'رمز الحساب', 116, 'رمز الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 5, 'Name', 'اسم الحساب', 'اسم الحساب', 150, 'اسم الحساب', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 6, 'CCode', 'رمز الزبون', 'رمز الزبون', 124, 'رمز الزبون', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 7, 'Customer', 'الزبون', 'الزبون', 150, 'الزبون', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 8, 'SalesMan', 'المندوب', 'المندوب', 100, 'المندوب', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 9, 'Money', 'العملة', 'العملة', 84, 'العملة', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 10, 'Total', 'الإجمالي', 'الإجمالي', 100, 'الإجمالي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 11, 'SolH', 'الحسم', 'الحسم', 84, 'الحسم', 84, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 12, 'SolNet', 'الصافي', 'الصافي', 100, 'الصافي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 13, 'Discount', 'الدفعة الأولى', 'الدفعة الأولى', 116, 'الدفعة الأولى', 116, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 14, 'SolD', 'المدفوع', 'المدفوع', 90, 'المدفوع', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (10, 15, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (11, 1, 'Name', 'البيان', 'البيان', 220, 'البيان', 220, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (11, 2, 'Qty', 'العدد', 'العدد', 70, 'العدد', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (11, 3, 'UPrice', 'السعر الإفرادي', 'السعر الإفرادي', 118, 'السعر الإفرادي', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (11, 4, 'Note', 'الضريبة', 'الضريبة', 80, 'الضريبة', 80, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (11, 5, 'Total', 'السعر الإجمالي', 'السعر الإجمالي', 118, 'السعر الإجمالي', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 2, 'NoInv', 'المستند', 'المستند', 130, 'المستند', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 3, 'NumRec', 'الرقم', 'الرقم', 70, 'الرقم', 70, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 4, 'NoteA', 'البيان', 'البيان', 200, 'البيان', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 5, 'Ccode', 'رمز الزبون', 'رمز الزبون', 124, 'رمز الزبون', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 6, 'Customer', 'الزبون', 'الزبون', 150, 'الزبون', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 7, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 8, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 9, 'CodeI', 'رمز المادة', 'رمز المادة', 116, 'رمز المادة', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 10, 'NameI', 'اسم المادة', 'اسم المادة', 150, 'اسم المادة', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 11, 'Qty', 'الكمية', 'الكمية', 70, 'الكمية', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 12, 'Type', 'الوحدة', 'الوحدة', 70, 'الوحدة', 70, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 13, 'Uprice', 'سعر الوحدة', 'سعر الوحدة', 100, 'سعر الوحدة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 14, 'Discount', 'الحسم', 'الحسم', 84, 'الحسم', 84, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 15, 'VAT', 'الضريبة', 'الضريبة', 70, 'الضريبة', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 16, 'Total', 'الإجمالي', 'الإجمالي', 100, 'الإجمالي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 17, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 18, 'Maden', 'مدين', 'مدين', 90, 'مدين', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 19, 'Daen', 'دائن', 'دائن', 90, 'دائن', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 20, 'Rased', 'الرصيد', 'الرصيد', 90, 'الرصيد', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (13, 21, 'SRased', 'نوع الرصيد', 'نوع الرصيد', 116, 'نوع الرصيد', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (14, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (14, 2, 'NoInv', 'المستند', 'المستند', 110, 'المستند', 110, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (14, 3, 'NumRec', 'الرقم', 'الرقم', 70, 'الرقم', 70, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (14, 4, 'NoteA', 'البيان', 'البيان', 200, 'البيان', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (14, 5, 'Maden', 'مدين', 'مدين', 90, 'مدين', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (14, 6, 'Daen', 'دائن', 'دائن', 90, 'دائن', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (14, 7, 'Rased', 'الرصيد', 'الرصيد', 90, 'الرصيد', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (14, 8, 'SRased', 'نوع الرصيد', 'نوع الرصيد', 80, 'نوع الرصيد', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (15, 1, 'E_Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (15, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 130, 'نوع المستند', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (15, 3, 'NumRec', 'رقم المستند', 'رقم المستند', 108, 'رقم المستند', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (15, 4, 'E_Code', 'رمز الحساب', 'رمز الحساب', 116, 'رمز الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (15, 5, 'Name', 'اسم الحساب', 'اسم الحساب', 150, 'اسم الحساب', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (15, 6, 'E_Maden', 'مدين', 'مدين', 90, 'مدين', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (15, 7, 'E_Daen', 'دائن', 'دائن', 90, 'دائن', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (15, 8, 'E_Money', 'العملة', 'العملة', 84, 'العملة', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (15, 9, 'CodeD', 'رمز الحساب المقابل', 'رمز الحساب المقابل', 164, 'رمز الحساب المقابل', 164, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (15, 10, 'NameD', 'الحساب المقابل', 'الحساب المقابل', 150, 'الحساب المقابل', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (15, 11, 'CCode', 'رمز الزبون', 'رمز الزبون', 124, 'رمز الزبون', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (15, 12, 'Customer', 'الزبون', 'الزبون', 150, 'الزبون', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (15, 13, 'E_Note', 'البيان', 'البيان', 200, 'البيان', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 1, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 2, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 3, 'Code', 'الرمز', 'الرمز', 100, 'الرمز', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 4, 'NameA', 'الاسم', 'الاسم', 100, 'الاسم', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 5, 'NameE', 'الاسم الأجنبي', 'الاسم الأجنبي', 100, 'الاسم الأجنبي', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 6, 'Quality', 'النوعية', 'النوعية', 100, 'النوعية', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 7, 'Mensure', 'القسم', 'القسم', 100, 'القسم', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 8, 'Color', 'ترتيب الطلب', 'ترتيب الطلب', 100, 'ترتيب الطلب', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 9, 'Style', 'الطراز', 'الطراز', 100, 'الطراز', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 10, 'Serial1', 'الرقم 1', 'الرقم 1', 100, 'الرقم 1', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 11, 'Serial2', 'الرقم 2', 'الرقم 2', 100, 'الرقم 2', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 12, 'Qty1', 'الكمية 1', 'الكمية 1', 100, 'الكمية 1', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 13, 'Type1', 'الوحدة 1', 'الوحدة 1', 100, 'الوحدة 1', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 14, 'Price1', 'السعر 1', 'السعر 1', 108, 'السعر 1', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 15, 'Total', 'الإجمالي', 'الإجمالي', 100, 'الإجمالي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 16, 'SFNum1', 'أول المدة 1', 'أول المدة 1', 100, 'أول المدة 1', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 17, 'SNumIn1', 'الداخل 1', 'الداخل 1', 100, 'الداخل 1', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 18, 'SUNumNow1', 'الموجود الكلي 1', 'الموجود الكلي 1', 116, 'الموجود الكلي 1', 116, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 19, 'SNumOut1', 'الخارج 1', 'الخارج 1', 100, 'الخارج 1', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 20, 'SFNum2', 'أول المدة 2', 'أول المدة 2', 100, 'أول المدة 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 21, 'SNumIn2', 'الداخل 2', 'الداخل 2', 100, 'الداخل 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 22, 'SNumOut2', 'الخارج 2', 'الخارج 2', 100, 'الخارج 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 23, 'SNumNow2', 'الموجود 2', 'الموجود 2', 100, 'الموجود 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 24, 'Price2', 'السعر 2', 'السعر 2', 100, 'السعر 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 25, 'Pur01', 'آخر سعر شراء', 'آخر سعر شراء', 100, 'آخر سعر شراء', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 26, 'Pur04', 'وسطي التكلفة', 'وسطي التكلفة', 108, 'وسطي التكلفة', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 27, 'Sale01', 'مبيع طاولة', 'مبيع طاولة', 100, 'مبيع طاولة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 28, 'Sale02', 'مبيع سفري', 'مبيع سفري', 100, 'مبيع سفري', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 29, 'Sale03', 'مبيع توصيل', 'مبيع توصيل', 100, 'مبيع توصيل', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 30, 'Pur11', 'آخر سعر شراء 2', 'آخر سعر شراء 2', 116, 'آخر سعر شراء 2', 116, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 31, 'Pur14', 'وسطي التكلفة 2', 'وسطي التكلفة 2', 120, 'وسطي التكلفة 2', 120, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 32, 'Sale11', 'مبيع طاولة 2', 'مبيع طاولة 2', 100, 'مبيع طاولة 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 33, 'Sale12', 'مبيع سفري 2', 'مبيع سفري 2', 100, 'مبيع سفري 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 34, 'Sale13', 'مبيع توصيل 2', 'مبيع توصيل 2', 100, 'مبيع توصيل 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 35, 'Qty2', 'الكمية 2', 'الكمية 2', 100, 'الكمية 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (16, 36, 'Type2', 'الوحدة 2', 'الوحدة 2', 100, 'الوحدة 2', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 1, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 2, 'SGroup', 'Category', 'Category', 100, 'Category', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 3, 'Code', 'Code', 'Code', 100, 'Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 4, 'NameA', 'Name', 'Name', 100, 'Name', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 5, 'NameE', 'Foreign Name', 'Foreign Name', 112, 'Foreign Name', 112, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 6, 'Quality', 'Quality', 'Quality', 100, 'Quality', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 7, 'Mensure', 'Section', 'Section', 100, 'Section', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 8, 'Color', 'Order Sort By', 'Order Sort By', 112, 'Order Sort By', 112, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 9, 'Style', 'Style', 'Style', 100, 'Style', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 10, 'Serial1', 'Serial 1', 'Serial 1', 100, 'Serial 1', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 11, 'Serial2', 'Serial 2', 'Serial 2', 100, 'Serial 2', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 12, 'Qty1', 'Qty 1', 'Qty 1', 100, 'Qty 1', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 13, 'Type1', 'Unit 1', 'Unit 1', 100, 'Unit 1', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 14, 'Price1', 'Price 1', 'Price 1', 108, 'Price 1', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 15, 'Total', 'Total', 'Total', 100, 'Total', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 16, 'SFNum1', 'Opening 1', 'Opening 1', 100, 'Opening 1', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 17, 'SNumIn1', 'In 1', 'In 1', 100, 'In 1', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 18, 'SUNumNow1', 'All Now 1', 'All Now 1', 100, 'All Now 1', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 19, 'SNumOut1', 'Out 1', 'Out 1', 100, 'Out 1', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 20, 'SFNum2', 'Opening 2', 'Opening 2', 100, 'Opening 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 21, 'SNumIn2', 'In 2', 'In 2', 100, 'In 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 22, 'SNumOut2', 'Out 2', 'Out 2', 100, 'Out 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 23, 'SNumNow2', 'Now 2', 'Now 2', 100, 'Now 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 24, 'Price2', 'Price 2', 'Price 2', 100, 'Price 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 25, 'Pur01', 'Last Purchases Price', 'Last Purchases Price', 164, 'Last Purchases Price', 164, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 26, 'Pur04', 'Average Cost', 'Average Cost', 108, 'Average Cost', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 27, 'Sale01', 'Eat in Price', 'Eat in Price', 100, 'Eat in Price', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 28, 'Sale02', 'Takeaway Price', 'Takeaway Price', 124, 'Takeaway Price', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 29, 'Sale03', 'Delivery Price', 'Delivery Price', 112, 'Delivery Price', 112, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 30, 'Pur11', 'Last Purchases Price 2', 'Last Purchases Price 2', 180, 'Last Purchases Price 2', 180, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 31, 'Pur14', 'Average Cost 2', 'Average Cost 2', 124, 'Average Cost 2', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 32, 'Sale11', 'Eat in Price 2', 'Eat in Price 2', 108, 'Eat in Price 2', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 33, 'Sale12', 'Takeaway Price 2', 'Takeaway Price 2', 136, 'Takeaway Price 2', 136, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 34, 'Sale13', 'Delivery Price 2', 'Delivery Price 2', 128, 'Delivery Price 2', 128, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 35, 'Qty2', 'Qty 2', 'Qty 2', 100, 'Qty 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (116, 36, 'Type2', 'Unit 2', 'Unit 2', 100, 'Unit 2', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (17, 1, 'Code', 'الرمز', 'الرمز', 90, 'الرمز', 90, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (17, 2, 'Name', 'اسم الحساب', 'اسم الحساب', 200, 'اسم الحساب', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (17, 3, 'Maden', 'مدين', 'مدين', 100, 'مدين', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (17, 4, 'Daen', 'دائن', 'دائن', 100, 'دائن', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (17, 5, 'RMaden', 'رصيد مدين', 'رصيد مدين', 124, 'رصيد مدين', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (17, 6, 'RDaen', 'رصيد دائن', 'رصيد دائن', 132, 'رصيد دائن', 132, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (17, 7, 'Money', 'العملة', 'العملة', 84, 'العملة', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (18, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (18, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 130, 'نوع المستند', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (18, 3, 'NumInv', 'رقم المستند', 'رقم المستند', 108, 'رقم المستند', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (18, 4, 'Code', 'رمز الحساب', 'رمز الحساب', 116, 'رمز الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (18, 5, 'Name', 'اسم الحساب', 'اسم الحساب', 150, 'اسم الحساب', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (18, 6, 'Total', 'الإجمالي', 'الإجمالي', 100, 'الإجمالي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (18, 7, 'SolNet', 'الصافي', 'الصافي', 100, 'الصافي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (18, 8, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 1, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 2, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 3, 'Code', 'رمز المادة', 'رمز المادة', 116, 'رمز المادة', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 4, 'Name', 'إسم المادة', 'إسم المادة', 180, 'إسم المادة', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 5, 'BarCode', 'الباركود', 'الباركود', 100, 'الباركود', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 6, 'Serial', 'الرقم التسلسلي', 'الرقم التسلسلي', 118, 'الرقم التسلسلي', 118, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 7, 'Mensure', 'القياس', 'القياس', 80, 'القياس', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 8, 'Color', 'اللون', 'اللون', 80, 'اللون', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 9, 'Qty', 'الكمية', 'الكمية', 70, 'الكمية', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 10, 'Type', 'الوحدة', 'الوحدة', 80, 'الوحدة', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 11, 'UPrice', 'السعر الإفرادي', 'السعر الإفرادي', 118, 'السعر الإفرادي', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 12, 'Total', 'السعر الإجمالي', 'السعر الإجمالي', 118, 'السعر الإجمالي', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 13, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 14, 'Date1', 'تاريخ الإنتاج', 'تاريخ الإنتاج', 164, 'تاريخ الإنتاج', 164, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (19, 15, 'Date2', 'تاريخ الصلاحية', 'تاريخ الصلاحية', 118, 'تاريخ الصلاحية', 118, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (20, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (20, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 130, 'نوع المستند', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (20, 3, 'NumInv', 'رقم المستند', 'رقم المستند', 108, 'رقم المستند', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (20, 4, 'Total', 'الإجمالي', 'الإجمالي', 100, 'الإجمالي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (20, 5, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 1, 'Stock', 'من المستودع', 'من المستودع', 132, 'من المستودع', 132, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 2, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 3, 'Code', 'رمز المادة', 'رمز المادة', 116, 'رمز المادة', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 4, 'Name', 'إسم المادة', 'إسم المادة', 180, 'إسم المادة', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 5, 'BarCode', 'الباركود', 'الباركود', 100, 'الباركود', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 6, 'Serial', 'الرقم التسلسلي', 'الرقم التسلسلي', 118, 'الرقم التسلسلي', 118, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 7, 'Mensure', 'القياس', 'القياس', 80, 'القياس', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 8, 'Color', 'اللون', 'اللون', 80, 'اللون', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 9, 'Qty', 'الكمية', 'الكمية', 70, 'الكمية', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 10, 'Type', 'الوحدة', 'الوحدة', 80, 'الوحدة', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 11, 'Stock2', 'إلى المستودع', 'إلى المستودع', 116, 'إلى المستودع', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 12, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 13, 'Date1', 'تاريخ الإنتاج', 'تاريخ الإنتاج', 164, 'تاريخ الإنتاج', 164, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 14, 'Date2', 'تاريخ الصلاحية', 'تاريخ الصلاحية', 118, 'تاريخ الصلاحية', 118, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 15, 'UPrice', 'السعر الإفرادي', 'السعر الإفرادي', 0, 'السعر الإفرادي', 0, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (21, 16, 'Total', 'السعر الإجمالي', 'السعر الإجمالي', 0, 'السعر الإجمالي', 0, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (22, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (22, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 130, 'نوع المستند', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (22, 3, 'NumInv', 'رقم المستند', 'رقم المستند', 108, 'رقم المستند', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (22, 4, 'Code', 'رمز الحساب', 'رمز الحساب', 116, 'رمز الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (22, 5, 'Name', 'اسم الحساب', 'اسم الحساب', 150, 'اسم الحساب', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (22, 6, 'CCode', 'رمز الزبون', 'رمز الزبون', 124, 'رمز الزبون', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (22, 7, 'Customer', 'الزبون', 'الزبون', 150, 'الزبون', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (22, 8, 'SalesMan', 'المندوب', 'المندوب', 100, 'المندوب', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (22, 9, 'Money', 'العملة', 'العملة', 84, 'العملة', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (22, 10, 'SolNet', 'الصافي', 'الصافي', 100, 'الصافي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (22, 11, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 1, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 2, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 3, 'Code', 'رمز المادة', 'رمز المادة', 116, 'رمز المادة', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 4, 'Name', 'إسم المادة', 'إسم المادة', 180, 'إسم المادة', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 5, 'BarCode', 'الباركود', 'الباركود', 100, 'الباركود', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 6, 'Serial', 'الرقم التسلسلي', 'الرقم التسلسلي', 118, 'الرقم التسلسلي', 118, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 7, 'Mensure', 'القياس', 'القياس', 80, 'القياس', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 8, 'Color', 'اللون', 'اللون', 80, 'اللون', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 9, 'Qty', 'الكمية', 'الكمية', 70, 'الكمية', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 10, 'Type', 'الوحدة', 'الوحدة', 80, 'الوحدة', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 11, 'Discount', 'الحسم', 'الحسم', 84, 'الحسم', 84, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 12, 'VAT', 'الضريبة', 'الضريبة', 70, 'الضريبة', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 13, 'UPrice', 'السعر الإفرادي', 'السعر الإفرادي', 118, 'السعر الإفرادي', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 14, 'Total', 'السعر الإجمالي', 'السعر الإجمالي', 118, 'السعر الإجمالي', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 15, 'TVAT', 'مجموع الضريبة', 'مجموع الضريبة', 111, 'مجموع الضريبة', 111, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 16, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 17, 'Date1', 'تاريخ الإنتاج', 'تاريخ الإنتاج', 164, 'تاريخ الإنتاج', 164, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 18, 'Date2', 'تاريخ الصلاحية', 'تاريخ الصلاحية', 118, 'تاريخ الصلاحية', 118, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 19, 'Balance', 'الكمية المتبقية', 'الكمية المتبقية', 125, 'الكمية المتبقية', 125, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 20, 'NameE', 'إسم المادة الثاني', 'إسم المادة الثاني', 172, 'إسم المادة الثاني', 172, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (23, 21, 'GNum', 'غير قابل للحسم', 'غير قابل للحسم', 0, 'غير قابل للحسم', 0, 'B');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (24, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (24, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 130, 'نوع المستند', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (24, 3, 'NumInv', 'رقم المستند', 'رقم المستند', 108, 'رقم المستند', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (24, 4, 'TSale', 'نوع البيع', 'نوع البيع', 100, 'نوع البيع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (24, 5, 'TPay', 'الوردية', 'الوردية', 97, 'الوردية', 97, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (24, 6, 'Customer', 'الزبون', 'الزبون', 150, 'الزبون', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (24, 7, 'SolNet', 'الصافي', 'الصافي', 100, 'الصافي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (24, 8, 'SolD', 'النقدي', 'النقدي', 90, 'النقدي', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (24, 9, 'SolPay', 'المدفوع', 'المدفوع', 90, 'المدفوع', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (24, 10, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 130, 'نوع المستند', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 3, 'NumInv', 'رقم المستند', 'رقم المستند', 108, 'رقم المستند', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 4, 'Code', 'رمز الحساب', 'رمز الحساب', 116, 'رمز الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 5, 'Name', 'اسم الحساب', 'اسم الحساب', 150, 'اسم الحساب', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 6, 'Customer', 'الزبون', 'الزبون', 150, 'الزبون', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 7, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 8, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 9, 'G_Code', 'رمز المادة', 'رمز المادة', 116, 'رمز المادة', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 10, 'G_Name', 'اسم المادة', 'اسم المادة', 160, 'اسم المادة', 160, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 11, 'Type', 'الوحدة', 'الوحدة', 70, 'الوحدة', 70, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 12, 'QtyIn', 'الكمية الداخلة', 'الكمية الداخلة', 118, 'الكمية الداخلة', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 13, 'QtyOut', 'الكمية الخارجة', 'الكمية الخارجة', 118, 'الكمية الخارجة', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 14, 'UPrice', 'سعر الوحدة', 'سعر الوحدة', 100, 'سعر الوحدة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 15, 'GG_Total', 'الإجمالي', 'الإجمالي', 100, 'الإجمالي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (26, 16, 'G_SolRet', 'الربح', 'الربح', 90, 'الربح', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (27, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (27, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 130, 'نوع المستند', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (27, 3, 'NumInv', 'رقم المستند', 'رقم المستند', 108, 'رقم المستند', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (27, 4, 'Code', 'رمز الحساب', 'رمز الحساب', 116, 'رمز الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (27, 5, 'Name', 'اسم الحساب', 'اسم الحساب', 150, 'اسم الحساب', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (27, 6, 'Customer', 'الزبون', 'الزبون', 150, 'الزبون', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (27, 7, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (27, 8, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (27, 9, 'Sum(QtyIn) AS SQtyIn', 'الكمية الداخلة', 'الكمية الداخلة', 118, 'الكمية الداخلة', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (27, 10, 'Sum(QtyOut) AS SQtyOut', 'الكمية الخارجة', 'الكمية الخارجة', 118, 'الكمية الخارجة', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (27, 11, 'Sum(GG_Total) AS SGG_Total', 'الإجمالي', 'الإجمالي', 100, 'الإجمالي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (27, 12, 'Sum(G_SolRet) AS SG_SolRet', 'الربح', 'الربح', 90, 'الربح', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (28, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (28, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 130, 'نوع المستند', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (28, 3, 'NumInv', 'رقم المستند', 'رقم المستند', 108, 'رقم المستند', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (28, 4, 'Code', 'رمز الحساب', 'رمز الحساب', 116, 'رمز الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (28, 5, 'Name', 'اسم الحساب', 'اسم الحساب', 150, 'اسم الحساب', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (28, 6, 'Customer', 'الزبون', 'الزبون', 150, 'الزبون', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (28, 7, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (28, 8, 'Sum(QtyIn) AS SQtyIn', 'الكمية الداخلة', 'الكمية الداخلة', 118, 'الكمية الداخلة', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (28, 9, 'Sum(QtyOut) AS SQtyOut', 'الكمية الخارجة', 'الكمية الخارجة', 118, 'الكمية الخارجة', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (28, 10, 'Sum(GG_Total) AS SGG_Total', 'الإجمالي', 'الإجمالي', 100, 'الإجمالي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (28, 11, 'Sum(G_SolRet) AS SG_SolRet', 'الربح', 'الربح', 90, 'الربح', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 1, 'Date', 'التاريخ', 'التاريخ', 100, 'التاريخ', 100, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 100, 'نوع المستند', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 3, 'RecInv', 'رقم المستند', 'رقم المستند', 100, 'رقم المستند', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 4, 'CodeA', 'رمز الحساب', 'رمز الحساب', 100, 'رمز الحساب', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 5, 'NameA', 'اسم الحساب', 'اسم الحساب', 100, 'اسم الحساب', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 6, 'Ccode', 'رمز الزبون', 'رمز الزبون', 100, 'رمز الزبون', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 7, 'Customer', 'الزبون', 'الزبون', 100, 'الزبون', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 8, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 9, 'Type', 'الوحدة', 'الوحدة', 100, 'الوحدة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 10, 'Serial', 'الرقم التسلسلي', 'الرقم التسلسلي', 100, 'الرقم التسلسلي', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 11, 'Mensure', 'القياس', 'القياس', 100, 'القياس', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 12, 'Color', 'اللون', 'اللون', 100, 'اللون', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 13, 'QtyIn', 'الكمية الداخلة', 'الكمية الداخلة', 100, 'الكمية الداخلة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 14, 'QtyOut', 'الكمية الخارجة', 'الكمية الخارجة', 100, 'الكمية الخارجة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 15, 'Uprice', 'سعر الوحدة', 'سعر الوحدة', 100, 'سعر الوحدة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 16, 'Discount', 'الحسم', 'الحسم', 100, 'الحسم', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 17, 'VAT', 'الضريبة', 'الضريبة', 100, 'الضريبة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 18, 'Total', 'الإجمالي', 'الإجمالي', 100, 'الإجمالي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 19, 'SolRet', 'الربح', 'الربح', 100, 'الربح', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 20, 'Rased1', 'رصيد الوحدة الأولى', 'رصيد الوحدة الأولى', 100, 'رصيد الوحدة الأولى', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 21, 'Rased2', 'رصيد الوحدة الثانية', 'رصيد الوحدة الثانية', 100, 'رصيد الوحدة الثانية', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (29, 22, 'Note', 'ملاحظات', 'ملاحظات', 100, 'ملاحظات', 100, 'M');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (30, 1, 'Date', 'التاريخ', 'التاريخ', 100, 'التاريخ', 100, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (30, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 100, 'نوع المستند', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (30, 3, 'RecInv', 'رقم المستند', 'رقم المستند', 100, 'رقم المستند', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (30, 4, 'CodeA', 'رمز الحساب', 'رمز الحساب', 100, 'رمز الحساب', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (30, 5, 'NameA', 'اسم الحساب', 'اسم الحساب', 100, 'اسم الحساب', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (30, 6, 'Ccode', 'رمز الزبون', 'رمز الزبون', 100, 'رمز الزبون', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (30, 7, 'Customer', 'الزبون', 'الزبون', 100, 'الزبون', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (30, 8, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (30, 9, 'QtyIn', 'الكمية الداخلة', 'الكمية الداخلة', 100, 'الكمية الداخلة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (30, 10, 'QtyOut', 'الكمية الخارجة', 'الكمية الخارجة', 100, 'الكمية الخارجة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (30, 11, 'Total', 'الإجمالي', 'الإجمالي', 100, 'الإجمالي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (30, 12, 'SolRet', 'الربح', 'الربح', 100, 'الربح', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (30, 13, 'Note', 'ملاحظات', 'ملاحظات', 100, 'ملاحظات', 100, 'M');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (31, 1, 'Date', 'التاريخ', 'التاريخ', 100, 'التاريخ', 100, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (31, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 100, 'نوع المستند', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (31, 3, 'RecInv', 'رقم المستند', 'رقم المستند', 100, 'رقم المستند', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (31, 4, 'CodeA', 'رمز الحساب', 'رمز الحساب', 100, 'رمز الحساب', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (31, 5, 'NameA', 'اسم الحساب', 'اسم الحساب', 100, 'اسم الحساب', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (31, 6, 'Ccode', 'رمز الزبون', 'رمز الزبون', 100, 'رمز الزبون', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (31, 7, 'Customer', 'الزبون', 'الزبون', 100, 'الزبون', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (31, 8, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (31, 9, 'QtyIn', 'الكمية الداخلة', 'الكمية الداخلة', 100, 'الكمية الداخلة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (31, 10, 'QtyOut', 'الكمية الخارجة', 'الكمية الخارجة', 100, 'الكمية الخارجة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (31, 11, 'Total', 'الإجمالي', 'الإجمالي', 100, 'الإجمالي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (31, 12, 'SolRet', 'الربح', 'الربح', 100, 'الربح', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (31, 13, 'Note', 'ملاحظات', 'ملاحظات', 100, 'ملاحظات', 100, 'M');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 1, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 2, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 3, 'G_Code', 'رمز المادة', 'رمز المادة', 100, 'رمز المادة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 4, 'G_Name', 'اسم المادة', 'اسم المادة', 100, 'اسم المادة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 5, 'Type', 'الوحدة', 'الوحدة', 100, 'الوحدة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 6, 'Sum(QtyIn) AS SQtyIn', 'الكمية الداخلة', 'الكمية الداخلة', 100, 'الكمية الداخلة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 7, 'Sum(QtyOut) AS SQtyOut', 'الكمية الخارجة', 'الكمية الخارجة', 100, 'الكمية الخارجة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 8, 'Sum(QtyIn - QtyOut) AS SQtyNow', 'الكمية الحالية', 'الكمية الحالية', 100, 'الكمية الحالية', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 9, 'Sum(SFQty) AS SFQty', 'تكلفة أول المدة', 'تكلفة أول المدة', 100, 'تكلفة أول المدة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 10, 'Sum(SumIn1) AS SumIn1', 'تكلفة الإدخال', 'تكلفة الإدخال', 100, 'تكلفة الإدخال', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 11, 'Sum(SumIn2) AS SumIn2', 'تكلفة الإخراج', 'تكلفة الإخراج', 100, 'تكلفة الإخراج', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 12, 'Sum(SumOut) AS SumOut', 'قيمة الإخراج', 'قيمة الإخراج', 100, 'قيمة الإخراج', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 13, 'Sum(SumIn3) AS SumIn3', 'تكلفة الرصيد', 'تكلفة الرصيد', 100, 'تكلفة الرصيد', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (32, 14, 'Sum(G_SolRet) AS SG_SolRet', 'قيمة الربح', 'قيمة الربح', 100, 'قيمة الربح', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 1, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 2, 'SGroup', 'Category', 'Category', 100, 'Category', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 3, 'G_Code', 'Product Code', 'Product Code', 100, 'Product Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 4, 'G_Name', 'Product Name', 'Product Name', 100, 'Product Name', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 5, 'Type', 'Unit', 'Unit', 100, 'Unit', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 6, 'Sum(QtyIn) AS SQtyIn', 'Qty In', 'Qty In', 100, 'Qty In', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 7, 'Sum(QtyOut) AS SQtyOut', 'Qty Out', 'Qty Out', 100, 'Qty Out', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 8, 'Sum(QtyIn - QtyOut) AS SQtyNow', 'Qty Now', 'Qty Now', 100, 'Qty Now', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 9, 'Sum(SFQty) AS SFQty', 'Opening Cost', 'Opening Cost', 100, 'Opening Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 10, 'Sum(SumIn1) AS SumIn1', 'Input Cost', 'Input Cost', 100, 'Input Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 11, 'Sum(SumIn2) AS SumIn2', 'Output Cost', 'Output Cost', 100, 'Output Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 12, 'Sum(SumOut) AS SumOut', 'Output Value', 'Output Value', 100, 'Output Value', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 13, 'Sum(SumIn3) AS SumIn3', 'Balance Cost', 'Balance Cost', 100, 'Balance Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (132, 14, 'Sum(G_SolRet) AS SG_SolRet', 'Profit Value', 'Profit Value', 100, 'Profit Value', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (33, 1, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (33, 2, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (33, 3, 'Sum(QtyIn) AS SQtyIn', 'الكمية الداخلة', 'الكمية الداخلة', 100, 'الكمية الداخلة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (33, 4, 'Sum(QtyOut) AS SQtyOut', 'الكمية الخارجة', 'الكمية الخارجة', 100, 'الكمية الخارجة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (33, 5, 'Sum(QtyIn - QtyOut) AS SQtyNow', 'الكمية الحالية', 'الكمية الحالية', 100, 'الكمية الحالية', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (33, 6, 'Sum(SFQty) AS SFQty', 'تكلفة أول المدة', 'تكلفة أول المدة', 100, 'تكلفة أول المدة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (33, 7, 'Sum(SumIn1) AS SumIn1', 'تكلفة الإدخال', 'تكلفة الإدخال', 100, 'تكلفة الإدخال', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (33, 8, 'Sum(SumIn2) AS SumIn2', 'تكلفة الإخراج', 'تكلفة الإخراج', 100, 'تكلفة الإخراج', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (33, 9, 'Sum(SumOut) AS SumOut', 'قيمة الإخراج', 'قيمة الإخراج', 100, 'قيمة الإخراج', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (33, 10, 'Sum(SumIn3) AS SumIn3', 'تكلفة الرصيد', 'تكلفة الرصيد', 100, 'تكلفة الرصيد', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (33, 11, 'Sum(G_SolRet) AS SG_SolRet', 'قيمة الربح', 'قيمة الربح', 100, 'قيمة الربح', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (133, 1, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (133, 2, 'SGroup', 'Category', 'Category', 100, 'Category', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (133, 3, 'Sum(QtyIn) AS SQtyIn', 'Qty In', 'Qty In', 100, 'Qty In', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (133, 4, 'Sum(QtyOut) AS SQtyOut', 'Qty Out', 'Qty Out', 100, 'Qty Out', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (133, 5, 'Sum(QtyIn - QtyOut) AS SQtyNow', 'Qty Now', 'Qty Now', 100, 'Qty Now', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (133, 6, 'Sum(SFQty) AS SFQty', 'Opening Cost', 'Opening Cost', 100, 'Opening Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (133, 7, 'Sum(SumIn1) AS SumIn1', 'Input Cost', 'Input Cost', 100, 'Input Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (133, 8, 'Sum(SumIn2) AS SumIn2', 'Output Cost', 'Output Cost', 100, 'Output Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (133, 9, 'Sum(SumOut) AS SumOut', 'Output Value', 'Output Value', 100, 'Output Value', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (133, 10, 'Sum(SumIn3) AS SumIn3', 'Balance Cost', 'Balance Cost', 100, 'Balance Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (133, 11, 'Sum(G_SolRet) AS SG_SolRet', 'Profit Value', 'Profit Value', 100, 'Profit Value', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (34, 1, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (34, 2, 'Sum(QtyIn) AS SQtyIn', 'الكمية الداخلة', 'الكمية الداخلة', 100, 'الكمية الداخلة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (34, 3, 'Sum(QtyOut) AS SQtyOut', 'الكمية الخارجة', 'الكمية الخارجة', 100, 'الكمية الخارجة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (34, 4, 'Sum(QtyIn - QtyOut) AS SQtyNow', 'الكمية الحالية', 'الكمية الحالية', 100, 'الكمية الحالية', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (34, 5, 'Sum(SFQty) AS SFQty', 'تكلفة أول المدة', 'تكلفة أول المدة', 100, 'تكلفة أول المدة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (34, 6, 'Sum(SumIn1) AS SumIn1', 'تكلفة الإدخال', 'تكلفة الإدخال', 100, 'تكلفة الإدخال', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (34, 7, 'Sum(SumIn2) AS SumIn2', 'تكلفة الإخراج', 'تكلفة الإخراج', 100, 'تكلفة الإخراج', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (34, 8, 'Sum(SumOut) AS SumOut', 'قيمة الإخراج', 'قيمة الإخراج', 100, 'قيمة الإخراج', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (34, 9, 'Sum(SumIn3) AS SumIn3', 'تكلفة الرصيد', 'تكلفة الرصيد', 100, 'تكلفة الرصيد', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (34, 10, 'Sum(G_SolRet) AS SG_SolRet', 'قيمة الربح', 'قيمة الربح', 100, 'قيمة الربح', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (134, 1, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (134, 2, 'Sum(QtyIn) AS SQtyIn', 'Qty In', 'Qty In', 100, 'Qty In', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (134, 3, 'Sum(QtyOut) AS SQtyOut', 'Qty Out', 'Qty Out', 100, 'Qty Out', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (134, 4, 'Sum(QtyIn - QtyOut) AS SQtyNow', 'Qty Now', 'Qty Now', 100, 'Qty Now', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (134, 5, 'Sum(SFQty) AS SFQty', 'Opening Cost', 'Opening Cost', 100, 'Opening Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (134, 6, 'Sum(SumIn1) AS SumIn1', 'Input Cost', 'Input Cost', 100, 'Input Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (134, 7, 'Sum(SumIn2) AS SumIn2', 'Output Cost', 'Output Cost', 100, 'Output Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (134, 8, 'Sum(SumOut) AS SumOut', 'Output Value', 'Output Value', 100, 'Output Value', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (134, 9, 'Sum(SumIn3) AS SumIn3', 'Balance Cost', 'Balance Cost', 100, 'Balance Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (134, 10, 'Sum(G_SolRet) AS SG_SolRet', 'Profit Value', 'Profit Value', 100, 'Profit Value', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 1, 'Stock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 2, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 3, 'G_Code', 'رمز المادة', 'رمز المادة', 100, 'رمز المادة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 4, 'G_Name', 'اسم المادة', 'اسم المادة', 100, 'اسم المادة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 5, 'Type', 'الوحدة', 'الوحدة', 100, 'الوحدة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 6, 'Sum(QtyIn) AS SQtyIn', 'الكمية الداخلة', 'الكمية الداخلة', 100, 'الكمية الداخلة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 7, 'Sum(QtyOut) AS SQtyOut', 'الكمية الخارجة', 'الكمية الخارجة', 100, 'الكمية الخارجة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 8, 'Sum(QtyIn - QtyOut) AS SQtyNow', 'الكمية الحالية', 'الكمية الحالية', 100, 'الكمية الحالية', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 9, 'Sum(SFQty) AS SFQty', 'تكلفة أول المدة', 'تكلفة أول المدة', 112, 'تكلفة أول المدة', 112, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 10, 'Sum(SumIn1) AS SumIn1', 'تكلفة الإدخال', 'تكلفة الإدخال', 100, 'تكلفة الإدخال', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 11, 'Sum(SumIn2) AS SumIn2', 'تكلفة الإخراج', 'تكلفة الإخراج', 100, 'تكلفة الإخراج', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 12, 'Sum(SumOut) AS SumOut', 'قيمة الإخراج', 'قيمة الإخراج', 100, 'قيمة الإخراج', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 13, 'Sum(SumIn3) AS SumIn3', 'تكلفة الرصيد', 'تكلفة الرصيد', 100, 'تكلفة الرصيد', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (40, 14, 'Sum(G_SolRet) AS SG_SolRet', 'قيمة الربح', 'قيمة الربح', 100, 'قيمة الربح', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 1, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 2, 'SGroup', 'Category', 'Category', 100, 'Category', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 3, 'G_Code', 'Product Code', 'Product Code', 112, 'Product Code', 112, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 4, 'G_Name', 'Product Name', 'Product Name', 116, 'Product Name', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 5, 'Type', 'Unit', 'Unit', 100, 'Unit', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 6, 'Sum(QtyIn) AS SQtyIn', 'Qty In', 'Qty In', 100, 'Qty In', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 7, 'Sum(QtyOut) AS SQtyOut', 'Qty Out', 'Qty Out', 100, 'Qty Out', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 8, 'Sum(QtyIn - QtyOut) AS SQtyNow', 'Qty Now', 'Qty Now', 100, 'Qty Now', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 9, 'Sum(SFQty) AS SFQty', 'Opening Cost', 'Opening Cost', 108, 'Opening Cost', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 10, 'Sum(SumIn1) AS SumIn1', 'Input Cost', 'Input Cost', 100, 'Input Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 11, 'Sum(SumIn2) AS SumIn2', 'Output Cost', 'Output Cost', 100, 'Output Cost', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 12, 'Sum(SumOut) AS SumOut', 'Output Value', 'Output Value', 108, 'Output Value', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 13, 'Sum(SumIn3) AS SumIn3', 'Balance Cost', 'Balance Cost', 108, 'Balance Cost', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (140, 14, 'Sum(G_SolRet) AS SG_SolRet', 'Profit Value', 'Profit Value', 100, 'Profit Value', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (35, 1, 'Code', 'الرمز', 'الرمز', 100, 'الرمز', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (35, 2, 'NameA', 'الاسم', 'الاسم', 100, 'الاسم', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (35, 3, 'NameE', 'الاسم الأجنبي', 'الاسم الأجنبي', 116, 'الاسم الأجنبي', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (35, 4, 'SGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (35, 5, 'Type1', 'الوحدة', 'الوحدة', 100, 'الوحدة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (35, 6, 'NumOut1', 'الكمية المباعة', 'الكمية المباعة', 118, 'الكمية المباعة', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (35, 7, 'NumNow1', 'الكمية الحالية', 'الكمية الحالية', 118, 'الكمية الحالية', 118, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (35, 8, 'Pur01', 'سعر الشراء', 'سعر الشراء', 132, 'سعر الشراء', 132, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (35, 9, 'Sale01', 'سعر المبيع', 'سعر المبيع', 100, 'سعر المبيع', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (35, 10, 'SolRet', 'الربح', 'الربح', 100, 'الربح', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (35, 11, 'SSelect', 'تحديد', 'تحديد', 68, 'تحديد', 68, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (36, 1, 'Code', 'الرمز', 'الرمز', 100, 'الرمز', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (36, 2, 'Name', 'الاسم', 'الاسم', 100, 'الاسم', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (36, 3, 'Sum(SumIn1) AS Maden', 'المشتريات', 'المشتريات', 100, 'المشتريات', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (36, 4, 'Sum(SumOut) AS Daen', 'المبيعات', 'المبيعات', 100, 'المبيعات', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (36, 5, 'Sum(G_SolRet) AS SSolRet', 'الربح', 'الربح', 100, 'الربح', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (37, 1, 'CCode', 'رمز الزبون', 'رمز الزبون', 100, 'رمز الزبون', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (37, 2, 'Customer', 'الزبون', 'الزبون', 100, 'الزبون', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (37, 3, 'Sum(SumIn1) AS Maden', 'المشتريات', 'المشتريات', 100, 'المشتريات', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (37, 4, 'Sum(SumOut) AS Daen', 'المبيعات', 'المبيعات', 100, 'المبيعات', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (37, 5, 'Sum(G_SolRet) AS SSolRet', 'الربح', 'الربح', 100, 'الربح', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (38, 1, 'Date', 'التاريخ', 'التاريخ', 100, 'التاريخ', 100, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (38, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 100, 'نوع المستند', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (38, 3, 'NumInv', 'رقم المستند', 'رقم المستند', 100, 'رقم المستند', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (38, 4, 'Code', 'الرمز', 'الرمز', 100, 'الرمز', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (38, 5, 'Name', 'الاسم', 'الاسم', 100, 'الاسم', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (38, 6, 'CCode', 'رمز الزبون', 'رمز الزبون', 100, 'رمز الزبون', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (38, 7, 'Customer', 'الزبون', 'الزبون', 100, 'الزبون', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (38, 8, 'Money', 'العملة', 'العملة', 100, 'العملة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (38, 9, 'SolNet', 'الصافي', 'الصافي', 100, 'الصافي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (38, 10, 'SolRet', 'الربح', 'الربح', 100, 'الربح', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (39, 1, 'Date', 'التاريخ', 'التاريخ', 100, 'التاريخ', 100, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (39, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 100, 'نوع المستند', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (39, 3, 'NumInv', 'رقم المستند', 'رقم المستند', 100, 'رقم المستند', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (39, 4, 'Code', 'الرمز', 'الرمز', 100, 'الرمز', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (39, 5, 'Name', 'الاسم', 'الاسم', 100, 'الاسم', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (39, 6, 'CCode', 'رمز الزبون', 'رمز الزبون', 100, 'رمز الزبون', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (39, 7, 'Customer', 'الزبون', 'الزبون', 100, 'الزبون', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (39, 8, 'Money', 'العملة', 'العملة', 100, 'العملة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (39, 9, 'SolNet', 'الصافي', 'الصافي', 100, 'الصافي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (39, 10, 'MVAT', 'الضريبة', 'الضريبة', 100, 'الضريبة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (47, 1, 'FirstName', 'الاسم', 'الاسم', 120, 'الاسم', 120, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (47, 2, 'LastName', 'النسبة', 'النسبة', 120, 'النسبة', 120, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (47, 3, 'Phone1', 'هاتف العمل', 'هاتف العمل', 100, 'هاتف العمل', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (47, 4, 'Phone2', 'هاتف المنزل', 'هاتف المنزل', 100, 'هاتف المنزل', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (47, 5, 'Phone3', 'رقم الموبايل', 'رقم الموبايل', 124, 'رقم الموبايل', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (47, 6, 'Job', 'طبيعة العمل', 'طبيعة العمل', 100, 'طبيعة العمل', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (47, 7, 'Mark', 'اسم الشركة', 'اسم الشركة', 130, 'اسم الشركة', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (47, 8, 'EMail', 'البريد الإلكتروني', 'البريد الإلكتروني', 150, 'البريد الإلكتروني', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (48, 4, 'Code', 'الرمز', 'الرمز', 100, 'الرمز', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (48, 3, 'Name', 'الاسم', 'الاسم', 200, 'الاسم', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (48, 1, 'Maden', 'مدين', 'مدين', 100, 'مدين', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (48, 2, 'Daen', 'دائن', 'دائن', 100, 'دائن', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (49, 4, 'Code', 'الرمز', 'الرمز', 100, 'الرمز', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (49, 3, 'Name', 'الاسم', 'الاسم', 200, 'الاسم', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (49, 1, 'Maden', 'مدين', 'مدين', 100, 'مدين', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (49, 2, 'Daen', 'دائن', 'دائن', 100, 'دائن', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (49, 5, 'RMoney', 'رمز العملة', 'رمز العملة', 60, 'رمز العملة', 60, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (49, 6, 'Money', 'العملة', 'العملة', 80, 'العملة', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (50, 1, 'ACC_B.Code', 'الرمز', 'الرمز', 100, 'الرمز', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (50, 2, 'ACC_B.Name', 'الاسم', 'الاسم', 100, 'الاسم', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (50, 3, 'Employee.JobType', 'المهنة', 'المهنة', 100, 'المهنة', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (50, 4, 'ACC_B.Rased', 'الرصيد', 'الرصيد', 100, 'الرصيد', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (50, 5, 'ACC_B.SRased', 'نوع الرصيد', 'نوع الرصيد', 100, 'نوع الرصيد', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (50, 6, 'ACC_B.SSelect', 'تحديد', 'تحديد', 100, 'تحديد', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (51, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (51, 2, 'CCode', 'رمز الموظف', 'رمز الموظف', 124, 'رمز الموظف', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (51, 3, 'Customer', 'اسم الموظف', 'اسم الموظف', 160, 'اسم الموظف', 160, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (51, 4, 'Shift', 'الوردية', 'الوردية', 90, 'الوردية', 90, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (51, 5, 'Hour1', 'ساعة الدخول', 'ساعة الدخول', 97, 'ساعة الدخول', 97, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (51, 6, 'Hour2', 'ساعة الخروج', 'ساعة الخروج', 97, 'ساعة الخروج', 97, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (51, 7, 'Hours', 'ساعات العمل', 'ساعات العمل', 124, 'ساعات العمل', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (51, 8, 'Times', 'دقائق العمل', 'دقائق العمل', 140, 'دقائق العمل', 140, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (51, 9, 'Hours1', 'ساعات إضافي', 'ساعات إضافي', 108, 'ساعات إضافي', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (51, 10, 'Hours2', 'ساعات تأخير', 'ساعات تأخير', 100, 'ساعات تأخير', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (51, 11, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (52, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (52, 2, 'NoInv', 'المستند', 'المستند', 130, 'المستند', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (52, 3, 'NumRec', 'الرقم', 'الرقم', 70, 'الرقم', 70, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (52, 4, 'NoteA', 'البيان', 'البيان', 200, 'البيان', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (52, 5, 'CodeA', 'رمز الحساب', 'رمز الحساب', 116, 'رمز الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (52, 6, 'NameA', 'اسم الحساب', 'اسم الحساب', 150, 'اسم الحساب', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (52, 7, 'Maden', 'مدين', 'مدين', 90, 'مدين', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (52, 8, 'Daen', 'دائن', 'دائن', 90, 'دائن', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (52, 9, 'Rased', 'الرصيد', 'الرصيد', 90, 'الرصيد', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (52, 10, 'SRased', 'نوع الرصيد', 'نوع الرصيد', 116, 'نوع الرصيد', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (53, 1, 'Code', 'رمز الآلية', 'رمز الآلية', 116, 'رمز الآلية', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (53, 2, 'JobType', 'نوع الآلية', 'نوع الآلية', 120, 'نوع الآلية', 120, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (53, 3, 'NameA', 'رقم الهيكل', 'رقم الهيكل', 120, 'رقم الهيكل', 120, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (53, 4, 'NameE', 'رقم المحرك', 'رقم المحرك', 120, 'رقم المحرك', 120, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (53, 5, 'JoiningDate', 'تاريخ الصنع', 'تاريخ الصنع', 148, 'تاريخ الصنع', 148, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (53, 6, 'PassportExpiryDate', 'تاريخ انتهاء التسجيل', 'تاريخ انتهاء التسجيل', 160, 'تاريخ انتهاء التسجيل', 160, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (53, 7, 'Nationality', 'شركة التأمين', 'شركة التأمين', 156, 'شركة التأمين', 156, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (53, 8, 'ResidentExpiryDate', 'تاريخ انتهاء التأمين', 'تاريخ انتهاء التأمين', 160, 'تاريخ انتهاء التأمين', 160, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (54, 1, 'Code', 'رمز الموجودات', 'رمز الموجودات', 111, 'رمز الموجودات', 111, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (54, 2, 'NameA', 'اسم الموجودات', 'اسم الموجودات', 180, 'اسم الموجودات', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (54, 3, 'JoiningDate', 'تاريخ الشراء', 'تاريخ الشراء', 104, 'تاريخ الشراء', 104, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (54, 4, 'Salary', 'قيمة الشراء', 'قيمة الشراء', 100, 'قيمة الشراء', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (54, 5, 'Nationality', 'العمر الإنتاجي', 'العمر الإنتاجي', 156, 'العمر الإنتاجي', 156, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 1, 'Date', 'التاريخ', 'التاريخ', 90, 'التاريخ', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 2, 'NoInv', 'نوع المستند', 'نوع المستند', 130, 'نوع المستند', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 3, 'NumInv', 'رقم المستند', 'رقم المستند', 108, 'رقم المستند', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 4, 'Code', 'رمز الحساب', 'رمز الحساب', 116, 'رمز الحساب', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 5, 'Name', 'اسم الحساب', 'اسم الحساب', 150, 'اسم الحساب', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 6, 'CCode', 'طريقة الدفع', 'طريقة الدفع', 124, 'طريقة الدفع', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 7, 'Customer', 'مصاريف عامة', 'مصاريف عامة', 150, 'مصاريف عامة', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 8, 'Money', 'العملة', 'العملة', 84, 'العملة', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 9, 'Total', 'الإجمالي', 'الإجمالي', 100, 'الإجمالي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 10, 'Discount', 'نسبة الضريبة', 'نسبة الضريبة', 100, 'نسبة الضريبة', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 11, 'SolH', 'الضريبة', 'الضريبة', 80, 'الضريبة', 80, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 12, 'SolNet', 'الصافي', 'الصافي', 100, 'الصافي', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 13, 'SolD', 'المدفوع', 'المدفوع', 90, 'المدفوع', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (55, 14, 'Note', 'ملاحظات', 'ملاحظات', 150, 'ملاحظات', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (101, 1, 'Code', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (101, 2, 'CodeR', 'Main Account', 'Main Account', 116, 'Main Account', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (101, 3, 'Name', 'Account Name', 'Account Name', 200, 'Account Name', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (101, 4, 'KindE', 'Account Type', 'Account Type', 116, 'Account Type', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (101, 5, 'NameKhE', 'Final Account', 'Final Account', 124, 'Final Account', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (101, 6, 'SP', 'Private Account', 'Private Account', 140, 'Private Account', 140, 'B');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (101, 7, 'Rased', 'Balance', 'Balance', 100, 'Balance', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (101, 8, 'SSelect', 'Select', 'Select', 68, 'Select', 68, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (102, 1, 'Code', 'Customer Code', 'Customer Code', 124, 'Customer Code', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (102, 2, 'Name', 'Customer Name', 'Customer Name', 180, 'Customer Name', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (102, 3, 'CodeR', 'Main Customer', 'Main Customer', 124, 'Main Customer', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (102, 4, 'Phone1', 'Phones No.', 'Phones No.', 100, 'Phones No.', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (102, 5, 'Phone3', 'Mobile No.', 'Mobile No.', 100, 'Mobile No.', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (102, 6, 'Money', 'Currency', 'Currency', 84, 'Currency', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (102, 7, 'Maden', 'Debits Total', 'Debits Total', 116, 'Debits Total', 116, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (102, 8, 'Daen', 'Credits Total', 'Credits Total', 124, 'Credits Total', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (102, 9, 'Rased', 'Balance', 'Balance', 90, 'Balance', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (102, 10, 'SrasedE', 'Balance Type', 'Balance Type', 116, 'Balance Type', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (102, 11, 'SSelect', 'Select', 'Select', 68, 'Select', 68, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (103, 1, 'Code', 'Code', 'Code', 90, 'Code', 90, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (103, 2, 'NameA', 'Name', 'Name', 180, 'Name', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (103, 3, 'NameE', 'Foreign Name', 'Foreign Name', 150, 'Foreign Name', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (103, 4, 'SGroup', 'Category', 'Category', 100, 'Category', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (103, 5, 'Type1', 'Unit 1', 'Unit 1', 80, 'Unit 1', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (103, 6, 'Price1', 'Price 1', 'Price 1', 90, 'Price 1', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (103, 7, 'NumNow1', 'Qty Now 1', 'Qty Now 1', 92, 'Qty Now 1', 92, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (103, 8, 'Type2', 'Unit 2', 'Unit 2', 80, 'Unit 2', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (103, 9, 'Price2', 'Price 2', 'Price 2', 90, 'Price 2', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (103, 10, 'NumNow2', 'Qty Now 2', 'Qty Now 2', 92, 'Qty Now 2', 92, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 1, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 2, 'SGroup', 'Group', 'Group', 100, 'Group', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 3, 'Code', 'Product Code', 'Product Code', 116, 'Product Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 4, 'Name', 'Product Name', 'Product Name', 180, 'Product Name', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 5, 'BarCode', 'BarCode', 'BarCode', 100, 'BarCode', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 6, 'Serial', 'Serial No', 'Serial No', 100, 'Serial No', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 7, 'Mensure', 'Size', 'Size', 80, 'Size', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 8, 'Color', 'Color', 'Color', 80, 'Color', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 9, 'Qty', 'Qty', 'Qty', 70, 'Qty', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 10, 'Type', 'Unit', 'Unit', 80, 'Unit', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 11, 'UPrice', 'Unit Price', 'Unit Price', 100, 'Unit Price', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 12, 'Total', 'Total Amount', 'Total Amount', 116, 'Total Amount', 116, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 13, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 14, 'Date1', 'Date Of Production', 'Date Of Production', 164, 'Date Of Production', 164, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (104, 15, 'Date2', 'Expiry Date', 'Expiry Date', 108, 'Expiry Date', 108, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 1, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 2, 'SGroup', 'Group', 'Group', 100, 'Group', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 3, 'Code', 'Product Code', 'Product Code', 116, 'Product Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 4, 'Name', 'Product Name', 'Product Name', 180, 'Product Name', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 5, 'BarCode', 'BarCode', 'BarCode', 100, 'BarCode', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 6, 'Serial', 'Serial No', 'Serial No', 100, 'Serial No', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 7, 'Mensure', 'Size', 'Size', 80, 'Size', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 8, 'Color', 'Color', 'Color', 80, 'Color', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 9, 'Qty', 'Qty', 'Qty', 70, 'Qty', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 10, 'Type', 'Unit', 'Unit', 80, 'Unit', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 11, 'Discount', 'Discount', 'Discount', 84, 'Discount', 84, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 12, 'VAT', 'VAT', 'VAT', 70, 'VAT', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 13, 'UPrice', 'Unit Price', 'Unit Price', 100, 'Unit Price', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 14, 'Total', 'Total Amount', 'Total Amount', 116, 'Total Amount', 116, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 15, 'TVAT', 'VAT Total', 'VAT Total', 92, 'VAT Total', 92, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 16, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 17, 'Date1', 'Date Of Production', 'Date Of Production', 164, 'Date Of Production', 164, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 18, 'Date2', 'Expiry Date', 'Expiry Date', 108, 'Expiry Date', 108, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 19, 'Balance', 'Qty Now', 'Qty Now', 76, 'Qty Now', 76, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 20, 'NameE', 'Second Product Name', 'Second Product Name', 172, 'Second Product Name', 172, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (105, 21, 'GNum', 'Non-Discount', 'Non-Discount', 0, 'Non-Discount', 0, 'B');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 1, 'Maden', 'Debit', 'Debit', 100, 'Debit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 2, 'Daen', 'Credit', 'Credit', 100, 'Credit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 3, 'Code', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 4, 'Name', 'Account Name', 'Account Name', 180, 'Account Name', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 5, 'Note', 'Description', 'Description', 200, 'Description', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 6, 'Money', 'Currency', 'Currency', 84, 'Currency', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 7, 'SolM', 'Exchange Rate', 'Exchange Rate', 124, 'Exchange Rate', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 8, 'NoInv', 'Document Type', 'Document Type', 0, 'Document Type', 0, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 9, 'SNumDoc', 'Document No', 'Document No', 108, 'Document No', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 10, 'RMoney', 'Currency Code', 'Currency Code', 0, 'Currency Code', 0, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 11, 'NumInv', 'Invoice No', 'Invoice No', 0, 'Invoice No', 0, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 12, 'NumDoc', 'Document Number', 'Document Number', 0, 'Document Number', 0, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 13, 'CCode', 'Client Code', 'Client Code', 108, 'Client Code', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 14, 'Customer', 'Client Name', 'Client Name', 150, 'Client Name', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (106, 15, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 2, 'NoInvE', 'Document', 'Document', 130, 'Document', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 3, 'NumInv', 'Document No', 'Document No', 108, 'Document No', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 4, 'Code', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 5, 'Name', 'Account', 'Account', 150, 'Account', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 6, 'CCode', 'Customer Code', 'Customer Code', 124, 'Customer Code', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 7, 'Customer', 'Customer', 'Customer', 150, 'Customer', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 8, 'SalesMan', 'Salesman', 'Salesman', 100, 'Salesman', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 9, 'Money', 'Currency', 'Currency', 84, 'Currency', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 10, 'Total', 'Total', 'Total', 100, 'Total', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 11, 'Discount', 'Discount %', 'Discount %', 90, 'Discount %', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 12, 'MVAT', 'VAT', 'VAT', 80, 'VAT', 80, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 13, 'SolNet', 'Net', 'Net', 100, 'Net', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 14, 'SolPay', 'Paid', 'Paid', 100, 'Paid', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (107, 15, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 1, 'Daen', 'Cash Inflows', 'Cash Inflows', 116, 'Cash Inflows', 116, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 2, 'Maden', 'Cash Outflows', 'Cash Outflows', 124, 'Cash Outflows', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 3, 'Code', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 4, 'Name', 'Account Name', 'Account Name', 180, 'Account Name', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 5, 'Note', 'Description', 'Description', 200, 'Description', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 6, 'Money', 'Currency', 'Currency', 84, 'Currency', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 7, 'SolM', 'Exchange Rate', 'Exchange Rate', 124, 'Exchange Rate', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 8, 'NoInv', 'Document Type', 'Document Type', 0, 'Document Type', 0, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 9, 'SNumDoc', 'Document No', 'Document No', 108, 'Document No', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 10, 'RMoney', 'Currency Code', 'Currency Code', 0, 'Currency Code', 0, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 11, 'NumInv', 'Invoice No', 'Invoice No', 0, 'Invoice No', 0, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 12, 'NumDoc', 'Document Number', 'Document Number', 0, 'Document Number', 0, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 13, 'CCode', 'Client Code', 'Client Code', 108, 'Client Code', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 14, 'Customer', 'Client Name', 'Client Name', 150, 'Client Name', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (108, 15, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (109, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (109, 2, 'NumRec', 'Receipt No', 'Receipt No', 100, 'Receipt No', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (109, 3, 'NoInvE', 'Receipt Type', 'Receipt Type', 116, 'Receipt Type', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (109, 4, 'CodeD', 'Cash Account Code', 'Cash Account Code', 156, 'Cash Account Code', 156, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (109, 5, 'NameD', 'Cash Account', 'Cash Account', 150, 'Cash Account', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (109, 6, 'E_Code', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (109, 7, 'Name', 'Account', 'Account', 150, 'Account', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (109, 8, 'CCode', 'Customer Code', 'Customer Code', 124, 'Customer Code', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (109, 9, 'Customer', 'Customer', 'Customer', 150, 'Customer', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (109, 10, 'Amount', 'Receipt Value', 'Receipt Value', 124, 'Receipt Value', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (109, 11, 'Money', 'Currency', 'Currency', 84, 'Currency', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (109, 12, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 2, 'NoInvE', 'Document', 'Document', 130, 'Document', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 3, 'NumInv', 'Document No', 'Document No', 108, 'Document No', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 4, 'Code', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 5, 'Name', 'Account', 'Account', 150, 'Account', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 6, 'CCode', 'Customer Code', 'Customer Code', 124, 'Customer Code', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 7, 'Customer', 'Customer', 'Customer', 150, 'Customer', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 8, 'SalesMan', 'Salesman', 'Salesman', 100, 'Salesman', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 9, 'Money', 'Currency', 'Currency', 84, 'Currency', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 10, 'Total', 'Total', 'Total', 100, 'Total', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 11, 'SolH', 'Discount', 'Discount', 84, 'Discount', 84, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 12, 'SolNet', 'Net', 'Net', 100, 'Net', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 13, 'Discount', 'First Payment', 'First Payment', 116, 'First Payment', 116, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 14, 'SolD', 'Paid', 'Paid', 90, 'Paid', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (110, 15, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (111, 1, 'Name', 'Description', 'Description', 220, 'Description', 220, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (111, 2, 'Qty', 'Qty', 'Qty', 70, 'Qty', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (111, 3, 'UPrice', 'Unit Price', 'Unit Price', 100, 'Unit Price', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (111, 4, 'Note', 'VAT', 'VAT', 80, 'VAT', 80, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (111, 5, 'Total', 'Total Amount', 'Total Amount', 116, 'Total Amount', 116, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 2, 'NoInv', 'Document', 'Document', 130, 'Document', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 3, 'NumRec', 'Number', 'Number', 70, 'Number', 70, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 4, 'NoteA', 'Description', 'Description', 200, 'Description', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 5, 'Ccode', 'Customer Code', 'Customer Code', 124, 'Customer Code', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 6, 'Customer', 'Customer', 'Customer', 150, 'Customer', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 7, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 8, 'SGroup', 'Category', 'Category', 100, 'Category', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 9, 'CodeI', 'Product Code', 'Product Code', 116, 'Product Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 10, 'NameI', 'Product Name', 'Product Name', 150, 'Product Name', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 11, 'Qty', 'Qty', 'Qty', 70, 'Qty', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 12, 'Type', 'Unit', 'Unit', 70, 'Unit', 70, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 13, 'Uprice', 'Unit Price', 'Unit Price', 100, 'Unit Price', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 14, 'Discount', 'Discount', 'Discount', 84, 'Discount', 84, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 15, 'VAT', 'VAT', 'VAT', 70, 'VAT', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 16, 'Total', 'Total', 'Total', 100, 'Total', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 17, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 18, 'Maden', 'Debit', 'Debit', 90, 'Debit', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 19, 'Daen', 'Credit', 'Credit', 90, 'Credit', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 20, 'Rased', 'Balance', 'Balance', 90, 'Balance', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (113, 21, 'SRased', 'Balance Type', 'Balance Type', 116, 'Balance Type', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (114, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (114, 2, 'NoInv', 'Document', 'Document', 110, 'Document', 110, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (114, 3, 'NumRec', 'Number', 'Number', 70, 'Number', 70, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (114, 4, 'NoteA', 'Description', 'Description', 200, 'Description', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (114, 5, 'Maden', 'Debit', 'Debit', 90, 'Debit', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (114, 6, 'Daen', 'Credit', 'Credit', 90, 'Credit', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (114, 7, 'Rased', 'Balance', 'Balance', 90, 'Balance', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (114, 8, 'SRased', 'Balance Type', 'Balance Type', 80, 'Balance Type', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (115, 1, 'E_Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (115, 2, 'NoInvE', 'Document', 'Document', 130, 'Document', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (115, 3, 'NumRec', 'Document No', 'Document No', 108, 'Document No', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (115, 4, 'E_Code', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (115, 5, 'Name', 'Account', 'Account', 150, 'Account', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (115, 6, 'E_Maden', 'Debit', 'Debit', 90, 'Debit', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (115, 7, 'E_Daen', 'Credit', 'Credit', 90, 'Credit', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (115, 8, 'E_Money', 'Currency', 'Currency', 84, 'Currency', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (115, 9, 'CodeD', 'Other Account Code', 'Other Account Code', 164, 'Other Account Code', 164, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (115, 10, 'NameD', 'Other Account', 'Other Account', 150, 'Other Account', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (115, 11, 'CCode', 'Customer Code', 'Customer Code', 124, 'Customer Code', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (115, 12, 'Customer', 'Customer', 'Customer', 150, 'Customer', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (115, 13, 'E_Note', 'Description', 'Description', 200, 'Description', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (117, 1, 'Code', 'Code', 'Code', 90, 'Code', 90, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (117, 2, 'Name', 'Account Name', 'Account Name', 200, 'Account Name', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (117, 3, 'Maden', 'Debit', 'Debit', 100, 'Debit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (117, 4, 'Daen', 'Credit', 'Credit', 100, 'Credit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (117, 5, 'RMaden', 'Debit Balance', 'Debit Balance', 124, 'Debit Balance', 124, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (117, 6, 'RDaen', 'Credit Balance', 'Credit Balance', 132, 'Credit Balance', 132, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (117, 7, 'Money', 'Currency', 'Currency', 84, 'Currency', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (118, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (118, 2, 'NoInvE', 'Document', 'Document', 130, 'Document', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (118, 3, 'NumInv', 'Document No', 'Document No', 108, 'Document No', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (118, 4, 'Code', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (118, 5, 'Name', 'Account', 'Account', 150, 'Account', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (118, 6, 'Total', 'Total', 'Total', 100, 'Total', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (118, 7, 'SolNet', 'Net', 'Net', 100, 'Net', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (118, 8, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 1, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 2, 'SGroup', 'Group', 'Group', 100, 'Group', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 3, 'Code', 'Product Code', 'Product Code', 116, 'Product Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 4, 'Name', 'Product Name', 'Product Name', 180, 'Product Name', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 5, 'BarCode', 'BarCode', 'BarCode', 100, 'BarCode', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 6, 'Serial', 'Serial No', 'Serial No', 100, 'Serial No', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 7, 'Mensure', 'Size', 'Size', 80, 'Size', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 8, 'Color', 'Color', 'Color', 80, 'Color', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 9, 'Qty', 'Qty', 'Qty', 70, 'Qty', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 10, 'Type', 'Unit', 'Unit', 80, 'Unit', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 11, 'UPrice', 'Unit Price', 'Unit Price', 100, 'Unit Price', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 12, 'Total', 'Total Amount', 'Total Amount', 116, 'Total Amount', 116, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 13, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 14, 'Date1', 'Date Of Production', 'Date Of Production', 164, 'Date Of Production', 164, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (119, 15, 'Date2', 'Expiry Date', 'Expiry Date', 108, 'Expiry Date', 108, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (120, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (120, 2, 'NoInvE', 'Document', 'Document', 130, 'Document', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (120, 3, 'NumInv', 'Document No', 'Document No', 108, 'Document No', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (120, 4, 'Total', 'Total', 'Total', 100, 'Total', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (120, 5, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 1, 'Stock', 'Warehouse From', 'Warehouse From', 132, 'Warehouse From', 132, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 2, 'SGroup', 'Group', 'Group', 100, 'Group', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 3, 'Code', 'Product Code', 'Product Code', 116, 'Product Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 4, 'Name', 'Product Name', 'Product Name', 180, 'Product Name', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 5, 'BarCode', 'BarCode', 'BarCode', 100, 'BarCode', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 6, 'Serial', 'Serial No', 'Serial No', 100, 'Serial No', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 7, 'Mensure', 'Size', 'Size', 80, 'Size', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 8, 'Color', 'Color', 'Color', 80, 'Color', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 9, 'Qty', 'Qty', 'Qty', 70, 'Qty', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 10, 'Type', 'Unit', 'Unit', 80, 'Unit', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 11, 'Stock2', 'Warehouse To', 'Warehouse To', 116, 'Warehouse To', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 12, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 13, 'Date1', 'Date Of Production', 'Date Of Production', 164, 'Date Of Production', 164, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 14, 'Date2', 'Expiry Date', 'Expiry Date', 108, 'Expiry Date', 108, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 15, 'UPrice', 'Unit Price', 'Unit Price', 0, 'Unit Price', 0, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (121, 16, 'Total', 'Total Amount', 'Total Amount', 0, 'Total Amount', 0, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (122, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (122, 2, 'NoInvE', 'Document', 'Document', 130, 'Document', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (122, 3, 'NumInv', 'Document No', 'Document No', 108, 'Document No', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (122, 4, 'Code', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (122, 5, 'Name', 'Account', 'Account', 150, 'Account', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (122, 6, 'CCode', 'Customer Code', 'Customer Code', 124, 'Customer Code', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (122, 7, 'Customer', 'Customer', 'Customer', 150, 'Customer', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (122, 8, 'SalesMan', 'Salesman', 'Salesman', 100, 'Salesman', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (122, 9, 'Money', 'Currency', 'Currency', 84, 'Currency', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (122, 10, 'SolNet', 'Net', 'Net', 100, 'Net', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (122, 11, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 1, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 2, 'SGroup', 'Group', 'Group', 100, 'Group', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 3, 'Code', 'Product Code', 'Product Code', 116, 'Product Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 4, 'Name', 'Product Name', 'Product Name', 180, 'Product Name', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 5, 'BarCode', 'BarCode', 'BarCode', 100, 'BarCode', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 6, 'Serial', 'Serial No', 'Serial No', 100, 'Serial No', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 7, 'Mensure', 'Size', 'Size', 80, 'Size', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 8, 'Color', 'Color', 'Color', 80, 'Color', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 9, 'Qty', 'Qty', 'Qty', 70, 'Qty', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 10, 'Type', 'Unit', 'Unit', 80, 'Unit', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 11, 'Discount', 'Discount', 'Discount', 84, 'Discount', 84, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 12, 'VAT', 'VAT', 'VAT', 70, 'VAT', 70, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 13, 'UPrice', 'Unit Price', 'Unit Price', 100, 'Unit Price', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 14, 'Total', 'Total Amount', 'Total Amount', 116, 'Total Amount', 116, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 15, 'TVAT', 'VAT Total', 'VAT Total', 92, 'VAT Total', 92, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 16, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 17, 'Date1', 'Date Of Production', 'Date Of Production', 164, 'Date Of Production', 164, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 18, 'Date2', 'Expiry Date', 'Expiry Date', 108, 'Expiry Date', 108, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 19, 'Balance', 'Qty Now', 'Qty Now', 76, 'Qty Now', 76, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 20, 'NameE', 'Second Product Name', 'Second Product Name', 172, 'Second Product Name', 172, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (123, 21, 'GNum', 'Non-Discount', 'Non-Discount', 0, 'Non-Discount', 0, 'B');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (124, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (124, 2, 'NoInvE', 'Document', 'Document', 130, 'Document', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (124, 3, 'NumInv', 'Document No', 'Document No', 108, 'Document No', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (124, 4, 'TSaleE', 'Sale Type', 'Sale Type', 100, 'Sale Type', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (124, 5, 'TPayE', 'Shift', 'Shift', 90, 'Shift', 90, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (124, 6, 'Customer', 'Customer', 'Customer', 150, 'Customer', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (124, 7, 'SolNet', 'Net', 'Net', 100, 'Net', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (124, 8, 'SolD', 'Cash', 'Cash', 90, 'Cash', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (124, 9, 'SolPay', 'Paid', 'Paid', 90, 'Paid', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (124, 10, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 2, 'NoInvE', 'Document', 'Document', 130, 'Document', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 3, 'NumInv', 'Document No', 'Document No', 108, 'Document No', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 4, 'Code', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 5, 'Name', 'Account', 'Account', 150, 'Account', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 6, 'Customer', 'Customer', 'Customer', 150, 'Customer', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 7, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 8, 'SGroup', 'Category', 'Category', 100, 'Category', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 9, 'G_Code', 'Product Code', 'Product Code', 116, 'Product Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 10, 'G_Name', 'Product Name', 'Product Name', 160, 'Product Name', 160, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 11, 'Type', 'Unit', 'Unit', 70, 'Unit', 70, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 12, 'QtyIn', 'Qty In', 'Qty In', 80, 'Qty In', 80, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 13, 'QtyOut', 'Qty Out', 'Qty Out', 80, 'Qty Out', 80, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 14, 'UPrice', 'Unit Price', 'Unit Price', 100, 'Unit Price', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 15, 'GG_Total', 'Total', 'Total', 100, 'Total', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (126, 16, 'G_SolRet', 'Profit', 'Profit', 90, 'Profit', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (127, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (127, 2, 'NoInvE', 'Document', 'Document', 130, 'Document', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (127, 3, 'NumInv', 'Document No', 'Document No', 108, 'Document No', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (127, 4, 'Code', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (127, 5, 'Name', 'Account', 'Account', 150, 'Account', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (127, 6, 'Customer', 'Customer', 'Customer', 150, 'Customer', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (127, 7, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (127, 8, 'SGroup', 'Category', 'Category', 100, 'Category', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (127, 9, 'Sum(QtyIn) AS SQtyIn', 'Qty In', 'Qty In', 80, 'Qty In', 80, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (127, 10, 'Sum(QtyOut) AS SQtyOut', 'Qty Out', 'Qty Out', 80, 'Qty Out', 80, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (127, 11, 'Sum(GG_Total) AS SGG_Total', 'Total', 'Total', 100, 'Total', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (127, 12, 'Sum(G_SolRet) AS SG_SolRet', 'Profit', 'Profit', 90, 'Profit', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (128, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (128, 2, 'NoInvE', 'Document', 'Document', 130, 'Document', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (128, 3, 'NumInv', 'Document No', 'Document No', 108, 'Document No', 108, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (128, 4, 'Code', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (128, 5, 'Name', 'Account', 'Account', 150, 'Account', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (128, 6, 'Customer', 'Customer', 'Customer', 150, 'Customer', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (128, 7, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (128, 8, 'Sum(QtyIn) AS SQtyIn', 'Qty In', 'Qty In', 80, 'Qty In', 80, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (128, 9, 'Sum(QtyOut) AS SQtyOut', 'Qty Out', 'Qty Out', 80, 'Qty Out', 80, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (128, 10, 'Sum(GG_Total) AS SGG_Total', 'Total', 'Total', 100, 'Total', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (128, 11, 'Sum(G_SolRet) AS SG_SolRet', 'Profit', 'Profit', 90, 'Profit', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 1, 'Date', 'Date', 'Date', 100, 'Date', 100, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 2, 'NoInv', 'Document', 'Document', 100, 'Document', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 3, 'RecInv', 'Document No', 'Document No', 100, 'Document No', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 4, 'CodeA', 'Account Code', 'Account Code', 100, 'Account Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 5, 'NameA', 'Account', 'Account', 100, 'Account', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 6, 'Ccode', 'Customer Code', 'Customer Code', 100, 'Customer Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 7, 'Customer', 'Customer', 'Customer', 100, 'Customer', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 8, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 9, 'Type', 'Unit', 'Unit', 100, 'Unit', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 10, 'Serial', 'Serial', 'Serial', 100, 'Serial', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 11, 'Mensure', 'Measure', 'Measure', 100, 'Measure', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 12, 'Color', 'Color', 'Color', 100, 'Color', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 13, 'QtyIn', 'Qty In', 'Qty In', 100, 'Qty In', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 14, 'QtyOut', 'Qty Out', 'Qty Out', 100, 'Qty Out', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 15, 'Uprice', 'Unit Price', 'Unit Price', 100, 'Unit Price', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 16, 'Discount', 'Discount', 'Discount', 100, 'Discount', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 17, 'VAT', 'VAT', 'VAT', 100, 'VAT', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 18, 'Total', 'Total', 'Total', 100, 'Total', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 19, 'SolRet', 'Profit', 'Profit', 100, 'Profit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 20, 'Rased1', 'Balance 1', 'Balance 1', 100, 'Balance 1', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 21, 'Rased2', 'Balance 2', 'Balance 2', 100, 'Balance 2', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (129, 22, 'Note', 'Note', 'Note', 100, 'Note', 100, 'M');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (130, 1, 'Date', 'Date', 'Date', 100, 'Date', 100, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (130, 2, 'NoInv', 'Document', 'Document', 100, 'Document', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (130, 3, 'RecInv', 'Document No', 'Document No', 100, 'Document No', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (130, 4, 'CodeA', 'Account Code', 'Account Code', 100, 'Account Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (130, 5, 'NameA', 'Account', 'Account', 100, 'Account', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (130, 6, 'Ccode', 'Customer Code', 'Customer Code', 100, 'Customer Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (130, 7, 'Customer', 'Customer', 'Customer', 100, 'Customer', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (130, 8, 'Stock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (130, 9, 'QtyIn', 'Qty In', 'Qty In', 100, 'Qty In', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (130, 10, 'QtyOut', 'Qty Out', 'Qty Out', 100, 'Qty Out', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (130, 11, 'Total', 'Total', 'Total', 100, 'Total', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (130, 12, 'SolRet', 'Profit', 'Profit', 100, 'Profit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (130, 13, 'Note', 'Note', 'Note', 100, 'Note', 100, 'M');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (131, 1, 'Date', 'Date', 'Date', 100, 'Date', 100, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (131, 2, 'NoInv', 'Document', 'Document', 100, 'Document', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (131, 3, 'RecInv', 'Document No', 'Document No', 100, 'Document No', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (131, 4, 'CodeA', 'Account Code', 'Account Code', 100, 'Account Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (131, 5, 'NameA', 'Account', 'Account', 100, 'Account', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (131, 6, 'Ccode', 'Customer Code', 'Customer Code', 100, 'Customer Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (131, 7, 'Customer', 'Customer', 'Customer', 100, 'Customer', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (131, 8, 'SGroup', 'Category', 'Category', 100, 'Category', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (131, 9, 'QtyIn', 'Qty In', 'Qty In', 100, 'Qty In', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (131, 10, 'QtyOut', 'Qty Out', 'Qty Out', 100, 'Qty Out', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (131, 11, 'Total', 'Total', 'Total', 100, 'Total', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (131, 12, 'SolRet', 'Profit', 'Profit', 100, 'Profit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (131, 13, 'Note', 'Note', 'Note', 100, 'Note', 100, 'M');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (135, 1, 'Code', 'Code', 'Code', 100, 'Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (135, 2, 'NameA', 'Name', 'Name', 100, 'Name', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (135, 3, 'NameE', 'Foreign Name', 'Foreign Name', 116, 'Foreign Name', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (135, 4, 'SGroup', 'Category', 'Category', 100, 'Category', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (135, 5, 'Type1', 'Unit', 'Unit', 100, 'Unit', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (135, 6, 'NumOut1', 'Qty Out', 'Qty Out', 100, 'Qty Out', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (135, 7, 'NumNow1', 'Qty Now', 'Qty Now', 100, 'Qty Now', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (135, 8, 'Pur01', 'Purchase Price', 'Purchase Price', 132, 'Purchase Price', 132, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (135, 9, 'Sale01', 'Sale Price', 'Sale Price', 100, 'Sale Price', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (135, 10, 'SolRet', 'Profit', 'Profit', 100, 'Profit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (135, 11, 'SSelect', 'Select', 'Select', 68, 'Select', 68, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (136, 1, 'Code', 'Code', 'Code', 100, 'Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (136, 2, 'Name', 'Name', 'Name', 100, 'Name', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (136, 3, 'Sum(SumIn1) AS Maden', 'Purchases', 'Purchases', 100, 'Purchases', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (136, 4, 'Sum(SumOut) AS Daen', 'Sales', 'Sales', 100, 'Sales', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (136, 5, 'Sum(G_SolRet) AS SSolRet', 'Profit', 'Profit', 100, 'Profit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (137, 1, 'CCode', 'Customer Code', 'Customer Code', 124, 'Customer Code', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (137, 2, 'Customer', 'Customer', 'Customer', 100, 'Customer', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (137, 3, 'Sum(SumIn1) AS Maden', 'Purchases', 'Purchases', 100, 'Purchases', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (137, 4, 'Sum(SumOut) AS Daen', 'Sales', 'Sales', 100, 'Sales', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (137, 5, 'Sum(G_SolRet) AS SSolRet', 'Profit', 'Profit', 100, 'Profit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (138, 1, 'Date', 'Date', 'Date', 100, 'Date', 100, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (138, 2, 'NoInvE', 'Document', 'Document', 100, 'Document', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (138, 3, 'NumInv', 'Document No', 'Document No', 100, 'Document No', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (138, 4, 'Code', 'Code', 'Code', 100, 'Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (138, 5, 'Name', 'Name', 'Name', 100, 'Name', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (138, 6, 'CCode', 'Customer Code', 'Customer Code', 100, 'Customer Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (138, 7, 'Customer', 'Customer', 'Customer', 100, 'Customer', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (138, 8, 'Money', 'Currency', 'Currency', 100, 'Currency', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (138, 9, 'SolNet', 'Net', 'Net', 100, 'Net', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (138, 10, 'SolRet', 'Profit', 'Profit', 100, 'Profit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (139, 1, 'Date', 'Date', 'Date', 100, 'Date', 100, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (139, 2, 'NoInvE', 'Document', 'Document', 100, 'Document', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (139, 3, 'NumInv', 'Document No', 'Document No', 100, 'Document No', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (139, 4, 'Code', 'Code', 'Code', 100, 'Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (139, 5, 'Name', 'Name', 'Name', 100, 'Name', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (139, 6, 'CCode', 'Customer Code', 'Customer Code', 100, 'Customer Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (139, 7, 'Customer', 'Customer', 'Customer', 100, 'Customer', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (139, 8, 'Money', 'Currency', 'Currency', 100, 'Currency', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (139, 9, 'SolNet', 'Net', 'Net', 100, 'Net', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (139, 10, 'MVAT', 'VAT', 'VAT', 100, 'VAT', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (147, 1, 'FirstName', 'First Name', 'First Name', 120, 'First Name', 120, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (147, 2, 'LastName', 'Last Name', 'Last Name', 120, 'Last Name', 120, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (147, 3, 'Phone1', 'Work Phone', 'Work Phone', 100, 'Work Phone', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (147, 4, 'Phone2', 'Home Phone', 'Home Phone', 100, 'Home Phone', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (147, 5, 'Phone3', 'Mobile Number', 'Mobile Number', 124, 'Mobile Number', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (147, 6, 'Job', 'Job', 'Job', 100, 'Job', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (147, 7, 'Mark', 'Company', 'Company', 130, 'Company', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (147, 8, 'EMail', 'Email', 'Email', 150, 'Email', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (148, 4, 'Code', 'Code', 'Code', 100, 'Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (148, 3, 'Name', 'Name', 'Name', 200, 'Name', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (148, 1, 'Maden', 'Debit', 'Debit', 100, 'Debit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (148, 2, 'Daen', 'Credit', 'Credit', 100, 'Credit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (149, 4, 'Code', 'Code', 'Code', 100, 'Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (149, 3, 'Name', 'Name', 'Name', 200, 'Name', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (149, 1, 'Maden', 'Debit', 'Debit', 100, 'Debit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (149, 2, 'Daen', 'Credit', 'Credit', 100, 'Credit', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (149, 5, 'RMoney', 'Symbol', 'Symbol', 60, 'Symbol', 60, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (149, 6, 'Money', 'Currency', 'Currency', 80, 'Currency', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (150, 1, 'ACC_B.Code', 'Code', 'Code', 100, 'Code', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (150, 2, 'ACC_B.Name', 'Name', 'Name', 100, 'Name', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (150, 3, 'Employee.JobType', 'Job Type', 'Job Type', 100, 'Job Type', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (150, 4, 'ACC_B.Rased', 'Balance', 'Balance', 100, 'Balance', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (150, 5, 'ACC_B.SRasedE', 'Balance Type', 'Balance Type', 100, 'Balance Type', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (150, 6, 'ACC_B.SSelect', 'Select', 'Select', 100, 'Select', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (151, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (151, 2, 'CCode', 'Employee Code', 'Employee Code', 124, 'Employee Code', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (151, 3, 'Customer', 'Employee Name', 'Employee Name', 160, 'Employee Name', 160, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (151, 4, 'Shift', 'Shift', 'Shift', 90, 'Shift', 90, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (151, 5, 'Hour1', 'Time In', 'Time In', 80, 'Time In', 80, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (151, 6, 'Hour2', 'Time Out', 'Time Out', 84, 'Time Out', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (151, 7, 'Hours', 'Working Hours', 'Working Hours', 124, 'Working Hours', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (151, 8, 'Times', 'Working Minutes', 'Working Minutes', 140, 'Working Minutes', 140, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (151, 9, 'Hours1', 'Extra Hours', 'Extra Hours', 108, 'Extra Hours', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (151, 10, 'Hours2', 'Late Hours', 'Late Hours', 100, 'Late Hours', 100, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (151, 11, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (152, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (152, 2, 'NoInv', 'Document', 'Document', 130, 'Document', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (152, 3, 'NumRec', 'Number', 'Number', 70, 'Number', 70, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (152, 4, 'NoteA', 'Description', 'Description', 200, 'Description', 200, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (152, 5, 'CodeA', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (152, 6, 'NameA', 'Account', 'Account', 150, 'Account', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (152, 7, 'Maden', 'Debit', 'Debit', 90, 'Debit', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (152, 8, 'Daen', 'Credit', 'Credit', 90, 'Credit', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (152, 9, 'Rased', 'Balance', 'Balance', 90, 'Balance', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (152, 10, 'SRased', 'Balance Type', 'Balance Type', 116, 'Balance Type', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (153, 1, 'Code', 'Vehicle Code', 'Vehicle Code', 116, 'Vehicle Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (153, 2, 'JobType', 'Vehicle Type', 'Vehicle Type', 120, 'Vehicle Type', 120, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (153, 3, 'NameA', 'Chassis No', 'Chassis No', 120, 'Chassis No', 120, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (153, 4, 'NameE', 'Engine No', 'Engine No', 120, 'Engine No', 120, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (153, 5, 'JoiningDate', 'Manufacture Date', 'Manufacture Date', 148, 'Manufacture Date', 148, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (153, 6, 'PassportExpiryDate', 'Registry Expiry', 'Registry Expiry', 140, 'Registry Expiry', 140, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (153, 7, 'Nationality', 'Insurance Company', 'Insurance Company', 156, 'Insurance Company', 156, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (153, 8, 'ResidentExpiryDate', 'Insurance Expiry', 'Insurance Expiry', 148, 'Insurance Expiry', 148, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (154, 1, 'Code', 'Assets Code', 'Assets Code', 108, 'Assets Code', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (154, 2, 'NameA', 'Assets Name', 'Assets Name', 180, 'Assets Name', 180, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (154, 3, 'JoiningDate', 'Buy Date', 'Buy Date', 100, 'Buy Date', 100, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (154, 4, 'Salary', 'Value', 'Value', 100, 'Value', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (154, 5, 'Nationality', 'Estimation Of Old', 'Estimation Of Old', 156, 'Estimation Of Old', 156, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 1, 'Date', 'Date', 'Date', 90, 'Date', 90, 'D');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 2, 'NoInvE', 'Document', 'Document', 130, 'Document', 130, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 3, 'NumInv', 'Document No', 'Document No', 108, 'Document No', 108, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 4, 'Code', 'Account Code', 'Account Code', 116, 'Account Code', 116, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 5, 'Name', 'Account', 'Account', 150, 'Account', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 6, 'CCode', 'Method Of Pay', 'Method Of Pay', 124, 'Method Of Pay', 124, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 7, 'Customer', 'Category', 'Category', 150, 'Category', 150, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 8, 'Money', 'Currency', 'Currency', 84, 'Currency', 84, 'T');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 9, 'Total', 'Total', 'Total', 100, 'Total', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 10, 'Discount', 'VAT %', 'VAT %', 84, 'VAT %', 84, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 11, 'SolH', 'VAT', 'VAT', 80, 'VAT', 80, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 12, 'SolNet', 'Net', 'Net', 100, 'Net', 100, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 13, 'SolD', 'Paid', 'Paid', 90, 'Paid', 90, 'N');
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]) VALUES (155, 14, 'Note', 'Notes', 'Notes', 150, 'Notes', 150, 'T');

COMMIT;
