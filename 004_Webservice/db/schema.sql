-- 004_Webservice: the tables that must exist before the mode "update" (frmUpdate) creates
-- scan_bilder, listen, techniker, vorlagen and user_zuordnung and adds its columns
-- (user: pass_admin, del_month, ID_Adresse; upload_file: U_ID_Standort, U_ID_Mieter,
-- Sortierung, StartDok). Columns as the code's SQL names them.
CREATE TABLE IF NOT EXISTS `user` (
  `U_ID` INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  `unternehmen` VARCHAR(255) NULL DEFAULT NULL,
  `user` VARCHAR(255) NOT NULL,
  `pass` VARCHAR(255) NULL DEFAULT NULL,
  `email` VARCHAR(255) NULL DEFAULT NULL,
  `reset` VARCHAR(255) NULL DEFAULT NULL
) ENGINE = MYISAM CHARACTER SET utf8 COLLATE utf8_unicode_ci;

CREATE TABLE IF NOT EXISTS `upload_file` (
  `F_ID` INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  `U_ID` INT NOT NULL,
  `standort` VARCHAR(255) NULL DEFAULT NULL,
  `datum` DATE NULL DEFAULT NULL,
  `file_type` VARCHAR(255) NULL DEFAULT NULL,
  `file_name` VARCHAR(255) NULL DEFAULT NULL,
  `filesize` BIGINT NULL DEFAULT NULL,
  `file_upload` DATETIME NULL DEFAULT NULL,
  `dl_counter` INT NOT NULL DEFAULT 0,
  `f_key` VARCHAR(255) NOT NULL,
  `IdProjekt` INT NULL DEFAULT NULL,
  `IDStandort` INT NULL DEFAULT NULL,
  `IDEbene` INT NULL DEFAULT NULL,
  `IDGebaeude` INT NULL DEFAULT NULL,
  `IDRaum` INT NULL DEFAULT NULL,
  `DatumVon` DATE NULL DEFAULT NULL,
  INDEX (`U_ID`),
  INDEX (`f_key`)
) ENGINE = MYISAM CHARACTER SET utf8 COLLATE utf8_unicode_ci;
