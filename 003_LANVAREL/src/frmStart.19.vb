' Handles a single step back in the form's step-by-step entry chains. The current step is
' identified from the heading text in lbUeberschrift, the chain kind in SWelcheKette, and the step
' markers kept in txtEingKontrolle and lstauswahl.Tag. The branch that matches rebuilds the
' previous step's list from a file under SDatenpfad, reselects the value already stored in
' Kontrollerg, AufstellenErg or UVERG, rewrites the heading and markers, and moves focus. In the
' "Kontrolle" chain it walks back through the control entries, the Befall step and the UV steps
' for Koederwechsel and Roehrenwechsel. In the "Aufstellen" chain it steps back from Bemerkung
' through Koordinaten, Stationsnummer, Falle, the bait steps and Schaedling to Barcode and Raum.
' Option Compare Text makes every string comparison here case-insensitive, so "raum" matches
' "Raum".
Option Compare Text


Partial Public Class frmStart
    Inherits System.Windows.Forms.Form

#Region "Navigieren"

    ''' <summary>
    ''' Wechsel 1 Position zurück
    ''' </summary>
    Private Sub ZurueckNavigieren()
        ' Holds the display text that eintragAusIDfinden returns for a stored ID so it can be
        ' reselected in lstauswahl; an empty string means no match, and the list then falls back
        ' to its first item.
        Dim strNeueAufteilung As String = ""
        ' Index into Kontrolleintraege while searching backwards; -1 means no earlier entry
        ' qualified and the Befall step is shown instead.
        Dim Wert As Integer = 0

        Dim strBefall As String
        ' Never assigned in this method, so NeuStarten always receives an empty string from here.
        Dim ZugVorb As String = ""
        ' Set to True when a ch10 or ch11 entry must be shown even though it is not activated.
        Dim BSUreinschlag As Boolean = False
        ' Set to True when an activated ch10 or ch11 entry must be skipped.
        Dim BSTarnung As Boolean = False

        ' Used only for CheckStatErmitteln in the "Falle" step of the Aufstellen chain, and
        ' released before the method returns.
        Dim Lobj_einstellungen As clsEinstellungen

        Lobj_einstellungen = New clsEinstellungen()

        ' The heading checks are tested in order and the first match wins, so the heading alone
        ' decides these cases before SWelcheKette and the step markers are consulted further down.
        If lbUeberschrift.Text = "Raum" And SWelcheKette = "Kontrolle" Then
            lstauswahl.Tag = "Auswahl"
            lbUeberschrift.Text = "Menü"
            MenueAuswahl("Grund")
            ' The Integer count is converted to Boolean, so any non-zero count is True; the guard
            ' prevents setting SelectedIndex to 0 on an empty list, which WinForms rejects.
            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
            mnuWeiter.Enabled = True


        ElseIf lbUeberschrift.Text = "Bereich" And ISTEinzAuftrag Then

            'zeigt an, dass die Kontrolle eine Bereichskontrolle ist
            'Kontrolle muss neu gestartet werden
            KontrolleAnfang(False)

        ElseIf lbUeberschrift.Text = "Mangel" And ISTEinzAuftrag Then
            ' Going back from the Mangel step of a single order: both index variables are passed
            ' to Index_KontrolleintragErmitteln, and the second one is written into
            ' txtEingKontrolle so later steps know which control entry is current.
            Dim Index As Integer
            Dim sokKontroleintragIndex As Integer
            Call Index_KontrolleintragErmitteln(Index, sokKontroleintragIndex)
            ' The Integer is converted to text implicitly, so txtEingKontrolle ends up holding a
            ' plain number such as "4".
            txtEingKontrolle.Text = sokKontroleintragIndex
            ' Lets the form repaint the changed text before the slower list rebuild that follows.
            Application.DoEvents()
            'die Liste für Massnahme neu aufbauen
            ListeMassnahme(SDatenpfad & "\lst_Soma.txt")
            'Maßnahme nachlesen und anzeigen
            If Not Kontrollerg.idMassnahme = Chr(186) Then
                ' Compares against the Chr(186) marker, which stands for "no value stored"; only a
                ' real measure ID is looked up and reselected.
                strNeueAufteilung = eintragAusIDfinden("STMassnahme", Kontrollerg.idMassnahme)


                ' If the ID is not found in the rebuilt list, none of the stored details are
                ' restored and the first measure is selected.
                If Not strNeueAufteilung = "" Then
                    lstauswahl.SelectedItem = strNeueAufteilung
                    'Erledigt
                    If Kontrollerg.ErledigtMassnahme = "Ja" Then
                        ' The stored "Ja"/"Nein" strings drive the check boxes; any value other
                        ' than "Ja" leaves the box unchecked.
                        chErledigt.CheckState = CheckState.Checked
                    Else
                        chErledigt.CheckState = CheckState.Unchecked
                    End If
                    'Genehmigungspflichtig
                    If Kontrollerg.genehmPflichtig = "Ja" Then
                        chGenehm.CheckState = CheckState.Checked
                    Else
                        chGenehm.CheckState = CheckState.Unchecked
                    End If
                    'Arbeitszeit
                    If cboArbeitszeit.Visible Then
                        ' The no-value marker becomes an empty combo text, so the marker character
                        ' never appears in the field.
                        If Kontrollerg.Arbeitszeit = Chr(186) Then
                            cboArbeitszeit.Text = ""
                        Else
                            ' Only written while the combo is visible; a hidden combo keeps its
                            ' previous text.
                            cboArbeitszeit.Text = Kontrollerg.Arbeitszeit
                        End If
                    End If
                    '                       Raum/Standort 
                    If Kontrollerg.BezugMassnahme = 0 Then
                        ' BezugMassnahme picks the option button: 0 selects opRaum, 1 selects
                        ' opStandort, and any other value, such as 2 or -1, selects opStation.
                        opRaum.Checked = True
                    ElseIf Kontrollerg.BezugMassnahme = 1 Then
                        opStandort.Checked = True
                    Else
                        opStation.Checked = True
                    End If
                    '                       Anzahl
                    If Not Kontrollerg.MengeMassnahme = Chr(186) Then
                        ' When no quantity is stored, txtHinweis keeps whatever text it already
                        ' had.
                        txtHinweis.Text = Kontrollerg.MengeMassnahme
                    End If
                    '                       Artikel und Einheit
                    btnArtikelText.Text = Kontrollerg.sBezArtikelFuerMassnahme
                    ' lbPause shows the unit that belongs to the article of the measure.
                    lbPause.Text = Kontrollerg.SeinheitFuerArtMassn
                Else
                    If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                End If
            Else
                'die Maßnahme wird neu aufgebaut
                If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
            End If


            ' Returns focus to the list so keyboard navigation continues on the rebuilt measure
            ' list.
            lstauswahl.Focus()


        ElseIf lbUeberschrift.Text = "Maßnahme" And ISTEinzAuftrag Then

            ' Going back from the Maßnahme step reloads the list through ListeEbene for the
            ' current Start_IDStandort and Start_idProjekt.
            ListeEbene(SDatenpfad & "\lst_Raum.txt", Start_IDStandort, Start_idProjekt)
            ' lbVerfall is shown with a yellow background, and the info and successor buttons are
            ' disabled while this list is active.
            lbVerfall.BackColor = Color.Yellow
            lbVerfall.Visible = True
            cmdInfo.Enabled = False
            cmdNachfolger.Enabled = False
            cmdInfo.Enabled = False

            ' Selects the first entry; no previously chosen entry is restored on this path.
            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
            lstauswahl.Focus()


        ElseIf lbUeberschrift.Text = "Pause" Then

            ' The Pause step only restores the heading saved in Vorgaengermerken; lists and
            ' markers are left unchanged.
            lbUeberschrift.Text = Vorgaengermerken


        ElseIf lbUeberschrift.Text = "Standort" And STEinstellungen(17).chStatus Then

            ' Applies only when setting 17 is on: the Standort step returns to the project list,
            ' and both the tag and the text marker are set to "Projekte".
            lstauswahl.Visible = True
            'Listebefüllen mit Projektdaten, ausgehend von der gewählten Standortangabe
            ListeProjekt(SDatenpfad & "\" & "lst_projekt.txt", "")
            lstauswahl.Tag = "Projekte"
            txtEingKontrolle.Text = "Projekte"
            Application.DoEvents()
            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0

        ElseIf lbUeberschrift.Text = "Stdort abm." Then
            ' "Stdort abm.", "Arbeitsende" and "Standort-Bem." each return to the "Grund" menu
            ' with tag "Auswahl".
            lstauswahl.Tag = "Auswahl"
            lbUeberschrift.Text = "Menü"
            MenueAuswahl("Grund")
            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0

        ElseIf lbUeberschrift.Text = "Arbeitsende" Then
            lstauswahl.Tag = "Auswahl"
            lbUeberschrift.Text = "Menü"
            MenueAuswahl("Grund")
            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
            ' Leaving Arbeitsende also disables cmdAlle and mnuWeiter, unlike the other menu
            ' returns.
            cmdAlle.Enabled = False
            mnuWeiter.Enabled = False

        ElseIf lbUeberschrift.Text = "Standort-Bem." Then
            lstauswahl.Tag = "Auswahl"
            lbUeberschrift.Text = "Menü"
            MenueAuswahl("Grund")
            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0

        Else
            ' Reached only when no heading above matched; from here the chain kind and the step
            ' markers decide the previous step.
            If SWelcheKette = "Kontrolle" Then
                'Neueinstellung 27.06.2013------------------------------------------------------------------------

                If STEinstellungen(22).chStatus = True And txtEingKontrolle.Text = "Barcode" Then
                    'solld dann wieder auf Raum zurückgehen
                    'zeigt an, dass die Kontrolle eine Bereichskontrolle ist
                    lstauswahl.Tag = "Raum"

                    ' With setting 22 on and the Barcode step active, the Kontrolle chain goes
                    ' back to the Raum list rather than to the menu.
                    lbUeberschrift.Text = "Raum"
                    txtEingKontrolle.Text = "Raum"
                    Application.DoEvents()
                    Call ListBoxAktivieren(True)
                    Call ListeRaum(SDatenpfad & "\lst_raum.txt", Start_IDStandort, Start_idProjekt, False, "")
                    ' A set IDRaum means a room was already chosen, so its list text is looked up
                    ' and kept visible until a barcode is read.
                    If IsNothing(IDRaum) = False Then
                        'Anzeigen eines bereits unter Raum angesprochenen Raumes
                        'sichtbar machen, bis Barcodeeinlesung erfolgt
                        strNeueAufteilung = eintragAusIDfinden("RaumD", IDRaum)
                        If Not strNeueAufteilung = "" Then
                            lstauswahl.SelectedItem = strNeueAufteilung
                        Else
                            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                        End If
                    Else
                        If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                    End If

                Else
                    ' And binds tighter than Or, so this reads as (tag "OptionalEintrag" and text
                    ' not empty) or (tag "Speichern" and text not empty).
                    If lstauswahl.Tag = "OptionalEintrag" And Not txtEingKontrolle.Text = "" _
                            Or lstauswahl.Tag = "Speichern" And Not txtEingKontrolle.Text = "" Then

                        'Neueinstellung 11.03.2015
                        If txtEingKontrolle.Text <> "0" Then
                            ' Non-numeric text skips the search and jumps straight to the Befall
                            ' step. The text "0" also reaches that block, because the If above is
                            ' skipped and execution continues at the label.
                            If Not IsNumeric(txtEingKontrolle.Text) Then
                                GoTo NichtNumer0
                            End If

                            ' txtEingKontrolle holds the current entry number, so the search
                            ' starts one position earlier. For example, "3" starts at index 2 and
                            ' then checks 1 and 0; if none qualifies, the loop ends with Wert at
                            ' -1.
                            Wert = CInt(txtEingKontrolle.Text) - 1
                            While Wert <> -1
                                BSUreinschlag = False
                                BSTarnung = False
                                ' For ch10 and ch11 the station at IndexLetzter_Kontrolleintrag
                                ' decides the outcome. A stored second or third bait forces the
                                ' entry to be shown. Without that bait, setting 8 on with setting
                                ' 22 off hides the entry.
                                If Kontrolleintraege(Wert).sName = "ch10" Then
                                    If Not SStationen(IndexLetzter_Kontrolleintrag).idKoeder2 = Chr(186) Then
                                        BSUreinschlag = True
                                    Else
                                        If STEinstellungen(8).chStatus And Not STEinstellungen(22).chStatus Then
                                            BSTarnung = True
                                        End If
                                    End If
                                End If
                                If Kontrolleintraege(Wert).sName = "ch11" Then
                                    If Not SStationen(IndexLetzter_Kontrolleintrag).IdKoeder3 = Chr(186) Then
                                        BSUreinschlag = True
                                    Else
                                        If STEinstellungen(8).chStatus And Not STEinstellungen(22).chStatus Then
                                            BSTarnung = True
                                        End If
                                    End If
                                End If
                                ' An activated entry stops the search unless BSTarnung hides it; a
                                ' deactivated entry stops the search only when BSUreinschlag
                                ' forces it.
                                If Kontrolleintraege(Wert).KontrAktiviert = True Then
                                    If BSTarnung = False Then
                                        Exit While
                                    End If

                                Else
                                    If BSUreinschlag = True Then
                                        Exit While
                                    End If

                                End If


                                ' Moves one entry further back; the While condition ends the
                                ' search after index 0 has been checked.
                                Wert = Wert - 1
                            End While

                            ' Skips the Befall block below, so a found index or an exhausted
                            ' search is handled after NichtNumer1.
                            GoTo NichtNumer1
                        End If
NichtNumer0:
                        ' Forces the Befall step, and also makes the Wert = -1 block after
                        ' NichtNumer1 run once this block has finished.
                        Wert = -1

                        'Neu 31.05.2013

                        'die Befallsliste muss neu aufgebaut werden
                        ListeBefall(SDatenpfad & "\lst_anzorg.txt")
                        ' For a Koederstation, free text is locked: txtHinweis turns yellow and is
                        ' disabled, and cmdAlle is disabled. For other trap types, text entry is
                        ' opened and cmdAlle is relabelled "UV".
                        If SStationen(IndexLetzter_Kontrolleintrag).Fallenart = "Koederstation" Then
                            txtHinweis.BackColor = Color.Yellow
                            txtHinweis.Enabled = False
                            cmdAlle.Enabled = False
                            lstauswahl.Focus()
                        Else
                            txtHinweis.BackColor = SystemColors.Window
                            txtHinweis.Enabled = True
                            txtHinweis.Visible = True
                            txtHinweis.BringToFront()
                            txtHinweis.Focus()
                            cmdAlle.Enabled = True
                            cmdAlle.Text = "UV"
                        End If

                        ' The stored Befall ID is reselected when the list contains it. Otherwise
                        ' a stored value that is neither empty nor the marker is shown as free
                        ' text, and the first list item is selected.
                        If Not Kontrollerg.sBEfall = Chr(186) Then
                            strBefall = eintragAusIDfinden("StBefall", Kontrollerg.sBEfall)
                            If Not strBefall = "" Then
                                lstauswahl.SelectedItem = strBefall
                            Else

                                If Not Kontrollerg.sBEfall = "" Then
                                    If Not Kontrollerg.sBEfall = Chr(186) Then
                                        txtHinweis.Text = Kontrollerg.sBEfall
                                    End If
                                    If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                                End If

                            End If
                        End If

                        ' Saving stays disabled while the user is back on an earlier step.
                        cmdSpeichern.Enabled = False
NichtNumer1:
                        ' A found index becomes the new text marker, so the next back step
                        ' searches below it. For example, stopping at index 1 writes "1", and the
                        ' next press starts at 0.
                        If Not Wert = -1 Then
                            txtEingKontrolle.Text = CStr(Wert)
                            Application.DoEvents()
                            ' Kontrolle is called with the zero-based index found by the search.
                            Kontrolle(Wert)
                        ElseIf Wert = -1 Then


                            'neu 31.05.2013-------------------------------------------------------------------------
                            'die Befallsliste muss neu aufgebaut werden
                            ListeBefall(SDatenpfad & "\lst_anzorg.txt")

                            ' Runs whenever Wert is -1, both after an exhausted search and after
                            ' the NichtNumer0 block, so the Befall list and txtHinweis are set up
                            ' here in both cases.
                            If Not Kontrollerg.sBEfall = Chr(186) Then
                                strBefall = eintragAusIDfinden("StBefall", Kontrollerg.sBEfall)
                                ' Same Koederstation rule as above, except that focus is not moved
                                ' here; it goes to the list or the text box below, depending on
                                ' whether the stored ID was found.
                                If SStationen(IndexLetzter_Kontrolleintrag).Fallenart = "Koederstation" Then
                                    txtHinweis.BackColor = Color.Yellow
                                    txtHinweis.Enabled = False
                                    cmdAlle.Enabled = False
                                Else
                                    txtHinweis.BackColor = SystemColors.Window
                                    txtHinweis.Enabled = True
                                    txtHinweis.Visible = True
                                    txtHinweis.BringToFront()
                                    cmdAlle.Enabled = True
                                    cmdAlle.Text = "UV"

                                End If

                                If Not strBefall = "" Then
                                    lstauswahl.SelectedItem = strBefall
                                    lstauswahl.Focus()
                                Else

                                    If Not Kontrollerg.sBEfall = "" Then
                                        If Not Kontrollerg.sBEfall = Chr(186) Then
                                            txtHinweis.Text = Kontrollerg.sBEfall
                                            txtHinweis.Focus()
                                        End If
                                    End If

                                End If
                            End If


                            ' Saving is disabled again because the chain is back before the save
                            ' step.
                            cmdSpeichern.Enabled = False
                        End If

                    ElseIf txtEingKontrolle.Text = "Befall" Then

                        'zurück auf Bereich
                        'IndexLetzter_Kontrolleintrag war einen Schritt zu weit
                        If Not IndexLetzter_Kontrolleintrag = 0 Then
                            ' IndexLetzter_Kontrolleintrag is lowered by one, but never below 0,
                            ' before KontrolleAnfang(False) restarts at Bereich.
                            IndexLetzter_Kontrolleintrag = IndexLetzter_Kontrolleintrag - 1
                        End If
                        'Befehl zurück auf Bereich
                        Call KontrolleAnfang(False)


                    ElseIf txtEingKontrolle.Text = "Barcode" Then
                        'bei Raumbereich und Raum-Barcode in Kontrolle

                        'zeigt an, dass die Kontrolle eine Bereichskontrolle ist
                        lstauswahl.Tag = "Auswahl"
                        lbUeberschrift.Text = "Menü"
                        ' Start_sIDFuerBild is saved before the MenueAuswahl call and written back
                        ' afterwards, so it keeps its value from before the menu was rebuilt.
                        Dim ZugVorbh As String = Start_sIDFuerBild
                        MenueAuswahl("Grund")
                        Start_sIDFuerBild = ZugVorbh

                        If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0

                    ElseIf lstauswahl.Tag = "" Then
                        'UV verwalten

                        If txtEingKontrolle.Text = "UV" Then
                            ' With an empty tag, only the "UV" text marker leads to the previous
                            ' UV entry; any other text does nothing here.
                            VorigerUVEintrag()
                        End If

                    ElseIf txtEingKontrolle.Text = "Koederwechsel" Then
                        ' Clears the tag so the next back step is handled by the empty-tag branch
                        ' above.
                        lstauswahl.Tag = ""
                        VorigerUVEintrag()

                    ElseIf txtEingKontrolle.Text = "Roehrenwechsel" Then

                        ' Setting 9 decides whether a Koederwechsel yes/no step exists. When it
                        ' does, its heading is "Köderwechsel" with setting 22 off and "Köder" with
                        ' it on. When it does not, UVReih is lowered by 2 and NaechsterUVEintrag
                        ' continues from there.
                        If STEinstellungen(9).chStatus Then
                            ListeJaNein()

                            If STEinstellungen(22).chStatus = False Then
                                lbUeberschrift.Text = "Köderwechsel"

                            Else
                                lbUeberschrift.Text = "Köder"

                            End If
                            Application.DoEvents()

                            txtEingKontrolle.Text = "Koederwechsel"
                            lstauswahl.Tag = "Koederwechsel"
                            ' The stored bait-change answer is reselected by its list text.
                            lstauswahl.SelectedItem = UVERG.KoederGew

                            lstauswahl.Focus()
                        Else
                            UVReih = UVReih - 2
                            NaechsterUVEintrag()
                        End If
                    ElseIf txtEingKontrolle.Text = "FalleSaeubern" Then
                        ' With setting 12 on, FalleSaeubern goes back to the Röhrenwechsel list
                        ' and reselects the stored tube; if the tube is not found, "Nein" is
                        ' selected.
                        If STEinstellungen(12).chStatus Then
                            'Röhrenwechsel
                            ListeRoehrenwechsel(SDatenpfad & "\lst_Soma.txt")
                            txtEingKontrolle.Text = "Roehrenwechsel"
                            lbUeberschrift.Text = "Röhrenwechsel"
                            lstauswahl.Tag = "Roehrenwechsel"

                            strNeueAufteilung = eintragAusIDfinden("STRoehrenwechsel", UVERG.RoehreGew)
                            If strNeueAufteilung = "" Then

                                lstauswahl.SelectedItem = "Nein"
                            Else
                                lstauswahl.SelectedItem = strNeueAufteilung
                            End If

                            lstauswahl.Focus()
                        Else
StartNeu:
                            'Koederwechsel
                            If STEinstellungen(9).chStatus Then
                                ListeJaNein()

                                txtEingKontrolle.Text = "Koederwechsel"
                                lbUeberschrift.Text = "Köderwechsel"
                                lstauswahl.Tag = "Koederwechsel"
                                lstauswahl.SelectedItem = UVERG.KoederGew
                                lstauswahl.Focus()
                            Else
                                UVReih = UVReih - 2
                                NaechsterUVEintrag()
                            End If

                        End If
                    Else
                        ' Any other state in the Kontrolle chain restarts through NeuStarten.
                        Call NeuStarten(ZugVorb)

                    End If

                End If

            ElseIf SWelcheKette = "Aufstellen" Then
                ' Aufstellen chain: from Barcode back to the Raum list, reselecting an already
                ' chosen IDRaum in the same way as the Kontrolle chain.
                If txtEingKontrolle.Text = "Barcode" Then

                    lstauswahl.Tag = "Raum"
                    lbUeberschrift.Text = "Raum"
                    txtEingKontrolle.Text = "Raum"
                    Application.DoEvents()

                    Call ListBoxAktivieren(True)
                    Call ListeRaum(SDatenpfad & "\" & "lst_raum.txt", Start_IDStandort, Start_idProjekt, False, "")


                    If IsNothing(IDRaum) = False Then
                        'Anzeigen eines bereits unter Raum angesprochenen Raumes
                        'sichtbar machen, bis Barcodeeinlesung erfolgt
                        strNeueAufteilung = eintragAusIDfinden("RaumD", IDRaum)
                        If Not strNeueAufteilung = "" Then
                            lstauswahl.SelectedItem = strNeueAufteilung
                        Else
                            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                        End If
                    Else
                        If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                    End If

                ElseIf txtEingKontrolle.Text = "Raum" Then
                    'zurück auf Menü
                    lstauswahl.Tag = "Auswahl"
                    ' From Raum the Aufstellen chain returns to the "Grund" menu.
                    lbUeberschrift.Text = "Menü"
                    MenueAuswahl("Grund")

                    If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0

                ElseIf txtEingKontrolle.Text = "Schaedling" Then
                    'zurück auf Barcode
                    lbUeberschrift.Text = "Barcode"
                    ' From Schaedling back to Barcode: the list is deactivated and input goes to
                    ' txtHinweis.
                    txtEingKontrolle.Text = "Barcode"
                    Application.DoEvents()
                    lstauswahl.Tag = "Barcode"
                    Call ListBoxAktivieren(False)

                    txtHinweis.Focus()

                ElseIf txtEingKontrolle.Text = "Koeder" Then
                    'zurück auf Schädling bzw Falle, Stationsnummer bzw. Koordinaten
                    If lstauswahl.Tag = "Koeder" Then
                        ' Tag "Koeder" is the first bait, so the step goes back to Schädling and
                        ' reselects the stored target organism from WM_Schaedling.txt.
                        cmdSpeichern.Enabled = False

                        lbUeberschrift.Text = "Schädling"
                        txtEingKontrolle.Text = "Schaedling"
                        Application.DoEvents()
                        lstauswahl.Tag = "Schaedling"

                        Call ListBoxAktivieren(True)
                        ListeSchaedling(SDatenpfad & "\" & "WM_Schaedling.txt", False)
                        'wenn Schädling vorselektiert

                        If Not AufstellenErg.IDZielorg = Chr(186) Then
                            strNeueAufteilung = eintragAusIDfinden("STSchaedling", AufstellenErg.IDZielorg)
                            If Not strNeueAufteilung = "" Then
                                lstauswahl.SelectedItem = strNeueAufteilung
                            Else
                                If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                            End If
                        Else
                            'wie weit geht der Suchstring
                            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0


                        End If
                        lstauswahl.Focus()


                    ElseIf lstauswahl.Tag = "Koeder2" Then
                        ' Tag "Koeder2" steps back to the first bait; tag "Koeder3" falls through
                        ' to the second bait below.
                        GoTo FalleKoederNein
                    ElseIf lstauswahl.Tag = "Koeder3" Then
' Also reached from the Falle step when ch10 is on and ch11 is off, so the second-bait list is
' rebuilt there too.
FalleKoederJaFalleJa:
                        Call ListBoxAktivieren(True)
                        lbUeberschrift.Text = "2. Köder"
                        txtEingKontrolle.Text = "Koeder"
                        Application.DoEvents()
                        lstauswahl.Tag = "Koeder2"
                        txtHinweis.Visible = True

                        ' The last argument of ListeKoederEingeschraenkt differs per step: 1, 2
                        ' and 3 for the three bait steps, and 0 in the Stationsnummer branch.
                        Call ListeKoederEingeschraenkt(SDatenpfad & "\" & "lst_koeder.txt", AufstellenErg.IDZielorg, False, False, False, False, 2)
                        If Not AufstellenErg.IDKoeder2 = Chr(186) Then
                            strNeueAufteilung = eintragAusIDfinden("STKoederEingeschraenkt", AufstellenErg.IDKoeder2)
                            ' A stored "Ja" selects index 1, a stored "Nein" selects index 0, and
                            ' any other value is treated as a bait ID and looked up.
                            If AufstellenErg.IDKoeder2 = "Ja" Then
                                lstauswahl.SelectedIndex = 1
                            ElseIf AufstellenErg.IDKoeder2 = "Nein" Then
                                If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                            ElseIf Not strNeueAufteilung = "" Then
                                lstauswahl.SelectedItem = strNeueAufteilung
                                ' A stored quantity is shown directly. Otherwise
                                ' KoederEinheitVorgSuchenausDatei is called with the bait ID and
                                ' two empty strings, and sBezeichVorg is shown afterwards.
                                If Not AufstellenErg.Anz_Koeder2 = Chr(186) Then
                                    txtHinweis.Text = AufstellenErg.Anz_Koeder2
                                Else
                                    Dim IDVorg As String = AufstellenErg.IDKoeder2
                                    Dim EinheitVorg As String = ""
                                    Dim sBezeichVorg As String = ""

                                    cSchreib.KoederEinheitVorgSuchenausDatei(IDVorg, EinheitVorg, sBezeichVorg)
                                    txtHinweis.Text = sBezeichVorg

                                End If
                            Else
                                'wie weit geht der Suchstring
                                If lstauswahl.Items.Count Then
                                    lstauswahl.SelectedIndex = 0
                                    ' When the stored ID is not found, the first item is selected,
                                    ' and the default text is looked up for the bait at index 0 of
                                    ' STKoederEingeschraenkt.
                                    Dim IDVorg As String = STKoederEingeschraenkt(0).IDKoeder
                                    Dim EinheitVorg As String = ""
                                    Dim sBezeichVorg As String = ""

                                    cSchreib.KoederEinheitVorgSuchenausDatei(IDVorg, EinheitVorg, sBezeichVorg)
                                    txtHinweis.Text = sBezeichVorg

                                End If
                            End If
                        Else
                            'wie weit geht der Suchstring
                            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                        End If

                        lstauswahl.Focus()
                    End If


                ElseIf txtEingKontrolle.Text = "Falle" Then

                    ' From Falle the step back depends on the check settings: ch11 leads to the
                    ' third bait, ch10 to the second, and otherwise the first.
                    If Lobj_einstellungen.CheckStatErmitteln("ch11") = True Then
                        'zurück auf Koeder
                        'einstellung prüfung
                        Call ListBoxAktivieren(True)
                        lbUeberschrift.Text = "3. Köder"
                        txtEingKontrolle.Text = "Koeder"
                        Application.DoEvents()
                        lstauswahl.Tag = "Koeder3"
                        txtHinweis.Visible = True
                        ' Same restore rules as for the second bait, using IDKoeder3 and
                        ' Anz_Koeder3.
                        Call ListeKoederEingeschraenkt(SDatenpfad & "\" & "lst_koeder.txt", AufstellenErg.IDZielorg, False, False, False, False, 3)
                        If Not AufstellenErg.IDKoeder3 = Chr(186) Then
                            strNeueAufteilung = eintragAusIDfinden("STKoederEingeschraenkt", AufstellenErg.IDKoeder3)
                            If AufstellenErg.IDKoeder3 = "Ja" Then
                                lstauswahl.SelectedIndex = 1
                            ElseIf AufstellenErg.IDKoeder3 = "Nein" Then
                                If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                            ElseIf Not strNeueAufteilung = "" Then
                                lstauswahl.SelectedItem = strNeueAufteilung
                                If Not AufstellenErg.Anz_Koeder3 = Chr(186) Then
                                    txtHinweis.Text = AufstellenErg.Anz_Koeder3
                                Else
                                    Dim IDVorg As String = AufstellenErg.IDKoeder3
                                    Dim EinheitVorg As String = ""
                                    Dim sBezeichVorg As String = ""

                                    cSchreib.KoederEinheitVorgSuchenausDatei(IDVorg, EinheitVorg, sBezeichVorg)
                                    txtHinweis.Text = sBezeichVorg

                                End If
                            Else
                                'wie weit geht der Suchstring
                                If lstauswahl.Items.Count Then
                                    lstauswahl.SelectedIndex = 0
                                    Dim IDVorg As String = STKoederEingeschraenkt(0).IDKoeder
                                    Dim EinheitVorg As String = ""
                                    Dim sBezeichVorg As String = ""

                                    cSchreib.KoederEinheitVorgSuchenausDatei(IDVorg, EinheitVorg, sBezeichVorg)
                                    txtHinweis.Text = sBezeichVorg

                                End If
                            End If
                        Else
                            'wie weit geht der Suchstring
                            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                        End If
                        lstauswahl.Focus()
                    ElseIf Lobj_einstellungen.CheckStatErmitteln("ch10") = True Then
                        GoTo FalleKoederJaFalleJa
                    Else
' Also reached by the jump from tag "Koeder2"; it rebuilds the first-bait list and restores
' IDKoeder and Anz_Koeder1.
FalleKoederNein:
                        Call ListBoxAktivieren(True)
                        lbUeberschrift.Text = "Köder"
                        txtEingKontrolle.Text = "Koeder"
                        Application.DoEvents()
                        lstauswahl.Tag = "Koeder"
                        txtHinweis.Visible = True
                        Call ListeKoederEingeschraenkt(SDatenpfad & "\" & "lst_koeder.txt", AufstellenErg.IDZielorg, False, False, False, False, 1)
                        If Not AufstellenErg.IDKoeder = Chr(186) Then
                            strNeueAufteilung = eintragAusIDfinden("STKoederEingeschraenkt", AufstellenErg.IDKoeder)
                            If AufstellenErg.IDKoeder = "Ja" Then
                                lstauswahl.SelectedIndex = 1
                            ElseIf AufstellenErg.IDKoeder = "Nein" Then
                                If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                            ElseIf Not strNeueAufteilung = "" Then
                                lstauswahl.SelectedItem = strNeueAufteilung
                                If Not AufstellenErg.Anz_Koeder1 = Chr(186) Then
                                    txtHinweis.Text = AufstellenErg.Anz_Koeder1
                                Else
                                    Dim IDVorg As String = AufstellenErg.IDKoeder
                                    Dim EinheitVorg As String = ""
                                    Dim sBezeichVorg As String = ""

                                    cSchreib.KoederEinheitVorgSuchenausDatei(IDVorg, EinheitVorg, sBezeichVorg)
                                    txtHinweis.Text = sBezeichVorg

                                End If
                            Else
                                'wie weit geht der Suchstring
                                If lstauswahl.Items.Count Then
                                    lstauswahl.SelectedIndex = 0
                                    Dim IDVorg As String = STKoederEingeschraenkt(0).IDKoeder
                                    Dim EinheitVorg As String = ""
                                    Dim sBezeichVorg As String = ""

                                    cSchreib.KoederEinheitVorgSuchenausDatei(IDVorg, EinheitVorg, sBezeichVorg)
                                    txtHinweis.Text = sBezeichVorg

                                End If
                            End If
                        Else
                            'wie weit geht der Suchstring
                            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                        End If
                        lstauswahl.Focus()
                    End If


                ElseIf txtEingKontrolle.Text = "Stationsnummer" Then
                    ' With a first bait stored, the step back is the Falle list filtered by that
                    ' bait, reselecting the stored trap.
                    If Not AufstellenErg.IDKoeder = Chr(186) Then
                        lbUeberschrift.Text = "Falle"
                        txtEingKontrolle.Text = "Falle"
                        Application.DoEvents()
                        lstauswahl.Tag = "Falle"
                        Call ListBoxAktivieren(True)
                        ListeFalle(SDatenpfad & "\" & "lst_falle.txt", AufstellenErg.IDKoeder, False)

                        If Not AufstellenErg.IDFalle = Chr(186) Then
                            strNeueAufteilung = eintragAusIDfinden("STFallen", AufstellenErg.IDFalle)
                            If Not strNeueAufteilung = "" Then
                                lstauswahl.SelectedItem = strNeueAufteilung
                            Else
                                'wie weit geht der Suchstring
                                If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0


                            End If
                        Else
                            'wie weit geht der Suchstring
                            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0


                        End If
                        lstauswahl.Focus()
                    Else
                        Call ListBoxAktivieren(True)

                        ' Without a stored bait, the step goes back to the Köder list. Its
                        ' "Ja"/"Nein" checks read Kontrollerg.idKoeder, not AufstellenErg.
                        Call ListeKoederEingeschraenkt(SDatenpfad & "\" & "lst_koeder.txt", AufstellenErg.IDZielorg, False, False, False, False, 0)
                        lbUeberschrift.Text = "Köder"
                        txtEingKontrolle.Text = "Koeder"
                        Application.DoEvents()
                        lstauswahl.Tag = "Koeder"

                        If Not AufstellenErg.IDKoeder = Chr(186) Then
                            strNeueAufteilung = eintragAusIDfinden("STKoederEingeschraenkt", AufstellenErg.IDKoeder)
                            If Not strNeueAufteilung = "" Then
                                lstauswahl.SelectedItem = strNeueAufteilung
                            ElseIf Kontrollerg.idKoeder = "Ja" Then
                                lstauswahl.SelectedIndex = 1
                            ElseIf Kontrollerg.idKoeder = "Nein" Then
                                If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0


                            End If
                        Else
                            'wie weit geht der Suchstring
                            If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
                        End If
                        lstauswahl.Focus()
                    End If


                ElseIf txtEingKontrolle.Text = "Koordinaten" Then
                    'Stationsummer
                    lbUeberschrift.Text = "Stationsnr."
                    ' From Koordinaten back to Stationsnummer, a text-entry step with the list
                    ' deactivated.
                    txtEingKontrolle.Text = "Stationsnummer"
                    lstauswahl.Tag = "Stationsnummer"
                    Call ListBoxAktivieren(False)


                    ' A stored station number is shown again. Otherwise, with setting 20 on, a
                    ' number is proposed from letzteStatNummer.
                    If Not AufstellenErg.sPlatznummer = Chr(186) Then
                        txtHinweis.Text = AufstellenErg.sPlatznummer
                    Else
                        If STEinstellungen(20).chStatus = True Then

                            Dim IDZielobject As String = ""
                            Dim Sebene5 As String = "", Sebene3 As String = ""
                            Dim iLetznummer As Long

                            ' With setting 22 on, the proposal is restricted to the stored target
                            ' organism; otherwise an empty ID is passed.
                            If STEinstellungen(22).chStatus = True Then

                                IDZielobject = AufstellenErg.IDZielorg

                            Else
                                IDZielobject = ""
                            End If


                            ' Setting 15 chooses which level from GebaeudeEbeneVonRaum is kept: 1
                            ' keeps Sebene3, 2 keeps Sebene5, and 0 or any other value passes both
                            ' as empty strings.
                            If STEinstellungen(15).iStatus = 0 Then
                                Sebene3 = ""
                                Sebene5 = ""
                            ElseIf STEinstellungen(15).iStatus = 1 Then
                                cSchreib.GebaeudeEbeneVonRaum(AufstellenErg.IDRaum, AufstellenErg.IdProjekt, Sebene3, Sebene5, Start_IDStandort)
                                Sebene5 = ""
                            ElseIf STEinstellungen(15).iStatus = 2 Then
                                cSchreib.GebaeudeEbeneVonRaum(AufstellenErg.IDRaum, AufstellenErg.IdProjekt, Sebene3, Sebene5, Start_IDStandort)
                                Sebene3 = ""
                            End If


                            iLetznummer = cSchreib.letzteStatNummer(IDZielobject, Sebene5, Sebene3, Start_IDStandort, Start_idProjekt)

                            ' The Long is converted to text implicitly, and the whole text is
                            ' selected so typing replaces the proposal.
                            txtHinweis.Text = iLetznummer

                            txtHinweis.SelectionStart = 0
                            txtHinweis.SelectionLength = Len(txtHinweis.Text)

                        End If

                    End If
                    txtHinweis.Focus()
                ElseIf txtEingKontrolle.Text = "Bemerkung" Then
                    'Zurück auf  Stationsausrichtung Koordinaten
                    lbUeberschrift.Text = "Koordinaten"
                    ' From Bemerkung back to Koordinaten: the stored coordinates are shown, and
                    ' the field is emptied when only the marker is stored.
                    txtEingKontrolle.Text = "Koordinaten"
                    Application.DoEvents()
                    lstauswahl.Tag = "Koordinaten"
                    Call ListBoxAktivieren(False)

                    If Not AufstellenErg.sKoordinaten = Chr(186) Then
                        txtHinweis.Text = AufstellenErg.sKoordinaten
                    Else
                        txtHinweis.Text = ""
                    End If

                    txtHinweis.Focus()



                End If

            End If
        End If

        ' Whenever txtHinweis ends up visible and not empty, its whole text is selected so the
        ' next keystroke overwrites it.
        If txtHinweis.Visible Then
            If Len(txtHinweis.Text) > 0 Then
                txtHinweis.SelectionStart = 0
                txtHinweis.SelectionLength = Len(txtHinweis.Text)
            End If
        End If

        ' Drops the settings object created at the start of the method.
        Lobj_einstellungen = Nothing
    End Sub

#End Region

End Class
