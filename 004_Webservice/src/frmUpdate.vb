''' <summary>
''' Brings a MySQL database up to the table and column layout the program expects, starting on its
''' own a few timer ticks after the form loads. Starten first runs four table functions, each of
''' which asks TabellenExistenzPruefen whether a table exists and sends CREATE TABLE only when it
''' does not, then runs FeldAenderungen, a fixed list of ALTER TABLE statements sent through
''' cAusfuehren.SQlExecuteAusfuehren. Error texts come back through ByRef string parameters and are
''' joined into txtFehler when any step fails, while four checkboxes show progress. Table creation
''' must come first because many ALTER statements target tables created here. The menu reruns the
''' sequence or opens the connection and address dialogs.
''' </summary>
Public Class frmUpdate
    ''' <summary>
    ''' Counts timer ticks before the update starts; Timer1_Tick only starts Starten once this value
    ''' is above 3.
    ''' </summary>
    Private Timerzaehler As Integer = 0


    ''' <summary>
    ''' Every table step runs even if an earlier one failed, because each result only ever switches
    ''' bErfolgreich from True to False and never back. So chTabellen is ticked only when all four
    ''' functions return True, and txtFehler collects every message, not just the first.
    ''' </summary>
    Private Sub Starten()

        Dim sFehler1 As String
        Dim sFehler2 As String
        Dim sFehler3 As String
        Dim sFehler4 As String
        Dim sFehler5 As String = ""
        Dim bTabelleVorhanden As Boolean
        Dim bAenderungenErfolgreich As Boolean
        Dim bErfolgreich As Boolean


        sFehler1 = ""
        sFehler2 = ""
        sFehler3 = ""
        sFehler4 = ""

        bTabelleVorhanden = False
        bErfolgreich = True
        bAenderungenErfolgreich = False

        ' All work runs on the UI thread, so this tick only becomes visible once the first
        ' Application.DoEvents call lets the form repaint.
        chStart.Checked = True

        'Tabellen anlegen
        bTabelleVorhanden = TabelleAnlegen(sFehler1)
        If bTabelleVorhanden = False Then

            bErfolgreich = False

        End If

        ' bTabelleVorhanden is overwritten by each call, so the combined outcome lives only in
        ' bErfolgreich.
        bTabelleVorhanden = TabelleTechnikerAnlegen(sFehler2)
        If bTabelleVorhanden = False Then

            bErfolgreich = False

        End If

        bTabelleVorhanden = TabelleZuordnungAnlegen(sFehler3)
        If bTabelleVorhanden = False Then

            bErfolgreich = False

        End If

        ' The vorlagen step writes into sFehler5 because sFehler4 is kept for FeldAenderungen;
        ' txtFehler lists them in the order 1, 2, 3, 5, 4.
        bTabelleVorhanden = TabelleVorlagenAnlegen(sFehler5)
        If bTabelleVorhanden = False Then

            bErfolgreich = False

        End If


        If bErfolgreich = True Then

            chTabellen.Checked = True

        End If

        ' Lets pending paint messages through so the table checkbox shows before the longer run of
        ' ALTER statements begins.
        Application.DoEvents()

        'Feld hinzufügen / ändern:
        bAenderungenErfolgreich = FeldAenderungen(sFehler4)

        ' FeldAenderungen runs whatever the table steps returned, so its own failures are reported
        ' next to any failed CREATE.
        If bAenderungenErfolgreich = True Then

            chAenderungen.Checked = True

        End If

        Application.DoEvents()

        'Arbeit beenden und Hinweis einblenden.
        If bErfolgreich = True And bAenderungenErfolgreich = True Then

            ' chEnde is ticked only when both the table steps and the field changes succeeded;
            ' Timer1_Tick reads this checkbox to decide whether to close the form.
            chEnde.Checked = True
            Application.DoEvents()

            ' autoSchliessen is set outside this form; when it is False the form stays open with
            ' all four boxes ticked.
            If autoSchliessen = True Then

                Me.Close()

            End If

        Else

            ' Each message sits on its own line, and empty ones leave blank lines. If only the
            ' techniker table failed, the text is an empty line, the techniker message, then three
            ' more line breaks.
            txtFehler.Text = sFehler1 & vbCrLf & sFehler2 & vbCrLf & sFehler3 & vbCrLf & sFehler5 & vbCrLf & sFehler4


        End If


    End Sub

    ''' <summary>
    ''' Opens the connection for this one check and closes it again, so every call costs its own
    ''' connect. It returns True when SHOW TABLES gives at least one row. If the connection cannot
    ''' be opened, the result is never assigned and stays at the Boolean default False, so the
    ''' caller goes on to try CREATE TABLE anyway.
    ''' </summary>
    Private Function TabellenExistenzPruefen(ByVal sTabellenName As String) As Boolean
        'Diese Funktion überprüft das Vorhandensein einer Tabelle
        Dim myCommand As MySql.Data.MySqlClient.MySqlCommand
        Dim myReader As MySql.Data.MySqlClient.MySqlDataReader
        Dim sAbfrage As String

        'Verbindung zur Datenbank herstellen
        If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then

            myCommand = cMYSqlVerb.cmysqlConn.CreateCommand()

            ' The table name goes in as a parameter value rather than being joined into the SQL
            ' text. Without a FROM clause, SHOW TABLES looks in the connection's current database.
            sAbfrage = "SHOW TABLES LIKE @tabellenName"

            myCommand.CommandText = sAbfrage
            myCommand.Parameters.AddWithValue("@tabellenName", sTabellenName)

            myReader = myCommand.ExecuteReader
            ' Read moves to the first row. HasRows reports whether the result had any rows at all,
            ' whether or not Read found one.
            myReader.Read()
            If myReader.HasRows Then

                TabellenExistenzPruefen = True

            Else

                TabellenExistenzPruefen = False

            End If

            myReader.Close()

        End If

        ' Runs whether or not the open succeeded, so no connection stays open after the check.
        cMYSqlVerb.MySQLDBSchliessen()


    End Function

    ''' <summary>
    ''' Returns True when techniker already exists or CREATE succeeds. On failure it shows the
    ''' executor's message in a box, writes its own summary into sGesamtFehler and returns the
    ''' default False, because the result is never assigned on that path.
    ''' </summary>
    Private Function TabelleTechnikerAnlegen(ByRef sGesamtFehler As String) As Boolean
        'Diese Funktion legt die neue Tabellen "techniker" an.

        Dim sAbfrage As String
        Dim sFehlerMeldung As String
        Dim iAffektedRows As Integer
        Dim iWarningCount As Integer

        sFehlerMeldung = ""
        iAffektedRows = 0
        iWarningCount = 0

        If TabellenExistenzPruefen("techniker") = False Then

            ' Replace doubles every backtick in the database name, so a name like my`db becomes
            ' `my``db` and stays one quoted identifier. The table gets a unique idtechniker and a
            ' required nachname.
            sAbfrage = " CREATE TABLE `" & Replace(SBNAme, "`", "``") & "`.`techniker` ( `idtechniker` INT NOT NULL , `vorname` VARCHAR( 50 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NULL DEFAULT NULL ,`nachname` VARCHAR( 50 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NOT NULL , UNIQUE (`idtechniker`) ) ENGINE = MYISAM "

            If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

                MessageBox.Show(sFehlerMeldung)
                sGesamtFehler = "Die Tabelle techniker konnte nicht angelegt werden."

            Else

                TabelleTechnikerAnlegen = True

            End If

        Else

            TabelleTechnikerAnlegen = True

        End If

    End Function

    ''' <summary>
    ''' Has two steps, the CREATE and then a unique index on Anmeldename, and returns True only if
    ''' both succeed or the table already existed. If the index step fails, the table remains, so
    ''' the next run sees it as existing and skips the index.
    ''' </summary>
    Private Function TabelleVorlagenAnlegen(ByRef sGesamtFehler As String) As Boolean
        'Diese Funktion legt die neue Tabelle "Vorlage" an.

        Dim sAbfrage As String
        Dim sFehlerMeldung As String
        Dim iAffektedRows As Integer
        Dim iWarningCount As Integer

        sFehlerMeldung = ""
        iAffektedRows = 0
        iWarningCount = 0

        If TabellenExistenzPruefen("vorlagen") = False Then

            sAbfrage = "CREATE TABLE `" & Replace(SBNAme, "`", "``") & "`.`vorlagen` ( `idvorlage` INT NOT NULL ,  `idtechniker` INT NULL DEFAULT NULL ,  `Anmeldename` VARCHAR( 255 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NOT NULL , `Passwort` VARCHAR( 255 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NULL DEFAULT NULL , UNIQUE (  `idvorlage` )) ENGINE = MYISAM CHARACTER SET utf8 COLLATE utf8_unicode_ci;"

            If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

                MessageBox.Show(sFehlerMeldung)
                sGesamtFehler = "Die Tabelle vorlagen konnte nicht angelegt werden."

            Else

                ' This statement names no database, so it acts on the connection's current
                ' database, not explicitly on SBNAme.
                sAbfrage = " ALTER TABLE `vorlagen` ADD UNIQUE (`Anmeldename`)"

                If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

                    MessageBox.Show(sFehlerMeldung)
                    sGesamtFehler = "Der Index Anmeldename konnte nicht angelegt werden."


                Else

                    TabelleVorlagenAnlegen = True

                End If

            End If

        Else

            TabelleVorlagenAnlegen = True

        End If

    End Function

    ''' <summary>
    ''' Creates user_zuordnung with an auto-increment primary key, a plain index on U_ID_zuordnung
    ''' and a unique anm_zuordnung, so each login name can appear only once. It follows the same
    ''' exists, create or report pattern as the other table functions.
    ''' </summary>
    Private Function TabelleZuordnungAnlegen(ByRef sGesamtFehler As String) As Boolean
        'Diese Funktion legt die neue Tabelle "user_zuordnung" an

        Dim sAbfrage As String
        Dim sFehlerMeldung As String
        Dim iAffektedRows As Integer
        Dim iWarningCount As Integer

        sFehlerMeldung = ""
        iAffektedRows = 0
        iWarningCount = 0

        If TabellenExistenzPruefen("user_zuordnung") = False Then

            sAbfrage = "  CREATE TABLE `" & Replace(SBNAme, "`", "``") & "`.`user_zuordnung` ( `id_userzuordnung` INT NOT NULL  AUTO_INCREMENT,  `U_ID_zuordnung` INT NOT NULL ,  `anm_zuordnung` VARCHAR( 255 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NOT NULL ,  `passwort_zuordnung` VARCHAR( 255 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NOT NULL , PRIMARY KEY ( `id_userzuordnung` ) ,  INDEX ( `U_ID_zuordnung` ) ,  UNIQUE ( `anm_zuordnung`)) ENGINE = MYISAM ; "

            If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

                MessageBox.Show(sFehlerMeldung)
                sGesamtFehler = "Die Tabelle scan_bilder konnte nicht angelegt werden."

            Else

                TabelleZuordnungAnlegen = True

            End If

        Else

            TabelleZuordnungAnlegen = True

        End If

    End Function

    ''' <summary>
    ''' Handles two tables, scan_bilder and listen. The result comes from the scan_bilder step and
    ''' can only be lowered by the listen step.
    ''' </summary>
    Private Function TabelleAnlegen(ByRef sGesamtFehler As String) As Boolean
        'Diese Funktion legt die neue Tabelle "scan_bilder" an

        Dim sAbfrage As String
        Dim sFehlerMeldung As String
        Dim iAffektedRows As Integer
        Dim iWarningCount As Integer

        sFehlerMeldung = ""
        iAffektedRows = 0
        iWarningCount = 0

        'scan_bilder:
        If TabellenExistenzPruefen("scan_bilder") = False Then

            ' scan_bilder stores the file bytes in bin_daten as MEDIUMBLOB next to its size, date,
            ' type and a one-character status.
            sAbfrage = " CREATE TABLE `" & Replace(SBNAme, "`", "``") & "`.`scan_bilder` ( `id_Scan_Bilder` INT NOT NULL AUTO_INCREMENT PRIMARY KEY ,`scanner_name` VARCHAR( 20 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NULL DEFAULT NULL ,`typ` VARCHAR( 10 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NOT NULL ,`ddatum` DATE NOT NULL ,`status` VARCHAR( 1 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NOT NULL ,`file_size` BIGINT NOT NULL ,`bin_daten` MEDIUMBLOB NOT NULL ) ENGINE = MYISAM "

            If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

                MessageBox.Show(sFehlerMeldung)
                sGesamtFehler = "Die Tabelle scan_bilder konnte nicht angelegt werden."

            Else

                TabelleAnlegen = True

            End If

        Else

            ' An existing scan_bilder counts as success, the same as a fresh CREATE.
            TabelleAnlegen = True

        End If

        'Listen:
        If TabellenExistenzPruefen("listen") = False Then

            ' listen is checked even when scan_bilder failed. Only a failure here assigns the
            ' result, so success leaves the scan_bilder outcome alone. If scan_bilder exists and
            ' listen fails, the result is False; if scan_bilder fails and listen is created, it
            ' stays False.
            sAbfrage = " CREATE TABLE `" & Replace(SBNAme, "`", "``") & "`.`listen` ( `id_listen` INT NOT NULL AUTO_INCREMENT PRIMARY KEY ,  `list_name` VARCHAR( 100 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NOT NULL ,  `list_inhalt` MEDIUMBLOB NOT NULL ,  `id_techniker` INT( 11 ) NOT NULL ,  `upload_datum` DATE NOT NULL ,  `file_size` BIGINT NOT NULL   ) ENGINE = MYISAM "

            If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

                MessageBox.Show(sFehlerMeldung)
                sGesamtFehler = "Die Tabelle scan_bilder konnte nicht angelegt werden."
                TabelleAnlegen = False

            End If

        End If

    End Function


    ''' <summary>
    ''' Sends a fixed series of ALTER statements in order, and a failed statement does not stop the
    ''' ones after it. Nothing checks whether a column or index already exists before it is added.
    ''' Apart from the first statement, a failure counts only when the executor reports a warning
    ''' count other than 5. Counted failures append one line each to sGesamtFehler, and the method
    ''' returns whether none were counted.
    ''' </summary>
    Private Function FeldAenderungen(ByRef sGesamtFehler As String) As Boolean
        'Diese kleine "Unterroutine" fügt ein neues Feld in die Tabelle upload_file ein

        Dim bErfolgreich As Boolean

        Dim sFehlerMeldung As String
        Dim iAffektedRows As Integer
        Dim iWarningCount As Integer
        Dim sAbfrage As String


        sFehlerMeldung = ""
        iAffektedRows = 0
        iWarningCount = 0

        bErfolgreich = True

        'eMail-Feld ändern:

        sAbfrage = "ALTER TABLE `user` CHANGE `email` `email` VARCHAR( 50 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NULL DEFAULT NULL "

        sFehlerMeldung = ""
        iAffektedRows = 0

        ' The first statement assigns sGesamtFehler instead of appending, so any earlier content
        ' is replaced. It also has no warning-count exception, so any failure here counts.
        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            sGesamtFehler = "Das Feld eMail in der Tabelle user konnte nicht geändert werden." & vbCrLf
            bErfolgreich = False

        End If

        ' Feld hinzufügen

        'pass_admin:
        sAbfrage = "ALTER TABLE `user` ADD `pass_admin` VARCHAR( 255 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NULL DEFAULT NULL AFTER `pass` ;"

        sFehlerMeldung = ""
        iAffektedRows = 0


        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            ' A failed statement is let through when iWarningCount is exactly 5; any other count
            ' marks the whole run as failed and adds a line to the message.
            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Das Feld pass_Admin in der Tabelle user konnte nicht hinzugefügt werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        'del_monat

        sAbfrage = "ALTER TABLE `user` ADD `del_month` TINYINT NOT NULL DEFAULT '36' AFTER `U_ID` ;"

        sFehlerMeldung = ""
        iAffektedRows = 0


        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Das Feld del_month in der Tabelle user konnte nicht hinzugefügt werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        'Dateinamen bei scan_bilder
        sAbfrage = "ALTER TABLE `scan_bilder` ADD `dateiname` VARCHAR( 100 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NOT NULL ;"

        sFehlerMeldung = ""
        iAffektedRows = 0

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Das Feld scan_bilder in der Tabelle scan_bilder konnte nicht hinzugefügt werden." & vbCrLf
                bErfolgreich = False

            End If

        End If


        ' tech_name first covers list_name and id_techniker. Further down it is dropped and
        ' rebuilt over list_name and idVorlage, so after a full run the index is the later
        ' version.
        sAbfrage = " ALTER TABLE `listen` ADD UNIQUE `tech_name` ( `list_name` , `id_techniker` )  "

        sFehlerMeldung = ""
        iAffektedRows = 0


        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Der Index tech_name konnte nicht hinzugefügt werden." & vbCrLf
                bErfolgreich = False

            End If

        End If


        ' Depends on the techniker table that TabelleTechnikerAnlegen created before this method
        ' runs.
        sAbfrage = "ALTER TABLE `techniker` ADD `sperre` BOOL NOT NULL DEFAULT '0';"

        sFehlerMeldung = ""
        iAffektedRows = 0


        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Das Feld 'sperre' konnte nicht hinzugefügt werden." & vbCrLf
                bErfolgreich = False

            End If

        End If


        'Feld ändern

        sAbfrage = "ALTER TABLE `listen` CHANGE `list_inhalt` `list_inhalt` LONGBLOB NOT NULL "

        sFehlerMeldung = ""
        iAffektedRows = 0

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Das Feld 'list_inhalt' konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If


        'Neue Felder
        sAbfrage = " ALTER TABLE `upload_file` ADD `U_ID_Standort` INT NULL DEFAULT NULL AFTER `U_ID` ,  ADD INDEX ( `U_ID_Standort` )"

        sFehlerMeldung = ""
        iAffektedRows = 0

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Das Feld 'U_ID_Standort' konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        sAbfrage = " ALTER TABLE `upload_file` ADD `U_ID_Mieter` INT NULL DEFAULT NULL AFTER `U_ID` ,  ADD INDEX ( `U_ID_Mieter` )"

        sFehlerMeldung = ""
        iAffektedRows = 0

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Das Feld 'U_ID_Mieter' konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        sAbfrage = "ALTER TABLE `user` ADD `ID_Adresse` INT NULL DEFAULT NULL AFTER `reset` , ADD INDEX ( `ID_Adresse` ) "

        sFehlerMeldung = ""
        iAffektedRows = 0

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Das Feld ID_Adresse in der Tabelle user konnte nicht hinzugefügt werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        ' Adds two columns in one statement; session is latin1 while pass_admin is utf8, and
        ' pass_admin is placed after session, so the order inside the statement matters.
        sAbfrage = "ALTER TABLE `user_zuordnung` ADD `session` VARCHAR( 255 )  CHARACTER SET latin1 COLLATE latin1_swedish_ci NULL DEFAULT NULL AFTER `passwort_zuordnung` , ADD `pass_admin` VARCHAR( 255 ) CHARACTER SET  utf8 COLLATE utf8_unicode_ci NULL DEFAULT NULL AFTER `session` "

        sFehlerMeldung = ""
        iAffektedRows = 0

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle user_zuordnung konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        ' Ist_Master must exist before the Name_Master index on the next statement can refer to
        ' it.
        sAbfrage = "ALTER TABLE `user_zuordnung` ADD `Ist_Master` TINYINT NOT NULL DEFAULT '0' AFTER `pass_admin`  "

        sFehlerMeldung = ""
        iAffektedRows = 0

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle user_zuordnung konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        ' The unique key covers login name and Ist_Master together and relies on Ist_Master added
        ' just before.
        sAbfrage = "ALTER TABLE `user_zuordnung` ADD UNIQUE `Name_Master` ( `anm_zuordnung` , `Ist_Master` ) "

        sFehlerMeldung = ""
        iAffektedRows = 0


        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle user_zuordnung konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        ' Added without AFTER, so Sortierung is placed as the last column of upload_file.
        sAbfrage = "ALTER TABLE `upload_file` ADD `Sortierung` INT NULL DEFAULT NULL "

        sFehlerMeldung = ""
        iAffektedRows = 0

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle upload_file konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        'Felder nach Version 3.14.3
        sAbfrage = " ALTER TABLE `listen` ADD `idVorlage` INT NULL DEFAULT NULL "

        sFehlerMeldung = ""
        iAffektedRows = 0

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle upload_file konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        ' Adds idVorlagen to scan_bilder together with its own index.
        sAbfrage = "ALTER TABLE `scan_bilder` ADD `idVorlagen` INT NULL DEFAULT NULL , ADD INDEX ( `idVorlagen` )  "

        sFehlerMeldung = ""
        iAffektedRows = 0

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle scan_bilder konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If


        'Nochmal
        sAbfrage = "ALTER TABLE `scan_bilder` ADD `idVorlagen` INT NULL DEFAULT NULL , ADD INDEX ( `idVorlagen` )  "

        sFehlerMeldung = ""
        iAffektedRows = 0

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle scan_bilder konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If


        ' The drop has to come before the add below because both use the name tech_name. The add
        ' also relies on idVorlage, which this method added to listen earlier.
        sAbfrage = " ALTER TABLE `listen` DROP INDEX `tech_name` "

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle listen konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        ' Rebuilds tech_name so each list_name is unique per idVorlage instead of per technician.
        sAbfrage = " ALTER TABLE `listen` ADD UNIQUE `tech_name` ( `list_name` , `idVorlage` ) "

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle listen konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If


        ' Vorlagenname is NOT NULL with no default, on the vorlagen table created by
        ' TabelleVorlagenAnlegen.
        sAbfrage = " ALTER TABLE `vorlagen` ADD `Vorlagenname` VARCHAR( 255 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NOT NULL "

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle vorlagen konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        'Feld für Versionsverwaltung:
        sAbfrage = "ALTER TABLE `listen` ADD `version` VARCHAR( 20 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NULL DEFAULT NULL "

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle listen konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        'Feld sIDFuerBild

        sAbfrage = "ALTER TABLE `scan_bilder` ADD `sIDFuerBild` VARCHAR( 255 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NULL "

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle scan_bilder konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If


        'idVorlagen

        sAbfrage = "ALTER TABLE `scan_bilder` ADD `idVorlage` INT NULL "

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle scan_bilder konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        'idMitarbeiter

        sAbfrage = "ALTER TABLE `scan_bilder` ADD `idMitarbeiter` INT NULL "

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle scan_bilder konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        'Felder nach der Version 2.13.2
        sAbfrage = "ALTER TABLE `scan_bilder` ADD `idFallegeb` INT NULL "

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle scan_bilder konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        ' AufnDatumBild is stored as text of up to 255 characters, not as a DATE like ddatum.
        sAbfrage = "ALTER TABLE `scan_bilder`  ADD `AufnDatumBild` VARCHAR( 255 ) CHARACTER SET utf8 COLLATE utf8_unicode_ci NULL "

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle scan_bilder konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        ' This statement places U_ID_Mieter after U_ID_Standort, so it relies on the U_ID_Standort
        ' column added earlier in this method.
        sAbfrage = "ALTER TABLE `upload_file` ADD `U_ID_Mieter` INT( 11 ) NULL DEFAULT NULL AFTER `U_ID_Standort` , ADD INDEX ( `U_ID_Mieter` ) "

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle upload_file konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If


        'Felder nach Version 2.12.6
        sAbfrage = "ALTER TABLE `upload_file` ADD `StartDok` BIT( 1 ) NULL DEFAULT NULL COMMENT 'Reklame am Amfang'"

        If cAusfuehren.SQlExecuteAusfuehren(sAbfrage, sFehlerMeldung, iAffektedRows, iWarningCount, False) = False Then

            If iWarningCount <> 5 Then

                sGesamtFehler = sGesamtFehler & "Tabelle upload_file konnte nicht geändert werden." & vbCrLf
                bErfolgreich = False

            End If

        End If

        ' False means at least one counted step failed; sGesamtFehler then holds one line for each
        ' of them.
        Return bErfolgreich

    End Function


    ''' <summary>
    ''' Closes the form without starting anything else.
    ''' </summary>
    Private Sub cmdSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchliessen.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' With Timerzaehler starting at 0, ticks one to four raise it to 4, and the fifth tick runs
    ''' the update, so the start waits five timer intervals. The timer is disabled before Starten so
    ''' that the DoEvents calls inside Starten cannot deliver another tick and start a second run.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If Timerzaehler > 3 Then

            Timer1.Enabled = False
            Starten()

            ' Closes only after a complete success; on failure the form stays open so txtFehler
            ' can be read.
            If autoSchliessen = True And chEnde.Checked = True Then

                Me.Close()

            End If


        Else

            Timerzaehler = Timerzaehler + 1

        End If

    End Sub

    ''' <summary>
    ''' Load only arms the timer, so the form appears before any database work begins.
    ''' </summary>
    Private Sub frmUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Timer1.Enabled = True

    End Sub


    ''' <summary>
    ''' Clears all four checkboxes so they reflect only the new run, then calls Starten directly
    ''' without the timer delay. txtFehler is rewritten only when this run fails, so after a
    ''' successful rerun it still shows what it showed before.
    ''' </summary>
    Private Sub NeuStartenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeuStartenToolStripMenuItem.Click

        chAenderungen.CheckState = CheckState.Unchecked
        chEnde.CheckState = CheckState.Unchecked
        chStart.CheckState = CheckState.Unchecked
        chTabellen.CheckState = CheckState.Unchecked

        Starten()

    End Sub

    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click

        Me.Close()

    End Sub

    Private Sub VerbindungZurDatenbankToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        frmZugangsdaten.ShowDialog()

    End Sub

    ''' <summary>
    ''' Shows frmZugangsdaten modally through its default instance; the update is not rerun when the
    ''' dialog closes, so the menu's restart item has to be used for that.
    ''' </summary>
    Private Sub VerbindungZurDatenbankToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerbindungZurDatenbankToolStripMenuItem1.Click

        frmZugangsdaten.ShowDialog()

    End Sub


    ''' <summary>
    ''' Shows frmAdresse modally through its default instance and returns when it is closed.
    ''' </summary>
    Private Sub InternetVerwaltungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InternetVerwaltungToolStripMenuItem.Click

        frmAdresse.ShowDialog()

    End Sub


End Class
