-- The main database (its path is tbPfade's 'Datenbank' in Lokal.mdb; a SQLite file read through stubs/OleDb).
-- Satz 'AnzSicherung': backups to keep (default 10); 'AnzImport': months to keep import backups and logs (default 24).
CREATE TABLE tbParameter (Satz TEXT COLLATE NOCASE, Wert1 TEXT);
