' Validates the control result held in Kontrollerg, packs it into one tab-separated "DS2" line and
' hands it to cSchreib.DS_Schreiben. Afterwards it updates the in-memory station list and checks
' whether a room, level, building or the whole site still lacks data. KontrolleSpeichern runs in
' fixed stages: normalise and validate fields, where a failed check sets Speichern to "Nein" and
' shows a message; build the line; decide whether to save; write; record new stations in
' stNeueDaten; then run the completeness checks through AlleDatenVorhanden and FEhlendeAnzeigen.
' The stages share form-level state: SStationen, IndexLetzter_Kontrolleintrag, STEinstellungen,
' stNeueDaten and the DeaktIstAktiv flag, which is raised around each modal message. Option
' Compare Text makes every string comparison here case-insensitive, including the tests for "Ja",
' "Nein" and "OK".
Option Compare Text

Partial Public Class frmStart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Whether the record is written is decided only by Kontrollerg.Speichern when the write stage
    ''' is reached. Every validation below reports a problem by setting it to "Nein", never by
    ''' leaving the method early, so all checks and the line-building always run.
    ''' </summary>
    Private Sub KontrolleSpeichern()
        ' Snapshot of Kontrollerg.BarcodeGefunden. The later branches test this copy rather than
        ' the live field.
        Dim bcstr As Boolean
        ' Output of DS_Schreiben. When the write fails, it selects the critical "restart" message
        ' rather than the plain one.
        Dim DSschreiben As Boolean
        ' Start at 0 and are filled by the room call to AlleDatenVorhanden. Only then are they
        ' shown in the window title.
        Dim FehlendeZaehlerMitkopieRaum, FehlendeZaehlerMitkopieRaumMackel As Int32
        ' Index of the stNeueDaten entry appended for this save.
        Dim NeueDatenZaehler As Int32
        Dim idEb As String
        Dim Zeile As String = ""
        Dim sMeldung2 As String = ""
        ' idGeb and idEb are never assigned in this method and are expected to be filled by
        ' cSchreib.GebaeudeEbeneVonRaum before they are copied into stNeueDaten.
        Dim idGeb As String
        NeueDatenZaehler = 0
        FehlendeZaehlerMitkopieRaumMackel = 0
        FehlendeZaehlerMitkopieRaum = 0

        ' Chr(186) is used throughout as the "no value" marker. When UVERG already holds a
        ' barcode, only the replacement barcode is carried over. The Befall check in the Else
        ' branch does not run on this path.
        If Not UVERG.sBarcode = Chr(186) Then
            'Barcode hat sich geändert
            If Not (Kontrollerg.NeuerBarcode = "0") And Not Kontrollerg.NeuerBarcode = Chr(186) Then
                UVERG.sBarcode = Kontrollerg.NeuerBarcode
            End If
        Else
            ' For single orders a missing Befall is filled from cSchreib.StarkerBEfallAusDatei
            ' first. The check below therefore refuses only if that also yields the marker.
            If ISTEinzAuftrag Then
                If Kontrollerg.sBEfall = Chr(186) Then
                    'Standard Fall Starker Befall aus Datei holen
                    Kontrollerg.sBEfall = cSchreib.StarkerBEfallAusDatei()
                End If
            End If
            ' Refusal only sets Speichern to "Nein" and informs the user. Processing continues and
            ' the line is still built.
            If Kontrollerg.sBEfall = Chr(186) Then
                'beabsichtigt, nicht weiterverfolgen
                Kontrollerg.Speichern = "Nein"

                ' DeaktIstAktiv is set for exactly the time the modal message is open and cleared
                ' right after. Keep every True/False pair around its MsgBox so the flag is never
                ' left set.
                DeaktIstAktiv = True 'Warnung vor Deaktivierung der Station 
                MsgBox("Der Befall wurde nicht aufgenommen. Die Daten konnten nicht gespeichert werden.")
                DeaktIstAktiv = False
            End If
        End If
        ' The picture ID is copied to form state before any validation, so it is set even when the
        ' record is later refused.
        Start_sIDFuerBild = Kontrollerg.sIDFuerBild
        ' All of these room-mode corrections apply only while setting 22 is on.
        If STEinstellungen(22).chStatus Then    'Neuaufnahmen Raum ist eingestellt
            ' For the second bait "OK" is treated as an accidental click and reset to the marker.
            ' For the third bait both "OK" and "Nein" are reset. Because of Option Compare Text,
            ' "ok" or "nein" match too.
            If Kontrollerg.idKoeder2 = "OK" Then
                'versehentlich angeklickt
                Kontrollerg.idKoeder2 = Chr(186)
            End If
            If Kontrollerg.idKoeder3 = "OK" Or Kontrollerg.idKoeder3 = "Nein" Then
                'versehentlich angeklickt
                Kontrollerg.idKoeder3 = Chr(186)
            End If
            ' The empty string and the marker count equally as "no room". The form's current
            ' IDRaum is used as a fallback before refusing.
            If Kontrollerg.idRaum = "" Or Kontrollerg.idRaum = Chr(186) Then
                Kontrollerg.idRaum = IDRaum
            End If
            ' Re-tested after the fallback, so refusal happens only when IDRaum is empty or the
            ' marker as well.
            If Kontrollerg.idRaum = "" Or Kontrollerg.idRaum = Chr(186) Then
                Kontrollerg.Speichern = "Nein"
                DeaktIstAktiv = True 'Warnung vor Deaktivierung der Station 
                MsgBox("Der Raum wurde nicht aufgenommen. Die Daten konnten nicht gespeichert werden.")
                DeaktIstAktiv = False
            End If
        End If

        ' A new-barcode value of "0" is normalised to the marker here, after UVERG was updated
        ' above. As a result, field 14 of the line never carries "0".
        If Kontrollerg.NeuerBarcode = "0" Then
            Kontrollerg.NeuerBarcode = Chr(186)
        End If

        ' Builds a 48-field tab-separated line. Field 1 is "DS2", field 5 is a fixed "0", and
        ' fields 10 and 11 are always the marker. Fields 47 and 48 are computed below, and there
        ' is no trailing tab after field 48. Adding, removing or reordering a field shifts every
        ' later column for whatever reads these lines.
        Zeile = "DS2" + vbTab + Kontrollerg.idMitarbeiter + vbTab
        Zeile = Zeile & Kontrollerg.idRaum & vbTab
        Zeile = Zeile & Kontrollerg.idProjekt & vbTab
        Zeile = Zeile & "0" & vbTab
        Zeile = Zeile & Kontrollerg.sBarcode & vbTab
        Zeile = Zeile & Kontrollerg.IDStandort & vbTab
        Zeile = Zeile & Kontrollerg.sDatum & vbTab
        Zeile = Zeile & Kontrollerg.sBEfall & vbTab
        Zeile = Zeile & Chr(186) & vbTab
        Zeile = Zeile & Chr(186) & vbTab
        Zeile = Zeile & Kontrollerg.idKoeder & vbTab
        Zeile = Zeile & Kontrollerg.idFallenzustand & vbTab
        Zeile = Zeile & Kontrollerg.NeuerBarcode & vbTab
        Zeile = Zeile & Kontrollerg.Fallegewechselt & vbTab
        Zeile = Zeile & Kontrollerg.Koordinaten & vbTab
        Zeile = Zeile & Kontrollerg.Platznummer & vbTab
        Zeile = Zeile & Kontrollerg.idZielorg & vbTab
        Zeile = Zeile & Kontrollerg.IDMangel & vbTab
        Zeile = Zeile & Kontrollerg.idMassnahme & vbTab
        ' Field 21 takes Speichern as it stands now. The changes made further down, where it is
        ' forced to "Ja" or set to "Nein", only decide whether the line is written; they do not
        ' alter its content.
        Zeile = Zeile & Kontrollerg.Speichern & vbTab
        Zeile = Zeile & Kontrollerg.ErledigtMangel & vbTab
        Zeile = Zeile & Kontrollerg.ErledigtMassnahme & vbTab
        Zeile = Zeile & Kontrollerg.genehmPflichtig & vbTab
        Zeile = Zeile & Kontrollerg.BezugMangel & vbTab
        Zeile = Zeile & Kontrollerg.BezugMassnahme & vbTab
        Zeile = Zeile & Kontrollerg.AnzKoeder1 & vbTab
        Zeile = Zeile & Kontrollerg.idKoeder2 & vbTab
        Zeile = Zeile & Kontrollerg.AnzKoeder2 & vbTab
        Zeile = Zeile & Kontrollerg.idKoeder3 & vbTab
        Zeile = Zeile & Kontrollerg.AnzKoeder3 & vbTab
        Zeile = Zeile & Kontrollerg.MengeMassnahme & vbTab
        Zeile = Zeile & Kontrollerg.Arbeitszeit & vbTab
        Zeile = Zeile & Kontrollerg.Anrede & vbTab
        Zeile = Zeile & Kontrollerg.Vorname & vbTab
        Zeile = Zeile & Kontrollerg.Nachname & vbTab
        Zeile = Zeile & Kontrollerg.Strasse & vbTab
        Zeile = Zeile & Kontrollerg.PLZ & vbTab
        Zeile = Zeile & Kontrollerg.Ort & vbTab
        Zeile = Zeile & Kontrollerg.sIDFuerBild & vbTab
        Zeile = Zeile & Kontrollerg.istGescannt & vbTab
        Zeile = Zeile & Kontrollerg.idArtikelFMassNahme & vbTab
        Zeile = Zeile & Kontrollerg.KOeder1Uebernommen & vbTab
        Zeile = Zeile & Kontrollerg.KOeder2Uebernommen & vbTab
        Zeile = Zeile & Kontrollerg.KOeder3Uebernommen & vbTab
        Zeile = Zeile & Kontrollerg.FalleUebernommen & vbTab
        ' Field 47 records whether room mode (setting 22) was on when the line was built, as "Ja"
        ' or "Nein".
        If STEinstellungen(22).chStatus Then
            Zeile = Zeile & "Ja" & vbTab
        Else
            Zeile = Zeile & "Nein" & vbTab
        End If
        ' Field 48 is inverted: an active station is written as "0" and an inactive one as "1".
        If Kontrollerg.bAktiv = True Then
            Zeile = Zeile & "0"
        Else
            Zeile = Zeile & "1"
        End If

        bcstr = Kontrollerg.BarcodeGefunden

        ' For single orders Speichern is forced to "Ja". This overrides any "Nein" set by the
        ' Befall or room checks above, so for single orders the line is always written.
        If ISTEinzAuftrag Then
            Kontrollerg.Speichern = "Ja"
        Else
            ' A matched barcode together with a pending save marks the last-controlled station as
            ' having data and not missing. This is the flag that the completeness checks further
            ' down read.
            If Kontrollerg.BarcodeGefunden Then     'wird im Hauptfenster auf true gesetzt, wenn die Barcodes passen
                If Kontrollerg.Speichern = "Ja" Then

                    SStationen(IndexLetzter_Kontrolleintrag).Datenvorhanden = True
                    SStationen(IndexLetzter_Kontrolleintrag).Fehlt = False
                    ' Place number and new barcode overwrite the station entry only when they hold
                    ' a real value, not the marker.
                    If Not Kontrollerg.Platznummer = Chr(186) Then
                        SStationen(IndexLetzter_Kontrolleintrag).sIdentplatz = Kontrollerg.Platznummer
                    End If
                    If Not Kontrollerg.NeuerBarcode = Chr(186) Then
                        SStationen(IndexLetzter_Kontrolleintrag).SNEuerBArcode = Kontrollerg.NeuerBarcode
                    End If
                End If
            Else
                ' Applies only when the barcode did not match and setting 8 is on. A barcode whose
                ' first character is a digit is treated as a station control. If such a station is
                ' not deactivated, it must carry a target organism: "0" or the marker refuses the
                ' save and re-enables cmdOK.
                If STEinstellungen(8).chStatus Then     ' Einstellung Deaktivieren ist ja
                    If IsNumeric(Strings.Left(Kontrollerg.sBarcode, 1)) Then    'Stationskontrolle
                        If Not Kontrollerg.istDeaktiv Then  'nicht deaktivierte Station
                            If (Kontrollerg.idZielorg = "0") Or (Kontrollerg.idZielorg = Chr(186)) Then
                                Kontrollerg.Speichern = "Nein"
                                DeaktIstAktiv = True 'Warnung vor Deaktivierung der Station 
                                MsgBox("Beim Aufstellen einer neuen Station muss der Schädling mit angegeben werden. Die Daten konnten nicht gespeichert werden.")
                                DeaktIstAktiv = False
                                Me.cmdOK.Enabled = True
                            End If
                        End If
                    End If
                End If
            End If
        End If

        If Kontrollerg.Speichern = "Ja" Then
            ' DS_Schreiben returns False on failure, and DSschreiben then picks the message style.
            ' Execution continues below even when the write failed.
            If cSchreib.DS_Schreiben(Zeile, DSschreiben) = False Then
                'Meldung bei Speichern
                If DSschreiben = True Then
                    DeaktIstAktiv = True
                    MsgBox("Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                    DeaktIstAktiv = False
                Else
                    DeaktIstAktiv = True
                    MsgBox("Die Daten konnten nicht geschrieben werden.")
                    DeaktIstAktiv = False
                End If
            End If

            ' UVLampenSpeichern runs only when UVERG holds a barcode, possibly the one copied in
            ' at the top of the method.
            If Not UVERG.sBarcode = Chr(186) Then

                Call UVLampenSpeichern()

            End If

            lbVerfall.Visible = False

            ' Only single orders reopen the communication step here.
            If ISTEinzAuftrag Then
                cmdCommOeffnen()
            End If

            ' With room mode on and no barcode match, one new-station entry is appended. The
            ' matching case appends in the room-mode branch further down. So every saved record
            ' adds exactly one entry while setting 22 is on.
            If STEinstellungen(22).chStatus AndAlso Not bcstr Then

                ' Grows the array by one and preserves its contents, or creates a one-element
                ' array when it is still Nothing. Example: with UBound 2, the counter becomes 3
                ' and the new entry sits at index 3 of four.
                If Not IsNothing(stNeueDaten) Then
                    NeueDatenZaehler = UBound(stNeueDaten)
                    NeueDatenZaehler = NeueDatenZaehler + 1
                    ReDim Preserve stNeueDaten(NeueDatenZaehler)

                Else
                    NeueDatenZaehler = 0
                    ReDim stNeueDaten(NeueDatenZaehler)
                End If

                ' A numeric place number such as "12" is converted directly to 12. Any other value
                ' goes through cSchreib.BuchstabenEntfernen.
                If IsNumeric(Kontrollerg.Platznummer) Then
                    stNeueDaten(NeueDatenZaehler).lnStationsnummer = CType(Kontrollerg.Platznummer, Long)
                Else
                    stNeueDaten(NeueDatenZaehler).lnStationsnummer = cSchreib.BuchstabenEntfernen(Kontrollerg.Platznummer)
                End If

                ' Derives building, level and site from the room and project. The site lands in
                ' Start_IDStandort, which is then stored in the entry.
                cSchreib.GebaeudeEbeneVonRaum(Kontrollerg.idRaum, Kontrollerg.idProjekt, idGeb, idEb, Start_IDStandort)

                stNeueDaten(NeueDatenZaehler).sBarcode = Kontrollerg.sBarcode
                stNeueDaten(NeueDatenZaehler).sidEbene = idEb
                stNeueDaten(NeueDatenZaehler).sIDGebaeude = idGeb
                stNeueDaten(NeueDatenZaehler).sidProjekt = Kontrollerg.idProjekt
                stNeueDaten(NeueDatenZaehler).sIDRaum = Kontrollerg.idRaum
                stNeueDaten(NeueDatenZaehler).sIDSchaedling = Kontrollerg.idZielorg
                stNeueDaten(NeueDatenZaehler).sIdStandort = Start_IDStandort

            End If

            ' KontrolleAnfang(False) is called on both the save and the no-save path, before any
            ' completeness message appears.
            KontrolleAnfang(False)

            ' The completeness checks run only when the barcode matched, using the snapshot taken
            ' before the write.
            If bcstr = True Then    'wird im Hauptfenster auf true gesetzt, wenn die Barcodes passen
                If Not (ISTEinzAuftrag) Then    'bei Nachkontrolle keine fehlenden Daten auflisten oder aufnehmen
                    If Stationszaehler < 5 Then
                        ' When the whole site is complete the user is told so. The communication
                        ' button is enabled unless this is a follow-up control.
                        If AlleDatenVorhanden("Standort", "", GesProjektEinlesen, 0, 0) Then
                            DeaktIstAktiv = True
                            MsgBox("Für alle Stationen dieses Standortes wurden Daten aufgenommen")
                            DeaktIstAktiv = False
                            If Not IstNachkontrolle Then    'bei Nachkontrolle keine fehlenden Daten auflisten oder aufnehmen
                                cmdKomm.Enabled = True
                            End If
                        End If
                    End If
                End If
                ' The room check also fills the two counters that appear in the title. Example: if
                ' it returns 3 and 10 for room "Lager", the title reads "3 von 10/Lager". The
                ' completion message appears only when setting 26 is on.
                If AlleDatenVorhanden("Raum", SStationen(IndexLetzter_Kontrolleintrag).idRaum, GesProjektEinlesen, FehlendeZaehlerMitkopieRaum, FehlendeZaehlerMitkopieRaumMackel) Then
                    'Raum ist fertig
                    If STEinstellungen(26).chStatus = True Then
                        DeaktIstAktiv = True
                        MsgBox("Der Raum " + SStationen(IndexLetzter_Kontrolleintrag).sRaumBez + " ist vollständig.")
                        DeaktIstAktiv = False
                    End If
                End If

                Me.Text = FehlendeZaehlerMitkopieRaum & " von " & FehlendeZaehlerMitkopieRaumMackel & "/" & SStationen(IndexLetzter_Kontrolleintrag).sRaumBez

                ' The level-by-level checks run only without room mode. With room mode the new
                ' station is recorded instead.
                If STEinstellungen(22).chStatus = False Then    'Einstellung Neuaufnahme Raum nicht eingestellt
                    ' The last station in SStationen triggers a check of the whole site when
                    ' setting 3 is on. Handling this case first also guarantees that the index + 1
                    ' accesses further down stay in range.
                    If IndexLetzter_Kontrolleintrag = UBound(SStationen) Then   'letzter Datensatz Nachfrage ob alle Daten dieser Ebene vorhagen ist
                        'alle Daten angekommen
                        If STEinstellungen(3).chStatus Then ' Standort/Projekt vollstaendig abfragen
                            If Not ISTEinzAuftrag Then    'bei Nachkontrolle keine fehlenden Daten auflisten oder aufnehmen
                                If AlleDatenVorhanden("Standort", "", GesProjektEinlesen, 0, 0) Then
                                    'alle Daten angekommen
                                Else
                                    'nicht alle Daten vorhanden
                                    DeaktIstAktiv = True
                                    ' GesProjektEinlesen only changes the wording between project
                                    ' and site. The same "Standort" check runs either way.
                                    If GesProjektEinlesen Then
                                        sMeldung2 = "das Projekt"
                                    Else
                                        sMeldung2 = "den Standort"
                                    End If
                                    MsgBox("Für " + sMeldung2 + " wurden fehlende Daten gefunden.")
                                    DeaktIstAktiv = False
                                    FEhlendeAnzeigen("Standort", SStationen(IndexLetzter_Kontrolleintrag).idRaum, SStationen(IndexLetzter_Kontrolleintrag).sRaumBez, SStationen(IndexLetzter_Kontrolleintrag).idEbene, SStationen(IndexLetzter_Kontrolleintrag).sEbenebez, SStationen(IndexLetzter_Kontrolleintrag).idGebaeude, SStationen(IndexLetzter_Kontrolleintrag).sGebaeudeBez, "Standort", SStationen(IndexLetzter_Kontrolleintrag).IDStandort, SStationen(IndexLetzter_Kontrolleintrag).IDProjekt)
                                End If
                            End If
                        End If

                    Else
                        ' For the first station only a room change to the next station matters.
                        ' Index + 1 exists because the last-index case was taken above.
                        If IndexLetzter_Kontrolleintrag = 0 Then    'erster Datensatz Nachfrage ob alle Daten dieses Raumes vorhagen ist
                            If Not ISTEinzAuftrag Then    'bei Nachkontrolle keine fehlenden Daten auflisten oder aufnehmen
                                ' The first station's room is checked only when the next station
                                ' lies in a different room and setting 0 is on.
                                If SStationen(IndexLetzter_Kontrolleintrag + 1).idRaum <> SStationen(IndexLetzter_Kontrolleintrag).idRaum Then
                                    If STEinstellungen(0).chStatus Then
                                        If AlleDatenVorhanden("Raum", SStationen(IndexLetzter_Kontrolleintrag).idRaum, GesProjektEinlesen, 0, 0) Then
                                            'alle Daten angekommen
                                        Else
                                            'nicht alle Daten vorhanden
                                            DeaktIstAktiv = True
                                            MsgBox("Für den Raum " + SStationen(IndexLetzter_Kontrolleintrag).sRaumBez + " wurden fehlende Daten gefunden.")
                                            DeaktIstAktiv = False

                                            FEhlendeAnzeigen("Raum: " + SStationen(IndexLetzter_Kontrolleintrag).sRaumBez, SStationen(IndexLetzter_Kontrolleintrag).idRaum, SStationen(IndexLetzter_Kontrolleintrag).sRaumBez, SStationen(IndexLetzter_Kontrolleintrag).idEbene, SStationen(IndexLetzter_Kontrolleintrag).sEbenebez, SStationen(IndexLetzter_Kontrolleintrag).idGebaeude, SStationen(IndexLetzter_Kontrolleintrag).sGebaeudeBez, "Raum", SStationen(IndexLetzter_Kontrolleintrag).IDStandort, SStationen(IndexLetzter_Kontrolleintrag).IDProjekt)
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' For a station in the middle, a change against the previous station
                            ' is tested first, from building to level to room. The first level
                            ' that differs wins, so a building change never also triggers the
                            ' level or room check. Index - 1 and index + 1 are both in range here.
                            If Not ISTEinzAuftrag Then    'bei Nachkontrolle keine fehlenden Daten auflisten 
                                ' The previous station's building, level or room is checked only
                                ' when that station itself has no data (Datenvorhanden False). The
                                ' level is governed by setting 1, the room by setting 0.
                                If SStationen(IndexLetzter_Kontrolleintrag - 1).idGebaeude <> SStationen(IndexLetzter_Kontrolleintrag).idGebaeude Then
                                    If STEinstellungen(2).chStatus Then
                                        If Not SStationen(IndexLetzter_Kontrolleintrag - 1).Datenvorhanden Then
                                            If AlleDatenVorhanden("Gebaeude", SStationen(IndexLetzter_Kontrolleintrag - 1).idGebaeude, GesProjektEinlesen, 0, 0) Then
                                                'Gebaeude ist fertig
                                            Else
                                                DeaktIstAktiv = True
                                                MsgBox("Für das Gebäude " + SStationen(IndexLetzter_Kontrolleintrag - 1).sGebaeudeBez + " wurden fehlende Daten gefunden.")
                                                DeaktIstAktiv = False

                                                ' The display names and IDs come from the previous
                                                ' station. Site and project are taken from the
                                                ' current one.
                                                FEhlendeAnzeigen("Gebäude: " + SStationen(IndexLetzter_Kontrolleintrag - 1).sGebaeudeBez, SStationen(IndexLetzter_Kontrolleintrag - 1).idRaum, SStationen(IndexLetzter_Kontrolleintrag - 1).sRaumBez, SStationen(IndexLetzter_Kontrolleintrag - 1).idEbene, SStationen(IndexLetzter_Kontrolleintrag - 1).sEbenebez, SStationen(IndexLetzter_Kontrolleintrag - 1).idGebaeude, SStationen(IndexLetzter_Kontrolleintrag - 1).sGebaeudeBez, "Gebaeude", SStationen(IndexLetzter_Kontrolleintrag).IDStandort, SStationen(IndexLetzter_Kontrolleintrag).IDProjekt)

                                            End If
                                        End If
                                    End If
                                ElseIf SStationen(IndexLetzter_Kontrolleintrag - 1).idEbene <> SStationen(IndexLetzter_Kontrolleintrag).idEbene Then
                                    If Not ISTEinzAuftrag Then    'bei Nachkontrolle keine fehlenden Daten auflisten 
                                        If STEinstellungen(1).chStatus Then
                                            If Not SStationen(IndexLetzter_Kontrolleintrag - 1).Datenvorhanden Then
                                                If AlleDatenVorhanden("Ebene", SStationen(IndexLetzter_Kontrolleintrag - 1).idEbene, GesProjektEinlesen, 0, 0) Then
                                                    'Ebene ist fertig
                                                Else
                                                    DeaktIstAktiv = True
                                                    MsgBox("Für die Ebene " + SStationen(IndexLetzter_Kontrolleintrag - 1).sEbenebez + " wurden fehlende Daten gefunden.")
                                                    DeaktIstAktiv = False
                                                    FEhlendeAnzeigen("Ebene: " + SStationen(IndexLetzter_Kontrolleintrag - 1).sEbenebez, SStationen(IndexLetzter_Kontrolleintrag - 1).idRaum, SStationen(IndexLetzter_Kontrolleintrag - 1).sRaumBez, SStationen(IndexLetzter_Kontrolleintrag - 1).idEbene, SStationen(IndexLetzter_Kontrolleintrag - 1).sEbenebez, SStationen(IndexLetzter_Kontrolleintrag - 1).idGebaeude, SStationen(IndexLetzter_Kontrolleintrag - 1).sGebaeudeBez, "Ebene", SStationen(IndexLetzter_Kontrolleintrag).IDStandort, SStationen(IndexLetzter_Kontrolleintrag).IDProjekt)
                                                End If
                                            End If
                                        End If
                                    End If
                                ElseIf SStationen(IndexLetzter_Kontrolleintrag - 1).idRaum <> SStationen(IndexLetzter_Kontrolleintrag).idRaum Then
                                    If Not ISTEinzAuftrag Then    'bei Nachkontrolle keine fehlenden Daten auflisten 
                                        If STEinstellungen(0).chStatus Then
                                            If Not SStationen(IndexLetzter_Kontrolleintrag - 1).Datenvorhanden Then
                                                If AlleDatenVorhanden("Raum", SStationen(IndexLetzter_Kontrolleintrag - 1).idRaum, GesProjektEinlesen, 0, 0) Then
                                                    'Raum ist fertig
                                                Else
                                                    DeaktIstAktiv = True
                                                    MsgBox("Für den Raum " + SStationen(IndexLetzter_Kontrolleintrag - 1).sRaumBez + " wurden fehlende Daten gefunden.")
                                                    DeaktIstAktiv = False
                                                    FEhlendeAnzeigen("Raum: " + SStationen(IndexLetzter_Kontrolleintrag - 1).sRaumBez, SStationen(IndexLetzter_Kontrolleintrag - 1).idRaum, SStationen(IndexLetzter_Kontrolleintrag - 1).sRaumBez, SStationen(IndexLetzter_Kontrolleintrag - 1).idEbene, SStationen(IndexLetzter_Kontrolleintrag - 1).sEbenebez, SStationen(IndexLetzter_Kontrolleintrag - 1).idGebaeude, SStationen(IndexLetzter_Kontrolleintrag - 1).sGebaeudeBez, "Raum", SStationen(IndexLetzter_Kontrolleintrag).IDStandort, SStationen(IndexLetzter_Kontrolleintrag).IDProjekt)
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    'Ueberpruefung des naechsten Datensatzes Gebaeude
                                    'Raum und Ebene sind gleich
                                    If SStationen(IndexLetzter_Kontrolleintrag + 1).idGebaeude <> SStationen(IndexLetzter_Kontrolleintrag).idGebaeude Then
                                        If Not ISTEinzAuftrag Then    'bei Nachkontrolle keine fehlenden Daten auflisten 
                                            If STEinstellungen(2).chStatus Then
                                                If AlleDatenVorhanden("Gebaeude", SStationen(IndexLetzter_Kontrolleintrag).idGebaeude, GesProjektEinlesen, 0, 0) Then
                                                    'Gebaeude ist fertig
                                                Else
                                                    DeaktIstAktiv = True
                                                    MsgBox("Für das Gebäude " + SStationen(IndexLetzter_Kontrolleintrag).sGebaeudeBez + " wurden fehlende Daten gefunden.")
                                                    DeaktIstAktiv = False
                                                    FEhlendeAnzeigen("Gebäude: " + SStationen(IndexLetzter_Kontrolleintrag).sGebaeudeBez, SStationen(IndexLetzter_Kontrolleintrag).idRaum, SStationen(IndexLetzter_Kontrolleintrag).sRaumBez, SStationen(IndexLetzter_Kontrolleintrag).idEbene, SStationen(IndexLetzter_Kontrolleintrag).sEbenebez, SStationen(IndexLetzter_Kontrolleintrag).idGebaeude, SStationen(IndexLetzter_Kontrolleintrag).sGebaeudeBez, "Gebaeude", SStationen(IndexLetzter_Kontrolleintrag).IDStandort, SStationen(IndexLetzter_Kontrolleintrag).IDProjekt)

                                                End If
                                            End If
                                        End If
                                    ElseIf SStationen(IndexLetzter_Kontrolleintrag + 1).idEbene <> SStationen(IndexLetzter_Kontrolleintrag).idEbene Then
                                        If Not ISTEinzAuftrag Then    'bei Nachkontrolle keine fehlenden Daten auflisten
                                            If STEinstellungen(1).chStatus Then
                                                If AlleDatenVorhanden("Ebene", SStationen(IndexLetzter_Kontrolleintrag).idEbene, GesProjektEinlesen, 0, 0) Then
                                                    'Ebene ist fertig
                                                Else
                                                    DeaktIstAktiv = True
                                                    MsgBox("Für die Ebene " + SStationen(IndexLetzter_Kontrolleintrag).sEbenebez + " wurden fehlende Daten gefunden.")
                                                    DeaktIstAktiv = False

                                                    FEhlendeAnzeigen("Ebene: " + SStationen(IndexLetzter_Kontrolleintrag).sEbenebez, SStationen(IndexLetzter_Kontrolleintrag).idRaum, SStationen(IndexLetzter_Kontrolleintrag).sRaumBez, SStationen(IndexLetzter_Kontrolleintrag).idEbene, SStationen(IndexLetzter_Kontrolleintrag).sEbenebez, SStationen(IndexLetzter_Kontrolleintrag).idGebaeude, SStationen(IndexLetzter_Kontrolleintrag).sGebaeudeBez, "Ebene", SStationen(IndexLetzter_Kontrolleintrag).IDStandort, SStationen(IndexLetzter_Kontrolleintrag).IDProjekt)
                                                End If
                                            End If
                                        End If
                                    ElseIf SStationen(IndexLetzter_Kontrolleintrag + 1).idRaum <> SStationen(IndexLetzter_Kontrolleintrag).idRaum Then
                                        If Not ISTEinzAuftrag Then    'bei Nachkontrolle keine fehlenden Daten auflisten  
                                            If STEinstellungen(0).chStatus Then
                                                If AlleDatenVorhanden("Raum", SStationen(IndexLetzter_Kontrolleintrag).idRaum, GesProjektEinlesen, 0, 0) Then
                                                    'Raum ist fertig
                                                Else
                                                    DeaktIstAktiv = True
                                                    MsgBox("Für den Raum " + SStationen(IndexLetzter_Kontrolleintrag).sRaumBez + " wurden fehlende Daten gefunden.")
                                                    DeaktIstAktiv = False

                                                    FEhlendeAnzeigen("Raum: " + SStationen(IndexLetzter_Kontrolleintrag).sRaumBez, SStationen(IndexLetzter_Kontrolleintrag).idRaum, SStationen(IndexLetzter_Kontrolleintrag).sRaumBez, SStationen(IndexLetzter_Kontrolleintrag).idEbene, SStationen(IndexLetzter_Kontrolleintrag).sEbenebez, SStationen(IndexLetzter_Kontrolleintrag).idGebaeude, SStationen(IndexLetzter_Kontrolleintrag).sGebaeudeBez, "Raum", SStationen(IndexLetzter_Kontrolleintrag).IDStandort, SStationen(IndexLetzter_Kontrolleintrag).IDProjekt)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                Else    ' Neuaufnahme Raum ist eingestellt

                    ' Room-mode counterpart of the append above. It runs when the barcode matched,
                    ' so the two blocks never both run for one save and must be kept identical.
                    If Not IsNothing(stNeueDaten) Then
                        NeueDatenZaehler = UBound(stNeueDaten)
                        NeueDatenZaehler = NeueDatenZaehler + 1
                        ReDim Preserve stNeueDaten(NeueDatenZaehler)
                    Else
                        NeueDatenZaehler = 0
                        ReDim stNeueDaten(NeueDatenZaehler)
                    End If

                    If IsNumeric(Kontrollerg.Platznummer) Then
                        stNeueDaten(NeueDatenZaehler).lnStationsnummer = CType(Kontrollerg.Platznummer, Long)
                    Else
                        stNeueDaten(NeueDatenZaehler).lnStationsnummer = cSchreib.BuchstabenEntfernen(Kontrollerg.Platznummer)
                    End If
                    ' Fills idGeb, idEb and Start_IDStandort from the room, as in the earlier
                    ' block.
                    cSchreib.GebaeudeEbeneVonRaum(Kontrollerg.idRaum, Kontrollerg.idProjekt, idGeb, idEb, Start_IDStandort)
                    stNeueDaten(NeueDatenZaehler).sBarcode = Kontrollerg.sBarcode
                    stNeueDaten(NeueDatenZaehler).sidEbene = idEb
                    stNeueDaten(NeueDatenZaehler).sIDGebaeude = idGeb
                    stNeueDaten(NeueDatenZaehler).sidProjekt = Kontrollerg.idProjekt
                    stNeueDaten(NeueDatenZaehler).sIDRaum = Kontrollerg.idRaum
                    stNeueDaten(NeueDatenZaehler).sIDSchaedling = Kontrollerg.idZielorg
                    stNeueDaten(NeueDatenZaehler).sIdStandort = Start_IDStandort
                End If
            End If

        Else


            ' Refused save: nothing is written and stNeueDaten and SStationen stay unchanged. Only
            ' the label is hidden and the next control is started.
            lbVerfall.Visible = False

            KontrolleAnfang(False)
        End If

    End Sub

End Class
