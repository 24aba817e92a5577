' Clears and refills the form's working records before a new barcode scan: Kontrollerg for
' controls, AufstellenErg for setting up, and UVERG. KontrolleAnfang and Aufstellenfang put the
' screen into barcode entry and call their matching reset routine. They then refill employee,
' project, site, room and a timestamp from the form's own state. Unset fields get the Chr(186)
' marker rather than an empty string. Option Compare Text makes string comparisons in this file
' case-insensitive.
Option Compare Text
Partial Public Class frmStart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Room, building, image ID and measure are copied into locals first because
    ''' Kontrollergzuruecksetzen overwrites them in Kontrollerg. With RaumAbfragen True the routine
    ''' returns right after the reset, so room, single-order data, project, site and the UI lock
    ''' below are not applied.
    ''' </summary>
    Private Sub KontrolleAnfang(Optional ByVal RaumAbfragen As Boolean = False)
        Dim sIDRAUM As String = ""
        Dim gebaeude As String = ""
        Dim sidFuerBild As String = ""
        Dim sIDMassnahme As String = ""
        lbUeberschrift.Text = "Barcode"
        lstauswahl.Tag = "Kontrolle"
        txtEingKontrolle.Text = "Barcode"
        'Eingabefelder leeren
        txtKM.Text = ""
        txtHinweis.Text = ""
        cboArbeitszeit.Text = ""

        ' The form's IDRaum is replaced only when the previous control record had a non-empty
        ' room.
        sIDRAUM = Kontrollerg.idRaum
        If sIDRAUM <> "" Then
            Me.IDRaum = sIDRAUM
        End If
        gebaeude = Kontrollerg.idGebaeude
        sidFuerBild = Kontrollerg.sIDFuerBild
        sIDMassnahme = Kontrollerg.idMassnahme
        m_bReading = False
        ' bAlles False means trap and bait fields are cleared only if STEinstellungen(22).chStatus
        ' is False.
        Kontrollergzuruecksetzen(False)
        If RaumAbfragen = True Then
            'bei einem Abfragen von einer alten Kontrolle gehts halt nicht!
            Return
        End If

        If (IsNothing(Me.IDRaum) = False) Then
            Kontrollerg.idRaum = Me.IDRaum
        End If

        'bei Einzelauftrag wird der Raum mit dem bisherigen Einzelauftrag überschrieben!
        If ISTEinzAuftrag = True Then
            ' In single-order mode the four saved values are written back, replacing the room set
            ' just above even when the saved room is empty.
            Kontrollerg.idGebaeude = gebaeude
            Kontrollerg.idRaum = sIDRAUM
            Kontrollerg.sIDFuerBild = sidFuerBild
            If sidFuerBild <> "" Then
                Start_sIDFuerBild = sidFuerBild
            End If
            Kontrollerg.idMassnahme = sIDMassnahme


        End If

        Kontrollerg.idMitarbeiter = Me.IdMitarbeiter
        Kontrollerg.idProjekt = Start_idProjekt

        Kontrollerg.IDStandort = Start_IDStandort
        ' The 24-hour timestamp is stored as text in day.month.year order.
        Kontrollerg.sDatum = Format(Now, "dd.MM.yyyy HH:mm:ss")

        ''Prüfen nach Verfall
        lbVerfall.BackColor = Color.Green
        lbVerfall.Text = ""
        ' The expiry label is reset to green, emptied and hidden for the new scan.
        lbVerfall.Visible = False

        ''Aufgabe 709: Falle deaktivieren:
        cmdSpeichern.Enabled = False
        ' Saving and the list box stay disabled until later code enables them.
        ListBoxAktivieren(False)
    End Sub
    ''' <summary>
    ''' Same sequence for setting up a trap. Because the reset is called without bAlles, target
    ''' organism, trap, baits and bait counts carry over from the previous setup. The routine ends
    ''' with focus on txtHinweis.
    ''' </summary>
    Private Sub Aufstellenfang()

        lbUeberschrift.Text = "Barcode"
        lstauswahl.Tag = "Raum"
        txtEingKontrolle.Text = "Barcode"

        m_bReading = False
        AufstellenZuruecksetzen(False)
        If IsNothing(Me.IDRaum) = False Then
            AufstellenErg.IDRaum = Me.IDRaum
        End If

        AufstellenErg.idMitarbeiter = Me.IdMitarbeiter
        AufstellenErg.IdProjekt = Me.Start_idProjekt
        AufstellenErg.IdStandort = Start_IDStandort
        AufstellenErg.sDatum = Format(Now, "dd.MM.yyyy HH:mm:ss")

        ''Aufgabe 709: Falle deaktivieren:
        cmdSpeichern.Enabled = False
        ListBoxAktivieren(False)
        txtHinweis.Focus()
    End Sub
    ''' <summary>
    ''' bAlles True also marks target organism, trap, bait IDs and bait counts as unset. The
    ''' remaining fields are marked in every call.
    ''' </summary>
    Private Sub AufstellenZuruecksetzen(ByVal bAlles As Boolean)
        If (bAlles) Then
            AufstellenErg.IDZielorg = Chr(186)
            AufstellenErg.IDFalle = Chr(186)
            AufstellenErg.IDKoeder = Chr(186)
            AufstellenErg.Anz_Koeder1 = Chr(186)
            AufstellenErg.Anz_Koeder2 = Chr(186)
            AufstellenErg.Anz_Koeder3 = Chr(186)
            AufstellenErg.IDKoeder2 = Chr(186)
            AufstellenErg.IDKoeder3 = Chr(186)
        End If

        AufstellenErg.idMitarbeiter = Chr(186)
        AufstellenErg.IdProjekt = Chr(186)
        AufstellenErg.IDRaum = Chr(186)
        AufstellenErg.IdStandort = Chr(186)
        AufstellenErg.sBarcode = Chr(186)
        AufstellenErg.sDatum = Chr(186)
        AufstellenErg.sKoordinaten = Chr(186)
        AufstellenErg.sPlatznummer = Chr(186)
        AufstellenErg.sBemerkung = Chr(186)
    End Sub
    Private Sub Kontrollergzuruecksetzen(ByVal bAlles As Boolean)

        ' Or lets bAlles True force the clear. With setting 22 on and bAlles False, trap state,
        ' baits, counts, project, building, site and room are kept from the last control.
        If STEinstellungen(22).chStatus = False Or bAlles = True Then
            Kontrollerg.Fallegewechselt = "Nein"
            Kontrollerg.idFallenzustand = Chr(186)
            Kontrollerg.idKoeder = Chr(186)
            Kontrollerg.idKoeder2 = Chr(186)
            Kontrollerg.idKoeder3 = Chr(186)
            Kontrollerg.AnzKoeder1 = "0"
            Kontrollerg.AnzKoeder2 = "0"
            Kontrollerg.AnzKoeder3 = "0"
            Kontrollerg.idZielorg = "0"

            Kontrollerg.idProjekt = Me.Start_idProjekt
            Kontrollerg.idGebaeude = ""
            Kontrollerg.IDStandort = Me.Start_IDStandort
            Kontrollerg.idRaum = Chr(186)

            Kontrollerg.FalleUebernommen = False
            Kontrollerg.KOeder1Uebernommen = False
            Kontrollerg.KOeder2Uebernommen = False
            Kontrollerg.KOeder3Uebernommen = False

        End If
        ' With bAlles True and setting 22 on, the block above first sets the taken-over flags to
        ' False, then this branch sets them to True. With setting 22 off they end False.
        If bAlles = True Then
            If STEinstellungen(22).chStatus = False Then
                Kontrollerg.FalleUebernommen = False
                Kontrollerg.KOeder1Uebernommen = False
                Kontrollerg.KOeder2Uebernommen = False
                Kontrollerg.KOeder3Uebernommen = False
            Else
                Kontrollerg.FalleUebernommen = True
                Kontrollerg.KOeder1Uebernommen = True
                Kontrollerg.KOeder2Uebernommen = True
                Kontrollerg.KOeder3Uebernommen = True
            End If
        End If
        Kontrollerg.sBarcode = Chr(186)
        Kontrollerg.IDMangel = Chr(186)
        Kontrollerg.idMassnahme = Chr(186)
        ' The employee is copied from the form instead of being marked unset.
        Kontrollerg.idMitarbeiter = IdMitarbeiter
        Kontrollerg.Koordinaten = Chr(186)
        Kontrollerg.NeuerBarcode = "0"
        Kontrollerg.Platznummer = Chr(186)
        Kontrollerg.sBEfall = Chr(186)
        Kontrollerg.sDatum = Format(Now, "dd.MM.yyyy HH:mm:ss")
        Kontrollerg.BarcodeGefunden = False
        Kontrollerg.istDeaktiv = False
        Kontrollerg.Speichern = "Nein"
        Kontrollerg.MengeMassnahme = Chr(186)
        Kontrollerg.Anrede = ""
        Kontrollerg.Vorname = ""
        Kontrollerg.Nachname = ""
        Kontrollerg.PLZ = ""
        Kontrollerg.Ort = ""
        Kontrollerg.Strasse = ""
        Kontrollerg.Arbeitszeit = ""
        Kontrollerg.sIDFuerBild = ""
        Kontrollerg.sBezFuerBild = ""
        Kontrollerg.istdummy = False
        ' istGescannt holds the string form of False, not a Boolean.
        Kontrollerg.istGescannt = CStr(False)

        Kontrollerg.Fallenart = ""

        Kontrollerg.sBezArtikelFuerMassnahme = ""
        Kontrollerg.idArtikelFMassNahme = ""
        Kontrollerg.SeinheitFuerArtMassn = ""
        Kontrollerg.bAktiv = True

        ' Unchecking keeps the deactivate box consistent with bAktiv True.
        chDeaktivieren.Checked = False
        ''Aufgabe 709: Falle deaktivieren:
        cmdSpeichern.Enabled = False
    End Sub
    ''' <summary>
    ''' Pest counts are reset to "0", exchange flags to "Nein" and the date to empty. UVReih
    ''' restarts at 1 and saving is disabled.
    ''' </summary>
    Private Sub UVErgzuruecksetzen()
        UVERG.IdMitarbeiter = Chr(186)
        UVERG.KoederGew = "Nein"
        UVERG.RoehreGew = "Nein"
        UVERG.sBarcode = Chr(186)
        UVERG.Schaedl1 = "0"
        UVERG.schaedl2 = "0"
        UVERG.Schaedl3 = "0"
        UVERG.Schaedl4 = "0"
        UVERG.Schaedl5 = "0"
        UVERG.Schaedl6 = "0"
        UVERG.Schaedl7 = "0"
        UVERG.Schaleges = "Nein"
        UVERG.sDatum = ""
        UVReih = 1
        cmdSpeichern.Enabled = False
    End Sub
End Class
