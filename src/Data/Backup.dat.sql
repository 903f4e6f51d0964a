-- Backup.dat: the empty Access file that Copy Database To Access File (Module5.AccessBackup) and Export (Module5.ExportBackupRestore)
-- copy the company database's rows into; the same tables as Data.dat.
.read Data/Data.dat.sql
