-- The office program's Access database (.mdb) that 004_Webservice reads and writes through the Jet
-- stand-in stubs/OleDb (a SQLite file made from this schema: sqlite3 X.mdb < access.sql).
-- tbInternetDaten: the portal's check dates (mode DB_Abgleich); tbAdresse: the addresses whose
-- Anmeldename is a portal login (frm_usercontrol, Bearbeiten > "Fehlende Standortinformationen").
CREATE TABLE tbInternetDaten (idStandort INTEGER, KontrollDatum DATETIME, idProjekt INTEGER);
CREATE TABLE tbAdresse (IDAdresse INTEGER PRIMARY KEY, Anmeldename TEXT COLLATE NOCASE, IdAdresse_Mutter INTEGER);
