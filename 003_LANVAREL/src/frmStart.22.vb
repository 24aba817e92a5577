' Handles the OK action of a multi-step data-entry form, plus its menu, sound, comment dialog and
' external-program buttons. OKKlicken first validates the entries. It then picks exactly one
' branch from the heading text, the list's Tag, the active chain (SWelcheKette) and the
' single-order flag. Depending on the branch it writes a tab-separated record through
' cSchreib.DS_Schreiben, opens a modal dialog or moves to the next list. Every message box and
' dialog is wrapped by setting the shared DeaktIstAktiv flag to True and back to False. Option
' Compare Text makes all the string tests on headings, tags and chains case-insensitive.
Option Compare Text

Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing
Imports System.Math
Imports System.Runtime.InteropServices


Partial Public Class frmStart
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Checks run in a fixed order: Eingabetest, the deactivation checkbox, the numeric km test,
    ''' then kmLogikKontrolle. Only after all of them is cmdOK disabled, so an input error leaves OK
    ''' usable. The first ElseIf that matches wins, so branch order matters. For example, the logout
    ''' tags are tested before the generic "list visible" branch. The Barcode branches are reached
    ''' only while the list is hidden.
    ''' </summary>
    Private Sub OKKlicken()
        KeinKeyUpN = False
        Dim akt As Integer
        Dim ok As Boolean
        ' The de-DE culture is used only to parse the time typed in the two logout branches. It is
        ' released on every normal exit and on the logout validation exits.
        Dim us As Globalization.CultureInfo = New System.Globalization.CultureInfo("de-DE")
        Dim kmstand As String
        Dim kmtand As String
        Dim kmst As String
        Dim outlook As String
        akt = 0
        outlook = ""
        DeaktivierenIstSichtbar = False
        ' An Eingabetest failure returns before any state changes, apart from KeinKeyUpN and
        ' DeaktivierenIstSichtbar.
        If Eingabetest() = False Then
            DeaktIstAktiv = True
            MsgBox("Als Eingabe sind nur Zahlen erlaubt.")
            DeaktIstAktiv = False
            txtHinweis.Focus()
            Exit Sub
        End If
        ' Kontrollerg.bAktiv changes only while the checkbox is visible; otherwise it keeps its
        ' earlier value. A checked box means inactive.
        If chDeaktivieren.Visible = True Then
            If chDeaktivieren.Checked = True Then
                Kontrollerg.bAktiv = False
            Else
                Kontrollerg.bAktiv = True
            End If
        End If
        ' An empty km field passes this test. Only non-empty text that IsNumeric rejects stops the
        ' OK action.
        If txtKM.Visible = True Then
            If Not txtKM.Text = "" Then
                If Not IsNumeric(txtKM.Text) Then
                    DeaktIstAktiv = True
                    MsgBox("Als Eingabe sind nur Zahlen erlaubt.")
                    DeaktIstAktiv = False
                    txtKM.Focus()
                    Exit Sub
                End If
            End If
        End If
        ' The restriction checkbox is hidden from here on, even if a later check returns early.
        chEinschraenken.Visible = False
        ' outlook holds the selected list text, or "" with no selection. It is read only by the
        ' "Chargen festlegen" branch.
        If lstauswahl.SelectedIndex = -1 Then
            outlook = ""
        Else
            outlook = lstauswahl.SelectedItem.ToString
        End If
        InputPanel1.Enabled = False
        DeaktIstAktiv = False
        Ext_Prgramm_Lief = False
        ' The hint text is captured before any branch can change txtHinweis. The Barcode branches
        ' hand this snapshot to BarcodeVerarbeiten.
        Dim HinweisVersion As String = txtHinweis.Text
        If txtKM.Visible = True Then
            ' A True result from kmLogikKontrolle aborts while cmdOK is still enabled, so the user
            ' can correct the value and press OK again.
            If kmLogikKontrolle() = True Then
                us = Nothing
                Exit Sub
            End If
        End If
        ' From here on, only branches that need another attempt re-enable OK: Chargen, a missing
        ' Pause field, a cancelled address and a Befall entry without a selection.
        cmdOK.Enabled = False
        ' A defect in a single order passes the selected index and the number in txtEingKontrolle
        ' to VariableEingabenVErarbeiten. CInt requires that text to be numeric.
        If lbUeberschrift.Text = "Mangel" And ISTEinzAuftrag = True Then
            akt = lstauswahl.SelectedIndex
            VariableEingabenVErarbeiten(akt, CInt(txtEingKontrolle.Text), "")
            Kontrolle(KSCAN_RET_TYPE_CODE_35)
            cmdSpeichern.Enabled = True
            cmdKomm.Enabled = True
        ElseIf lbUeberschrift.Text = "Maßnahme" And ISTEinzAuftrag Then
            Kontrollerg.sBEfall = "0"
            akt = lstauswahl.SelectedIndex
            VariableEingabenVErarbeiten(akt, CInt(txtEingKontrolle.Text), "")
            Dim idKontEintr As Integer
            Dim idMang As Integer
            Index_KontrolleintragErmitteln(idKontEintr, idMang)
            Kontrolle(idKontEintr)
            cmdSpeichern.Enabled = True
            cmdKomm.Enabled = True
        ElseIf (lbUeberschrift.Text = "Bereich" And SWelcheKette = "Kontrolle" And ISTEinzAuftrag) Then
            akt = lstauswahl.SelectedIndex
            IDRaum = RaumD(akt).IDRAUM

            Kontrollerg.idRaum = IDRaum
            start_IdRaum = IDRaum

            Kontrollerg.idGebaeude = IDGebaeudeVonIDRaum(IDRaum, Start_idProjekt, Start_IDStandort)
            If ISTEinzAuftrag = True Then
                ' An existing image ID is kept. A new one joins building, next number and device
                ' name with "__", so building "12", number "7" and device "PDA1" give
                ' "12__7__PDA1".
                If Kontrollerg.sIDFuerBild = "" Then
                    Dim clses As New clsEinstellungen
                    Kontrollerg.sIDFuerBild = clses.NaechsteNummer()
                    Kontrollerg.sIDFuerBild = Kontrollerg.idGebaeude & "__" & Kontrollerg.sIDFuerBild & "__" & GeraeteName
                    clses = Nothing
                End If
            Else
                Kontrollerg.sIDFuerBild = Kontrollerg.idGebaeude
            End If
            ' Start_sIDFuerBild mirrors the image ID so that cmdCommOeffnen and later steps see
            ' the same value.
            Start_sIDFuerBild = Kontrollerg.sIDFuerBild
            Dim idKontEintr As Integer
            Dim idMang As Integer
            ' The address dialog is modal; AdresseAbbrechen is read after it closes. On a cancel,
            ' the room list is reloaded from lst_Raum.txt for the current site and project, the
            ' buttons are reset and the first room is selected.
            DeaktIstAktiv = True
            Dim frm As New frmAdresse
            frm.ShowDialog()
            If AdresseAbbrechen = False Then
                Index_KontrolleintragErmitteln(idKontEintr, idMang)
                Kontrolle(idMang)
                cmdSpeichern.Enabled = True
                cmdKomm.Enabled = True
            Else
                ListeEbene(SDatenpfad & "\lst_Raum.txt", Start_IDStandort, Start_idProjekt)
                lbVerfall.BackColor = System.Drawing.Color.Yellow
                lbVerfall.Visible = False
                cmdInfo.Enabled = False
                cmdOK.Enabled = True
                cmdNachfolger.Enabled = False
                cmdInfo.Enabled = False
                If lstauswahl.Items.Count <> 0 Then
                    lstauswahl.SelectedIndex = 0
                End If
                lstauswahl.Focus()
            End If
            ' The address form is disposed on both the confirm and the cancel path.
            frm.Dispose()
            DeaktIstAktiv = False
        ElseIf lbUeberschrift.Text = "Menü" And outlook = "Chargen festlegen" Then
            DeaktIstAktiv = True
            Dim frm As New frmChargen
            frm.IDStandort = Start_IDStandort
            frm.IDProjekt = Start_idProjekt
            frm.ShowDialog()
            DeaktIstAktiv = False
            cmdOK.Enabled = True
            frm.Dispose()
        ElseIf lbUeberschrift.Text = "Standort-Bem." Then
            If txtBemerkung.Text = "" Then
                VorhBemerkung = ""
                ' For an empty remark the DS22 record holds project, site, an empty text field
                ' and the time, like the filled form below.
                If cSchreib.DS_Schreiben("DS22" & Chr(9) & Start_idProjekt.ToString & Chr(9) & Start_IDStandort.ToString & Chr(9) & Chr(9) & Format(Now, "dd.MM.yyyy HH:mm:ss"), ok) = False Then
                    DeaktIstAktiv = True
                    MsgBox("Die Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                    DeaktIstAktiv = False
                End If
            Else
                ' VorhBemerkung keeps the text to show next time; the text box is cleared.
                VorhBemerkung = txtBemerkung.Text
                If cSchreib.DS_Schreiben("DS22" & Chr(9) & Start_idProjekt.ToString & Chr(9) & Start_IDStandort.ToString & Chr(9) & txtBemerkung.Text & Chr(9) & Format(Now, "dd.MM.yyyy HH:mm:ss"), ok) = False Then
                    DeaktIstAktiv = True
                    MsgBox("Die Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                    DeaktIstAktiv = False
                End If

            End If
            ' The text box is cleared after either outcome of the write, so a failed remark is not
            ' kept in the field.
            txtBemerkung.Text = ""
            MenueAuswahl("Grund")
            If lstauswahl.Items.Count <> 0 Then
                lstauswahl.SelectedIndex = 0
            End If
        ElseIf lbUeberschrift.Text = "Pause" Then
            If cboPausendauer.Text = "" Then
                DeaktIstAktiv = True
                MsgBox("Bitte füllen Sie das Feld Pausendauer")
                DeaktIstAktiv = False
                cboPausendauer.Focus()
                cmdOK.Enabled = True
            ElseIf txtZeit.Text = "" Then
                DeaktIstAktiv = True
                MsgBox("Bitte füllen Sie das Feld Pausenende")
                DeaktIstAktiv = False
                txtZeit.Focus()
                cmdOK.Enabled = True
            Else
                If cSchreib.DS_Schreiben("DS25" & Chr(9) & IdMitarbeiter.ToString & Chr(9) & txtZeit.Text & Chr(9) & cboPausendauer.Text, ok) = False Then
                    DeaktIstAktiv = True
                    MsgBox("Die Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                    DeaktIstAktiv = False
                End If
                lbUeberschrift.Text = Vorgaengermerken
            End If
        ElseIf lstauswahl.Tag = "Abmeldung2" Then
            ' Setting 17 decides whether km and time are required. When it is off, the record uses
            ' the current time, km "0" and "Nein".
            If STEinstellungen(17).chStatus = True Then
                If txtKM.Text = "" Then
                    DeaktIstAktiv = True
                    MsgBox("Bitte geben Sie den KM-Stand an.", MsgBoxStyle.OkOnly)
                    DeaktIstAktiv = False
                    txtKM.Focus()
                    ' Every validation exit clears ListeGEsperrt, so the list is usable again
                    ' while the user corrects the input.
                    ListeGEsperrt = False
                    us = Nothing
                    Exit Sub
                End If
                If Not IstUhrzeit(txtZeit.Text) Then
                    DeaktIstAktiv = True
                    MsgBox("Bitte geben Sie eine gültige Zeit an.", MsgBoxStyle.OkOnly)
                    DeaktIstAktiv = False
                    txtZeit.Focus()
                    ListeGEsperrt = False
                    us = Nothing
                    Exit Sub
                End If
                ' The km value is kept before the field is cleared, and it is then written into
                ' the record.
                kmstand = txtKM.Text
                txtKM.Text = ""
                ' txtZeit must hold a time that parses under de-DE; otherwise the time is asked for
                ' again. kmst
                ' is "Ja" when that time is more than 5 minutes from now in either direction. For
                ' example, 14:00 at 14:07 gives 7, so "Ja"; 14:00 at 14:05 gives 5, so "Nein".
                kmtand = Format(DateTime.Parse(txtZeit.Text, us), "dd.MM.yyyy HH:mm:ss")
                If Abs(DateDiff(DateInterval.Minute, DateTime.Parse(kmtand, us), Now)) > 5 Then
                    kmst = "Ja"
                Else
                    kmst = "Nein"
                End If
            Else
                kmtand = Format(Now, "dd.MM.yyyy HH:mm:ss")
                kmstand = "0"
                kmst = "Nein"
            End If
            ' The DS24 fields are employee, time, km and the time-deviation flag.
            If cSchreib.DS_Schreiben("DS24" & Chr(9) & IdMitarbeiter & Chr(9) & kmtand & Chr(9) & kmstand & Chr(9) & kmst, ok) = False Then
                DeaktIstAktiv = True
                MsgBox("Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                DeaktIstAktiv = False
            Else
                ' In this branch kmstand is never empty: it is either the checked km text or "0".
                ' KMDateiSchreiben is therefore always called after a successful write, and a True
                ' result from it is reported as a failure.
                If Not kmstand = "" Then
                    If cSchreib.KMDateiSchreiben(kmstand, kmtand) = True Then
                        DeaktIstAktiv = True
                        MsgBox("Der KM-Stand konnte nicht für die nächste Verarbeitung gesichert werden.")
                        DeaktIstAktiv = False
                    End If
                End If
                Beenden()
            End If
        ElseIf lstauswahl.Tag = "Abmeldung1" Then
            If STEinstellungen(17).chStatus = True Then
                If txtKM.Text = "" Then
                    DeaktIstAktiv = True
                    MsgBox("Bitte geben Sie den KM-Stand an.", MsgBoxStyle.OkOnly)
                    DeaktIstAktiv = False
                    txtKM.Focus()
                    ListeGEsperrt = False
                    us = Nothing
                    Exit Sub
                End If
                If Not IstUhrzeit(txtZeit.Text) Then
                    DeaktIstAktiv = True
                    MsgBox("Bitte geben Sie eine gültige Zeit an.", MsgBoxStyle.OkOnly)
                    DeaktIstAktiv = False
                    txtZeit.Focus()
                    ListeGEsperrt = False
                    us = Nothing
                    Exit Sub
                End If
                kmstand = txtKM.Text
                txtKM.Text = ""
                kmtand = Format(DateTime.Parse(txtZeit.Text, us), "dd.MM.yyyy HH:mm:ss")
                If Abs(DateDiff(DateInterval.Minute, DateTime.Parse(kmtand, us), Now)) > 5 Then
                    kmst = "Ja"
                Else
                    kmst = "Nein"
                End If
            Else
                kmtand = Format(Now, "dd.MM.yyyy HH:mm:ss")
                kmstand = ""
                kmst = "Nein"
            End If
            If cSchreib.DS_Schreiben("DS23" & Chr(9) & Start_idProjekt.ToString & Chr(9) & Start_IDStandort.ToString & Chr(9) & kmtand & Chr(9) & kmstand & Chr(9) & kmst & Chr(9) & IdMitarbeiter, ok) = False Then
                DeaktIstAktiv = True
                MsgBox("Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                DeaktIstAktiv = False
            Else
                If Not kmstand = "" Then
                    If cSchreib.KMDateiSchreiben(kmstand, kmtand) = True Then
                        DeaktIstAktiv = True
                        MsgBox("Der KM-Stand konnte nicht für die nächste Verarbeitung gesichert werden.")
                        DeaktIstAktiv = False
                    End If
                End If
                txtKM.Text = ""
                txtHinweis.Text = ""
                lstauswahl.Visible = True
                ' The project list is reloaded and tagged "Projekte", so the next OK is no longer
                ' treated as a logout.
                ListeProjekt(SDatenpfad & "\lst_projekt.txt", "")
                lstauswahl.Tag = "Projekte"
                txtEingKontrolle.Text = "Projekte"
                ' DoEvents processes queued messages while ReturnTasteSperren is True, so a Return
                ' key handled during that pump sees the lock.
                ReturnTasteSperren = True
                System.Windows.Forms.Application.DoEvents()
                ReturnTasteSperren = False
            End If
            ' Project and site are reset to "0" and full re-reading is disabled after every logout
            ' attempt, including a failed write.
            Start_IDStandort = "0"
            Start_idProjekt = "0"
            GesProjektEinlesen = False
            mnuNeuEinlesen.Enabled = False
            If lstauswahl.Items.Count <> 0 Then
                lstauswahl.SelectedIndex = 0
            End If
            lstauswahl.Focus()
        ElseIf lbUeberschrift.Text = "Bemerkung" And Not SWelcheKette = "Aufstellen" Then
            If txtBemerkung.Text = "" Then
                VorhBemerkung = ""
                If cSchreib.DS_Schreiben("DS22" & Chr(9) & Start_idProjekt.ToString & Chr(9) & Start_IDStandort.ToString & Chr(9) & Chr(9) & Format(Now, "dd.MM.yyyy HH:mm:ss"), ok) = False Then
                    DeaktIstAktiv = True
                    MsgBox("Die Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                    DeaktIstAktiv = False
                End If
            Else
                VorhBemerkung = txtBemerkung.Text
                If cSchreib.DS_Schreiben("DS22" & Chr(9) & Start_idProjekt.ToString & Chr(9) & Start_IDStandort.ToString & Chr(9) & txtBemerkung.Text & Chr(9) & Format(Now, "dd.MM.yyyy HH:mm:ss"), ok) = False Then
                    DeaktIstAktiv = True
                    MsgBox("Die Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                    DeaktIstAktiv = False
                End If
            End If
            txtBemerkung.Text = ""
            MenueAuswahl("Grund")
            If lstauswahl.Items.Count <> 0 Then
                lstauswahl.SelectedIndex = 0
            End If
        ElseIf lstauswahl.Visible = True Then
            ' For Befall, typed hint text is processed as a Return key. Without text, a list
            ' selection is required, and OK is re-enabled when none is made.
            If lbUeberschrift.Text = "Befall" Then
                If txtHinweis.Text = "" Then
                    If lstauswahl.SelectedIndex = -1 Then
                        DeaktIstAktiv = True
                        MessageBox.Show("Bitte wählen Sie einen Eintrag aus.")
                        DeaktIstAktiv = False
                        cmdOK.Enabled = True
                    Else
                        IndexAendernVerarbeiten()
                    End If
                Else
                    Verarbeiten(Keys.Return)
                End If
            Else
                IndexAendernVerarbeiten()
            End If


        ElseIf lbUeberschrift.Text = "Barcode" And SWelcheKette = "Aufstellen" And Not mdVariable.WelchesGeraet = "M3" Then
            lbUeberschrift.Text = "Scan"
            BarcodeVerarbeiten(HinweisVersion, False, "")
            If txtHinweis.Text = "" Then HinweisVersion = ""
            If HinweisVersion <> "" Then
                ' A barcode that was read is stored with the current time. The pest list from
                ' WM_Schaedling.txt is then shown with its first entry selected.
                AufstellenErg.sBarcode = HinweisVersion
                AufstellenErg.sDatum = Format(Now, "dd.MM.yyyy HH:mm:ss")
                ListBoxAktivieren(True)
                ListeSchaedling(SDatenpfad & "\WM_Schaedling.txt", False)
                If lstauswahl.Items.Count <> 0 Then
                    lstauswahl.SelectedIndex = 0
                End If
                lstauswahl.Focus()
            Else
                txtHinweis.Focus()
            End If
        ElseIf lbUeberschrift.Text = "Barcode" And SWelcheKette = "Kontrolle" Then
            lbUeberschrift.Text = "Scan"
            BarcodeVerarbeiten(HinweisVersion, False, "")
        Else
            Verarbeiten(Keys.Return)

        End If
        ' Only paths that did not leave early reach this reset.
        chDeaktivieren.Visible = False
        KeinKeyUpN = False
        us = Nothing
    End Sub

    ''' <summary>
    ''' The menu entry runs the same processing as a change of the list index.
    ''' </summary>
    Private Sub mnuauswaehlen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuauswaehlen.Click
        IndexAendernVerarbeiten()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Beenden()
    End Sub

    ''' <summary>
    ''' Beep.wav is played from the executable's folder. The return value only reports whether
    ''' TimerZaehler was zero. In that case Timer1 is also started; if TimerZaehler is above zero,
    ''' False is returned and the timer is left alone.
    ''' </summary>
    Public Function PiepSpielen() As Boolean

        Dim prc As New System.Diagnostics.Process
        Dim clsSound As New clssound
        Dim aDir As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        aDir += "\Beep.wav"
        clsSound.Play(aDir)
        If TimerZaehler > 0 Then
            PiepSpielen = False
        Else
            PiepSpielen = True
            Timer1.Enabled = True
        End If
        prc = Nothing
        clsSound = Nothing
    End Function

    ''' <summary>
    ''' temp is static, so it counts ticks across calls. If the constant is N, ticks 1 to N raise
    ''' temp to N, and tick N+1 stops the timer and resets the counter for the next run.
    ''' </summary>
    Private Sub timerScanpiep_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerScanpiep.Tick
        Static temp As Integer = 0
        If temp = KSCAN_RET_TYPE_UNKNOWN Then
            timerScanpiep.Enabled = False
            temp = 0
        Else
            temp += 1
        End If
    End Sub

    Private Sub cmdKomm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKomm.Click
        cmdCommOeffnen()
    End Sub

    ''' <summary>
    ''' Focus is moved before the checks, and the frmSign dialog opens only after the image ID is
    ''' settled.
    ''' </summary>
    Private Sub cmdCommOeffnen()
        DeaktIstAktiv = True
        Dim sign As New frmSign
        Dim clses As New clsEinstellungen
        If lstauswahl.Enabled = True Then
            lstauswahl.Focus()
        Else
            txtHinweis.Focus()
        End If

        ' Chr(186) is treated like an empty building ID, and the building is then derived from
        ' start_IdRaum. The image ID becomes that building ID, so the numbered ID below is not
        ' built.
        If Kontrollerg.idGebaeude = Chr(186) Or Kontrollerg.idGebaeude = "" Then
            Kontrollerg.idGebaeude = IDGebaeudeVonIDRaum(start_IdRaum, Start_idProjekt, Start_IDStandort)
            Kontrollerg.sIDFuerBild = Kontrollerg.idGebaeude
            Start_sIDFuerBild = Kontrollerg.sIDFuerBild
        End If
        ' A measure that no longer holds Chr(186) gets a numbered image ID when none exists. In a
        ' single order, a measure still holding Chr(186) stops with a request to save it first.
        ' Otherwise the image ID is simply the building ID.
        If Not Kontrollerg.idMassnahme = Chr(186) Then

            If Kontrollerg.sIDFuerBild = "" Then
                Kontrollerg.sIDFuerBild = clses.NaechsteNummer()
                Kontrollerg.sIDFuerBild = Kontrollerg.idGebaeude & "__" & Kontrollerg.sIDFuerBild & "__" & GeraeteName
                ' Start_sIDFuerBild is updated only with a non-empty ID, so an earlier value is
                ' kept.
                If Not Kontrollerg.sIDFuerBild = "" Then
                    Start_sIDFuerBild = Kontrollerg.sIDFuerBild
                End If
            End If
        ElseIf ISTEinzAuftrag = True Then
            If Kontrollerg.idMassnahme = Chr(186) Then
                DeaktIstAktiv = True
                MsgBox("Speichern Sie zunächst die Maßnahme.")
                DeaktIstAktiv = False
                clses = Nothing
                sign = Nothing
                Exit Sub
            End If
            If Kontrollerg.sIDFuerBild = "" Then
                Kontrollerg.sIDFuerBild = clses.NaechsteNummer()
                Kontrollerg.sIDFuerBild = Kontrollerg.idGebaeude & "__" & Kontrollerg.sIDFuerBild & "__" & GeraeteName
                If Not Kontrollerg.sIDFuerBild = "" Then
                    Start_sIDFuerBild = Kontrollerg.sIDFuerBild
                End If
            End If
        Else
            Kontrollerg.sIDFuerBild = Kontrollerg.idGebaeude
            If Not Kontrollerg.sIDFuerBild = "" Then
                Start_sIDFuerBild = Kontrollerg.sIDFuerBild
            End If
        End If

        ' After the modal dialog, focus follows the list's visibility, whereas before the dialog
        ' it followed the list's Enabled state.
        sign.ShowDialog()

        If lstauswahl.Visible = True Then
            lstauswahl.Focus()
        Else
            txtHinweis.Focus()
        End If

        DeaktIstAktiv = False
        clses = Nothing
        sign = Nothing
    End Sub

    Private Sub cmdCamera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCamera.Click
        Kamerastarten()
    End Sub

    ''' <summary>
    ''' The camera program in SKameraPfad is started only when LetzterEintragSchreiben returns True.
    ''' Any exception shows the error text with a hint to check the camera path in the settings.
    ''' </summary>
    Private Sub Kamerastarten()
        DeaktIstAktiv = True
        Try
            If LetzterEintragSchreiben() Then
                Dim datei As String = SKameraPfad & "\CameraNet.exe"
                DeaktIstAktiv = True
                Dim prc As New System.Diagnostics.Process
                prc.StartInfo.FileName = datei
                prc.Start()
                Ext_Prgramm_Lief = True
                prc = Nothing
            End If
            If lstauswahl.Enabled = True Then
                lstauswahl.Focus()
            Else
                txtHinweis.Focus()
            End If
            DeaktIstAktiv = False
        Catch ex As Exception
            DeaktIstAktiv = True
            MsgBox(Err.Description & "Bitte kontrollieren Sie den Pfad für die Kamera in den Einstellungen.")
            DeaktIstAktiv = False
        End Try
    End Sub

    ''' <summary>
    ''' This starts TELTEZA_Blue.exe from the program folder, only when LetzterEintragSchreiben returns
    ''' True. Bluetooth_Lief is set back to False when the start throws.
    ''' </summary>
    Private Sub BluetoothStarten()
        ' The focus is set before the program starts. After a successful start DeaktIstAktiv is
        ' left True; only the error path sets it back to False.
        DeaktIstAktiv = True
        Try
            If LetzterEintragSchreiben() Then

                If lstauswahl.Enabled = True Then
                    lstauswahl.Focus()
                Else
                    txtHinweis.Focus()
                End If
                Dim datei As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)

                datei += "\TELTEZA_Blue.exe"
                DeaktIstAktiv = True
                Dim prc As New System.Diagnostics.Process
                prc.StartInfo.FileName = datei
                prc.Start()
                Bluetooth_Lief = True
                Ext_Prgramm_Lief = True
                prc = Nothing

            End If
        Catch ex As Exception
            DeaktIstAktiv = True
            MsgBox(Err.Description & "Bitte kontrollieren Sie den Pfad für die Kamera in den Einstellungen.")
            DeaktIstAktiv = False
            Bluetooth_Lief = False

        End Try
    End Sub

#End Region


End Class
