-- Report\Report.mdb: the list of report files FrmRepA/FrmRepE offer for each report code.
-- The holding tables the reports read through ReportCon live in Temp\Temp.mdb (see there).
CREATE TABLE [Report] ([Number] INTEGER PRIMARY KEY AUTOINCREMENT, [Code] INTEGER DEFAULT 0, [Report] TEXT DEFAULT '', [RepFile] TEXT DEFAULT '');
-- Database Repair (FrmMain.MenuF4) empties the same holding tables here, and FrmANE2/FrmBNE44 fill
-- FrmAN2/FrmIN24 here (INSERT INTO ... IN Report.mdb): Report.mdb holds the tables of Temp.mdb too.
.read Data/Temp/Temp.mdb.sql
