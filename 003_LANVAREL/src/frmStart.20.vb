' Drives a step-by-step entry sequence in which txtEingKontrolle.Text holds the current step name
' or control-entry number. Weiternavigieren reads that text, together with SWelcheKette and
' lstauswahl.Tag, to set up the next step in lbUeberschrift, lstauswahl and txtHinweis, using
' stored or looked-up defaults. KOederEinstellen preselects a bait and its amount for one of three
' slots. The info buttons open frmInfo for a station and pass any barcode it returns to
' BarcodeVerarbeiten. DeaktIstAktiv is True while a dialog or message box is open, and Option
' Compare Text makes string tests case-insensitive, so "ja" matches "Ja".
Option Compare Text
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Partial Public Class frmStart
	Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles bait slot 1, 2 or 3, using IDKoeder, IDKoeder2 or IDKoeder3 and Anz_Koeder1 to 3;
    ''' any other iWelcherKoeder changes nothing. The three branches differ only in the fields they
    ''' read, so a change to one must be repeated in the others. An ID of Chr(186) only selects the
    ''' first list entry, "Ja" selects index 1, "Nein" selects index 0, and any other ID is looked
    ''' up as list text.
    ''' </summary>
    Private Sub KOederEinstellen(ByVal iWelcherKoeder As Integer)
        Dim sTextEntry As String
        Dim dEinheitVorg As Double
        If iWelcherKoeder = 1 Then
            If Not AufstellenErg.IDKoeder = Chr(186) Then
                ' The lookup runs before the Ja/Nein test, so it is also done for those two IDs,
                ' but its result is used only in the Else branch.
                sTextEntry = EintragAusIDfinden("STKoederEingeschraenkt", AufstellenErg.IDKoeder)
                If AufstellenErg.IDKoeder = "Ja" Then
                    lstauswahl.SelectedIndex = 1
                ElseIf AufstellenErg.IDKoeder = "Nein" Then
                    lstauswahl.SelectedIndex = 0
                Else
                    ' An empty result means the ID has no entry in STKoederEingeschraenkt. The
                    ' code then falls back to the first list item and shows the default unit of
                    ' STKoederEingeschraenkt(0), not that of the stored ID.
                    If Not sTextEntry = "" Then
                        lstauswahl.SelectedItem = sTextEntry
                        ' A stored amount other than Chr(186) takes precedence. Otherwise the
                        ' default unit for this bait ID is fetched through cSchreib, and Option
                        ' Strict Off turns the Double into text.
                        If Not AufstellenErg.Anz_Koeder1 = Chr(186) Then
                            txtHinweis.Text = AufstellenErg.Anz_Koeder1
                        Else
                            cSchreib.KoederEinheitVorgSuchenausDatei(AufstellenErg.IDKoeder, "", dEinheitVorg)
                            txtHinweis.Text = dEinheitVorg
                        End If
                    Else
                        ' Setting SelectedIndex to 0 on an empty ListBox throws, hence the count
                        ' check. With no items, nothing is selected and txtHinweis keeps its text.
                        If lstauswahl.Items.Count <> 0 Then
                            lstauswahl.SelectedIndex = 0
                            cSchreib.KoederEinheitVorgSuchenausDatei(STKoederEingeschraenkt(0).IDKoeder, "", dEinheitVorg)
                            txtHinweis.Text = dEinheitVorg
                        End If
                    End If
                End If
            Else
                If lstauswahl.Items.Count <> 0 Then
                    lstauswahl.SelectedIndex = 0
                End If
            End If
            lstauswahl.Focus()

        ElseIf iWelcherKoeder = 2 Then
            If Not AufstellenErg.IDKoeder2 = Chr(186) Then
                sTextEntry = EintragAusIDfinden("STKoederEingeschraenkt", AufstellenErg.IDKoeder2)
                If AufstellenErg.IDKoeder2 = "Ja" Then
                    lstauswahl.SelectedIndex = 1
                ElseIf AufstellenErg.IDKoeder2 = "Nein" Then
                    lstauswahl.SelectedIndex = 0
                Else
                    If Not sTextEntry = "" Then
                        lstauswahl.SelectedItem = sTextEntry
                        If Not AufstellenErg.Anz_Koeder2 = Chr(186) Then
                            txtHinweis.Text = AufstellenErg.Anz_Koeder2
                        Else
                            cSchreib.KoederEinheitVorgSuchenausDatei(AufstellenErg.IDKoeder2, "", dEinheitVorg)
                            txtHinweis.Text = dEinheitVorg
                        End If
                    Else
                        If lstauswahl.Items.Count <> 0 Then
                            lstauswahl.SelectedIndex = 0
                            cSchreib.KoederEinheitVorgSuchenausDatei(STKoederEingeschraenkt(0).IDKoeder, "", dEinheitVorg)
                            txtHinweis.Text = dEinheitVorg
                        End If
                    End If
                End If
            Else
                If lstauswahl.Items.Count <> 0 Then
                    lstauswahl.SelectedIndex = 0
                End If
            End If
            lstauswahl.Focus()

        ElseIf iWelcherKoeder = 3 Then
            If Not AufstellenErg.IDKoeder3 = Chr(186) Then
                sTextEntry = EintragAusIDfinden("STKoederEingeschraenkt", AufstellenErg.IDKoeder3)
                If AufstellenErg.IDKoeder3 = "Ja" Then
                    lstauswahl.SelectedIndex = 1
                ElseIf AufstellenErg.IDKoeder3 = "Nein" Then
                    lstauswahl.SelectedIndex = 0
                Else
                    If Not sTextEntry = "" Then
                        lstauswahl.SelectedItem = sTextEntry
                        If Not AufstellenErg.Anz_Koeder3 = Chr(186) Then
                            txtHinweis.Text = AufstellenErg.Anz_Koeder3
                        Else
                            cSchreib.KoederEinheitVorgSuchenausDatei(AufstellenErg.IDKoeder3, "", dEinheitVorg)
                            txtHinweis.Text = dEinheitVorg
                        End If
                    Else
                        If lstauswahl.Items.Count <> 0 Then
                            lstauswahl.SelectedIndex = 0
                            cSchreib.KoederEinheitVorgSuchenausDatei(STKoederEingeschraenkt(0).IDKoeder, "", dEinheitVorg)
                            txtHinweis.Text = dEinheitVorg
                        End If
                    End If
                End If
            Else
                If lstauswahl.Items.Count <> 0 Then
                    lstauswahl.SelectedIndex = 0
                End If
            End If
            lstauswahl.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Moves past the current step when it is skipped. In the Kontrolle chain it goes to the next
    ''' activated control entry, the next UV entry, or through Koederwechsel, Roehrenwechsel and
    ''' FalleSaeubern to the end. In the Aufstellen chain it walks through Stationsnummer,
    ''' Koordinaten, Bemerkung and Speichern. Each step writes txtEingKontrolle.Text, because that
    ''' text is what the next call branches on.
    ''' </summary>
    Private Sub Weiternavigieren()

        Dim Lauf As Integer
        Dim StatNummer As Long
        Dim sEintrag As String
        Dim sGebaeude As String
        Dim sBereich As String
        Dim sEbene As String

        Lauf = 0
        sGebaeude = ""
        sBereich = ""
        sEbene = ""
        'wenn die Kontrolle läuft und der Eintrag nicht der letzte Kontrolleintrag ist
        If SWelcheKette = "Kontrolle" Then
            ' Here txtEingKontrolle.Text must hold a number for CInt. Example: "3" starts the
            ' search at 4; if entries 4 and 5 are inactive and 6 is active, Kontrolle(6) runs. If
            ' none of 4 to 10 is active, Lauf reaches 11 and Kontrolle(KSCAN_RET_TYPE_CODE_35)
            ' runs. With "10", Lauf is 11 at once and the loop body never runs.
            If (lstauswahl.Tag = "OptionalEintrag" And Not txtEingKontrolle.Text = "") Then
                Lauf = CInt(txtEingKontrolle.Text) + 1
                Do While Not (Lauf = 11)
                    If Kontrolleintraege(Lauf).KontrAktiviert Then
                        Exit Do
                    Else
                        Lauf = Lauf + 1
                    End If
                Loop
                If Not Lauf > 10 Then
                    If Not txtHinweis.Enabled Then
                        txtEingKontrolle.Text = CStr(Lauf)
                        Application.DoEvents()
                        Kontrolle(Lauf)
                    Else
                        txtEingKontrolle.Text = CStr(Lauf)
                        Application.DoEvents()
                        Kontrolle(Lauf)
                    End If
                Else
                    Kontrolle(KSCAN_RET_TYPE_CODE_35)
                End If
            ElseIf (lstauswahl.Tag = "") Then
                If (txtEingKontrolle.Text = "UV") Then
                    NaechsterUVEintrag()
                End If
            Else
                ' After Koederwechsel the next step is Roehrenwechsel if setting
                ' KSCAN_RET_TYPE_CODE_93 is on, otherwise FalleSaeubern if setting
                ' KSCAN_RET_TYPE_CODE_35 is on, otherwise the chain ends. Each step loads its
                ' list, sets the step text, heading and Tag, and preselects the value held in
                ' UVERG.
                If (txtEingKontrolle.Text = "Koederwechsel") Then
                    If STEinstellungen(KSCAN_RET_TYPE_CODE_93).chStatus Then
                        ListeRoehrenwechsel(SDatenpfad & "\lst_Soma.txt")
                        txtEingKontrolle.Text = "Roehrenwechsel"
                        Application.DoEvents()

                        Application.DoEvents()
                        lbUeberschrift.Text = "Röhrenwechsel"
                        lstauswahl.Tag = "Roehrenwechsel"
                        ' UVERG.RoehreGew is an ID, so it is converted to its list text before
                        ' being selected.
                        sEintrag = EintragAusIDfinden("STRoehrenwechsel", UVERG.RoehreGew)
                        lstauswahl.SelectedItem = sEintrag
                        lstauswahl.Focus()
                    ElseIf STEinstellungen(KSCAN_RET_TYPE_CODE_35).chStatus Then
                        ListeJaNein()
                        txtEingKontrolle.Text = "FalleSaeubern"
                        Application.DoEvents()
                        lbUeberschrift.Text = "Schale säubern"
                        lstauswahl.Tag = "FalleSaeubern"
                        lstauswahl.SelectedItem = UVERG.Schaleges
                        lstauswahl.Focus()
                    Else
                        ' The chain ends by re-enabling mnuWeiter and cmdSpeichern.
                        ' Kontrollerg.sBEfall "8888" sets the step text to "11" and calls
                        ' Kontrolle(KSCAN_RET_TYPE_CODE_35); any other value calls Kontrolle(0).
                        ' This ending appears three times and all copies must stay alike.
                        mnuWeiter.Enabled = True
                        cmdSpeichern.Enabled = True
                        If Kontrollerg.sBEfall = "8888" Then
                            txtEingKontrolle.Text = "11"
                            Application.DoEvents()
                            Kontrolle(KSCAN_RET_TYPE_CODE_35)
                        Else
                            Kontrolle(0)
                        End If
                    End If
                ElseIf txtEingKontrolle.Text = "Roehrenwechsel" Then
                    If STEinstellungen(KSCAN_RET_TYPE_CODE_35).chStatus Then
                        ListeJaNein()
                        txtEingKontrolle.Text = "FalleSaeubern"
                        Application.DoEvents()
                        lbUeberschrift.Text = "Schale säubern"
                        lstauswahl.Tag = "FalleSaeubern"
                        lstauswahl.SelectedItem = UVERG.Schaleges
                        lstauswahl.Focus()
                    Else
                        mnuWeiter.Enabled = True
                        cmdSpeichern.Enabled = True
                        If Kontrollerg.sBEfall = "8888" Then
                            txtEingKontrolle.Text = "11"
                            Application.DoEvents()
                            Kontrolle(KSCAN_RET_TYPE_CODE_35)
                        Else
                            Kontrolle(0)
                        End If
                    End If
                ElseIf txtEingKontrolle.Text = "FalleSaeubern" Then
                    mnuWeiter.Enabled = True
                    cmdSpeichern.Enabled = True
                    If Kontrollerg.sBEfall = "8888" Then
                        txtEingKontrolle.Text = "11"
                        Application.DoEvents()
                        Kontrolle(KSCAN_RET_TYPE_CODE_35)
                    Else
                        Kontrolle(0)
                    End If
                End If
            End If
            'Aufstellen
        ElseIf SWelcheKette = "Aufstellen" Then
            ' From Falle the chain always goes to Stationsnummer. It shows the stored place number
            ' unless that is Chr(186); otherwise it shows a computed number when setting
            ' KSCAN_RET_TYPE_MACRO_PDF417 is on. With that setting off, txtHinweis keeps its text.
            If txtEingKontrolle.Text = "Falle" Then
                txtEingKontrolle.Text = "Stationsnummer"
                Application.DoEvents()
                lbUeberschrift.Text = "Stationsnr."
                ListBoxAktivieren(False)
                If Not AufstellenErg.sPlatznummer = Chr(186) Then
                    txtHinweis.Text = AufstellenErg.sPlatznummer
                Else
                    'Statinsnummer aus der Datei einlesen
                    If STEinstellungen(KSCAN_RET_TYPE_MACRO_PDF417).chStatus Then 'Aufstellen mit Statinsnummer
                        If STEinstellungen(KSCAN_RET_TYPE_BOOKLAND).chStatus Then 'oforg
                            sGebaeude = AufstellenErg.IDZielorg
                        Else
                            sGebaeude = ""
                        End If
                        ' iStatus decides which parts key the lookup: 0 uses neither area nor
                        ' level, 1 keeps only sBereich, and 2 keeps only sEbene, clearing the
                        ' other after GebaeudeEbeneVonRaum. Any other value leaves both as the
                        ' empty strings set at the top.
                        If STEinstellungen(15).iStatus = 0 Then
                            sBereich = ""
                            sEbene = ""
                        ElseIf STEinstellungen(15).iStatus = 1 Then
                            cSchreib.GebaeudeEbeneVonRaum(AufstellenErg.IDRaum, AufstellenErg.IdProjekt, sBereich, sEbene, Start_IDStandort)
                            sEbene = ""
                        ElseIf STEinstellungen(15).iStatus = 2 Then
                            cSchreib.GebaeudeEbeneVonRaum(AufstellenErg.IDRaum, AufstellenErg.IdProjekt, sBereich, sEbene, Start_IDStandort)
                            sBereich = ""
                        End If
                        ' sGebaeude is AufstellenErg.IDZielorg only when setting
                        ' KSCAN_RET_TYPE_BOOKLAND is on. The number is shown fully selected, so
                        ' typing replaces it.
                        StatNummer = cSchreib.letzteStatNummer(sGebaeude, sEbene, sBereich, Start_IDStandort, Start_idProjekt)
                        txtHinweis.Text = StatNummer
                        txtHinweis.SelectionStart = 0
                        txtHinweis.SelectionLength = Len(txtHinweis.Text)
                    End If
                End If
                txtHinweis.Focus()
            ElseIf txtEingKontrolle.Text = "Stationsnummer" Then
                ' These steps advance only while txtHinweis is empty; if it holds text, a skip
                ' does nothing. Example: on Stationsnummer with an empty field, the next step is
                ' Koordinaten, prefilled from AufstellenErg.sKoordinaten unless that is Chr(186).
                If txtHinweis.Text = "" Then
                    txtEingKontrolle.Text = "Koordinaten"
                    Application.DoEvents()
                    lbUeberschrift.Text = "Koordinaten"
                    ListBoxAktivieren(False)
                    If Not AufstellenErg.sKoordinaten = Chr(186) Then
                        txtHinweis.Text = AufstellenErg.sKoordinaten
                    End If
                    txtHinweis.Focus()
                End If
            ElseIf txtEingKontrolle.Text = "Koordinaten" Then
                If txtHinweis.Text = "" Then
                    ListBoxAktivieren(False)
                    txtEingKontrolle.Text = "Bemerkung"
                    Application.DoEvents()
                    lbUeberschrift.Text = "Bemerkung"
                    txtEingKontrolle.Text = "Bemerkung"
                    If Not AufstellenErg.sBemerkung = Chr(186) Then
                        txtHinweis.Text = AufstellenErg.sBemerkung
                    Else
                        txtHinweis.Text = ""
                    End If
                    txtHinweis.Focus()
                End If
            ElseIf txtEingKontrolle.Text = "Bemerkung" Then
                If txtHinweis.Text = "" Then
                    ListBoxAktivieren(True)
                    lbUeberschrift.Text = "Speichern"
                    ListeJaNein()
                    txtEingKontrolle.Text = "Speichern"
                    Application.DoEvents()
                    lstauswahl.SelectedIndex = 0
                    lstauswahl.Tag = "Speichern"
                End If
            ElseIf txtEingKontrolle.Text = "Schaedling" Or txtEingKontrolle.Text = "Koeder" Then
                txtEingKontrolle.Text = "Stationsnummer"
                Application.DoEvents()
                lbUeberschrift.Text = "Stationsnr."
                ListBoxAktivieren(False)
                If Not AufstellenErg.sPlatznummer = Chr(186) Then
                    txtHinweis.Text = AufstellenErg.sPlatznummer
                Else
                    'Statinsnummer aus der Datei einlesen
                    If STEinstellungen(22).chStatus Then
                        If STEinstellungen(KSCAN_RET_TYPE_MACRO_PDF417).chStatus Then 'Aufstellen mit Statinsnummer
                            If STEinstellungen(KSCAN_RET_TYPE_BOOKLAND).chStatus Then 'oforg
                                sGebaeude = Kontrollerg.idZielorg
                            Else
                                sGebaeude = ""
                            End If
                            If STEinstellungen(15).iStatus = 0 Then
                                sBereich = ""
                                sEbene = ""
                            ElseIf STEinstellungen(15).iStatus = 1 Then
                                cSchreib.GebaeudeEbeneVonRaum(Kontrollerg.idRaum, Kontrollerg.idProjekt, sBereich, sEbene, Start_IDStandort)
                                sEbene = ""
                            ElseIf STEinstellungen(15).iStatus = 2 Then
                                cSchreib.GebaeudeEbeneVonRaum(AufstellenErg.IDRaum, AufstellenErg.IdProjekt, sBereich, sEbene, Start_IDStandort)
                                sBereich = ""
                            End If
                            StatNummer = cSchreib.letzteStatNummer(sGebaeude, sEbene, sBereich, AufstellenErg.IdStandort, AufstellenErg.IdProjekt)
                            txtHinweis.Text = StatNummer
                            txtHinweis.SelectionStart = 0
                            txtHinweis.SelectionLength = Len(txtHinweis.Text)
                        End If
                    End If
                End If
                txtHinweis.Focus()
            End If
        End If
        ' Whatever step was reached, non-empty text in a visible txtHinweis ends up fully
        ' selected, so the next input overwrites it.
        If txtHinweis.Visible Then
            If Len(txtHinweis.Text) > 0 Then
                txtHinweis.SelectionStart = 0
                txtHinweis.SelectionLength = Len(txtHinweis.Text)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows frmInfo for the current station. An index of 1000000 only shows a message, and the
    ''' button stays disabled while the dialog is open. Focus is set before ShowDialog so it returns
    ''' to the visible input field. A barcode left in gsUebernehmenBArcode is then handled as if it
    ''' had been scanned.
    ''' </summary>
    Private Sub cmdInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdInfo.Click
        'infobutton enabled auf false setzen
        Dim frm As frmInfo
        Try

            DeaktIstAktiv = True
            cmdInfo.Enabled = False
            If Not IndexLetzter_Kontrolleintrag = 1000000 Then 'v86
                frm = New frmInfo
                frm.IIndex = IndexLetzter_Kontrolleintrag
                If lstauswahl.Visible Then
                    lstauswahl.Focus()
                Else
                    txtHinweis.Focus()
                End If
                ' Cleared before the dialog, so only a barcode set during this dialog is processed
                ' afterwards.
                gsUebernehmenBArcode = "" 'gkvar
                frm.ShowDialog()
                DeaktIstAktiv = False
                cmdInfo.Enabled = True
                If Not gsUebernehmenBArcode = "" Then
                    lbUeberschrift.Text = "Scan"
                    txtHinweis.Focus()
                    BarcodeVerarbeiten(gsUebernehmenBArcode, False, "")
                    If txtHinweis.Visible Then
                        txtHinweis.Focus()
                    Else
                        lstauswahl.Focus()
                    End If
                End If
                frm.Dispose()
                frm = Nothing
            Else
                DeaktIstAktiv = True
                MsgBox("Keine Information verfügbar")
                DeaktIstAktiv = False
            End If
            cmdInfo.Enabled = True
            KeinKeyUpN = False

        Catch excep As System.Exception
            DeaktIstAktiv = True
            If excep.Message.ToString <> "" Then
                MsgBox(excep.Message.ToString)
            End If
            DeaktIstAktiv = False
        End Try

    End Sub
    ''' <summary>
    ''' Shows frmInfo for the station after the current one. The button is disabled at once to block
    ''' repeat clicks and is re-enabled on every exit, including the error handler. Example: with
    ''' SStationen bounds 0 to 9 and index 4, frmInfo gets IIndex 5. With index 9 only a message
    ''' appears, naming Projekt or Standort depending on GesProjektEinlesen.
    ''' </summary>
    Private Sub cmdNachfolger_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNachfolger.Click
        On Error GoTo FehlerbehandlungVonBefehlscmdNachfolger_Click
        cmdNachfolger.Enabled = False
        Dim frm As frmInfo
        Dim sProjektOderStandort As String
        sProjektOderStandort = ""
        'Information anzeigen
        If Not IndexLetzter_Kontrolleintrag = 1000000 Then 'v86
            DeaktIstAktiv = True
            frm = New frmInfo
            'nicht die letzte Station im Projekt
            If Not UBound(SStationen) = IndexLetzter_Kontrolleintrag Then
                frm.IIndex = IndexLetzter_Kontrolleintrag + 1
                gsUebernehmenBArcode = "" 'gkvar
                'Forminfo anzeigen
                frm.ShowDialog()

                DeaktIstAktiv = False
                cmdNachfolger.Enabled = True
                If Not gsUebernehmenBArcode = "" Then
                    lbUeberschrift.Text = "Scan"
                    txtHinweis.Focus()
                    BarcodeVerarbeiten(gsUebernehmenBArcode, False, "")
                End If
            Else
                'Die letzte Station des Projekts anzeigen
                DeaktIstAktiv = True
                If GesProjektEinlesen Then
                    sProjektOderStandort = "Projekt"
                Else
                    sProjektOderStandort = "Standort"
                End If
                MsgBox("Die Station ist die letzte in diesem " & sProjektOderStandort)
                DeaktIstAktiv = False
            End If
            frm.Dispose()
            frm = Nothing
        Else
            DeaktIstAktiv = True
            MsgBox("Keine Information verfügbar.")
            DeaktIstAktiv = False
        End If
        cmdNachfolger.Enabled = True
        Exit Sub
