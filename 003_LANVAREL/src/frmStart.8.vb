' Drives the step-by-step control entry on the start form. Kontrolle starts at an index into
' Kontrolleintraege and walks forward to the first entry that is active, forced or part of a
' single order. It fills lstauswahl, txtHinweis, lbPause and the option controls with that entry's
' list and the value already recorded in Kontrollerg, then stops so the user can answer. If the
' walk reaches KSCAN_RET_TYPE_CODE_35 it shows a yes/no save prompt instead. Kontrollerg,
' SStationen(IndexLetzter_Kontrolleintrag), STEinstellungen and the lookup arrays must be loaded
' before the call. Option Compare Text makes every = string test here, such as "Ja", "Nein", "OK"
' and "ch1" to "ch11", case-insensitive.
Option Compare Text

Partial Public Class frmStart
    Inherits System.Windows.Forms.Form


#Region ", Kontrolle"
    '**** Unterprogramm im Formularkopf !
    '-------------------------------schaltet die Kontrolleinträge weiter
    Private Sub Kontrolle(ByVal AktPunkt As Integer)
        ' Reused for the display name that EintragAusIDfinden returns for whichever list is on
        ' screen: bait, trap state, defect, measure, trap or pest, not only bait.
        Dim KoederEName As String   'gebrauchte Variable innerhalb der Prozedur
        Dim Koeder As String
        ' Holds the bait id that the ch6 branch passes to ListeFalleFuerKontrolle.
        Dim AnzKoederEName As String    '"
        Dim idrau As String '"
        Dim StationsNR As Long
        Dim Raum As String
        Dim Ebene As String
        ' Forces a ch10 or ch11 entry to be shown even when its KontrAktiviert flag is off.
        Dim VerweisKoeder As Boolean    'Soll auf nächsten Koeder verwiesen werden
        Dim AnzKoeder As String     'Anzahl der Koeder für Kontrollbestätigung
        Dim StartKontrolle As Integer
        Dim Jahr As String  'Jahr des eingegebenen Kontroll_Koeders
        ' Takes priority over VerweisKoeder, KontrAktiviert and ISTEinzAuftrag: when it is set,
        ' the entry is never shown.
        Dim bVerweisKoeder As Boolean 'Soll auf nächste Kontrolle verwiesen werden

        StartKontrolle = AktPunkt
        KoederEName = ""
        idrau = ""
        Raum = ""
        StationsNR = 0
        Ebene = ""
        VerweisKoeder = False
        bVerweisKoeder = False
        Jahr = ""
        AnzKoeder = ""
        Koeder = ""
        ' lstauswahl.Tag is "OptionalEintrag" while an entry list is shown and becomes "Speichern"
        ' only at the save step, so the two values tell the modes apart.
        lstauswahl.Tag = "OptionalEintrag"
        ContAktiv = True
        ' The list is enabled before any branch runs; the ch5, ch7 and ch8 branches switch it off
        ' again because they take free text in txtHinweis.
        ListBoxAktivieren(True)
        ' Guard needed because the loop below stops only on equality: a start index above
        ' KSCAN_RET_TYPE_CODE_35 would never meet it. With such an index nothing happens beyond
        ' enabling the list. With an index equal to it, the routine goes straight to the save
        ' step.
        If StartKontrolle < KSCAN_RET_TYPE_CODE_35 Then
            Do While Not StartKontrolle = KSCAN_RET_TYPE_CODE_35
                ' Both flags are reset on every pass, so a decision made for ch10 does not carry
                ' over to ch11.
                bVerweisKoeder = False
                VerweisKoeder = False
                If Kontrolleintraege(StartKontrolle).sName = "ch10" Then   'ist es der 10. Kontrolleintrag (zweiter Koeder)
                    ' For the second bait, a station that already has an idKoeder2 (not the
                    ' Chr(&HBA) marker) forces the entry. If it has none, setting 20 is on and
                    ' setting 22 is off, the entry is skipped. Example: idKoeder2 unset, setting
                    ' 20 True, setting 22 False gives bVerweisKoeder True, so the test below fails
                    ' and the loop moves on.
                    If Not SStationen(IndexLetzter_Kontrolleintrag).idKoeder2 = Chr(&HBA) Then : VerweisKoeder = True
                    ElseIf STEinstellungen(20).chStatus And Not STEinstellungen(22).chStatus Then : bVerweisKoeder = True
                    End If
                End If
                If Kontrolleintraege(StartKontrolle).sName = "ch11" Then  'ist es der 11. Kontrolleintrag (dritter Koeder)
                    ' Same rule as for ch10, applied to the station's third bait IdKoeder3.
                    If Not SStationen(IndexLetzter_Kontrolleintrag).IdKoeder3 = Chr(&HBA) Then : VerweisKoeder = True
                    ElseIf STEinstellungen(20).chStatus And Not STEinstellungen(22).chStatus Then : bVerweisKoeder = True
                    End If
                End If
                ' An entry is prepared when it is activated, forced by VerweisKoeder, or whenever
                ' ISTEinzAuftrag is set; otherwise the loop goes on to the next index.
                If Kontrolleintraege(StartKontrolle).KontrAktiviert Or VerweisKoeder Or ISTEinzAuftrag Then
                    If Not bVerweisKoeder Then
                        lstauswahl.Tag = "OptionalEintrag"
                        ' First bait. txtEingKontrolle records the index of the entry now on
                        ' screen, and each branch below writes it the same way.
                        If Kontrolleintraege(StartKontrolle).sName = "ch1" Then  'ist es der 1. Kontrolleintrag (erster Koeder)
                            txtEingKontrolle.Text = StartKontrolle.ToString
                            ' The bait list is filtered by an organisation id. A found barcode
                            ' uses the station's IDZielOrg; otherwise Kontrollerg.idZielorg is
                            ' used unless it is "0". Only in that last fallback is the fourth
                            ' argument True. ch1 passes False for both the fifth and sixth
                            ' arguments, unlike ch10 and ch11.
                            If Kontrollerg.BarcodeGefunden Then
                                ListeKoederEingeschraenkt(SDatenpfad & "\lst_koeder.txt", _
                                 SStationen(IndexLetzter_Kontrolleintrag).IDZielOrg, True, False, False, False, 0)
                            Else
                                If Not Kontrollerg.idZielorg = "0" Then 'Wenn ein Peilsender gefunden wurde, der andere Standort
                                    ListeKoederEingeschraenkt(SDatenpfad & "\lst_koeder.txt", _
                                    Kontrollerg.idZielorg, True, False, False, False, 0)
                                Else    'Soll nicht von einem anderen Standort kontrolliert werden
                                    ListeKoederEingeschraenkt(SDatenpfad & "\lst_koeder.txt", _
                                   SStationen(IndexLetzter_Kontrolleintrag).IDZielOrg, True, True, False, False, 0)
                                End If
                            End If
                            ' Kontrollerg.idKoeder holds what was recorded for this bait. The
                            ' marker means nothing is recorded yet and leads to the first-visit
                            ' branch. Otherwise the value is "Ja", "Nein" or a bait id.
                            If Not Kontrollerg.idKoeder = Chr(&HBA) Then  'alten Wert aufrufen
                                KoederEName = EintragAusIDfinden("STKoederEingeschraenkt", Kontrollerg.idKoeder)
                                ' "Ja" keeps the station's current bait: row 1 is selected and its
                                ' year goes to lbPause. The amount shown is the recorded
                                ' AnzKoeder1 unless that is "0", in which case the amount from the
                                ' bait file is used. Example: AnzKoeder1 = "0" and the file gives
                                ' "5", so txtHinweis shows 5.
                                If Kontrollerg.idKoeder = "Ja" Then 'Wert + 1
                                    lstauswahl.SelectedIndex = 1
                                    Koeder = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder1    'alten Koedername wieder
                                    ' Jahr and AnzKoeder passed here are the values shown in
                                    ' lbPause and txtHinweis right after.
                                    Call cSchreib.KoederEinheitVorgSuchenausDatei(Koeder, Jahr, AnzKoeder)                      'Suchen ausdat_koeder.txt
                                    lbPause.Text = Jahr
                                    If Not Kontrollerg.AnzKoeder1 = "0" Then
                                        txtHinweis.Text = Kontrollerg.AnzKoeder1
                                    Else
                                        txtHinweis.Text = AnzKoeder
                                    End If
                                ElseIf Kontrollerg.idKoeder = "Nein" Then
                                    ' The count check avoids setting an index on an empty list;
                                    ' both labels are cleared because no bait is kept.
                                    If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                                    txtHinweis.Text = ""
                                    lbPause.Text = ""
                                ElseIf Not KoederEName = "" Then    'alter Wert aus Datei
                                    ' A recorded bait id that resolves to a name is selected by
                                    ' name. Its details are read for that id, not for the
                                    ' station's IdKoeder1.
                                    lstauswahl.SelectedItem = KoederEName
                                    Call cSchreib.KoederEinheitVorgSuchenausDatei(Kontrollerg.idKoeder, Jahr, AnzKoeder)
                                    lbPause.Text = Jahr
                                    If Not Kontrollerg.AnzKoeder1 = "0" Then
                                        txtHinweis.Text = Kontrollerg.AnzKoeder1
                                    Else
                                        txtHinweis.Text = AnzKoeder
                                    End If
                                Else
                                    ' The recorded id resolved to no name, so the same
                                    ' setting-driven choice as on a first visit is made. The one
                                    ' difference is that the setting-24 case here selects no row
                                    ' and only fills the labels.
                                    If lstauswahl.Items.Count <> 0 Then 'Wenn Werte vorhanden sind
                                        ' Setting 24 applies when sBEfall is neither
                                        ' CStr(idBesterBefall) nor "0". Example: sBEfall "3",
                                        ' differing from CStr(idBesterBefall), takes this branch.
                                        ' A sBEfall of "0" falls through to the setting-18 test
                                        ' instead.
                                        If STEinstellungen(24).chStatus And Not Kontrollerg.sBEfall = CStr(idBesterBefall) And _
                                         Not Kontrollerg.sBEfall = "0" Then   'Wenn Restfallen zu kontrollieren sind
                                            Koeder = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder1
                                            Call cSchreib.KoederEinheitVorgSuchenausDatei(Koeder, Jahr, AnzKoeder)
                                            lbPause.Text = Jahr
                                            txtHinweis.Text = AnzKoeder
                                        ElseIf STEinstellungen(18).iStatus = 1 Then
                                            If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                                            lbPause.Text = ""
                                            txtHinweis.Text = ""
                                        Else        'Wenn keine Falle/Raum zugewiesen ist, alle Koeder nun kontrolliert sind/Falle hinzugefügt ist
                                            lstauswahl.SelectedIndex = 1
                                            Koeder = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder1  'alten Koedername wieder
                                            Call cSchreib.KoederEinheitVorgSuchenausDatei(Koeder, Jahr, AnzKoeder)           'Suchen ausdat_koeder.txt
                                            lbPause.Text = Jahr
                                            txtHinweis.Text = AnzKoeder
                                        End If
                                    End If
                                End If
                            Else    'Funktion beim ersten Anklicken durchführen
                                ' First visit: nothing recorded yet, and nothing is preselected
                                ' when the list is empty.
                                If lstauswahl.Items.Count <> 0 Then
                                    ' Without setting 22 the choice follows settings 24 and 18.
                                    ' With it, the first row of the filtered list is taken.
                                    If Not STEinstellungen(22).chStatus Then      'Raumkontrolle ?
                                        ' Same test as for a recorded but unresolved id. Here it
                                        ' also selects row 1, the station's previous bait.
                                        If STEinstellungen(24).chStatus And Not Kontrollerg.sBEfall = CStr(idBesterBefall) And _
                                         Not Kontrollerg.sBEfall = "0" Then   'Wenn Restfallen zu kontrollieren sind
                                            lstauswahl.SelectedIndex = 1
                                            Koeder = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder1  'alten Koedername wieder
                                            Call cSchreib.KoederEinheitVorgSuchenausDatei(Koeder, Jahr, AnzKoeder)           'Suchen ausdat_koeder.txt
                                            lbPause.Text = Jahr
                                            txtHinweis.Text = AnzKoeder
                                        ElseIf STEinstellungen(18).iStatus = 1 Then
                                            ' Setting 18 with status 1 starts on row 0 with empty
                                            ' labels instead of the station's previous bait.
                                            If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                                            lbPause.Text = ""
                                            txtHinweis.Text = ""
                                        Else        'Wenn keine Falle/Raum zugewiesen ist, alle Koeder nun kontrolliert sind/Falle hinzugefügt ist
                                            lstauswahl.SelectedIndex = 1
                                            Koeder = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder1  'alten Koedername wieder
                                            Call cSchreib.KoederEinheitVorgSuchenausDatei(Koeder, Jahr, AnzKoeder)           'Suchen ausdat_koeder.txt
                                            lbPause.Text = Jahr
                                            txtHinweis.Text = AnzKoeder
                                        End If
                                    Else    'Raumkontrolle
                                        If lstauswahl.Items.Count <> 0 Then
                                            lstauswahl.SelectedIndex = 0
                                            ' Row 0 of lstauswahl is matched to
                                            ' STKoederEingeschraenkt(0), which relies on the list
                                            ' rows and that array being in the same order.
                                            Koeder = STKoederEingeschraenkt(lstauswahl.SelectedIndex).IDKoeder
                                            Call cSchreib.KoederEinheitVorgSuchenausDatei(Koeder, Jahr, AnzKoeder)           'Suchen ausdat_koeder.txt
                                            lbPause.Text = Jahr
                                            txtHinweis.Text = AnzKoeder
                                        End If
                                    End If
                                End If
                            End If
                            ' Exit Do keeps StartKontrolle on this entry, so the save step after
                            ' the loop is not reached.
                            lstauswahl.Focus()
                            Exit Do
                        End If
                        ' Second bait. The list is filtered as for ch1, except that the fifth
                        ' argument is True.
                        If Kontrolleintraege(StartKontrolle).sName = "ch10" Then  'ist es der 10. Kontrolleintrag (zweiter Koeder)
                            txtEingKontrolle.Text = StartKontrolle.ToString
                            If Kontrollerg.BarcodeGefunden Then
                                ListeKoederEingeschraenkt(SDatenpfad & "\lst_koeder.txt", _
                                 SStationen(IndexLetzter_Kontrolleintrag).IDZielOrg, True, False, True, False, 0)
                            Else
                                If Not Kontrollerg.idZielorg = "0" Then 'Wenn ein Peilsender gefunden wurde, der andere Standort
                                    ListeKoederEingeschraenkt(SDatenpfad & "\lst_koeder.txt", _
                                    Kontrollerg.idZielorg, True, False, True, False, 0)
                                Else    'Soll nicht von einem anderen Standort kontrolliert werden
                                    ListeKoederEingeschraenkt(SDatenpfad & "\lst_koeder.txt", _
                                   SStationen(IndexLetzter_Kontrolleintrag).IDZielOrg, True, True, True, False, 0)
                                End If
                            End If
                            If Not Kontrollerg.idKoeder2 = Chr(&HBA) Then : KoederEName = EintragAusIDfinden("STKoederEingeschraenkt", Kontrollerg.idKoeder2)
                                ' Recorded states for the second bait: "Nein" selects row 0, "OK"
                                ' row 1, "Ja" row 2 with the station's idKoeder2, and a resolvable
                                ' id is selected by name. An unresolved id or the marker selects
                                ' row 0.
                                If Kontrollerg.idKoeder2 = "Nein" Then
                                    If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                                    txtHinweis.Text = "" : lbPause.Text = ""
                                ElseIf Kontrollerg.idKoeder2 = "OK" Then  'Kontroll-Koeder 3 erstellen
                                    lstauswahl.SelectedIndex = 1 : txtHinweis.Text = "" : lbPause.Text = ""
                                ElseIf Kontrollerg.idKoeder2 = "Ja" Then    'Kontroll_Koeder 3 erstellen
                                    Koeder = SStationen(IndexLetzter_Kontrolleintrag).idKoeder2
                                    Call cSchreib.KoederEinheitVorgSuchenausDatei(Koeder, Jahr, AnzKoeder)
                                    lstauswahl.SelectedIndex = 2
                                    ' Unlike the first bait, the "Ja" case shows AnzKoeder2 as it
                                    ' is, with no fallback to the file amount when it is "0".
                                    txtHinweis.Text = Kontrollerg.AnzKoeder2
                                    lbPause.Text = Jahr
                                ElseIf Not KoederEName = "" Then   'Standard aktualisieren
                                    lstauswahl.SelectedItem = KoederEName
                                    Call cSchreib.KoederEinheitVorgSuchenausDatei(Kontrollerg.idKoeder2, Jahr, AnzKoeder)
                                    lbPause.Text = Jahr
                                    If Not Kontrollerg.AnzKoeder2 = "0" Then
                                        txtHinweis.Text = Kontrollerg.AnzKoeder2
                                    Else
                                        txtHinweis.Text = AnzKoeder
                                    End If
                                Else    'Koeder_2 setzen
                                    If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0
                                        lbPause.Text = "" : txtHinweis.Text = ""
                                    End If
                                End If
                            Else     'ch10=186 (void)
                                If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                            End If
                            lstauswahl.Focus()
                            Exit Do
                        End If
                        ' Third bait. This mirrors ch10 using idKoeder3 and AnzKoeder3, with the
                        ' sixth argument True instead of the fifth.
                        If Kontrolleintraege(StartKontrolle).sName = "ch11" Then  'ist es der 11. Kontrolleintrag (Dritter Koeder)
                            txtEingKontrolle.Text = StartKontrolle.ToString
                            If Kontrollerg.BarcodeGefunden Then
                                ListeKoederEingeschraenkt(SDatenpfad & "\lst_koeder.txt", _
                                 SStationen(IndexLetzter_Kontrolleintrag).IDZielOrg, True, False, False, True, 0)
                            Else
                                If Not Kontrollerg.idZielorg = "0" Then 'Wenn ein Peilsender gefunden wurde, der andere Standort
                                    ListeKoederEingeschraenkt(SDatenpfad & "\lst_koeder.txt", _
                                    Kontrollerg.idZielorg, True, False, False, True, 0)
                                Else    'Soll nicht von einem anderen Standort kontrolliert werden
                                    ListeKoederEingeschraenkt(SDatenpfad & "\lst_koeder.txt", _
                                   SStationen(IndexLetzter_Kontrolleintrag).IDZielOrg, True, True, False, True, 0)
                                End If
                            End If
                            If Not Kontrollerg.idKoeder3 = Chr(&HBA) Then : KoederEName = EintragAusIDfinden("STKoederEingeschraenkt", Kontrollerg.idKoeder3)
                                If Kontrollerg.idKoeder3 = "Nein" Then
                                    If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                                    txtHinweis.Text = "" : lbPause.Text = ""
                                ElseIf Kontrollerg.idKoeder3 = "OK" Then  'Kontroll-Koeder 3 erstellen
                                    lstauswahl.SelectedIndex = 1 : txtHinweis.Text = "" : lbPause.Text = ""
                                ElseIf Kontrollerg.idKoeder3 = "Ja" Then    'Kontroll_Koeder 3 erstellen
                                    Koeder = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder3
                                    Call cSchreib.KoederEinheitVorgSuchenausDatei(Koeder, Jahr, AnzKoeder)
                                    lstauswahl.SelectedIndex = 2
                                    txtHinweis.Text = Kontrollerg.AnzKoeder3
                                    lbPause.Text = Jahr
                                ElseIf Not KoederEName = "" Then    'Standard aktualisieren
                                    lstauswahl.SelectedItem = KoederEName
                                    Call cSchreib.KoederEinheitVorgSuchenausDatei(Kontrollerg.idKoeder3, Jahr, AnzKoeder)
                                    lbPause.Text = Jahr
                                    If Not Kontrollerg.AnzKoeder3 = "0" Then
                                        txtHinweis.Text = Kontrollerg.AnzKoeder3
                                    Else
                                        txtHinweis.Text = AnzKoeder
                                    End If
                                Else    'Koeder_3 setzen
                                    If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0
                                        lbPause.Text = "" : txtHinweis.Text = ""
                                    End If
                                End If
                            Else     'ch11=186 (void)
                                If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                            End If
                            lstauswahl.Focus()
                            Exit Do
                        End If
                        ' Trap state: the recorded id is selected by its name. The marker or an
                        ' unknown id falls back to the first row.
                        If Kontrolleintraege(StartKontrolle).sName = "ch2" Then  'ist es der 2. Kontrolleintrag (Fallenzustand)
                            txtEingKontrolle.Text = StartKontrolle.ToString
                            ListeFallenzustand(SDatenpfad & "\lst_fzustand.txt")
                            If Not Kontrollerg.idFallenzustand = Chr(&HBA) Then
                                KoederEName = EintragAusIDfinden("StFallenzustand", Kontrollerg.idFallenzustand)
                                If Not KoederEName = "" Then : lstauswahl.SelectedItem = KoederEName
                                Else : If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                                End If
                            Else : If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                            End If
                            lstauswahl.Focus()
                            Exit Do
                        End If
                        ' Defect: besides the list row, the done box and the reference option are
                        ' restored. For BezugMangel, 0 picks opRaum, 1 picks opStandort, and any
                        ' other value picks opStation; for example, 5 gives opStation.
                        If Kontrolleintraege(StartKontrolle).sName = "ch3" Then  'ist es der 3. Kontrolleintrag (Mangel)
                            txtEingKontrolle.Text = StartKontrolle.ToString
                            ListeMangel(SDatenpfad & "\lst_Mangel.txt")
                            If Not Kontrollerg.IDMangel = Chr(&HBA) Then
                                KoederEName = EintragAusIDfinden("STMangel", Kontrollerg.IDMangel)
                                If Not KoederEName = "" Then : lstauswahl.SelectedItem = KoederEName
                                    ' These controls are only written when the recorded id
                                    ' resolves to a name. Otherwise chErledigt and the options
                                    ' keep the state they already had.
                                    If Kontrollerg.ErledigtMangel = "Ja" Then : chErledigt.CheckState = CheckState.Checked
                                    Else : chErledigt.CheckState = CheckState.Unchecked
                                    End If
                                    If Kontrollerg.BezugMangel = 0 Then : opRaum.Checked = True
                                    ElseIf Kontrollerg.BezugMangel = 1 Then : opStandort.Checked = True
                                    Else : opStation.Checked = True
                                    End If
                                Else : If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                                End If
                            Else : If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                            End If
                            lstauswahl.Focus()
                            Exit Do
                        End If
                        ' Measure: restores the row, the done and approval boxes, work time,
                        ' reference option and quantity from Kontrollerg.
                        If Kontrolleintraege(StartKontrolle).sName = "ch4" Then  'ist es der 4. Kontrolleintrag (Maßnahme)
                            txtEingKontrolle.Text = StartKontrolle.ToString
                            ListeMassnahme(SDatenpfad & "\lst_Soma.txt")
                            If Not Kontrollerg.idMassnahme = Chr(&HBA) Then
                                KoederEName = EintragAusIDfinden("STMassnahme", Kontrollerg.idMassnahme)
                                If Not KoederEName = "" Then : lstauswahl.SelectedItem = KoederEName
                                    If Kontrollerg.ErledigtMassnahme = "Ja" Then : chErledigt.CheckState = CheckState.Checked
                                    Else : chErledigt.CheckState = CheckState.Unchecked
                                    End If
                                    If Kontrollerg.genehmPflichtig = "Ja" Then : chGenehm.CheckState = CheckState.Checked
                                    Else : chGenehm.CheckState = CheckState.Unchecked
                                    End If
                                    ' Work time is only written when its combo box is visible. The
                                    ' marker becomes empty text.
                                    If cboArbeitszeit.Visible Then
                                        If Kontrollerg.Arbeitszeit = Chr(&HBA) Then
                                            cboArbeitszeit.Text = ""
                                        Else
                                            cboArbeitszeit.Text = Kontrollerg.Arbeitszeit
                                        End If
                                    End If
                                    If Kontrollerg.BezugMassnahme = 0 Then : opRaum.Checked = True
                                    ElseIf Kontrollerg.BezugMassnahme = 1 Then : opStandort.Checked = True
                                    Else : opStation.Checked = True
                                    End If
                                    ' The quantity goes to txtHinweis unless it is the marker; in
                                    ' that case txtHinweis is left as it was.
                                    If Not Kontrollerg.MengeMassnahme = Chr(&HBA) Then : txtHinweis.Text = Kontrollerg.MengeMassnahme
                                    End If
                                Else : If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                                End If
                            Else : If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                            End If
                            lstauswahl.Focus()
                            Exit Do
                        End If
                        ' Barcode swap is typed, not picked: the list is disabled and m_bReading
                        ' is cleared. A previously entered new barcode is shown unless it is "0".
                        If Kontrolleintraege(StartKontrolle).sName = "ch5" Then  'ist es der 5. Kontrolleintrag (Barcodetausch)
                            txtEingKontrolle.Text = StartKontrolle.ToString
                            lbUeberschrift.Text = "Barcodetausch"
                            m_bReading = False
                            ListBoxAktivieren(False)
                            If Not Kontrollerg.NeuerBarcode = "0" Then : txtHinweis.Text = Kontrollerg.NeuerBarcode : End If
                            Exit Do
                        End If
                        If Kontrolleintraege(StartKontrolle).sName = "ch6" Then  'ist es der 6. Kontrolleintrag (Falle wechseln)
                            txtEingKontrolle.Text = StartKontrolle.ToString
                            ' The trap list is filtered by a bait id: the recorded idKoeder, or
                            ' the station's IdKoeder1 when the record is "Ja" or the marker.
                            ' Example: idKoeder "Ja" filters by IdKoeder1.
                            If Not Kontrollerg.idKoeder = Chr(&HBA) Then
                                If Kontrollerg.idKoeder = "Ja" Then : AnzKoederEName = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder1
                                Else : AnzKoederEName = Kontrollerg.idKoeder
                                End If
                            Else : AnzKoederEName = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder1
                            End If
                            ListeFalleFuerKontrolle(SDatenpfad & "\lst_falle.txt", AnzKoederEName, False)
                            If Not STEinstellungen(22).chStatus Then
                                lbUeberschrift.Text = "Fallenwechsel"
                            Else
                                lbUeberschrift.Text = "Falle"
                            End If

                            ' Unlike the other lists there is no marker test and no fallback to
                            ' row 0 here. The selection depends only on what EintragAusIDfinden
                            ' returns for Fallegewechselt.
                            KoederEName = EintragAusIDfinden("STFallen", Kontrollerg.Fallegewechselt)
                            lstauswahl.SelectedItem = KoederEName
                            lstauswahl.Focus()
                            ' cmdAlle is shown and enabled only for this entry.
                            cmdAlle.Enabled = True : cmdAlle.Visible = True : cmdAlle.Text = "Alle"
                            Exit Do
                        End If
                        ' Coordinates are typed into txtHinweis. A recorded value other than the
                        ' marker is prefilled.
                        If Kontrolleintraege(StartKontrolle).sName = "ch7" Then  'ist es der 7. Kontrolleintrag (Koordinaten)
                            lbUeberschrift.Text = "Koordinaten"
                            ListBoxAktivieren(False)
                            txtEingKontrolle.Text = StartKontrolle.ToString
                            If Not Kontrollerg.Koordinaten = Chr(&HBA) Then : txtHinweis.Text = Kontrollerg.Koordinaten : End If
                            txtHinweis.Focus()
                            Exit Do
                        End If
                        ' Station number: a recorded Platznummer is shown. Otherwise a number is
                        ' proposed only when settings 22 and 13 are both on; if not, txtHinweis is
                        ' left unchanged.
                        If Kontrolleintraege(StartKontrolle).sName = "ch8" Then  'ist es der 8. Kontrolleintrag (Stationsnummer)
                            lbUeberschrift.Text = "Stationsnr."
                            ListBoxAktivieren(False)
                            txtEingKontrolle.Text = StartKontrolle.ToString
                            If Not Kontrollerg.Platznummer = Chr(&HBA) Then : txtHinweis.Text = Kontrollerg.Platznummer
                            Else
                                If STEinstellungen(22).chStatus Then
                                    If STEinstellungen(13).chStatus Then
                                        ' Setting 14 decides whether Kontrollerg.idZielorg or an
                                        ' empty string is the first argument of letzteStatNummer.
                                        If STEinstellungen(14).chStatus Then : idrau = Kontrollerg.idZielorg
                                        Else : idrau = ""
                                        End If
                                        ' This writes into the shared Kontrollerg: an empty or
                                        ' marker room is replaced by IDRaum, so later reads of
                                        ' idRaum see that value too.
                                        If Kontrollerg.idRaum = "" Or Kontrollerg.idRaum = Chr(&HBA) Then : Kontrollerg.idRaum = IDRaum : End If
                                        ' Setting 15 picks which of room and level are passed on.
                                        ' 0 passes neither, 1 passes the room only (the level is
                                        ' cleared after the lookup), and 2 passes the level only.
                                        ' Any other value leaves both empty as initialised.
                                        If STEinstellungen(15).iStatus = 0 Then : Raum = ""
                                            Ebene = ""
                                        ElseIf STEinstellungen(15).iStatus = 1 Then
                                            Call cSchreib.GebaeudeEbeneVonRaum(Kontrollerg.idRaum, Kontrollerg.idProjekt, Raum, Ebene, Start_IDStandort)
                                            Ebene = ""
                                        ElseIf STEinstellungen(15).iStatus = 2 Then
                                            Call cSchreib.GebaeudeEbeneVonRaum(Kontrollerg.idRaum, Kontrollerg.idProjekt, Raum, Ebene, Start_IDStandort)
                                            Raum = ""
                                        End If
                                        ' Returns a Long, which CStr turns into the proposed text.
                                        StationsNR = cSchreib.letzteStatNummer(idrau, Ebene, Raum, Kontrollerg.IDStandort, Kontrollerg.idProjekt)

                                        txtHinweis.Text = CStr(StationsNR)
                                        ' The whole proposal is selected so that typing replaces
                                        ' it instead of appending to it.
                                        txtHinweis.SelectionStart = 0
                                        txtHinweis.SelectionLength = Len(txtHinweis.Text)
                                    End If
                                End If
                            End If
                            txtHinweis.Focus()
                            Exit Do
                        End If
                        ' Pest: the list is loaded first, then the recorded pest is selected.
                        If Kontrolleintraege(StartKontrolle).sName = "ch9" Then  'ist es der 9. Kontrolleintrag (Schädling)
                            ListeSchaedling(SDatenpfad & "\WM_Schaedling.txt", False)
                            txtEingKontrolle.Text = StartKontrolle.ToString
                            ' ReturnTasteSperren is True only while DoEvents handles pending
                            ' messages, and is cleared straight after.
                            ReturnTasteSperren = True
                            System.Windows.Forms.Application.DoEvents()
                            ReturnTasteSperren = False
                            ' The recorded pest is looked up from Kontrollerg.idZielorg, the same
                            ' field the bait branches use to pick the organisation for their list
                            ' filter.
                            If Not Kontrollerg.idZielorg = Chr(&HBA) Then
                                KoederEName = EintragAusIDfinden("STSChaedling", Kontrollerg.idZielorg)
                                If Not KoederEName = "" Then
                                    lstauswahl.SelectedItem = KoederEName
                                Else : If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                                End If
                            Else : If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
                            End If
                            lstauswahl.Focus()
                            Exit Do
                        End If
                    End If
                End If
                ' Reached only when the entry was not shown; every shown entry leaves the loop
                ' with Exit Do.
                StartKontrolle = StartKontrolle + 1
            Loop
        End If
        ' Save step, reached when the walk passed the last entry or started at it.
        If StartKontrolle = KSCAN_RET_TYPE_CODE_35 Then
            lbUeberschrift.Text = "Speichern"
            ' The fixed text "11" is written here, not the value of StartKontrolle.
            txtEingKontrolle.Text = "11"
            ReturnTasteSperren = True
            System.Windows.Forms.Application.DoEvents()
            ReturnTasteSperren = False
            lstauswahl.Tag = "Speichern"
            ' The list switches to a yes/no choice with its first row preselected when it has
            ' items.
            Call ListeJaNein()
            If lstauswahl.Items.Count <> 0 Then : lstauswahl.SelectedIndex = 0 : End If
            lstauswahl.Focus()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Scans every entry and returns through its ByRef arguments the positions of the ch3 (defect)
    ''' and ch4 (measure) entries. An entry that is missing leaves the caller's value unchanged. If
    ''' a name appears more than once, the last position wins.
    ''' </summary>
    Private Sub Index_KontrolleintragErmitteln _
      (ByRef IndexMangel As Integer, ByRef IndexMassnahme As Integer)
        Dim i As Integer

        ' The loop runs from 0 to UBound, so every element is checked, including the last.
        For i = 0 To UBound(Kontrolleintraege)
            If Kontrolleintraege(i).sName = "ch3" Then
                IndexMangel = i     'Mangel
            ElseIf Kontrolleintraege(i).sName = "ch4" Then
                IndexMassnahme = i     'Maßnahme
            End If
        Next i
    End Sub
End Class
