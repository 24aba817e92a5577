' Runs a step-by-step selection on one list box. Each confirmed entry in lstauswahl is handled
' according to the step name kept in its Tag, and the handler moves Tag forward from Mitarbeiter
' through Projekte and Standort to Auswahl, and from there into the Raum, Befall, Schaedling,
' Koeder, Falle and Speichern steps of a control or set-up chain. Steps that open a visit write
' tab-separated records (DS0, DS1, DS20) through cSchreib and only move on when the write
' succeeds. Choices are kept in shared form state such as Kontrollerg, AufstellenErg, UVERG and
' the Start_ IDs, which later steps and the save routines read. Option Compare Text makes every
' string comparison here case-insensitive, including the Tag checks.
Option Compare Text

Partial Public Class frmStart
    Inherits System.Windows.Forms.Form

#Region "Handle-Funktionen"


    ''' <summary>
    ''' Reads lstauswahl.SelectedIndex and dispatches on lstauswahl.Tag. Each branch stores the
    ''' chosen record's data, loads the next list and sets Tag to the next step, so each call moves
    ''' the selection one step forward. The index is used directly on the array that belongs to the
    ''' current list (MitarbeiterD, ProjektD, StandortD, RaumD, StBefall, STSchaedling,
    ''' STKoederEingeschraenkt, STFallen, STRoehrenwechsel), so those arrays must be in the same
    ''' order as the list items.
    ''' </summary>
    Private Sub IndexAendernVerarbeiten()
        'handelt die Werte in der Liste ab

        Dim kritisch As Boolean
        ' sGeb1 and sGeb2 are passed to GebaeudeEbeneVonRaum to receive the building and level of
        ' the room. One or both are then cleared, depending on STEinstellungen(15).iStatus, before
        ' the station-number lookup.
        Dim sGeb1 As String = "", sGeb2 As String = "", sIstKm As String = "", sBezugBezeichnung As String = ""
        ' A fixed de-DE culture is used so that dd.MM.yyyy date strings and German-style time
        ' entries parse the same way whatever the device culture is.
        Dim iIndex As Long, sZielOrg As String, krit As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("de-DE")
        ' aktUhr is only used for the CheckStatErmitteln("ch10") and ("ch11") checks in the bait
        ' steps, and it is released on every exit path.
        Dim sSaveAnzkoeder As String = "", sDatum As String, iListeIndex As Long, aktUhr As New clsEinstellungen
        ' letzteSummer receives the number from letzteStatNummer, which is then offered in
        ' txtHinweis as the proposed station number.
        Dim sSchreibString As String, sDauerHaft As String, letzteSummer As Long, sGesMerkenIDKoederName As String, sTextProjektStandort As String
        sTextProjektStandort = ""

        ' This flag is held True while the selection is processed. It is set back to False at the
        ' end and on the early returns for a missing km reading or time.
        ListeGEsperrt = True
        ' With no selection (-1) no branch runs, and control goes straight to the flag and cursor
        ' reset at the end.
        If lstauswahl.SelectedIndex <> -1 Then
            iIndex = lstauswahl.SelectedIndex
            iListeIndex = 0

            If lstauswahl.Tag = "Mitarbeiter" Then

                ' Employee step. With setting 17 on, a km reading and a valid time are required
                ' before anything is written. Without it, the current time and an empty km value
                ' are used.
                If STEinstellungen(17).chStatus = True Then
                    If (txtKm.Text = "") Then
                        DeaktIstAktiv = True
                        MsgBox("Bitte geben Sie den KM-Stand an.", MsgBoxStyle.OkOnly)
                        DeaktIstAktiv = False
                        txtKm.Focus()
                        ListeGEsperrt = False
                        aktUhr = Nothing
                        krit = Nothing
                        Exit Sub

                    End If
                    ' The km text is taken and the box cleared before the time is checked. If the
                    ' time is invalid, the text is written back so the user does not have to type
                    ' it again.
                    sIstKm = txtKm.Text
                    txtKm.Text = ""
                    If IstUhrzeit(txtZeit.Text) = False Then
                        txtKm.Text = sIstKm
                        DeaktIstAktiv = True
                        MsgBox("Bitte geben Sie eine gültige Zeit an.", MsgBoxStyle.OkOnly)
                        DeaktIstAktiv = False
                        txtZeit.Focus()
                        ListeGEsperrt = False
                        aktUhr = Nothing
                        krit = Nothing
                        Exit Sub
                    End If
                    ' Parsing a time-only entry such as "07:30" gives that time on today's date.
                    ' It is formatted as "dd.MM.yyyy HH:mm:ss" and parsed again with the same
                    ' culture for the comparison below.
                    sDatum = Format(DateTime.Parse(txtZeit.Text, krit), "dd.MM.yyyy HH:mm:ss")
                    ' sDauerHaft flags an entered time that is more than five minutes away from
                    ' now, in either direction. For example, 07:30 entered at 07:38 gives 8
                    ' minutes and "Ja"; entered at 07:34 it gives 4 minutes and "Nein".
                    If Math.Abs(DateDiff(DateInterval.Minute, DateTime.Parse(sDatum, krit), Now)) > 5 Then
                        sDauerHaft = "Ja"
                    Else
                        sDauerHaft = "Nein"
                    End If
                Else
                    ' Without the km setting, the record is stamped with the current time, so
                    ' sDauerHaft is always "Nein" on this path.
                    sDatum = Format((Now), "dd.MM.yyyy HH:mm:ss")
                    sIstKm = ""
                    sDauerHaft = "Nein"

                End If

                'Variable setzen
                IdMitarbeiter = MitarbeiterD(iIndex).IDMitarbeiter
                ' Both IDs stay in form state, and IdMitarbeiter is later handed to frmMangel in
                ' the Standort step. With the date, km and flag they form the DS0 record, for
                ' example "DS0<Tab>12<Tab>date<Tab>15230<Tab>Nein<Tab>4".
                idVorlage = MitarbeiterD(iIndex).IdVorlage
                'String für Start-Daten zusammenstellen
                sSchreibString = ("DS0" & vbTab & IdMitarbeiter.ToString) & vbTab & sDatum & vbTab & sIstKm & vbTab & sDauerHaft & vbTab & idVorlage
                'Senden
                If cSchreib.DS_Schreiben((sSchreibString), kritisch) = False Then
                    ' If the write fails, the project list is not loaded and Tag stays
                    ' "Mitarbeiter", so the user remains at the employee step; the key-up of the
                    ' Enter that closes the message is ignored.
                    DeaktIstAktiv = True
                    ' For the DS0 write the critical message is shown on any failed write, without
                    ' checking kritisch as the DS1 and DS20 writes below do.
                    MsgBox("Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                    DeaktIstAktiv = False
                    KeinKeyUpN = True
                Else
                    ' The km file is only written when a reading was taken. A True result from
                    ' KMDateiSchreiben is what triggers the warning here, and the selection
                    ' continues either way.
                    If sIstKm <> "" Then
                        'KM-Wert in Datei sichern
                        If cSchreib.KMDateiSchreiben(sIstKm, sDatum) = True Then
                            DeaktIstAktiv = True
                            MsgBox("Der KM-Stand konnte nicht für die nächste Verarbeitung gesichert werden.", MsgBoxStyle.OkOnly)
                            DeaktIstAktiv = False
                        End If
                    End If


                    ' Loads the project list from lst_projekt.txt under SDatenpfad. Switching Tag
                    ' makes the next confirmation index ProjektD in the Projekte branch.
                    ListeProjekt(SDatenpfad & "\lst_projekt" & ".txt", "")  'SDatenpfad = Laufwerk incl. Verzeichnis
                    lstauswahl.Tag = "Projekte"

                    ' txtEingKontrolle carries the current step name as well as Tag. Some steps
                    ' test both, for example Befall is only handled when both read "Befall".
                    txtEingKontrolle.Text = "Projekte"
                    ' DoEvents with ReturnTasteSperren raised processes queued window messages,
                    ' such as the Return key still pending from this confirmation, while the flag
                    ' is set. The same pattern recurs in the steps below.
                    ReturnTasteSperren = True
                    Application.DoEvents()
                    ReturnTasteSperren = False
                End If

                ' Preselecting the first entry lets the next step be confirmed at once. The count
                ' check is needed because setting SelectedIndex to 0 on an empty ListBox throws.
                If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
                lstauswahl.Focus()
            ElseIf lstauswahl.Tag = "Projekte" Then
                ' Project step. Results of any previous visit are cleared (stations array,
                ' control, UV and set-up results, last control index) before the project's
                ' locations are listed.
                KameraFrei = False
                'Vorlage leeren, wurde in Start schon ausgelesen
                ReDim SStationen(0)
                Kontrollergzuruecksetzen(False)
                UVErgzuruecksetzen()
                AufstellenZuruecksetzen(False)
                'IndexLetzter_Kontrolleintrag wird in Standortanzeige genutzt
                IndexLetzter_Kontrolleintrag = 0
                IndexLetzter_Kontrolleintrag = 0
                lstauswahl.Items.Clear()
                Start_idProjekt = ProjektD(iIndex).IDProjekt
                ' GesProjektEinlesen starts from the project's AlleEinlesen flag. It is
                ' overwritten from chGesamtProjekt once a location has been written in the
                ' Standort step.
                GesProjektEinlesen = ProjektD(iIndex).AlleEinlesen
                'Liste füllen
                ListeStandort(SDatenpfad & "\lst_standort" & ".txt", CStr(Start_idProjekt)) 'SDatenpfad = Laufwerk incl. Verzeichnis
                'Tag einstellen
                lstauswahl.Tag = "Standort"
                If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
                If STEinstellungen(17).chStatus = False Then
                    lstauswahl.Focus()
                End If
            ElseIf lstauswahl.Tag = "Standort" Then

                ' Location step. It uses the same km and time rule as the employee step. Once a
                ' reading is taken, the km and time fields and their labels are hidden.
                KameraFrei = False

                If STEinstellungen(17).chStatus = True Then
                    If (txtKm.Text = "") Then
                        DeaktIstAktiv = True
                        MsgBox("Bitte geben Sie den KM-Stand an.", MsgBoxStyle.OkOnly)
                        DeaktIstAktiv = False
                        txtKm.Focus()
                        ListeGEsperrt = False
                        aktUhr = Nothing
                        krit = Nothing
                        Exit Sub

                    End If
                    sIstKm = txtKm.Text
                    txtKm.Text = ""
                    txtKm.Visible = False
                    lbKM.Visible = False
                    lbZeit.Visible = False
                    txtZeit.Visible = False
                    ' Same five-minute rule for sDauerHaft as in the employee step.
                    sDatum = Format(DateTime.Parse(txtZeit.Text, krit), "dd.MM.yyyy HH:mm:ss")
                    If Math.Abs(DateDiff(DateInterval.Minute, DateTime.Parse(sDatum, krit), Now)) > 5 Then
                        sDauerHaft = "Ja"
                    Else
                        sDauerHaft = "Nein"
                    End If
                Else
                    sDatum = Format((Now), "dd.MM.yyyy HH:mm:ss")
                    sDauerHaft = "Nein"
                    sIstKm = ""

                End If

                ' Start_IDStandort is the location ID used by the DS1 record, every list loaded
                ' after it, the station-number lookups and frmMangel and frmChargen.
                Start_IDStandort = StandortD(iIndex).IDStandort

                'Nach Auswahl von Standort Menueeinträge aktivieren oder deaktivieren
                EinzAuftragStandortOK = StandortD(iIndex).EinzAuftragOK
                'Diese Einstellung könnte sich auch im laufenden Einlesen ändern
                mnuNeuEinlesen.Enabled = mnuBluetooth.Enabled

                'Datensatz schreiben
                sSchreibString = ("DS1" & vbTab & Start_idProjekt.ToString & vbTab & sDatum & vbTab & Start_IDStandort.ToString & vbTab & GeraeteName.ToString & vbTab & sIstKm & vbTab & sDauerHaft)

                'Senden
                If cSchreib.DS_Schreiben((sSchreibString), kritisch) = False Then
                    ' When the DS1 write fails without kritisch set, no message is shown. Tag
                    ' stays "Standort", so the user can confirm the location again.
                    If kritisch = True Then
                        DeaktIstAktiv = True
                        MsgBox("Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                        DeaktIstAktiv = False
                    End If
                Else

                    ' On success the location list is cleared first. Messages are then pumped with
                    ' both DeaktIstAktiv and ReturnTasteSperren raised.
                    lstauswahl.Items.Clear()
                    DeaktIstAktiv = True
                    ReturnTasteSperren = True
                    Application.DoEvents()
                    ReturnTasteSperren = False
                    DeaktIstAktiv = False
                    If sIstKm <> "" Then
                        'KM-Wert in Datei sichern
                        If cSchreib.KMDateiSchreiben(sIstKm, sDatum) = True Then
                            DeaktIstAktiv = True
                            MsgBox("Der KM-Stand konnte nicht für die nächste Verarbeitung gesichert werden.", MsgBoxStyle.OkOnly)
                            DeaktIstAktiv = False
                        End If
                    End If

                    ' The optional restrictions dialog is shown modally before any station list is
                    ' read, so its result is in place when the lists are built.
                    If chEinschraenken.CheckState = CheckState.Checked Then
                        DeaktIstAktiv = True
                        Einschränkungen.ShowDialog()
                        DeaktIstAktiv = False
                    End If

                    ' The checkbox decides whether lists cover the whole project, replacing the
                    ' value taken from the project in the previous step. The same value goes to
                    ' every list below and to AlleDatenVorhanden at sign-off.
                    If chGesamtProjekt.CheckState = CheckState.Checked Then
                        GesProjektEinlesen = True
                    Else
                        GesProjektEinlesen = False
                    End If

                    ' Both station lists get mode 1 when AlleBarcodesSindEingelesen is set and
                    ' mode 0 otherwise. Only in mode 1 are messages pumped between the loads. The
                    ' defect list is loaded the same way in both cases.
                    If AlleBarcodesSindEingelesen = True Then  'Einlesung aller Barcodes ist abgeschlossen
                        ListeStationen(SDatenpfad & "\" & "WM_fallegeb" & ".txt", CType(Start_IDStandort, Long), Start_idProjekt, 1, GesProjektEinlesen) 'SDatenpfad = Laufwerk incl. Verzeichnis
                        ReturnTasteSperren = True
                        Application.DoEvents()
                        ReturnTasteSperren = False
                        ListeStationenInaktiv(SDatenpfad & "\" & "WM_fallegeb_inakt" & ".txt", CType(Start_IDStandort, Long), Start_idProjekt, 1, GesProjektEinlesen) 'SDatenpfad = Laufwerk incl. Verzeichnis
                        ReturnTasteSperren = True
                        Application.DoEvents()
                        ReturnTasteSperren = False
                        ListeMaengel(Start_idProjekt, Start_IDStandort, SDatenpfad & "\WM_Mangel" & ".txt", GesProjektEinlesen)
                    Else
                        ListeStationen(SDatenpfad & "\" & "WM_fallegeb" & ".txt", CType(Start_IDStandort, Long), Start_idProjekt, 0, GesProjektEinlesen) 'SDatenpfad = Laufwerk incl. Verzeichnis
                        ListeStationenInaktiv(SDatenpfad & "\" & "WM_fallegeb_inakt" & ".txt", CType(Start_IDStandort, Long), Start_idProjekt, 0, GesProjektEinlesen) 'SDatenpfad = Laufwerk incl. Verzeichnis
                        ListeMaengel(Start_idProjekt, Start_IDStandort, SDatenpfad & "\WM_Mangel" & ".txt", GesProjektEinlesen)

                    End If

                    ' With setting 16, when Maengelauswahl returns True for the location,
                    ' frmMangel opens with empty room and station IDs and the label "Bezug:
                    ' Standort". Any exception in this block only produces a message, and the step
                    ' still goes on to the batch dialog and the menu.
                    If STEinstellungen(16).chStatus = True Then
                        Try
                            If Maengelauswahl(Start_IDStandort, "", "") = True Then
                                frmMangel.sBezug = "Bezug: Standort"
                                frmMangel.IDStandort = Start_IDStandort
                                frmMangel.IDRaum = ""
                                frmMangel.IDFalleGeb = ""
                                frmMangel.Lok_IDMitarbeiter = IdMitarbeiter
                                frmMangel.istEinzelauftrag = Kontrollerg.istdummy
                                DeaktIstAktiv = True
                                frmMangel.ShowDialog()
                                DeaktIstAktiv = False
                            End If
                        Catch ex As Exception
                            DeaktIstAktiv = True
                            MsgBox("Fehler beim Darstellen der Mängel (Bezug: Standort / 2)")
                            DeaktIstAktiv = False
                        End Try
                    End If
                    ' With setting 21, a new frmChargen is shown modally for this project and
                    ' location and is disposed afterwards.
                    If STEinstellungen(21).chStatus = True Then
                        'chargen aufnehmen
                        DeaktIstAktiv = True
                        Dim frmCharge As New frmChargen
                        frmCharge.IDStandort = Start_IDStandort
                        frmCharge.IDProjekt = Start_idProjekt
                        frmCharge.ShowDialog()
                        DeaktIstAktiv = False
                        frmCharge.Dispose()
                    End If
                    ' The Auswahl branch below maps index 0 to a control, 1 to set-up, 2 to a
                    ' follow-up control and 3 to a location remark. It recognises sign-off by the
                    ' item text rather than by index.
                    MenueAuswahl("Grund")

                    If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
                End If
                lstauswahl.Focus()
            ElseIf lstauswahl.Tag = "Auswahl" Then
                ' Indices 0 and 2 both start the control chain. They differ only in
                ' IstNachkontrolle and in the word written in the record, for example index 2
                ' writes "DS20<Tab>Nachkontrolle".
                If (iIndex = 0) Or (iIndex = 2) Then
                    SWelcheKette = "Kontrolle"
                    If iIndex = 0 Then
                        IstNachkontrolle = False
                        sTextNachkontrolle = "Kontrolle"
                    Else
                        sTextNachkontrolle = "Nachkontrolle"
                        IstNachkontrolle = True
                    End If

                    If cSchreib.DS_Schreiben((("DS20" & vbTab) & sTextNachkontrolle), kritisch) = False Then
                        If kritisch = True Then
                            DeaktIstAktiv = True
                            MsgBox("Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                            DeaktIstAktiv = False
                        End If
                    Else
                        ' With setting 22 the room list is shown first and the control starts from
                        ' the Raum step. Otherwise the control starts at once and cmdKomm is
                        ' disabled.
                        If STEinstellungen(22).chStatus = True Then

                            ListeRaum(SDatenpfad & "\lst_raum" & ".txt", Start_IDStandort, Start_idProjekt, False, "")  'SDatenpfad = Laufwerk incl. Verzeichnis
                            lstauswahl.Focus()
                        Else
                            KontrolleAnfang(False)
                            cmdKomm.Enabled = False
                        End If

                    End If
                ElseIf iIndex = 1 Then
                    ' Set-up chain. Set-up results are reset and the room list is shown; the Raum
                    ' branch then stores the room in AufstellenErg and calls Aufstellenfang.
                    SWelcheKette = "Aufstellen"
                    IstNachkontrolle = False
                    AufstellenZuruecksetzen(True)
                    'Raumliste aufbauen
                    ListeRaum(SDatenpfad & "\lst_raum" & ".txt", Start_IDStandort, Start_idProjekt, False, "") 'SDatenpfad = Laufwerk incl. Verzeichnis
                    lstauswahl.Focus()

                ElseIf iIndex = 3 Then
                    ' Only Tag, the heading and the remark box change here, and no record is
                    ' written in this step.
                    lstauswahl.Tag = "StandortBemerkung"
                    lbUeberschrift.Text = "Standort-Bem."
                    txtBemerkung.Text = VorhBemerkung

                ElseIf lstauswahl.SelectedItem.ToString = "Standort abmelden" Then

                    'Abmeldung
                    If AlleDatenVorhanden("Standort", "", GesProjektEinlesen) = True Then
                        ' Sign-off goes straight to Abmeldung1 when AlleDatenVorhanden reports
                        ' complete data. Otherwise the user is asked, and the wording switches
                        ' between project and location according to GesProjektEinlesen.
                        lstauswahl.Tag = "Abmeldung1"
                        lbUeberschrift.Text = "Stdort abm."
                    Else
                        ' DeaktIstAktiv is raised here and kept through the question and the
                        ' missing-data dialog. It is lowered at the end of the block, or before
                        ' the early return.
                        DeaktIstAktiv = True
                        If GesProjektEinlesen = True Then
                            sTextProjektStandort = "das Projekt"
                        Else
                            sTextProjektStandort = "den Standort"
                        End If
                        If MessageBox.Show("Es gibt fehlende Daten für " & sTextProjektStandort & ". Möchten Sie " & sTextProjektStandort & " trotzdem abmelden?", "Kontrolle", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                            lstauswahl.Tag = "Abmeldung1"
                            lbUeberschrift.Text = "Stdort abm."
                        Else

                            ' Declining the question starts a normal control so the missing items
                            ' can be recorded. frmFehlende is then shown with the room, level and
                            ' building of the station at IndexLetzter_Kontrolleintrag.
                            SWelcheKette = "Kontrolle"
                            IstNachkontrolle = False
                            KontrolleAnfang(False)
                            DeaktIstAktiv = True

                            Dim Fehlende As New frmFehlende
                            Dim iCounter As Integer
                            iCounter = IndexLetzter_Kontrolleintrag
                            Fehlende.IDRaum = SStationen(iCounter).idRaum
                            Fehlende.RaumBez = SStationen(iCounter).sRaumBez
                            Fehlende.IDEbene = SStationen(iCounter).idEbene
                            Fehlende.EbeneBez = SStationen(iCounter).sEbenebez
                            Fehlende.IDGebaeude = SStationen(iCounter).idGebaeude
                            Fehlende.GebaeudeBEz = SStationen(iCounter).sGebaeudeBez
                            Fehlende.SAktiveAnzeige = "Standort"
                            Fehlende.Lok_IdProjekt = Start_idProjekt
                            Fehlende.Lok_IDStandort = Start_IDStandort
                            ' gsUebernehmenBArcode is cleared before the dialog, so a non-empty
                            ' value afterwards means the dialog handed back a barcode.
                            gsUebernehmenBArcode = ""
                            Fehlende.ShowDialog()
                            Fehlende.Dispose()
                            DeaktIstAktiv = False
                            If gsUebernehmenBArcode <> "" Then
                                txtHinweis.Focus()
                                lbUeberschrift.Text = "Scan"
                                ' The returned barcode is processed as if it had been scanned. The
                                ' method then returns at once, with the same flag and object
                                ' cleanup as the common end.
                                Call BarcodeVerarbeiten(gsUebernehmenBArcode, False, "")


                                ListeGEsperrt = False
                                aktUhr = Nothing
                                krit = Nothing
                                Exit Sub
                            End If

                            Fehlende = Nothing
                        End If
                        DeaktIstAktiv = False
                    End If
                End If
            ElseIf lstauswahl.Tag = "Raum" Then

                ' Room step. In a control, the room, the building found for it and the image ID go
                ' into Kontrollerg and the Start_ fields, so all later controls share the building
                ' ID for images.
                IDRaum = RaumD(iIndex).IDRAUM
                If SWelcheKette = "Kontrolle" Then
                    Kontrollerg.idRaum = IDRaum
                    start_IdRaum = IDRaum
                    'Neuerungen NRW 2009
                    'Gebäude-ID zu Raum-ID ermitteln und eintragen
                    Kontrollerg.idGebaeude = IDGebaeudeVonIDRaum(IDRaum, Start_idProjekt, Start_IDStandort)
                    'hier wird die ID gesetzt, die für Bildbearbeitung genutzt wird
                    'sIDFuerBild ist lokal global, gilt für alle Kontrollen und wird auf ID gesetzt, die alle Bilder enthält.
                    Kontrollerg.sIDFuerBild = Kontrollerg.idGebaeude
                    Start_sIDFuerBild = Kontrollerg.sIDFuerBild
                    ' Setting 22 means the room was chosen before the control began (see the
                    ' Auswahl branch), so the control starts now. Otherwise the infestation list
                    ' is shown next.
                    If STEinstellungen(22).chStatus = True Then
                        KontrolleAnfang(False)
                    Else

                        'Befall-Liste anzeigen
                        ListeBefall(SDatenpfad & "\" & "lst_anzorg" & ".txt") 'SDatenpfad = Laufwerk incl. Verzeichnis
                        If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
                        lstauswahl.Focus()
                    End If
                Else
                    ' In the set-up chain the room goes into AufstellenErg, the set-up sequence
                    ' starts, and the back menu entry is relabelled.
                    AufstellenErg.IDRaum = IDRaum
                    start_IdRaum = IDRaum
                    Aufstellenfang()
                    mnuBack.Text = "Zurück"
                End If

            ElseIf (lstauswahl.Tag = "Befall") And (txtEingKontrolle.Text = "Befall") Then
                'Befall ist zu dieser Zeit per Klick gesetzt, 31.07.2006
                'es kann die Auswahl 'Stationsnummer' angewählt sein und dann wird die SChädlingsliste angezeigt
                'prüfen, ob Auswahl des Befalls erlaubt ist
                If StBefall(iIndex).AuswahlGesperrt = True Then
                    ' Entries marked AuswahlGesperrt cannot be taken from the list. OK is enabled
                    ' and focus goes to txtHinweis so that a count is typed instead.
                    DeaktIstAktiv = True
                    MsgBox("Bitte tragen Sie die Anzahl der Schädlinge in das Feld oben ein. Die Auswahl ist nicht erlaubt.", MsgBoxStyle.OkOnly)
                    DeaktIstAktiv = False
                    cmdOK.Enabled = True
                    txtHinweis.Focus()
                Else
                    Kontrollerg.sBEfall = StBefall(iIndex).IDBefall

' Eintragen is also reached by GoTo from the Koederwechsel, Roehrenwechsel and FalleSaeubern
' steps. It relies only on Kontrollerg.sBEfall set earlier and continues the control at step 11
' for "8888" or "8889", or at step 0 for any other value.
Eintragen:
                    mnuWeiter.Enabled = True
                    cmdSpeichern.Enabled = True
                    If (Kontrollerg.sBEfall = "8888") Or (Kontrollerg.sBEfall = "8889") Then
                        txtEingKontrolle.Text = "11"
                        ReturnTasteSperren = True
                        Application.DoEvents()
                        ReturnTasteSperren = False
                        Kontrolle(11)

                    Else
                        txtEingKontrolle.Text = "0"
                        ReturnTasteSperren = True
                        Application.DoEvents()
                        ReturnTasteSperren = False
                        Kontrolle(0)
                    End If

                End If

            ElseIf lstauswahl.Tag = "Schaedling" Then
                ' Pest step. When the target organism differs from the stored one, all bait and
                ' trap fields are reset to Chr(186), which the code below treats as "nothing
                ' chosen yet".
                If AufstellenErg.IDZielorg <> STSchaedling(iIndex).idZielorg Then
                    'Wenn sich der Schädling geändert hat, dann löschen der Einträge für die Köder und Fallen
                    AufstellenErg.IDFalle = Chr(186)
                    AufstellenErg.IDKoeder = Chr(186)
                    AufstellenErg.Anz_Koeder1 = Chr(186)
                    AufstellenErg.Anz_Koeder2 = Chr(186)
                    AufstellenErg.Anz_Koeder3 = Chr(186)
                    AufstellenErg.IDKoeder2 = Chr(186)
                    AufstellenErg.IDKoeder3 = Chr(186)
                End If
                'An Index weitergeben
                AufstellenErg.IDZielorg = STSchaedling(iIndex).idZielorg

                ' With setting 4 the bait list for this organism follows, with the previous choice
                ' preselected. Otherwise the bait and trap steps are skipped and the station
                ' number is asked for directly.
                If STEinstellungen(4).chStatus = True Then
                    'Köder einstellen

                    ListeKoederEingeschraenkt(SDatenpfad & "\lst_koeder" & ".txt", AufstellenErg.IDZielorg, False, False, False, False, 1) 'SDatenpfad = Laufwerk incl. Verzeichnis
                    ' Preselection order: a stored "Ja" selects item 1 and "Nein" selects item 0.
                    ' A bait found by EintragAusIDfinden is selected by text together with its
                    ' stored or default amount. Anything else selects item 0 with the first bait's
                    ' default amount.
                    If AufstellenErg.IDKoeder <> Chr(186) Then 'Wenn der Wert in der und-Maske verschieden zu....dann 
                        sGesMerkenIDKoederName = EintragAusIDfinden("STKoederEingeschraenkt", CStr(AufstellenErg.IDKoeder))
                        'den neuen String finden und übergeben
                        If AufstellenErg.IDKoeder = "Ja" Then
                            lstauswahl.SelectedIndex = 1
                        ElseIf AufstellenErg.IDKoeder = "Nein" Then
                            If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
                        ElseIf sGesMerkenIDKoederName <> "" Then
                            lstauswahl.SelectedItem = sGesMerkenIDKoederName
                            If AufstellenErg.Anz_Koeder1 <> Chr(186) Then
                                txtHinweis.Text = AufstellenErg.Anz_Koeder1
                            Else
                                ' The default amount for the bait comes back through
                                ' sSaveAnzkoeder and is shown in txtHinweis.
                                cSchreib.KoederEinheitVorgSuchenausDatei(AufstellenErg.IDKoeder, "", sSaveAnzkoeder)
                                txtHinweis.Text = sSaveAnzkoeder
                            End If
                        Else

                            If lstauswahl.Items.Count <> 0 Then
                                lstauswahl.SelectedIndex = 0
                                cSchreib.KoederEinheitVorgSuchenausDatei(STKoederEingeschraenkt(0).IDKoeder, "", sSaveAnzkoeder)
                                txtHinweis.Text = sSaveAnzkoeder

                            End If

                        End If

                    Else 'Wenn der Köder nicht ausgewählt wurde
                        If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
                    End If


                    lstauswahl.Focus()
' TastenFreigeben is also the target of GoTo from the Koeder and Koeder2 steps. From there control
' continues after this If, enables cmdSpeichern, and leaves the chain for the common end.
TastenFreigeben:

                Else

                    ' Station-number entry. The list is disabled, the step name is set to
                    ' "Stationsnummer" and txtHinweis takes the number.
                    lbUeberschrift.Text = "Stationsnr."
                    txtEingKontrolle.Text = "Stationsnummer"
                    ReturnTasteSperren = True
                    Application.DoEvents()
                    ReturnTasteSperren = False
                    ListBoxAktivieren(False)
                    txtHinweis.Focus()
                    'neue Stationsummer anzeigen: Immer, wenn der Index umspring prüfen, ob dieser Datensatz ein "VOrgänger" hat
                    'hier den ny-Text leeren
                    If STEinstellungen(KSCAN_RET_TYPE_MACRO_PDF417).chStatus = True Then 'Neue Stationsnummer auslesen
                        If STEinstellungen(KSCAN_RET_TYPE_BOOKLAND).chStatus = True Then   'berücksichtige Zielorg
                            sZielOrg = AufstellenErg.IDZielorg
                        Else
                            sZielOrg = ""
                        End If
                        ' STEinstellungen(15).iStatus decides how station numbering is scoped. 0
                        ' passes neither building nor level, 1 keeps only the building, and 2
                        ' keeps only the level; any other value leaves both empty. The Koeder and
                        ' Falle steps below apply the same rule.
                        If STEinstellungen(15).iStatus = 0 Then  'Berücksichtige Raum
                            sGeb1 = ""  'Gebäude
                            sGeb2 = ""  'Ebene
                        ElseIf STEinstellungen(15).iStatus = 1 Then
                            cSchreib.GebaeudeEbeneVonRaum(AufstellenErg.IDRaum, AufstellenErg.IdProjekt, sGeb1, sGeb2, Start_IDStandort)
                            sGeb2 = ""
                        ElseIf STEinstellungen(15).iStatus = 2 Then
                            cSchreib.GebaeudeEbeneVonRaum(AufstellenErg.IDRaum, AufstellenErg.IdProjekt, sGeb1, sGeb2, Start_IDStandort)
                            sGeb1 = ""
                        End If

                        ' The level (sGeb2) is passed before the building (sGeb1). The returned
                        ' number is shown fully selected, so typing replaces it.
                        letzteSummer = cSchreib.letzteStatNummer(sZielOrg, sGeb2, sGeb1, AufstellenErg.IdStandort, AufstellenErg.IdProjekt)
                        txtHinweis.Text = letzteSummer
                        txtHinweis.SelectionStart = 0
                        txtHinweis.SelectionLength = Len(txtHinweis.Text)


                    End If
                End If
                cmdSpeichern.Enabled = True


            ElseIf ((lstauswahl.Tag = "Koeder") Or (lstauswahl.Tag = "Koeder2")) Or (lstauswahl.Tag = "KOeder3") Then
                ' Bait steps. The chosen bait ID and amount go into the matching AufstellenErg
                ' fields, with commas turned into points, so "2,5" is stored as "2.5". An empty
                ' amount takes the bait's default from KoederEinheitVorgSuchenausDatei, converted
                ' the same way.
                If lstauswahl.Tag = "Koeder" Then
                    AufstellenErg.IDKoeder = STKoederEingeschraenkt(iIndex).IDKoeder
                    'hier Punktierung: bei , diese in . umändern, nur ein PUnkt ist erlaubt
                    txtHinweis.Text = Replace(txtHinweis.Text, ",", ".")
                    AufstellenErg.Anz_Koeder1 = txtHinweis.Text
                    If AufstellenErg.Anz_Koeder1 = "" Then
                        cSchreib.KoederEinheitVorgSuchenausDatei(AufstellenErg.IDKoeder, "", sSaveAnzkoeder)
                        sSaveAnzkoeder = Replace(sSaveAnzkoeder, ",", ".")
                        AufstellenErg.Anz_Koeder1 = sSaveAnzkoeder
                    End If
                    ' When ch10 is set, the second bait list is loaded and the jump to
                    ' TastenFreigeben skips the trap step. Koeder2 does the same with ch11 for the
                    ' third bait.
                    If aktUhr.CheckStatErmitteln("ch10") = True Then
                        ListeKoederEingeschraenkt(SDatenpfad & "\lst_koeder" & ".txt", AufstellenErg.IDZielorg, False, False, False, False, 2)
                        KOederEinstellen(2)
                        GoTo TastenFreigeben
                    End If
                ElseIf lstauswahl.Tag = "Koeder2" Then
                    AufstellenErg.IDKoeder2 = STKoederEingeschraenkt(iIndex).IDKoeder
                    txtHinweis.Text = Replace(txtHinweis.Text, ",", ".")
                    AufstellenErg.Anz_Koeder2 = txtHinweis.Text
                    If AufstellenErg.Anz_Koeder2 = "" Then
                        cSchreib.KoederEinheitVorgSuchenausDatei(AufstellenErg.IDKoeder2, "", sSaveAnzkoeder)
                        sSaveAnzkoeder = Replace(sSaveAnzkoeder, ",", ".")
                        AufstellenErg.Anz_Koeder2 = sSaveAnzkoeder
                    End If
                    If aktUhr.CheckStatErmitteln("ch11") = True Then
                        ListeKoederEingeschraenkt(SDatenpfad & "\lst_koeder" & ".txt", AufstellenErg.IDZielorg, False, False, False, False, 3)
                        KOederEinstellen(3)
                        GoTo TastenFreigeben
                    End If
                ElseIf lstauswahl.Tag = "Koeder3" Then
                    ' Koeder3 has no further bait check, so it always goes on to the setting 5
                    ' check below.
                    AufstellenErg.IDKoeder3 = STKoederEingeschraenkt(iIndex).IDKoeder
                    txtHinweis.Text = Replace(txtHinweis.Text, ",", ".")
                    AufstellenErg.Anz_Koeder3 = txtHinweis.Text
                    If AufstellenErg.Anz_Koeder3 = "" Then
                        cSchreib.KoederEinheitVorgSuchenausDatei(AufstellenErg.IDKoeder3, "", sSaveAnzkoeder)
                        sSaveAnzkoeder = Replace(sSaveAnzkoeder, ",", ".")
                        AufstellenErg.Anz_Koeder3 = sSaveAnzkoeder
                    End If
                Else
                    GoTo KoederEnde
                End If

                ' With setting 5 the trap list for the first bait is shown, and a stored trap is
                ' preselected by name or item 0 is used. Otherwise station-number entry follows,
                ' as in the pest step.
                If STEinstellungen(5).chStatus = True Then
                    'Fallen einstellen
                    ListeFalle(SDatenpfad & "\lst_falle" & ".txt", AufstellenErg.IDKoeder, False) 'SDatenpfad = Laufwerk incl. Verzeichnis


                    'Fallen erkennen                
                    If AufstellenErg.IDFalle <> Chr(186) Then
                        'hier den ny-Text einstellen
                        sGesMerkenIDKoederName = EintragAusIDfinden("STFallen", CStr(AufstellenErg.IDFalle))
                        If sGesMerkenIDKoederName <> "" Then
                            lstauswahl.SelectedItem = sGesMerkenIDKoederName
                        Else
                            If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0

                        End If
                    Else

                        If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
                    End If

                    lstauswahl.Focus()
                Else
                    lbUeberschrift.Text = "Stationsnr."
                    txtEingKontrolle.Text = "Stationsnummer"

                    ListBoxAktivieren(False)
                    txtHinweis.Focus()
                    'neue Stationsummer anzeigen: Immer, wenn der Index umspring prüfen, ob dieser Datensatz ein "VOrgänger" hat
                    'hier den ny-Text leeren
                    If STEinstellungen(KSCAN_RET_TYPE_MACRO_PDF417).chStatus = True Then 'Neue Stationsnummer auslesen
                        If STEinstellungen(KSCAN_RET_TYPE_BOOKLAND).chStatus = True Then   'berücksichtige Zielorg
                            sZielOrg = AufstellenErg.IDZielorg
                        Else
                            sZielOrg = ""
                        End If


                        If STEinstellungen(15).iStatus = 0 Then  'Berücksichtige Raum
                            sGeb1 = ""  'Gebäude
                            sGeb2 = ""  'Ebene
                        ElseIf STEinstellungen(15).iStatus = 1 Then
                            cSchreib.GebaeudeEbeneVonRaum(AufstellenErg.IDRaum, AufstellenErg.IdProjekt, sGeb1, sGeb2, Start_IDStandort)
                            sGeb2 = ""
                        ElseIf STEinstellungen(15).iStatus = 2 Then
                            cSchreib.GebaeudeEbeneVonRaum(AufstellenErg.IDRaum, AufstellenErg.IdProjekt, sGeb1, sGeb2, Start_IDStandort)
                            sGeb1 = ""
                        End If

                        letzteSummer = cSchreib.letzteStatNummer(sZielOrg, sGeb2, sGeb1, Start_IDStandort, Start_idProjekt)
                        txtHinweis.Text = letzteSummer
                        txtHinweis.SelectionStart = 0
                        txtHinweis.SelectionLength = Len(txtHinweis.Text)
                    End If
                End If
' KoederEnde closes the bait block, and the method goes on to the common end.
KoederEnde:


            ElseIf lstauswahl.Tag = "Falle" Then
                ' Trap step. The trap is stored and the step moves straight to station-number
                ' entry, with the same scoping rule as above.
                AufstellenErg.IDFalle = STFallen(iIndex).IDFalle

                lbUeberschrift.Text = "Stationsnr."
                txtEingKontrolle.Text = "Stationsnummer"

                ListBoxAktivieren(False)
                txtHinweis.Focus()
                'neue Stationsummer anzeigen: Immer, wenn der Index umspring prüfen, ob dieser Datensatz ein "VOrgänger" hat
                'hier den ny-Text leeren
                If STEinstellungen(KSCAN_RET_TYPE_MACRO_PDF417).chStatus = True Then 'Neue Stationsnummer auslesen
                    If STEinstellungen(KSCAN_RET_TYPE_BOOKLAND).chStatus = True Then   'berücksichtige Zielorg
                        sZielOrg = AufstellenErg.IDZielorg
                    Else
                        sZielOrg = ""
                    End If


                    If STEinstellungen(15).iStatus = 0 Then  'Berücksichtige Raum
                        sGeb1 = ""  'Gebäude
                        sGeb2 = ""  'Ebene
                    ElseIf STEinstellungen(15).iStatus = 1 Then
                        cSchreib.GebaeudeEbeneVonRaum(AufstellenErg.IDRaum, AufstellenErg.IdProjekt, sGeb1, sGeb2, Start_IDStandort)
                        sGeb2 = ""
                    ElseIf STEinstellungen(15).iStatus = 2 Then
                        cSchreib.GebaeudeEbeneVonRaum(AufstellenErg.IDRaum, AufstellenErg.IdProjekt, sGeb1, sGeb2, Start_IDStandort)
                        sGeb1 = ""
                    End If

                    letzteSummer = cSchreib.letzteStatNummer(sZielOrg, sGeb2, sGeb1, Start_IDStandort, Start_idProjekt)
                    txtHinweis.Text = letzteSummer
                    txtHinweis.SelectionStart = 0
                    txtHinweis.SelectionLength = Len(txtHinweis.Text)


                End If
            ElseIf (lstauswahl.Tag = "OptionalEintrag") And ((txtEingKontrolle.Text <> "")) Then
                ' Optional entry. txtEingKontrolle holds a step number, converted with CInt. It is
                ' used both when recording the chosen index and to resume the control at that
                ' step.
                VariableEingabenVErarbeiten(iIndex, CInt(txtEingKontrolle.Text), "")
                DeaktIstAktiv = True
                ReturnTasteSperren = True
                Application.DoEvents()
                ReturnTasteSperren = False
                DeaktIstAktiv = False
                Kontrolle(CInt(txtEingKontrolle.Text))
            ElseIf lstauswahl.Tag = "Koederwechsel" Then
                ' Bait change: index 0 means "Ja" and any other index means "Nein". The
                ' tube-change step follows with setting 10, the tray-cleaning step with setting
                ' 11, or Eintragen directly.
                If iIndex = 0 Then

                    UVERG.KoederGew = "Ja"
                Else

                    UVERG.KoederGew = "Nein"
                End If

                If STEinstellungen(10).chStatus = True Then
                    ListeRoehrenwechsel(SDatenpfad & "\lst_Soma" & ".txt") 'SDatenpfad = Laufwerk incl. Verzeichnis
                    txtEingKontrolle.Text = "Roehrenwechsel"
                    lbUeberschrift.Text = "Röhrenwechsel"
                    lstauswahl.Tag = "Roehrenwechsel"
                    If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
                    lstauswahl.Focus()
                Else
                    If STEinstellungen(11).chStatus = True Then
                        ListeJaNein()
                        txtEingKontrolle.Text = "FalleSaeubern"
                        lbUeberschrift.Text = "Schale säubern"
                        lstauswahl.Tag = "FalleSaeubern"
                        ' Item 1 is preselected; the FalleSaeubern branch maps index 0 to "Ja", so
                        ' the preselected answer is "Nein".
                        If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 1
                        lstauswahl.Focus()
                    Else
                        GoTo Eintragen
                    End If
                End If


            ElseIf lstauswahl.Tag = "Roehrenwechsel" Then
                ' The tube-change choice stores idSoma of the chosen entry. The chain then goes on
                ' to tray cleaning or to Eintragen, as after a bait change.
                UVERG.RoehreGew = STRoehrenwechsel(iIndex).idSoma
                'neue Umbennung  
                If STEinstellungen(11).chStatus = True Then
                    ListeJaNein()
                    txtEingKontrolle.Text = "FalleSaeubern"
                    lbUeberschrift.Text = "Schale säubern"
                    lstauswahl.Tag = "FalleSaeubern"
                    If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 1
                    lstauswahl.Focus()
                Else
                    GoTo Eintragen
                End If
            ElseIf lstauswahl.Tag = "FalleSaeubern" Then
                If iIndex = 0 Then

                    UVERG.Schaleges = "Ja"
                Else

                    UVERG.Schaleges = "Nein"
                End If
                ' SWelcheKette is set to "Kontrolle" again before the jump to Eintragen.
                SWelcheKette = "Kontrolle"
                GoTo Eintragen
            ElseIf lstauswahl.Tag = "Speichern" Then
                ' Save step. The wait cursor stays on until the save routine returns.
                Cursor.Current = Cursors.WaitCursor

                If SWelcheKette = "Kontrolle" Then
                    ' For a control, the chosen index is recorded under step
                    ' KSCAN_RET_TYPE_CODE_35 before KontrolleSpeichern runs. For set-up, index 0
                    ' sets sSpeichern to "Ja" and any other index sets "Nein".
                    VariableEingabenVErarbeiten(iIndex.ToString(), KSCAN_RET_TYPE_CODE_35, "")
                    KontrolleSpeichern()

                Else ', Aufstellen++++++++++++++++++
                    If iIndex = 0 Then
                        AufstellenErg.sSpeichern = "Ja"

                    Else

                        AufstellenErg.sSpeichern = "Nein"
                    End If

                    AufstellenSpeichern()
                End If
                Cursor.Current = Cursors.Default
                'wenn das Speichern vollständig und zeitplanmäßig abgelaufen ist, kann über Weiter eingestellt werden
            End If
        End If
        ' Common end for every branch without an early return. The list lock is released,
        ' DeaktIstAktiv ends as False and the cursor is reset in case a branch left the wait
        ' cursor.
        ListeGEsperrt = False
        ListeGEsperrt = False
        DeaktIstAktiv = True
        DeaktIstAktiv = False
        Cursor.Current = Cursors.Default
SprungEnde:
        ' aktUhr and krit are released here, as on every early return.
        aktUhr = Nothing
        krit = Nothing
    End Sub

#End Region


End Class
