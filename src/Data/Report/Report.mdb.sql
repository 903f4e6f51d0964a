-- Report\Report.mdb: the list of report names and files FrmRepA/FrmRepE offer for each report code.
-- The holding tables the reports read through ReportCon live in Temp\Temp.mdb (see there).
CREATE TABLE [Report] ([Number] INTEGER PRIMARY KEY AUTOINCREMENT, [Code] INTEGER DEFAULT 0, [RepName] TEXT DEFAULT '', [RepFile] TEXT DEFAULT '');
-- One report a code (the ...A forms ask for code N, the ...E forms for 100 + N); the Crystal stand-in does not read the file.
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (53, 'فواتير المنتجات', 'Rep53.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (153, 'Product Invoices', 'Rep153.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (54, 'فاتورة', 'Rep54.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (154, 'Invoice', 'Rep154.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (55, 'قيد الفاتورة', 'Rep55.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (155, 'Invoice Entry', 'Rep155.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (75, 'تسديد الفواتير', 'Rep75.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (175, 'Invoices Payment', 'Rep175.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (1, 'جدول الحسابات', 'Rep1.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (101, 'Accounts Table', 'Rep101.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (2, 'الزبائن', 'Rep2.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (102, 'Customers', 'Rep102.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (4, 'سند نقدي', 'Rep4.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (104, 'Cash Voucher', 'Rep104.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (5, 'إيصالات القبض والدفع', 'Rep5.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (105, 'Receipts And Payments', 'Rep105.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (6, 'إيصال', 'Rep6.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (106, 'Receipt', 'Rep106.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (9, 'كشف حساب', 'Rep9.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (109, 'Account Statement', 'Rep109.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (10, 'كشف حساب مع الفواتير', 'Rep10.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (110, 'Account Statement With Invoices', 'Rep110.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (12, 'كشف حساب زبون', 'Rep12.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (112, 'Customer Statement', 'Rep112.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (13, 'كشف حساب زبون مع الفواتير', 'Rep13.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (113, 'Customer Statement With Invoices', 'Rep113.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (66, 'حركة مادة محددة', 'Rep66.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (166, 'Product Statement', 'Rep166.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (67, 'حركة مجموعة محددة', 'Rep67.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (167, 'Category Statement', 'Rep167.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (68, 'حركة مستودع محدد', 'Rep68.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (168, 'Warehouse Statement', 'Rep168.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (59, 'الفواتير الموجزة', 'Rep59.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (159, 'Summary Invoices', 'Rep159.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (60, 'فاتورة موجزة', 'Rep60.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (160, 'Summary Invoice', 'Rep160.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (74, 'الفواتير المسددة', 'Rep74.rpt');
INSERT INTO [Report] ([Code], [RepName], [RepFile]) VALUES (174, 'Paid Invoices List', 'Rep174.rpt');
-- Database Repair (FrmMain.MenuF4) empties the same holding tables here, and FrmANE2/FrmBNE44 fill
-- FrmAN2/FrmIN24 here (INSERT INTO ... IN Report.mdb): Report.mdb holds the tables of Temp.mdb too.
.read Data/Temp/Temp.mdb.sql
