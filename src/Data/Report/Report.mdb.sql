-- Report\Report.mdb: the list of report files FrmRepA/FrmRepE offer for each report code.
-- The holding tables the reports read through ReportCon live in Temp\Temp.mdb (see there).
CREATE TABLE [Report] ([Number] INTEGER PRIMARY KEY AUTOINCREMENT, [Code] INTEGER DEFAULT 0, [Report] TEXT DEFAULT '', [RepFile] TEXT DEFAULT '');