FehlerbehandlungVonBefehlscmdNachfolger_Click:
        DeaktIstAktiv = True
        MsgBox(Err.Description)
        DeaktIstAktiv = False
        cmdNachfolger.Enabled = True
    End Sub
    ''' <summary>
    ''' Shows frmInfo for the station before the current one and appends " Vorgänger" to its
    ''' heading. Example: index 3 opens it with IIndex 2. Index 0 is the first station and only gets
    ''' a message naming Projekt or Standort, and 1000000 means there is no entry. Errors jump to
    ''' the handler, which shows Err.Description.
    ''' </summary>
    Private Sub cmdVorgaenger_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error GoTo FehlerbehandlungVonBefehlscmdVorgaenger_Click
        Dim sProjektOderStandort As String
        Dim frm As frmInfo
        sProjektOderStandort = ""
        DeaktIstAktiv = True
        frm = New frmInfo

        'Information anzeigen
        If IndexLetzter_Kontrolleintrag = 1000000 Then
            MsgBox("Keine Information verfügbar.")
            DeaktIstAktiv = False
        ElseIf Not IndexLetzter_Kontrolleintrag = 0 Then
            frm.IIndex = IndexLetzter_Kontrolleintrag - 1
            frm.lbUeberschrift.Text = frm.lbUeberschrift.Text & " Vorgänger"
            frm.ShowDialog()
            DeaktIstAktiv = False
        Else
            DeaktIstAktiv = True
            If GesProjektEinlesen Then
                sProjektOderStandort = "Projekt"
            Else
                sProjektOderStandort = "Standort"
            End If
            'Meldung anzeigen, nichts weiteres mehr tun
            MsgBox("Die Station ist die erste in diesem " & sProjektOderStandort)
            DeaktIstAktiv = False
        End If
        frm = Nothing
        Exit Sub
