-- Backup.db: the empty SQLite file that Copy Database To SQLite File (Module6.SQLiteBackup) copies the company
-- database's rows into; the same tables as Data.dat.
.read Data/Data.dat.sql
