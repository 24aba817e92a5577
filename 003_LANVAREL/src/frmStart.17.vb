' Configures the controls of a handheld data-entry form for the current step of a dialogue. The
' step is read from the heading label `lbUeberschrift` and the list's `Tag`. The method first
' restores a common base layout. It then chooses exactly one `ElseIf` case for the current step,
' which shows or hides inputs, enables buttons, sets captions and stacks controls upward from the
' `cmdKomm` button. Pixel sizes are multiplied by the shared factors `AufloesungBreite` and
' `AufloesungHoehe`. Behaviour also depends on the global workflow name `SWelcheKette`, numbered
' `STEinstellungen` flags, `ISTEinzAuftrag`, and the last odometer value `LastKM`. Two final
' adjustments run after the case and can override it: the scanner hold call and the "Kontrolle"
' restriction. `Option Compare Text` makes every `=` and `InStr` comparison on headings and tags
' case-insensitive.
Option Compare Text

Imports SharpExCS.OEM_Catchwell

Partial Public Class frmStart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Callers must set `lbUeberschrift.Text` and, where relevant, `lstauswahl.Tag` before calling,
    ''' because both select the layout. The method reads shared module state and mutates only form
    ''' controls plus `m_bKeyFlag`, `DeaktIstAktiv` and the `Kontrollerg` bait IDs.
    ''' </summary>
    Private Sub UeberschriftEinstellen(Optional ByVal PanelSichtbar As Boolean = False)

        Dim posi As Integer
        Dim sLange As Integer
        Dim Rect_MP As Rectangle


        'Einstellung der Position und Grösse der Objekte
        ' Ermitteln der Eckdaten vom inputpanel
        Rect_MP = Me.InputPanel1.Bounds

        ' `posi` holds the input panel height and is not read again in this method.
        posi = Rect_MP.Height

        'Objekte Grundeinstellen
        lbZeit.Text = "Zeit"
        ' The base block below puts back the controls that later cases change, so each call starts
        ' from the same layout whatever the previous step was. `mnuWeiter.Text`, `cmdAlle.Text`
        ' and `cmdKomm.Enabled` are not reset here, so they keep the value from earlier calls
        ' unless a case sets them.
        lbZeit.Visible = False
        lbPause.Visible = False
        lbZeit.Left = 3
        ' Vertical positions are scaled by `AufloesungHoehe` and widths by `AufloesungBreite`.
        ' With a factor of 2, for example, this puts `lbZeit` at 60.
        lbZeit.Top = 30 * AufloesungHoehe
        cboPausendauer.Visible = False
        cboPausendauer.Text = 30
        cmdKontrolle.Text = "Kontr."
        cboArbeitszeit.Visible = False
        txtHinweis.BackColor = System.Drawing.SystemColors.Window
        txtHinweis.Visible = False
        txtHinweis.Enabled = False
        txtHinweis.Top = lbUeberschrift.Top
        txtHinweis.Width = 36 * AufloesungBreite
        txtHinweis.Left = 150 * AufloesungBreite
        txtHinweis.Text = ""


        mnuBack.Enabled = True
        mnuWeiter.Enabled = True
        lbKM.Visible = False
        lbKM.Text = "km-Stand"
        lbPause.Left = 240
        txtKM.Visible = False
        txtZeit.Visible = False
        txtZeit.Text = ""
        cmdAlle.Enabled = False
        txtBemerkung.Visible = False
        txtBemerkung.Text = ""
        mnuBack.Text = "Zurück"
        mnuWeiter.Enabled = True
        chErledigt.Visible = False
        chGenehm.Visible = False
        cmdErgebnis.Enabled = True
        panBezug.Visible = False
        cmdErgebnis.Text = "Erg."
        lbVerfall.Visible = True
        cmdKontrolle.Enabled = False
        cmdInfo.Enabled = False
        cmdCamera.Enabled = False
        cmdOK.Enabled = True
        txtZeit.Left = 88
        txtZeit.Width = 280
        ' `lbPause.Left` is set to the unscaled base value 122 on every call. The "Pause" case
        ' multiplies it once, so the scaling never compounds across repeated calls.
        lbPause.Left = 122
        lbPause.Top = 52 * AufloesungHoehe
        lbPause.Text = "Minuten"
        lbPause.Width = 62 * AufloesungBreite
        lbZeit.Width = 41 * AufloesungBreite
        cboArbeitszeit.Visible = False
        chEinschraenken.CheckState = CheckState.Unchecked
        chGesamtProjekt.CheckState = CheckState.Unchecked
        chEinschraenken.Visible = False
        chGesamtProjekt.Visible = False
        btnArtikelText.Visible = False
        opRaum.Visible = True
        opStation.Visible = True
        opStandort.Visible = True
        lbVerfall.Visible = True
        ' The list starts 2 pixels below the heading. Its bottom edge is `Me.Height -
        ' cmdKomm.Height - 3`. For example, with a form height of 320, a `cmdKomm` height of 30
        ' and a list top of 40, the list height is 247 and its bottom edge is at 287.
        lstauswahl.Top = lbUeberschrift.Height + lbUeberschrift.Top + 2
        lstauswahl.Height = Me.Height - (Me.cmdKomm.Height + lstauswahl.Top + 3)


        ' In the "Kontrolle" workflow the info button is available. Setting 8 also unlocks the
        ' successor and result buttons. Later cases may disable these buttons again.
        If SWelcheKette = "Kontrolle" Then

            cmdInfo.Enabled = True
            If STEinstellungen(8).chStatus Then
                cmdNachfolger.Enabled = True
                cmdErgebnis.Enabled = True
                cmdInfo.Enabled = True
            Else
            End If

        Else

            cmdInfo.Enabled = False
            cmdNachfolger.Enabled = False
            cmdKontrolle.Enabled = False
            cmdErgebnis.Enabled = True
            ' Outside "Kontrolle" the expiry label is cleared, coloured green and hidden.
            lbVerfall.BackColor = System.Drawing.Color.Green
            lbVerfall.Text = ""
            lbVerfall.Visible = False
        End If

        ' Only the first matching condition of this `ElseIf` chain applies, so the order of the
        ' tests decides which layout wins when more than one would match. This sign-off step
        ' replaces the list with date/time and odometer inputs.
        If lstauswahl.Tag = "Abmeldung1" Or lbUeberschrift.Text = "Stdort abm." Then


            lstauswahl.Visible = False
            lbZeit.Visible = True
            lbZeit.Top = txtZeit.Top

            txtZeit.Visible = True
            ' Pre-fills the current time as day.month.four-digit year and 24-hour time for the
            ' user to edit.
            txtZeit.Text = Format$(Now, "dd.MM.yyyy HH:mm")

            lbKM.Visible = True

            txtKM.Visible = True

            txtHinweis.Visible = True

            ' `txtHinweis` shows `LastKM` only when `KMDatenLesen` reports success; otherwise it
            ' stays empty from the base block. `txtKM` below receives `LastKM` in either case.
            If cSchreib.KMDatenLesen() Then
                txtHinweis.Text = LastKM
            End If
            txtHinweis.BackColor = System.Drawing.SystemColors.Info
            txtHinweis.Width = 87 * AufloesungBreite

            txtKM.Text = LastKM
            txtKM.Focus()
            ' Selects the last three characters of the odometer value so the user can overwrite
            ' them. For "12345", `sLange` is 5 - 3 = 2, which selects "345". For "1234", it is 1
            ' and selects "234". For three or fewer characters, `sLange` is below 1, so the whole
            ' text is selected.
            sLange = Len(txtKM.Text)
            sLange = sLange - 3

            If sLange < 1 Then
                txtKM.SelectionStart = 0
                txtKM.SelectionLength = Len(txtKM.Text)
            Else
                txtKM.SelectionStart = sLange
                txtKM.SelectionLength = 3
            End If


            cmdOK.Enabled = True
            cmdAlle.Enabled = False
            lbVerfall.Visible = False
            cmdErgebnis.Enabled = False
            cmdInfo.Enabled = False
            cmdNachfolger.Enabled = False
            ' `DeaktIstAktiv` is True only while `DoEvents` processes pending messages. Any
            ' handler that tests the flag during that time sees True, and the flag is cleared
            ' immediately afterwards.
            DeaktIstAktiv = True
            System.Windows.Forms.Application.DoEvents()
            DeaktIstAktiv = False


        ElseIf lstauswahl.Tag = "Abmeldung2" Then
            ' Zieldatum/Zeit eintragen

            cmdErgebnis.Enabled = False

            lstauswahl.Visible = False
            lbZeit.Visible = True
            txtZeit.Visible = True

            txtZeit.Text = Format$(Now, "dd.MM.yyyy HH:mm")
            lbKM.Visible = True

            txtKM.Visible = True
            txtHinweis.Visible = True

            If cSchreib.KMDatenLesen() Then
                txtHinweis.Text = LastKM
            End If


            txtHinweis.BackColor = System.Drawing.SystemColors.Info
            txtHinweis.Width = 87 * AufloesungBreite
            txtKM.Text = ""
            txtKM.Text = LastKM
            sLange = Len(txtKM.Text)
            sLange = sLange - 3

            If sLange < 1 Then
                txtKM.SelectionStart = 0
                txtKM.SelectionLength = Len(txtKM.Text)
            Else
                txtKM.SelectionStart = sLange
                txtKM.SelectionLength = 3
            End If
            txtKM.Focus()

            cmdOK.Enabled = True
            lbVerfall.Visible = False
            DeaktIstAktiv = True
            System.Windows.Forms.Application.DoEvents()
            DeaktIstAktiv = False

            cmdInfo.Enabled = False
            cmdNachfolger.Enabled = False

            'Sonderfälle in der Überschrift zuerst abprüfen

        ElseIf lbUeberschrift.Text = "Projekt" = True Then
            txtHinweis.Text = ""
            txtHinweis.Visible = True
            txtHinweis.Enabled = True
            ' When setting 17 is on, the result button becomes "Ende" and the control button
            ' becomes "Pause".
            If STEinstellungen(17).chStatus = True Then
                cmdErgebnis.Enabled = True
                cmdErgebnis.Text = "Ende"
                cmdKontrolle.Text = "Pause"

            End If
            lbVerfall.Visible = False
            ' Uses the imported constant `KSCAN_RET_TYPE_CODE_93` as the bottom margin instead of
            ' the 3 pixels used elsewhere.
            lstauswahl.Height = Me.Height - (Me.cmdKomm.Height + lstauswahl.Top + KSCAN_RET_TYPE_CODE_93)

        ElseIf lbUeberschrift.Text = "Pause" = True Then

            lstauswahl.Visible = False
            lbZeit.Visible = True
            If STEinstellungen(17).chStatus = True Then
                lbZeit.Text = "Ende"
            End If
            lbPause.Visible = True
            cboPausendauer.Visible = True
            cboPausendauer.Text = 30
            ' Scales the 122-pixel base position from the base block. With a factor of 1.5 this
            ' gives 183.
            lbPause.Left = lbPause.Left * AufloesungBreite
            txtZeit.Visible = True
            lbKM.Visible = True
            txtZeit.Text = Format$(Now, "dd.MM.yyyy HH:mm")
            lbKM.Text = "Dauer"
            cmdAlle.Enabled = False
            mnuBack.Enabled = True
            mnuBack.Text = "Zurück"

            cmdOK.Enabled = True
            lbVerfall.Visible = False
            cmdInfo.Enabled = False
            cmdNachfolger.Enabled = False

        ElseIf lbUeberschrift.Text = "Standort-Bem." = True Then
            txtBemerkung.Visible = True
            lstauswahl.Visible = False
            txtBemerkung.Focus()

            cmdOK.Enabled = True
            lbVerfall.Visible = False
            cmdAlle.Enabled = False
            mnuWeiter.Enabled = False


        ElseIf lstauswahl.Tag = "Mitarbeiter" Or lbUeberschrift.Text = "Standort" Then
            cmdInfo.Enabled = False
            cmdNachfolger.Enabled = False
            cmdKontrolle.Enabled = False
            cmdErgebnis.Enabled = False
            mnuWeiter.Text = "Neu starten"

            If lbUeberschrift.Text = "Projekt" Then
                m_bKeyFlag = False
            Else
                m_bKeyFlag = True
            End If

            ' When setting 17 is on, the time and odometer inputs are shown above the list, and
            ' the list is moved to start 2 pixels below `txtKM`. When the setting is off, the back
            ' menu leads to the settings instead.
            If STEinstellungen(17).chStatus Then
                lbKM.Visible = True
                lbZeit.Visible = True

                txtZeit.Visible = True
                ' This branch formats the year with two digits, unlike the sign-off and break
                ' steps.
                txtZeit.Text = Format$(Now, "dd.MM.yy HH:mm")

                txtHinweis.Visible = True
                If cSchreib.KMDatenLesen() Then
                    txtHinweis.Text = LastKM
                End If
                mnuBack.Text = "Zurück"
                txtHinweis.BackColor = System.Drawing.SystemColors.Info
                txtHinweis.Width = 87 * AufloesungBreite

                txtKM.Visible = True
                txtKM.Text = LastKM
                txtKM.Focus()
                sLange = Len(txtKM.Text)
                sLange = sLange - 3

                If sLange < 1 Then
                    txtKM.SelectionStart = 0
                    txtKM.SelectionLength = Len(txtKM.Text)
                Else
                    txtKM.SelectionStart = sLange
                    txtKM.SelectionLength = 3
                End If
                lstauswahl.Top = txtKM.Top + txtKM.Height + 2
            Else
                mnuBack.Text = "Einstellungen"
            End If


            cmdErgebnis.Enabled = False

            ' Only the location step gets the "Pause" button, enabled when setting 17 is on, and
            ' an explicitly visible list.
            If lbUeberschrift.Text = "Standort" Then
                If STEinstellungen(17).chStatus Then
                    cmdKontrolle.Text = "Pause"
                    cmdKontrolle.Enabled = True
                End If
                lstauswahl.Visible = True
            End If


            lbVerfall.Visible = False

            ' The employee list uses the full height. The location list leaves room for the two
            ' filter check boxes stacked above `cmdKomm`.
            If lstauswahl.Tag = "Mitarbeiter" Then
                lstauswahl.Height = Me.Height - (Me.cmdKomm.Height + lstauswahl.Top + KSCAN_RET_TYPE_CODE_93)

                chEinschraenken.Visible = False

                chGesamtProjekt.Visible = False
            Else
                lstauswahl.Height = Me.Height - (lstauswahl.Top + chEinschraenken.Height + Me.cmdKomm.Height + chGesamtProjekt.Height + 6)
                chEinschraenken.Visible = True

                chGesamtProjekt.Visible = True

                ' Places `chGesamtProjekt` 2 pixels above `chEinschraenken`. `BringToFront` keeps
                ' it drawn over the list where the two overlap.
                chGesamtProjekt.Top = chEinschraenken.Top - (chGesamtProjekt.Height + 2)
                chGesamtProjekt.BringToFront()

            End If

        ElseIf lbUeberschrift.Text = "Projekt" Or lbUeberschrift.Text = "Menü" Then

            If lbUeberschrift.Text = "Menü" Then

                If STEinstellungen(17).chStatus Then
                    cmdKontrolle.Text = "Pause"
                    cmdKontrolle.Enabled = True
                End If

            End If


            cmdInfo.Enabled = False
            cmdNachfolger.Enabled = False

            If STEinstellungen(17).chStatus Then

                cmdKontrolle.Text = "Pause"

            End If

            mnuWeiter.Text = "Neu starten"

            mnuBack.Text = "Einstellungen"


            If lbUeberschrift.Text = "Projekt" Then
                m_bKeyFlag = False
            Else
                m_bKeyFlag = True
            End If

            ' Only the menu step enables the result button and shows the list. A project step
            ' enables it as "Ende" only when setting 17 is on.
            If lbUeberschrift.Text = "Menü" Then
                cmdErgebnis.Enabled = True
                lstauswahl.Visible = True
            End If

            If lbUeberschrift.Text = "Projekt" Then
                If STEinstellungen(17).chStatus Then
                    cmdErgebnis.Enabled = True
                    cmdErgebnis.Text = "Ende"
                End If
            Else

                cmdErgebnis.Enabled = False
            End If

            lbVerfall.Visible = False
            lstauswahl.Height = Me.Height - (Me.cmdKomm.Height + lstauswahl.Top + 3)

        ElseIf lbUeberschrift.Text = "Befall" Then
            ' When a barcode was found, the bait IDs recorded for the last checked station are
            ' copied into `Kontrollerg`. For a station of type "Fangfalle", `cmdAlle` becomes an
            ' enabled "UV" button.
            If Kontrollerg.BarcodeGefunden Then
                'Vorhandene Köderdaten ermitteln
                Kontrollerg.IDVorhKoeder1 = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder1
                Kontrollerg.IDVorhKoeder2 = SStationen(IndexLetzter_Kontrolleintrag).idKoeder2
                Kontrollerg.IDVorhKoeder3 = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder3
                If SStationen(IndexLetzter_Kontrolleintrag).Fallenart = "Fangfalle" Then
                    cmdAlle.Text = "UV"
                    cmdAlle.Enabled = True
                Else

                    cmdAlle.Text = "Alle"
                End If
            End If
            mnuWeiter.Enabled = False
            ' Without setting 22, a station of type "Koederstation" gets a yellow, disabled hint
            ' box that stays hidden from the base block. Other types get an editable, visible box.
            ' With setting 22, the box is always editable and `cmdAlle` is always the "UV" button.
            If Not STEinstellungen(22).chStatus Then
                If SStationen(IndexLetzter_Kontrolleintrag).Fallenart = "Koederstation" Then
                    txtHinweis.BackColor = System.Drawing.Color.Yellow
                    txtHinweis.Enabled = False

                Else
                    txtHinweis.BackColor = System.Drawing.SystemColors.Window
                    txtHinweis.Enabled = True
                    txtHinweis.Visible = True
                End If
            Else
                txtHinweis.BackColor = System.Drawing.SystemColors.Window
                txtHinweis.Enabled = True
                txtHinweis.Visible = True
                cmdAlle.Text = "UV"
                cmdAlle.Enabled = True
            End If

            txtHinweis.Width = 36 * AufloesungBreite
            cmdCamera.Enabled = True
            cmdKontrolle.Enabled = True

            lstauswahl.Height = Me.Height - (Me.cmdKomm.Height + lstauswahl.Top + 3)

        ElseIf lbUeberschrift.Text = "Speichern" Then
            mnuWeiter.Enabled = False
            cmdAlle.Text = "Alle"
            If Not SWelcheKette = "Aufstellen" Then cmdCamera.Enabled = True
            cmdKontrolle.Enabled = True

            If ISTEinzAuftrag Then
                mnuBack.Enabled = False
            End If
        ElseIf lbUeberschrift.Text = "Barcode" Then
            mnuWeiter.Text = "Überspringen"
            mnuWeiter.Enabled = False
            txtHinweis.BackColor = Drawing.Color.White
            txtHinweis.Enabled = True
            txtHinweis.Visible = True
            txtHinweis.Left = lbUeberschrift.Left
            txtHinweis.Width = 180 * AufloesungBreite
            txtHinweis.Top = lbUeberschrift.Height + lbUeberschrift.Top + 3
            m_bKeyFlag = False


            mnuBack.Text = "Zurück"
            cmdAlle.Text = "Alle"

            ' `cmdKomm` is only ever enabled here, for a follow-up check. Because the base block
            ' never resets it, it stays enabled on later steps.
            If IstNachkontrolle Then
                cmdKomm.Enabled = True
            End If

            ' The control and camera buttons are offered outside the "Aufstellen" workflow. The
            ' camera additionally requires `KameraFrei`.
            If Not SWelcheKette = "Aufstellen" Then
                cmdKontrolle.Enabled = True
                If KameraFrei Then
                    cmdCamera.Enabled = True
                End If


            Else
                lbVerfall.Visible = False
            End If


            'Falls vorhanden Freigabe geben zur Kameranutzung!

        ElseIf lbUeberschrift.Text = "Stationsnr." Then
            txtHinweis.Top = lbUeberschrift.Height + lbUeberschrift.Top + 3
            mnuWeiter.Text = "Überspringen"
            mnuWeiter.Enabled = True
            txtHinweis.BackColor = Drawing.Color.White
            txtHinweis.Enabled = True
            txtHinweis.Visible = True
            mnuBack.Text = "Zurück"
            cmdAlle.Text = "Alle"
            If Not SWelcheKette = "Aufstellen" Then
                cmdCamera.Enabled = True
                cmdKontrolle.Enabled = True
            Else
                lbVerfall.Visible = False
            End If

        ElseIf lbUeberschrift.Text = "Koordinaten" Then
            txtHinweis.Top = lbUeberschrift.Height + lbUeberschrift.Top + 3
            mnuWeiter.Text = "Überspringen"
            mnuWeiter.Enabled = True
            txtHinweis.BackColor = Drawing.Color.White
            txtHinweis.Enabled = True
            txtHinweis.Visible = True
            mnuBack.Text = "Zurück"
            cmdAlle.Text = "Alle"
            If Not SWelcheKette = "Aufstellen" Then
                cmdCamera.Enabled = True
                cmdKontrolle.Enabled = True
            Else
                lbVerfall.Visible = False
            End If
        ElseIf lbUeberschrift.Text = "Bemerkung" Then
            mnuWeiter.Text = "Überspringen"
            mnuWeiter.Enabled = True
            txtHinweis.BackColor = Drawing.Color.White
            txtHinweis.Enabled = True
            txtHinweis.Left = lbUeberschrift.Left
            txtHinweis.Width = 180 * AufloesungBreite
            txtHinweis.Top = lbUeberschrift.Height + lbUeberschrift.Top + 3
            txtHinweis.Visible = True
            mnuBack.Text = "Zurück"
            cmdAlle.Text = "Alle"
            If Not SWelcheKette = "Aufstellen" Then
                cmdCamera.Enabled = True
                cmdKontrolle.Enabled = True
            Else
                lbVerfall.Visible = False
            End If
            cmdInfo.Enabled = False
            cmdNachfolger.Enabled = False
        ElseIf lbUeberschrift.Text = "Schädling" Then

            If SWelcheKette = "Aufstellen" Then
                mnuWeiter.Enabled = False
            Else
                cmdCamera.Enabled = True
            End If
            cmdAlle.Text = "Alle"
        ElseIf InStr(lbUeberschrift.Text, "Köder") > 0 Then

            cmdAlle.Text = "Alle"
            cmdAlle.Enabled = True
            If SWelcheKette = "Aufstellen" Then
                mnuWeiter.Enabled = False
                lbVerfall.Visible = False
                If lbUeberschrift.Text = "2. Köder" Then
                    lstauswahl.Tag = "Koeder2"
                ElseIf lbUeberschrift.Text = "3. Köder" Then
                    lstauswahl.Tag = "Koeder3"
                End If
                lbZeit.Visible = True
                lbZeit.Text = "Menge"
                lbZeit.Left = 3
                txtHinweis.Width = 60 * AufloesungBreite
                txtHinweis.Visible = True
                txtHinweis.Enabled = True
                ' Builds a quantity row 3 pixels above `cmdKomm`: label, input box, then unit
                ' label, each 3 pixels apart. With factor 1 and the base `lbZeit` width of 41, the
                ' input box starts at 47 and the unit label at 110. The list shrinks by the row's
                ' height.
                txtHinweis.Top = cmdKomm.Top - txtHinweis.Height - 3
                lbPause.Top = txtHinweis.Top
                lbZeit.Top = txtHinweis.Top

                lstauswahl.Height = Me.Height - (Me.cmdKomm.Height + txtHinweis.Height + lstauswahl.Top + 3)

                txtHinweis.Left = lbZeit.Left + lbZeit.Width + 3
                lbPause.Text = ""
                lbPause.Visible = True

                lbPause.Left = txtHinweis.Left + txtHinweis.Width + 3

            Else
                cmdCamera.Enabled = True
                cmdKontrolle.Enabled = True

                lbZeit.Visible = True
                lbZeit.Text = "Menge"
                txtHinweis.Width = 60 * AufloesungBreite
                lbZeit.Left = 3
                txtHinweis.Visible = True
                txtHinweis.Enabled = True
                txtHinweis.Top = cmdKomm.Top - txtHinweis.Height - 3
                lbPause.Top = txtHinweis.Top
                lbZeit.Top = txtHinweis.Top
                lstauswahl.Height = Me.Height - (Me.cmdKomm.Height + txtHinweis.Height + lstauswahl.Top + 3)

                txtHinweis.Left = lbZeit.Left + lbZeit.Width + 3
                lbPause.Text = ""
                lbPause.Visible = True
                lbPause.Left = txtHinweis.Left + txtHinweis.Width + 3
            End If

        ElseIf lbUeberschrift.Text = "Raum" Or lbUeberschrift.Text = "Bereich" Then
            cmdErgebnis.Enabled = True
            If SWelcheKette = "Aufstellen" Then
                mnuBack.Text = "Zurück"
                mnuWeiter.Text = "Neu Starten"
            Else
                cmdCamera.Enabled = True
                cmdKontrolle.Enabled = True
            End If

            If ISTEinzAuftrag Then

                mnuWeiter.Enabled = False
            End If
            lbVerfall.Visible = False
        ElseIf lbUeberschrift.Text = "Falle" Then
            cmdAlle.Text = "Alle"
            cmdAlle.Enabled = True
            If Not SWelcheKette = "Aufstellen" Then
                cmdCamera.Enabled = True
                cmdKontrolle.Enabled = True
            End If
        ElseIf lbUeberschrift.Text = "Barcodetausch" Then
            cmdAlle.Text = "Alle"
            cmdCamera.Enabled = True
            cmdKontrolle.Enabled = True
            txtHinweis.Visible = True
            txtHinweis.Enabled = True
            txtHinweis.Left = lbUeberschrift.Left
            txtHinweis.Width = 180 * AufloesungBreite
            txtHinweis.Top = lbUeberschrift.Height + lbUeberschrift.Top + 3
        ElseIf lbUeberschrift.Text = "Fallenwechsel" Or (SWelcheKette = "Kontrolle" And lbUeberschrift.Text = "Falle") Then
            cmdAlle.Text = "Alle"
            cmdCamera.Enabled = True
            cmdKontrolle.Enabled = True

        ElseIf lbUeberschrift.Text = "Kontrolle" Then
            cmdAlle.Text = "Alle"
            cmdCamera.Enabled = False


        ElseIf lbUeberschrift.Text = "Fallenzustand" Then
            cmdAlle.Text = "Alle"
            cmdAlle.Enabled = False
            cmdCamera.Enabled = True
            cmdKontrolle.Enabled = True
            lstauswahl.Height = Me.Height - (Me.cmdKomm.Height + lstauswahl.Top + 3)
        ElseIf lbUeberschrift.Text = "Mangel" Then
            cmdAlle.Text = "Alle"
            cmdAlle.Enabled = False
            chErledigt.Visible = True
            chGenehm.Visible = False
            panBezug.Visible = True
            opStation.Checked = True

            chErledigt.CheckState = CheckState.Unchecked

            cmdCamera.Enabled = True
            cmdKontrolle.Enabled = True

            If ISTEinzAuftrag = True Then
                mnuWeiter.Enabled = False
                lbVerfall.Visible = False
            End If
            chErledigt.Top = cmdKomm.Top - chErledigt.Height - 3
            panBezug.Top = chErledigt.Top - panBezug.Height - 3
            lstauswahl.Height = Me.Height - (lstauswahl.Top + chErledigt.Height + cmdKomm.Height + panBezug.Height + KSCAN_RET_TYPE_CODE_93)
        ElseIf lbUeberschrift.Text = "Maßnahme" Then
            cmdAlle.Text = "Alle"
            cmdAlle.Enabled = False
            chEinschraenken.Visible = False
            chGesamtProjekt.Visible = False

            ' For a normal order, the measure step stacks from the bottom: the done and approval
            ' check boxes share a row 2 pixels above `cmdKomm`, followed by the reference panel,
            ' the quantity row and the article-text button. The list ends 2 pixels above that
            ' button. For example, with `cmdKomm` at 290 and heights of 20, 40, 20 and 25, the
            ' tops are 268, 226, 204 and 177. A list starting at 40 then gets height 135.
            If Not ISTEinzAuftrag Then
                chErledigt.Visible = True
                chGenehm.Visible = True
                panBezug.Visible = True
                btnArtikelText.Visible = True

                btnArtikelText.Text = ""


                lbZeit.Visible = True
                lbZeit.Text = "Menge"
                lbZeit.Left = 3
                txtHinweis.Visible = True
                txtHinweis.Enabled = True
                txtHinweis.Width = 60 * AufloesungBreite
                txtHinweis.Left = (lbZeit.Left + lbZeit.Width + 1 * AufloesungBreite)
                txtHinweis.BringToFront()
                lbPause.Text = ""
                lbPause.Visible = True
                lbPause.Left = (txtHinweis.Left + txtHinweis.Width + 1 * AufloesungBreite)
                lbPause.BringToFront()
                opRaum.Enabled = True
                opStation.Enabled = True
                opStandort.Enabled = True

                chGenehm.Top = cmdKomm.Top - (chGenehm.Height + 2)
                chErledigt.Top = chGenehm.Top
                panBezug.Top = chErledigt.Top - (panBezug.Height + 2)

                lbZeit.Top = panBezug.Top - (txtHinweis.Height + 2)
                txtHinweis.Top = lbZeit.Top
                lbPause.Top = lbZeit.Top
                btnArtikelText.Top = txtHinweis.Top - (btnArtikelText.Height + 2)
                lstauswahl.Height = btnArtikelText.Top - lstauswahl.Top - 2
            Else
                btnArtikelText.Visible = True

                btnArtikelText.Text = ""


                lbZeit.Visible = True
                lbZeit.Text = "Mge."
                lbZeit.Width = 32 * AufloesungBreite
                lbZeit.Left = 3
                txtHinweis.Visible = True
                txtHinweis.Enabled = True
                txtHinweis.Width = 60 * AufloesungBreite
                txtHinweis.Left = (lbZeit.Left + lbZeit.Width + 1 * AufloesungBreite)
                txtHinweis.BringToFront()
                lbPause.Text = ""
                lbPause.Visible = True
                lbPause.BringToFront()
                lbPause.Width = 25 * AufloesungBreite
                lbPause.Left = (txtHinweis.Left + txtHinweis.Width + 1 * AufloesungBreite)
                cboArbeitszeit.Visible = True
                cboArbeitszeit.Left = (lbPause.Left + lbPause.Width + 1 * AufloesungBreite)
                ' This top is set again once the row has been moved just above `cmdKomm`, so the
                ' later assignment is the one that counts.
                cboArbeitszeit.Top = lbZeit.Top
                mnuWeiter.Enabled = False

                opRaum.Visible = False
                opStation.Visible = False
                opStandort.Visible = False
                lbVerfall.Visible = False
                chErledigt.Visible = False
                chGenehm.Visible = False
                panBezug.Visible = False

                txtHinweis.Top = cmdKomm.Top - txtHinweis.Height - 2
                lbZeit.Top = txtHinweis.Top
                lbPause.Top = lbZeit.Top
                cboArbeitszeit.Top = lbPause.Top
                btnArtikelText.Top = txtHinweis.Top - btnArtikelText.Height - 2
                lstauswahl.Height = Me.Height - (btnArtikelText.Height + txtHinweis.Height + cmdKomm.Height + KSCAN_RET_TYPE_CODE_93 + lstauswahl.Top)
            End If
            ' Both variants leave the done box checked and the approval box unchecked, including
            ' when the boxes are hidden.
            chErledigt.CheckState = CheckState.Checked
            chGenehm.CheckState = CheckState.Unchecked
            cmdCamera.Enabled = True
            cmdKontrolle.Enabled = True
        ElseIf lbUeberschrift.Text = "Abw. Befall" Or lbUeberschrift.Text = "Schädling" And STEinstellungen(22).chStatus Then
            cmdAlle.Text = "Alle"
            cmdAlle.Enabled = False
            cmdCamera.Enabled = True
            cmdKontrolle.Enabled = True
        Else

            cmdAlle.Text = "Weiter"
            cmdAlle.Enabled = True
            txtHinweis.Visible = True
            txtHinweis.Enabled = True

            If Not SWelcheKette = "Aufstellen" Then
                cmdCamera.Enabled = True
            Else
                lbVerfall.Visible = False
            End If

        End If

        ' `InStr` also matches "Barcodetausch". On the two device names checked, `SetBeamHold` is
        ' passed False for barcode headings and True for all others. Other devices skip the call.
        If InStr(lbUeberschrift.Text, "Barcode") > 0 Then
            If mdVariable.WelchesGeraet = "Nautiz" Or mdVariable.WelchesGeraet = "Nautiz X3" Then
                SharpExCS.OEM_Catchwell.SetBeamHold(False)
            End If
        Else
            If mdVariable.WelchesGeraet = "Nautiz" Or mdVariable.WelchesGeraet = "Nautiz X3" Then
                SharpExCS.OEM_Catchwell.SetBeamHold(True)
            End If
        End If

        ' Runs after every case. In the "Kontrolle" workflow with setting 22, moving on is always
        ' blocked, and the result button is disabled unless a case has relabelled it "Ende".
        If SWelcheKette = "Kontrolle" And STEinstellungen(22).chStatus Then
            mnuWeiter.Enabled = False
            If cmdErgebnis.Text = "Erg." Then
                cmdErgebnis.Enabled = False
            End If


        End If


    End Sub

End Class