FehlerbehandlungVonBefehlscmdVorgaenger_Click:
        DeaktIstAktiv = True
        MsgBox(Err.Description)
        DeaktIstAktiv = False
        frm = Nothing
    End Sub
    Private Sub mnuWeiter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWeiter.Click
        WeiterTasteMenue()
    End Sub
    ''' <summary>
    ''' The menu text chooses the action: "Überspringen" skips the step through Weiternavigieren.
    ''' Any other text clears txtKM, calls cSchreib.NeueDatei(False) and restarts with an empty
    ''' string.
    ''' </summary>
    Private Sub WeiterTasteMenue()
        Dim stxtKM As String
        stxtKM = ""

        If mnuWeiter.Text = "Überspringen" Then
            Weiternavigieren()
        Else
            txtKM.Text = ""
            cSchreib.NeueDatei(False)
            NeuStarten(stxtKM)
        End If
    End Sub

    Private Sub frmStart_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' While KeinAktivieren is True, reactivating the form, for example when a dialog closes,
        ' leaves DeaktIstAktiv unchanged.
        If KeinAktivieren = False Then
            DeaktIstAktiv = False
        End If
    End Sub

    Private Sub frmStart_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Every close request passes through here, including the Me.Close inside Beenden; the
        ' guard in Beenden stops the repeat.
        Beenden()
    End Sub
    ''' <summary>
    ''' Closing validates the fields in view, as Windows validates only the active one. Mono's Close
    ''' validates every child, so the hidden, empty time and pause fields would refuse to let the
    ''' program end. While no field has the focus yet (Load ending the program), none is validated.
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return ActiveControl Is Nothing OrElse ValidateChildren(ValidationConstraints.Visible)
    End Function
    ''' <summary>
    ''' On an M3 device, sets RightDownKey to 0 under the SideKey registry key, creating the key if
    ''' it is missing. Warns when DSNichtOk is non-empty, putting its text in front of the backup
    ''' warning, then closes the form and exits.
    ''' </summary>
    Private Sub Beenden()
        Dim localKey As RegistryKey
        ' Application.Exit raises Closing again, which calls Beenden; once is enough (Mono's
        ' Application.Exit, unlike Windows', doesn't guard against this).
        Static bBeendet As Boolean
        ' bBeendet is Static, so it keeps its value between calls. Me.Close below raises Closing
        ' again, and this check makes that second call return at once.
        If bBeendet Then Exit Sub
        bBeendet = True
        DeaktIstAktiv = True
        If WelchesGeraet = "M3" Then
            'Hardware Sidekey enable
            localKey = Registry.LocalMachine.OpenSubKey("ControlPanel\KeyPad\SideKey", True)
            ' OpenSubKey returns Nothing for a missing key, so the key is created then. The value
            ' is written only when the key could be opened.
            If localKey Is Nothing Then
                localKey = Registry.LocalMachine.CreateSubKey("ControlPanel\KeyPad\SideKey")
            Else
                localKey.SetValue("RightDownKey", 0)
            End If
            If Not IsNothing(localKey) Then localKey.Close()
        End If
        ' The message box is modal, so the program does not close until the warning is
        ' acknowledged.
        If Not DSNichtOk = "" Then
            DeaktIstAktiv = True
            MsgBox(DSNichtOk & " Achtung! Die Datensicherung konnte nicht geschrieben werden. Starten Sie das Gerät neu (reset). Wenn das Problem weiterhin auftritt wenden Sie sich an den Support.")
            DeaktIstAktiv = False
        End If
        Me.Close()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' With a heading containing "Barcode" on an M3, F14 calls ScanRead only while m_bKeyFlag is
    ''' False, setting the flag first. With the heading "Projekt", ScanRead runs whatever the flag
    ''' is. Either way the key is marked handled.
    ''' </summary>
    Private Sub frmStart_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        'Ausnahme hier bei F14, sonst feuern mehrere Events. Das Key-up wird nicht in allen Formen verwendet.
        If e.KeyCode = Keys.F14 Then
            If InStr(lbUeberschrift.Text, "Barcode") > 0 Then 'downKey Sidescanner
                If WelchesGeraet = "M3" Then
                    If m_bKeyFlag = False Then
                        m_bKeyFlag = True
                        ScanRead(False)
                    End If
                End If
            ElseIf lbUeberschrift.Text = "Projekt" Then
                If WelchesGeraet = "M3" Then
                    If m_bKeyFlag = False Then
                        m_bKeyFlag = True
                    End If
                    ScanRead(False)
                End If
            End If
            e.Handled = True
        ElseIf e.KeyCode = Keys.Return Then
            ' ReturnTasteSperren swallows a single Return key-up: the flag is reset here, so the
            ' next Return passes through.
            If ReturnTasteSperren = True Then
                ReturnTasteSperren = False
                e.Handled = True
            End If
        End If
    End Sub
End Class
