' Handles one scanned or typed entry on the start form and sends it down one of three paths. The
' first is the control chain, used when the header is "Scan" or "Barcode" and the chain is
' "Kontrolle". The second is project/location selection, used when lstauswahl is tagged
' "ScanProjekt". Otherwise the text is forwarded to Verarbeiten as if Enter had been pressed. In
' the control chain the entry is checked against known, inactive and single-order stations, the
' outcome is written into the shared record mdVariable.Kontrollerg, and the next list (infestation
' levels or rooms) is loaded into lstauswahl. Most message boxes and modal dialogs are bracketed
' by setting mdVariable.DeaktIstAktiv to True before and False after. Option Compare Text makes
' every string comparison here case-insensitive, so "scan" matches "Scan" and the "00" and tag
' checks also ignore case.
Option Compare Text

Partial Public Class frmStart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ergebnis is the raw scan or typed text. IStGescannt chooses whether Kontrollerg.istGescannt
    ''' becomes "1" or "0" on most paths. StextZurueck only hands Ergebnis back to the caller; it is
    ''' never changed afterwards.
    ''' </summary>
    Public Sub BarcodeVerarbeiten(ByVal Ergebnis As String, ByVal IStGescannt As Boolean, Optional ByRef StextZurueck As String = "")
        'Barcode-Erkennung
        Dim DateiNotFound As Boolean
        ' o selects the follow-up list at the end of the control path. "Barcode" loads infestation
        ' levels, "Stationsnummer" loads rooms, and an empty value loads nothing. The labels Ende
        ' and StationUnbekannt both lie before that final check, so whatever o holds when a GoTo
        ' lands there still decides the outcome.
        Dim o As String = ""
        Dim sRaum As String = ""
        Dim BarcodeBekannt As Boolean = False
        Dim sBarcode As String = ""
        Dim sStandortPr As String = ""
        Dim sStandortA As String = ""
        Dim sStation As String = ""
        Dim sEinsatzort As String = ""
        Dim sDeaktDtat As String = ""
        Dim neuKM As String = ""
        Dim AbbruchKM As Boolean = False
        Dim Messmeldung As Boolean
        Dim objStartCInfo As New System.Globalization.CultureInfo("de-DE")
        ' Captured before any lookup so that both cancel answers (already scanned, missing
        ' predecessor) can put IndexLetzter_Kontrolleintrag back to the value it had on entry.
        Dim MerkIndexLetzterKontrolleintrag As Int64 = mdVariable.IndexLetzter_Kontrolleintrag 'Um ggf. den alten Index einzutragen
        Dim FalleVorhanden As String = ""
        Dim MerkLokIndexmitEins As Integer = -1
        Dim Merkiii As Integer = 0
        Dim IntLegeAnzRaumtexteAn As Integer = 0

        Dim FallenartErmitteln As String = ""
        StextZurueck = Ergebnis 'Barcode kann evtl. auch vorher schon bekannt gemacht werden. IStGescannt ist dann immer true
        ' Kept True for the whole run and cleared again only at the very end of the method.
        ReturnTasteSperren = True
        Dim BarcodeMitUProjekt As String = Ergebnis

        ' And binds tighter than Or, so this reads as (header "Scan" and chain "Kontrolle") or
        ' (header "Barcode" and chain "Kontrolle"). VB's And/Or evaluate both sides; there is no
        ' short-circuit.
        If lbUeberschrift.Text = "Scan" And SWelcheKette = "Kontrolle" Or lbUeberschrift.Text = "Barcode" And SWelcheKette = "Kontrolle" Then

            ' With settings entry 22 on, the barcode is taken from txtHinweis instead of Ergebnis,
            ' and station search is not offered.
            If STEinstellungen(22).chStatus Then
                BarcodeMitUProjekt = txtHinweis.Text
                ' Inputs of zero or one character (for example "" or "A") are rejected here, and
                ' the form is reset so the next entry starts with the "Barcode" header.
                If Len(BarcodeMitUProjekt) < 2 Then
                    If STEinstellungen(22).chStatus Then
                        mdVariable.DeaktIstAktiv = True
                        MsgBox("Wenn die Eingabekette 'Kontrolle + Aufstellen' aktiv ist, können keine Stationen ausgewählt werden.")
                        mdVariable.DeaktIstAktiv = False : cmdOK.Enabled = True
                        lbUeberschrift.Text = "Barcode"
                        o = ""
                        txtHinweis.Text = ""
                        KeinKeyUpN = True
                    Else
                        mdVariable.DeaktIstAktiv = True
                        MsgBox("Der Barcode ist zu kurz.")
                        mdVariable.DeaktIstAktiv = False : cmdOK.Enabled = True
                        lbUeberschrift.Text = "Barcode"
                        o = ""
                        txtHinweis.Text = ""
                        KeinKeyUpN = True
                    End If
                Else
                    'Prüfen, ob Barcode noch benutzt wird
                    If (NeuerBarcodeBenutzt(BarcodeMitUProjekt, "")) = False Then
                        'Liste der Befallsgrade laden
                        ListeBefall(SDatenpfad & "\lst_anzorg.txt")
                        mdVariable.Kontrollerg.sBarcode = BarcodeMitUProjekt
                        ' This path marks the record as scanned regardless of IStGescannt.
                        mdVariable.Kontrollerg.istGescannt = "1"
                        mdVariable.Kontrollerg.BarcodeGefunden = False
                        ' BarcodeGefunden was set False just above, so the Else branch runs: the
                        ' label turns yellow and the successor and info buttons are disabled.
                        If mdVariable.Kontrollerg.BarcodeGefunden = True Then
                            cmdNachfolger.Enabled = True
                            cmdInfo.Enabled = True
                        Else
                            lbVerfall.BackColor = System.Drawing.Color.Yellow
                            lbVerfall.Visible = True
                            cmdNachfolger.Enabled = False
                            cmdInfo.Enabled = False
                        End If
                        If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
                        lstauswahl.Focus()
                        cmdSpeichern.Enabled = False
                    Else 'Barcode ist bekannt
                        ' Settings entry 8 refuses a barcode that is already in use. When it is
                        ' off, the barcode is accepted as it stands.
                        If STEinstellungen(8).chStatus Then 'Barcode eindeutig (Einzellnutzung)
                            mdVariable.DeaktIstAktiv = True
                            MsgBox("Der Barcode wird bereits benutzt.")
                            mdVariable.DeaktIstAktiv = False : cmdOK.Enabled = True
                            lbUeberschrift.Text = "Barcode"
                            o = ""
                            txtHinweis.Text = ""
                            KeinKeyUpN = True
                        Else
                            o = BarcodeMitUProjekt
                        End If
                    End If
                End If
            Else
                ' An entry shorter than two characters counts as not found. For scanner input with
                ' Scanversuche below 1, the timer is stopped, its counter is reset and
                ' ScanRead(True) starts another read. For manual input, a hint explains how to
                ' search instead.
                If Len(BarcodeMitUProjekt) < 2 Then 'Barcode nicht gefunden
                    txtHinweis.Focus()
                    If m_bReading = False Then
                        mdVariable.DeaktIstAktiv = True
                        MsgBox("Wenn der Barcode nicht gescannt werden kann, geben Sie zum Suchen einen beliebigen Buchstaben und die Stationsnummer an.")
                        mdVariable.DeaktIstAktiv = False : cmdOK.Enabled = True
                    End If
                    lbUeberschrift.Text = "Barcode"
                    If m_bReading Then
                        If Scanversuche < 1 Then
                            Timer1.Enabled = False : TimerZaehler = 0
                            ScanRead(True)
                        End If
                    End If
                    m_bReading = False
                    txtHinweis.Focus()
                Else
                    ' A first character that is not a digit (for example "A12") is treated as a
                    ' station search term rather than a barcode. This path always ends with GoTo
                    ' Ende, so the barcode lookup below is skipped.
                    If IsNumeric(Strings.Left(BarcodeMitUProjekt, 1)) = False Then 'Das muss der Barcode sein
                        If StationSuchen(BarcodeMitUProjekt) Then
                            mdVariable.DeaktIstAktiv = True
                            frmInfo.SuchenIstaAktiv = True
                            ' frmInfo receives the current control index and the search flag.
                            ' After the dialog, gsUebernehmenBArcode holds the barcode chosen
                            ' there, or stays empty when nothing was chosen.
                            frmInfo.IIndex = IndexLetzter_Kontrolleintrag
                            If lstauswahl.Visible = True Then lstauswahl.Focus() Else txtHinweis.Focus()
                            ' Cleared before the dialog opens, so a non-empty value afterwards can
                            ' only come from the dialog itself.
                            gsUebernehmenBArcode = ""
                            frmInfo.ShowDialog()
                            mdVariable.DeaktIstAktiv = False : cmdInfo.Enabled = True
                            If gsUebernehmenBArcode <> "" Then
                                lbUeberschrift.Text = "Scan"
                                ' The header is set to "Scan" first so that the recursive call
                                ' re-enters the control-chain branch with the chosen barcode and
                                ' IStGescannt False. When the call returns, this outer run
                                ' continues to GoTo Ende with its own o still empty, so it loads
                                ' no second list.
                                txtHinweis.Focus() : BarcodeVerarbeiten(gsUebernehmenBArcode, False)
                            Else
                                lbUeberschrift.Text = "Barcode"
                                Try
                                    txtHinweis.Focus()
                                Catch
                                End Try
                            End If
                        Else 'Barcode unbekannt und nicht in der Stationsliste => speichern
                            mdVariable.DeaktIstAktiv = True
                            ' Confirming stores the entry under its own text with a timestamp.
                            ' Setting o to "Stationsnummer" makes the end of the method load the
                            ' room list so the user can pick a location by hand.
                            If MsgBox("Die Stationsnummer wurde nicht gefunden. Möchten Sie die Daten trotzdem speichern?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                                mdVariable.DeaktIstAktiv = False
                                mdVariable.Kontrollerg.sBarcode = BarcodeMitUProjekt
                                If IStGescannt Then mdVariable.Kontrollerg.istGescannt = "1" Else mdVariable.Kontrollerg.istGescannt = "0"
                                mdVariable.Kontrollerg.sDatum = Format(Now, "dd.MM.yyyy HH:mm:ss")
                                o = "Stationsnummer"
                                mdVariable.Kontrollerg.istdummy = False
                            Else
                                ' Cancelling jumps into the reset block of the not-found branch,
                                ' which clears o and txtHinweis, so no follow-up list is loaded.
                                GoTo StationUnbekannt
                            End If
                        End If
                        GoTo Ende

                    End If
                    'Barcode muss alphanumerisch sein
                    If BarcodeVorhanden(BarcodeMitUProjekt, BarcodeBekannt, sBarcode, sRaum, sStation, sEinsatzort, sDeaktDtat, MerkLokIndexmitEins, "", ISTEinzAuftrag, False, FallenartErmitteln) Then    'Barcode ist schon vorhanden
                        mdVariable.Kontrollerg.Fallenart = FallenartErmitteln
                        If ISTEinzAuftrag = False Then
                            mdVariable.Kontrollerg.istdummy = False
                            ' Predecessor checking through IstNachfolger runs only for barcodes
                            ' not yet captured. A non-empty result names the stations that were
                            ' skipped and is added to the warning text.
                            Messmeldung = BarcodeBekannt 'Wenn der Barcode bereits erfasst wurde, soll eine Meldung erstellt werden
                            If Not Messmeldung Then FalleVorhanden = IstNachfolger(BarcodeMitUProjekt, MerkIndexLetzterKontrolleintrag)

                            If Messmeldung Then 'Barcode ist bereits bekannt
                                mdVariable.DeaktIstAktiv = True
                                Dim MGefunden As MsgBoxResult
                                ' With settings entry 25 on, no question is asked and the answer
                                ' is treated as No, so an already scanned station is recorded
                                ' again without interruption.
                                If STEinstellungen(25).chStatus = False Then
                                    MGefunden = MsgBox("Der Barcode wurde bereits gescannt. Abbrechen?", MsgBoxStyle.YesNo)
                                Else
                                    MGefunden = MsgBoxResult.No
                                End If
                                ' Yes cancels: the form resets to barcode entry and the saved
                                ' index is restored. No continues at Fenster and handles the
                                ' station like a first scan.
                                If MGefunden = MsgBoxResult.Yes Then
                                    mdVariable.DeaktIstAktiv = False : cmdOK.Enabled = True
                                    lbUeberschrift.Text = "Barcode"
                                    m_bReading = False
                                    o = "" : txtHinweis.Focus()
                                    txtHinweis.Text = ""
                                    mdVariable.IndexLetzter_Kontrolleintrag = MerkIndexLetzterKontrolleintrag
                                Else
                                    mdVariable.DeaktIstAktiv = False : GoTo Fenster
                                End If

                                mdVariable.DeaktIstAktiv = True
                                ' Application.DoEvents processes the pending window messages while
                                ' ReturnTasteSperren is raised, so code that checks that flag sees
                                ' it set during those messages.
                                ReturnTasteSperren = True : Application.DoEvents() : ReturnTasteSperren = False
                                mdVariable.DeaktIstAktiv = False
                                Me.Refresh()
                                GoTo Ende

                            ElseIf STEinstellungen(KSCAN_RET_TYPE_MACRO_PDF417_ERROR).chStatus = True And FalleVorhanden <> "" Then 'Mindestens ein Vorgänger wurden nicht gefunden
                                mdVariable.DeaktIstAktiv = True
                                If MsgBox("Es gibt mindestens eine Vorgängerstation, die nicht gescannt wurde." & FalleVorhanden & " Abbrechen?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    mdVariable.DeaktIstAktiv = False : cmdOK.Enabled = True
                                    lbUeberschrift.Text = "Barcode"
                                    m_bReading = False
                                    o = "" : txtHinweis.Focus()
                                    mdVariable.IndexLetzter_Kontrolleintrag = MerkIndexLetzterKontrolleintrag
                                Else
                                    mdVariable.DeaktIstAktiv = False : GoTo Fenster
                                End If

                                mdVariable.DeaktIstAktiv = True
                                ReturnTasteSperren = True : Application.DoEvents() : ReturnTasteSperren = False
                                mdVariable.DeaktIstAktiv = False
                                Me.Refresh()
                                GoTo Ende
                            End If
Fenster:
                            ' The window title shows the station data returned by the lookup,
                            ' separated by " / ".
                            Me.Text = sBarcode & " / " & sDeaktDtat
                            mdVariable.Kontrollerg.sBarcode = BarcodeMitUProjekt
                            If IStGescannt Then mdVariable.Kontrollerg.istGescannt = "1" Else mdVariable.Kontrollerg.istGescannt = "0"
                            mdVariable.Kontrollerg.idRaum = sRaum : start_IdRaum = sRaum
                            'Gebäude-ID anhand eingegebenem Raum ermitteln; KSBK-93
                            mdVariable.Kontrollerg.idGebaeude = IDGebaeudeVonIDRaum(sRaum, Start_idProjekt, Start_IDStandort)
                            mdVariable.Kontrollerg.sIDFuerBild = mdVariable.Kontrollerg.idGebaeude
                            mdVariable.Start_sIDFuerBild = mdVariable.Kontrollerg.sIDFuerBild
                            o = "Barcode"
                            mdVariable.Kontrollerg.sDatum = Format(Now, "dd.MM.yyyy HH:mm:ss")
                            mdVariable.Kontrollerg.BarcodeGefunden = True
                            mdVariable.Kontrollerg.istDeaktiv = False

                            'Auswahl für Mängel anbieten. Wenn einer ausgesucht wurde es öffnen
                            If IndexLetzter_Kontrolleintrag <> 0 Then
                                'Bei Fallen: Es wird für Raum und Station ein einziger Mangel angelegt. mom. ist nur ein Datensatz vorhanden, 
                                'es werden aber 2 angezeigt. Geändert werden kann nur der Raum. Eine Auswahl der Station
                                'Welche der 2 Datensätze gewählt wurde, ist nach der Auswahl also nicht ersichtlich.
                                If SStationen(IndexLetzter_Kontrolleintrag - 1).idRaum <> SStationen(IndexLetzter_Kontrolleintrag).idRaum Then
                                    'Problem: Beachtet werden müsste nur die Station
                                    If STEinstellungen(16).chStatus = True Then
                                        Try
                                            ' frmMangel opens only when Maengelauswahl returns
                                            ' True. Its properties set the context (room, station,
                                            ' employee, single-order flag) before ShowDialog. Any
                                            ' exception only shows a numbered message and
                                            ' processing continues.
                                            If Maengelauswahl("", SStationen(IndexLetzter_Kontrolleintrag).idRaum, sStation) Then
                                                frmMangel.IDStandort = ""
                                                frmMangel.IDRaum = SStationen(IndexLetzter_Kontrolleintrag).idRaum
                                                frmMangel.IDFalleGeb = sStation
                                                frmMangel.sBezug = "Bezug: Raum, Station"
                                                frmMangel.Lok_IDMitarbeiter = IdMitarbeiter
                                                frmMangel.istEinzelauftrag = mdVariable.Kontrollerg.istdummy
                                                mdVariable.DeaktIstAktiv = True
                                                frmMangel.ShowDialog()
                                                mdVariable.DeaktIstAktiv = False
                                            End If
                                        Catch ex As Exception
                                            mdVariable.DeaktIstAktiv = True
                                            MsgBox("Fehler beim Darstellen der Mängel (Bezug:Raum) / 3")
                                            mdVariable.DeaktIstAktiv = False
                                        End Try
                                    End If
                                Else
                                    If STEinstellungen(16).chStatus = True Then
                                        Try
                                            If Maengelauswahl("", "", sStation) Then
                                                frmMangel.IDStandort = ""
                                                frmMangel.IDRaum = ""
                                                frmMangel.IDFalleGeb = sStation
                                                frmMangel.sBezug = "Bezug: Station"
                                                frmMangel.Lok_IDMitarbeiter = IdMitarbeiter
                                                frmMangel.istEinzelauftrag = mdVariable.Kontrollerg.istdummy
                                                mdVariable.DeaktIstAktiv = True
                                                frmMangel.ShowDialog()
                                                mdVariable.DeaktIstAktiv = False
                                            End If
                                        Catch ex As Exception
                                            mdVariable.DeaktIstAktiv = True
                                            MsgBox("Fehler beim Darstellen der Mängel (Bezug:Station) / 4")
                                            mdVariable.DeaktIstAktiv = False
                                        End Try
                                    End If
                                End If
                            Else
                                If STEinstellungen(16).chStatus = True Then
                                    Try
                                        If Maengelauswahl("", SStationen(IndexLetzter_Kontrolleintrag).idRaum, sStation) Then
                                            frmMangel.sBezug = "Bezug: Raum, Station"
                                            frmMangel.IDStandort = ""
                                            frmMangel.IDRaum = SStationen(IndexLetzter_Kontrolleintrag).idRaum
                                            frmMangel.IDFalleGeb = sStation
                                            frmMangel.Lok_IDMitarbeiter = IdMitarbeiter
                                            frmMangel.istEinzelauftrag = mdVariable.Kontrollerg.istdummy
                                            mdVariable.DeaktIstAktiv = True
                                            frmMangel.ShowDialog()
                                            mdVariable.DeaktIstAktiv = False
                                        End If
                                    Catch ex As Exception
                                        mdVariable.DeaktIstAktiv = True
                                        MsgBox("Fehler beim Darstellen der Mängel (Bezug:Raum und Station) / 5")
                                        mdVariable.DeaktIstAktiv = False
                                    End Try
                                End If
                            End If
                            lbVerfall.Text = ""
                            Dim sMeldungFallenJetzt As String = ""
                            'sNaechsterFallenwechsel
                            If DateDiff(DateInterval.Day, Date.Parse(CStr(SStationen(IndexLetzter_Kontrolleintrag).sNaechsterFallenwechsel), objStartCInfo), Now) >= 0 Then
                                lbVerfall.Text = " F"
                                If STEinstellungen(7).chStatus Then
                                    sMeldungFallenJetzt = "Achtung! Fallenwechsel"
                                End If
                            End If
                            ' The bait check uses the same day arithmetic. It turns " F" into "
                            ' F+K", or sets " K" on its own. Settings entries 6 (bait) and 7
                            ' (trap) decide which warning text, if any, is shown.
                            If DateDiff(DateInterval.Day, SStationen(IndexLetzter_Kontrolleintrag).sNaechsterKoederwechsel, Now) >= 0 Then
                                If lbVerfall.Text = " F" Then
                                    lbVerfall.Text = " F+K"
                                    If (STEinstellungen(6).chStatus And STEinstellungen(7).chStatus) Then
                                        sMeldungFallenJetzt = "Achtung! Fallen- und Köderwechsel"
                                    ElseIf STEinstellungen(6).chStatus Then
                                        sMeldungFallenJetzt = "Achtung! Köderwechsel"
                                    ElseIf STEinstellungen(7).chStatus Then
                                        sMeldungFallenJetzt = "Achtung! Fallenwechsel"
                                    End If
                                Else
                                    lbVerfall.Text = " K"
                                    If STEinstellungen(6).chStatus Then
                                        sMeldungFallenJetzt = "Achtung! Köderwechsel"
                                    End If
                                End If
                            End If
                            ' Recent infestation is prefixed. For example, trap and bait both due
                            ' plus infestation give "(B) F+K", while infestation alone gives " B
                            ' ".
                            If IStBefall(SStationen(IndexLetzter_Kontrolleintrag).LetzterBefall) Then
                                If lbVerfall.Text = "" Then
                                    lbVerfall.Text = " B "
                                Else
                                    lbVerfall.Text = "(B)" & lbVerfall.Text
                                End If
                            End If

                            ' An empty label (nothing due and no infestation) shows green; any
                            ' marker shows red.
                            If lbVerfall.Text = "" Then
                                lbVerfall.BackColor = System.Drawing.Color.Green
                            Else
                                lbVerfall.BackColor = System.Drawing.Color.Red
                            End If
                            lbVerfall.Visible = True
                            ' The warning pops up only when the enabled settings produced a text.
                            ' Setting KeinKeyUpN afterwards marks the key-up that closes the box.
                            If sMeldungFallenJetzt <> "" Then
                                txtTest.Focus()
                                mdVariable.DeaktIstAktiv = True
                                MsgBox(sMeldungFallenJetzt)
                                mdVariable.DeaktIstAktiv = False
                                KeinKeyUpN = True
                            End If
' Target of the GoTo Ende jumps. Control continues from here to the final check of o, so o decides
' whether any list follows.
Ende:
                        Else 'ISTEinzAuftrag = True wenn der Barcode nicht vorhanden ist und auch nicht extra eingegeben werden soll = Einzelauftrag
                            ' Single-order mode: the barcode is not a stored station. The record
                            ' is flagged as dummy and the send button is enabled.
                            cmdKomm.Enabled = True 'Soll erst aktiviert werden, wenn ein unbekannter Barcode eingegeben wurde, der nicht schon vorhanden ist
                            mdVariable.Kontrollerg.istdummy = True
                            mdVariable.Kontrollerg.sBarcode = BarcodeMitUProjekt
                            If IStGescannt Then mdVariable.Kontrollerg.istGescannt = "1" Else mdVariable.Kontrollerg.istGescannt = "0"
                            mdVariable.Kontrollerg.idRaum = sRaum : start_IdRaum = sRaum
                            'Gebäude-ID anhand eingegebenem Raum ermitteln; KSBK-93
                            mdVariable.Kontrollerg.idGebaeude = IDGebaeudeVonIDRaum(sRaum, Start_idProjekt, Start_IDStandort)
                            ' A room without a building gives an empty id, which is replaced by
                            ' "0" so the picture id below always has a first part.
                            If mdVariable.Kontrollerg.idGebaeude = "" Then mdVariable.Kontrollerg.idGebaeude = "0"
                            o = "Barcode"
                            mdVariable.Kontrollerg.sDatum = Format(Now, "dd.MM.yyyy HH:mm:ss")
                            mdVariable.Kontrollerg.BarcodeGefunden = True
                            mdVariable.Kontrollerg.istDeaktiv = False
                            Dim Einst As New clsEinstellungen
                            mdVariable.Kontrollerg.sIDFuerBild = Einst.NaechsteNummer
                            If mdVariable.Kontrollerg.sIDFuerBild <> "" Then mdVariable.Start_sIDFuerBild = mdVariable.Kontrollerg.sIDFuerBild
                            Einst = Nothing
                            ' The picture id is built as building, next number and device name
                            ' joined by "__". For example, building "0", next number "17" and
                            ' device "Dev1" give "0__17__Dev1".
                            mdVariable.Kontrollerg.sIDFuerBild = mdVariable.Kontrollerg.idGebaeude & "__" & mdVariable.Kontrollerg.sIDFuerBild & "__" & mdVariable.GeraeteName
                            If mdVariable.Kontrollerg.sIDFuerBild <> "" Then mdVariable.Start_sIDFuerBild = mdVariable.Kontrollerg.sIDFuerBild
                            ' Any barcode other than "00" offers defects at once and then leaves
                            ' the method through Exit Sub. "00" instead opens a level list so that
                            ' another station can be chosen.
                            If BarcodeMitUProjekt <> "00" Then
                                'Association zu Raum
                                Try
                                    ' When Maengelauswahl returns False, nothing new is offered,
                                    ' so the user is told the measure is already saved. In both
                                    ' cases KontrolleAnfang(False) starts the next control before
                                    ' the method exits.
                                    If Maengelauswahl("", SStationen(IndexLetzter_Kontrolleintrag).idRaum, sStation) Then
                                        mdVariable.Kontrollerg.istdummy = True
                                        frmMangel.sBezug = "Bezug: Raum, Station"
                                        frmMangel.IDStandort = ""
                                        frmMangel.IDRaum = SStationen(IndexLetzter_Kontrolleintrag).idRaum
                                        frmMangel.IDFalleGeb = sStation
                                        frmMangel.Lok_IDMitarbeiter = IdMitarbeiter
                                        frmMangel.istEinzelauftrag = mdVariable.Kontrollerg.istdummy
                                        frmMangel.sIdFuerBild = mdVariable.Kontrollerg.sIDFuerBild
                                        mdVariable.DeaktIstAktiv = True
                                        frmMangel.ShowDialog()
                                        mdVariable.DeaktIstAktiv = False
                                        'Danach Komm senden
                                        KontrolleAnfang(False)
                                    Else
                                        o = ""
                                        mdVariable.DeaktIstAktiv = True
                                        MsgBox("Die Maßnahme für diese Adresse wurde bereits gespeichert.")
                                        mdVariable.DeaktIstAktiv = False
                                        KontrolleAnfang(False)
                                    End If
                                    'Danach Komm senden
                                    Exit Sub
                                Catch ex As Exception
                                    ' An exception skips the Exit Sub. The method then falls
                                    ' through with o still "Barcode" and loads the infestation
                                    ' list below.
                                    mdVariable.DeaktIstAktiv = True
                                    MsgBox("Fehler beim Darstellen der Mängel (Bezug:Raum und Station) / 5")
                                    mdVariable.DeaktIstAktiv = False
                                End Try
                            Else 'Mit 00 weitere Station wählen
                                ' öffnet jetzt Kandidaten für Einzelmängel
                                ListeEbene(SDatenpfad & "\lst_Raum.txt", Start_IDStandort, Start_idProjekt)
                                lbVerfall.BackColor = System.Drawing.Color.Yellow
                                lbVerfall.Visible = True
                                cmdInfo.Enabled = False : cmdNachfolger.Enabled = False : cmdInfo.Enabled = False
                                cmdOK.Enabled = True
                                If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
                                lstauswahl.Focus() : mdVariable.m_bReading = False
                                o = ""
                            End If
                        End If

                    Else 'Barcode ist noch nicht vorhanden
                        ' When the barcode is unknown and settings entry 8 is on, only a
                        ' deactivated station may be used. Otherwise the unknown barcode is
                        ' accepted directly as a new station at weiterBarcode.
                        If STEinstellungen(8).chStatus And Not STEinstellungen(22).chStatus Then
                            mdVariable.DeaktIstAktiv = True
                            'Prüfen, ob ist deaktiviert, erhalte Raum, Station zum deaktivierten Barcode
                            If DeaktivierteStationSuchen(BarcodeMitUProjekt) Then
                                If MsgBox("Die Station ist deaktiviert. Möchten Sie die Station jetzt aktivieren?", MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Ok Then
                                    ' Reactivating marks the record as deactivated-found and
                                    ' continues with the new-barcode setup at weiterBarcode.
                                    mdVariable.Kontrollerg.istDeaktiv = True
                                    GoTo weiterBarcode
                                End If
                            Else
                                MsgBox("Der Barcode wurde nicht gefunden")
                            End If
' Shared reset, also reached by GoTo from the cancelled "save anyway" question. Clearing o here
' means no follow-up list is loaded.
StationUnbekannt:
                            mdVariable.DeaktIstAktiv = False : cmdOK.Enabled = True
                            lbUeberschrift.Text = "Barcode"
                            m_bReading = False
                            o = "" : txtHinweis.Text = ""
                            txtHinweis.Focus()
                        Else
' Setup for a barcode that has no stored station yet: room and building are left empty, and
' BarcodeGefunden False keeps successor and info disabled below.
weiterBarcode:
                            o = "Barcode"
                            mdVariable.Kontrollerg.sBarcode = BarcodeMitUProjekt
                            If IStGescannt Then mdVariable.Kontrollerg.istGescannt = "1" Else mdVariable.Kontrollerg.istGescannt = "0"
                            mdVariable.Kontrollerg.BarcodeGefunden = False
                            mdVariable.Kontrollerg.idRaum = ""
                            mdVariable.Kontrollerg.idGebaeude = ""
                            mdVariable.Kontrollerg.istdummy = False
                        End If
                    End If

                    ' Final step of the control path. KameraFrei is set, and then o chooses the
                    ' room list for manual station entries or the infestation list for barcodes.
                    If o <> "" Then
                        mdVariable.KameraFrei = True
                        If o = "Stationsnummer" Then
                            mdVariable.Kontrollerg.sBarcode = BarcodeMitUProjekt
                            If IStGescannt Then mdVariable.Kontrollerg.istGescannt = "1" Else mdVariable.Kontrollerg.istGescannt = "0"
                            ' öffnet jetzt Kandidaten für Infobox, Reihenfolge wichtig
                            ListeRaum(SDatenpfad & "\lst_Raum.txt", Start_IDStandort, Start_idProjekt, False, "")
                            lbVerfall.BackColor = System.Drawing.Color.Yellow
                            lbVerfall.Visible = True
                            cmdInfo.Enabled = False : cmdNachfolger.Enabled = False : cmdInfo.Enabled = False
                            If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
                            lstauswahl.Focus()
                        Else
                            'Liste der Befallsgrade laden
                            ListeBefall(SDatenpfad & "\lst_anzorg.txt")
                            mdVariable.Kontrollerg.sBarcode = BarcodeMitUProjekt
                            If IStGescannt Then mdVariable.Kontrollerg.istGescannt = "1" Else mdVariable.Kontrollerg.istGescannt = "0"

                            ' Successor and info stay available only for stations found in the
                            ' data. Unknown or new barcodes get the yellow marker instead.
                            If mdVariable.Kontrollerg.BarcodeGefunden Then
                                cmdNachfolger.Enabled = True
                                cmdInfo.Enabled = True
                            Else
                                lbVerfall.BackColor = System.Drawing.Color.Yellow
                                lbVerfall.Visible = True
                                cmdNachfolger.Enabled = False : cmdInfo.Enabled = False
                            End If

                            If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
                            lstauswahl.Focus()
                            cmdSpeichern.Enabled = False
                        End If

                    End If 'o <> ""
                End If
            End If
        Else 'Nicht "Scan" / "Barcode"

            ' Project/location selection path: an entry of two characters or fewer falls through
            ' both checks and changes nothing.
            If lstauswahl.Tag = "ScanProjekt" Then
                If Len(BarcodeMitUProjekt) > 2 Then 'Barcode >  smallBar bzw. small
                    'Projekt/Standort gefunden?
                    If ProjektStandortErmitteln(BarcodeMitUProjekt, Start_IDStandort, Start_idProjekt, sStandortPr, sStandortA) Then
                        mdVariable.KameraFrei = False
                        mdVariable.DeaktIstAktiv = True
                        If MsgBox("Projekt/Standort gefunden: " & sStandortPr & "/" & sStandortA, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                            txtTest.Text = sStandortPr & " / " & sStandortA
                            'KM-Stand erfassen ja/nein
                            Dim strNeuKM As String
                            ' With settings entry 17 on, a mileage reading is requested, and the
                            ' last stored reading is shown as a hint.
                            If mdVariable.STEinstellungen(17).chStatus Then
                                'Erfassen des letzen KM-Standes
                                cSchreib.KMDatenLesen()
                                strNeuKM = InputBox("Bitte geben Sie den km Stand an. Letzter KM-Stand: " & mdVariable.LastKM, "KM-Stand" & mdVariable.LastKM)
                                ' Non-numeric input, including the empty string InputBox returns
                                ' on cancel, aborts the selection and reloads the project list.
                                ' "12a", for instance, stops here.
                                If IsNumeric(strNeuKM) = False Then MsgBox("Die Angabe ist nicht korrekt.") : AbbruchKM = True : txtHinweis.Text = "" : ListeProjekt(SDatenpfad & "\lst_projekt.txt", "") : lstauswahl.Focus() Else neuKM = strNeuKM
                            Else
                                neuKM = ""
                            End If
                            'Projekt/Standort ist gefunden
                            If AbbruchKM = False Then
                                lbUeberschrift.Text = "Projekt"
                                Dim sDatum As String = Format(Now, "dd.MM.yyyy HH:mm:ss")
                                'datei der Barcodes anlegen mit Trennzeichen \t

                                If Not cSchreib.DS_Schreiben("DS1" & vbTab & Start_idProjekt.ToString & vbTab & sDatum & vbTab & Start_IDStandort.ToString & vbTab & mdVariable.GeraeteName.ToString & vbTab & neuKM & vbTab & "Nein", DateiNotFound) Then
                                    ' DateiNotFound separates a missing target file, which asks
                                    ' for a restart, from other write failures.
                                    If DateiNotFound = True Then
                                        MsgBox("Daten konnten nicht geschrieben werden. Bitte starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                                    Else
                                        MsgBox("Daten konnten nicht geschrieben werden.")
                                    End If
                                Else
                                    'Wenn KM-Stand "" (=> nicht aktiv), dann KM-Datei nicht ändern
                                    If neuKM <> "" Then
                                        ' A True return from KMDateiSchreiben is treated as
                                        ' failure, and the reading is then not carried over for
                                        ' the next run.
                                        If cSchreib.KMDateiSchreiben(neuKM, sDatum) = True Then
                                            MsgBox("Der KM-Stand konnte nicht für die nächste Verarbeitung gesichert werden.")
                                        End If
                                    End If

                                    ' AlleBarcodesSindEingelesen switches the fourth argument of
                                    ' both station loaders between 1 and 0. The defect list is
                                    ' loaded the same way in both cases.
                                    If AlleBarcodesSindEingelesen Then
                                        ListeStationen(SDatenpfad & "\WM_fallegeb.txt", Start_IDStandort, Start_idProjekt, 1, GesProjektEinlesen)
                                        ListeStationenInaktiv(SDatenpfad & "\WM_fallegeb_inakt.txt", Start_IDStandort, Start_idProjekt, 1, GesProjektEinlesen)
                                        ListeMaengel(Start_idProjekt, Start_IDStandort, SDatenpfad & "\WM_Mangel.txt", GesProjektEinlesen)
                                    Else
                                        ListeStationen(SDatenpfad & "\WM_fallegeb.txt", Start_IDStandort, Start_idProjekt, 0, GesProjektEinlesen)
                                        ListeStationenInaktiv(SDatenpfad & "\WM_fallegeb_inakt.txt", Start_IDStandort, Start_idProjekt, 0, GesProjektEinlesen)
                                        ListeMaengel(Start_idProjekt, Start_IDStandort, SDatenpfad & "\WM_Mangel.txt", GesProjektEinlesen)
                                    End If

                                    ' Location-level defects are offered only after the station
                                    ' data for the new location has been loaded.
                                    If STEinstellungen(16).chStatus = True Then
                                        Try
                                            If Maengelauswahl(Start_IDStandort, "", "") Then
                                                frmMangel.sBezug = "Bezug: Standort"
                                                frmMangel.IDStandort = Start_IDStandort
                                                frmMangel.IDRaum = ""
                                                frmMangel.IDFalleGeb = ""
                                                frmMangel.Lok_IDMitarbeiter = IdMitarbeiter
                                                frmMangel.istEinzelauftrag = mdVariable.Kontrollerg.istdummy
                                                mdVariable.DeaktIstAktiv = True
                                                frmMangel.ShowDialog()
                                                mdVariable.DeaktIstAktiv = False
                                            End If
                                        Catch ex As Exception
                                            mdVariable.DeaktIstAktiv = True
                                            MsgBox("Fehler beim Darstellen der Mängel (Bezug: Standort / 1)")
                                            mdVariable.DeaktIstAktiv = False
                                        End Try
                                    End If

                                    ' Moves the form on to the reason menu and preselects its
                                    ' first entry.
                                    MenueAuswahl("Grund")
                                    If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
                                End If
                                lstauswahl.Focus()
                            End If
                        Else 'Antwort Nein zur Frage nach Standort
                            ' Declining the found project/location empties the input and shows the
                            ' project list again for a new choice.
                            txtHinweis.Text = ""
                            ListeProjekt(SDatenpfad & "\lst_projekt.txt", "")
                            lstauswahl.Focus()
                        End If
                        mdVariable.DeaktIstAktiv = False

                    Else 'Projekt/Standort wurde nicht gefunden
                        txtHinweis.Text = ""
                        mdVariable.DeaktIstAktiv = True
                        MsgBox("Das Projekt wurde nicht gefunden.")
                        mdVariable.DeaktIstAktiv = False
                        cmdOK.Enabled = True
                        ListeProjekt(SDatenpfad & "\lst_projekt.txt", "")
                    End If
                End If
            Else
                ' Outside both scanning modes, the text is placed in txtHinweis and handed to the
                ' normal Enter handling. Empty results are placed there but not processed.
                txtHinweis.Text = Ergebnis
                If Ergebnis <> "" Then Verarbeiten(Keys.Enter)
            End If
        End If
        ' Reached by every path except Exit Sub; it lifts the lock raised at the start.
        ReturnTasteSperren = False
        objStartCInfo = Nothing
    End Sub

End Class
