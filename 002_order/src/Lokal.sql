-- Lokal.mdb beside order.exe (a SQLite file read through stubs/OleDb): the paths of the main program.
-- PfadWofuer 'Sicherung': the folder of the database backups; 'Datenbank': the main database file.
CREATE TABLE tbPfade (PfadWofuer TEXT COLLATE NOCASE, PfadUndName TEXT);
