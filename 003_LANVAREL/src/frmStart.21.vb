' Runs the start form of a Windows CE scanner program. The Load handler checks for helper
' programs, the employee list and the configured paths, then starts a run, opens the path
' settings, or quits. During a run, the text of lbUeberschrift is the current step, and it decides
' what cmdAlle and cmdKontrolle do. The UV sequence moves UVReih through STSchaedling entries by
' their UVReihenfolge and stores each typed count in a UVERG slot, then goes on to tube change,
' tray cleaning or Kontrolle(0). Scans pass through ScanRead, OnreadM3 and BarcodeVerarbeiten,
' which share the flags m_bReading, TimerZaehler and Scanversuche.
Option Compare Text
Option Explicit On

Imports System.IO
Imports System.Reflection

Imports Microsoft.WindowsCE.Forms
Imports SharpExCS.OEM_Catchwell
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Text

Partial Public Class frmStart
    Inherits System.Windows.Forms.Form

#Region "Konstanten"


#End Region





    Private Sub frmStart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any runtime error in this handler jumps to L0. L0 shows the error text and then offers
        ' the same path-settings dialog as the "Einstellungen" case.
        On Error GoTo L0

        Dim sDatei As String
        Dim sVollkommdatei As String
        sDatei = ""

        Dim EinstInst As clsEinstellungen

        EinstInst = New clsEinstellungen
        ' The Bluetooth menu depends on TELTEZA_Blue.exe lying beside the program, and WLAN likewise
        ' on Scan_Komm.exe. The re-read menu is disabled either way.
        sVollkommdatei = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + "\" + "TELTEZA_Blue.exe"
        KeinAktivieren = True ' aktuell nur zum filtern während der Test-Phase
        ' NeuStarten reports problems only through sDatei, passed ByRef. An empty sDatei after the
        ' call means the run started normally.
        NeuStarten(sDatei)
        If System.IO.File.Exists(sVollkommdatei) Then
            Me.mnuBluetooth.Enabled = True
            Me.mnuNeuEinlesen.Enabled = False
        Else
            Me.mnuBluetooth.Enabled = False
            Me.mnuNeuEinlesen.Enabled = False
        End If

        sVollkommdatei = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + "\" + "Scan_Komm.exe"

        If System.IO.File.Exists(sVollkommdatei) Then
            Me.mnuWLAN.Enabled = True
        Else
            Me.mnuWLAN.Enabled = False
        End If
        Dim sEinstellungsMeldung As String
        ' Option Compare Text and CompareMethod.Text make these searches case-insensitive, so a
        ' result of "LISTEN" matches as well.
        If InStr(sDatei, "Listen", CompareMethod.Text) > 0 Then
            DeaktIstAktiv = True
            MsgBox("Die Anwendung kann nicht gestartet werden. Die Listen aus dem Programm DRAVATRO-Monitor sind noch nicht vorhanden.")
            DeaktIstAktiv = False
            ' Application.Exit does not leave this method. Execution still continues to
            ' UEberzaehligeDateienLoeschen below.
            System.Windows.Forms.Application.Exit()

        Else
            If InStr(sDatei, "Einstellungen", CompareMethod.Text) > 0 Then

                sEinstellungsMeldung = "Die Anwendung konnte nicht gestartet werden. Bitte kontrollieren Sie zunächst die Einstellungen der Pfade."
                DeaktIstAktiv = True
                ' OK opens frmEinstKontrolle modally and then lets startup finish. Cancel quits
                ' the application.
                If MsgBox(sEinstellungsMeldung, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                    DeaktIstAktiv = True
                    Dim sk As frmEinstKontrolle
                    sk = New frmEinstKontrolle
                    sk.ShowDialog()
                    DeaktIstAktiv = False

                    sk = Nothing
                Else
                    System.Windows.Forms.Application.Exit()
                End If


            End If
        End If
        ' Reached in every case that does not raise an error, including after an Exit request. It
        ' must run before EinstInst is released.
        EinstInst.UEberzaehligeDateienLoeschen()
        EinstInst = Nothing
        Exit Sub
L0:
        sEinstellungsMeldung = "Die Anwendung konnte nicht gestartet werden. Bitte kontrollieren Sie zunächst die Einstellungen der Pfade."
        EinstInst = Nothing

        DeaktIstAktiv = True
        MsgBox(Err.Description)
        If MsgBox(sEinstellungsMeldung, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            DeaktIstAktiv = True
            Dim sk As frmEinstKontrolle
            sk = New frmEinstKontrolle
            sk.ShowDialog()
            DeaktIstAktiv = False
            sk = Nothing
        Else
            System.Windows.Forms.Application.Exit()
        End If



    End Sub

    ''' <summary>
    ''' Reads INI.txt and the settings beside the program and starts a fresh run at the employee
    ''' list. sDatei gets "Listen" when the employee list from DRAVATRO-Monitor is missing, and
    ''' "Einstellungen" when the camera or backup path from INI.txt does not exist.
    ''' </summary>
    Private Sub NeuStarten(ByRef sDatei As String)
        ' These reads run before the existence checks below, which use paths named in INI.txt.
        cSchreib.IniDatenLesen()
        cSchreib.EinstellungenLesen()
        cSchreib.AufstellenKontrolleErgaenzen()
        cSchreib.KontrollreihenfolgeLesen(False)
        If System.IO.File.Exists(SDatenpfad & "\lst_mitarbeiter.txt") = False Then
            sDatei = "Listen"
            ' A missing employee list returns before any reset, so the form keeps its previous
            ' state.
            Exit Sub
        End If
        If System.IO.Directory.Exists(SKameraPfad) = False Or System.IO.Directory.Exists(sDSPfad) = False Then
            ' A missing camera or backup folder only flags the problem. There is no Exit Sub, so
            ' the resets and the employee list still load.
            sDatei = "Einstellungen"
        End If
        Kontrollergzuruecksetzen(True)
        AufstellenZuruecksetzen(True)
        UVErgzuruecksetzen()
        ListeMitarbeiter(SDatenpfad & "\lst_mitarbeiter.txt")
        ' SelectedIndex 0 is set only when the list has items, because setting it on an empty
        ' ListBox throws.
        If lstauswahl.Items.Count <> 0 Then lstauswahl.SelectedIndex = 0
        lstauswahl.Focus()
    End Sub

    Private Sub eventWnd_MsgProcessed(ByRef msg As Microsoft.WindowsCE.Forms.Message)

        ' Only the decoded-barcode message is handled. Every other message passes through
        ' untouched.
        Select Case msg.Msg
            Case WM_BAR_DECODED_DATA
                ' The 128-element buffer is filled by GetLastBarcode. New String keeps all 128
                ' characters, including any unused tail.
                Dim szBuffer As Char() = New Char(127) {}
                GetLastBarcode(szBuffer)
                Dim s As String

                s = New String(szBuffer)

                MessageBox.Show(s)


        End Select
    End Sub


    Private Sub cmdKontrolle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKontrolle.Click

        On Error GoTo L0
        DeaktIstAktiv = False
        ' The button stays disabled while the handler runs, so repeated taps cannot open a second
        ' dialog. Both the normal exit and the error exit enable it again.
        cmdKontrolle.Enabled = False

        ' Because of Option Compare Text, this test also matches "KONTR." or other
        ' capitalisations.
        If cmdKontrolle.Text = "Kontr." Then
            ' The value 1000000 means no station has been recorded yet. In that case the user only
            ' gets "Keine Informationen verfügbar".
            If IndexLetzter_Kontrolleintrag <> 1000000 Then
                DeaktIstAktiv = True
                Dim muf As frmFehlende
                Dim t As Integer
                muf = New frmFehlende
                ' t is the index into SStationen of the last recorded station. The dialog receives
                ' its room, floor and building ids and names, plus the start project and site.
                t = IndexLetzter_Kontrolleintrag

                muf.IDRaum = SStationen(t).idRaum
                muf.RaumBez = SStationen(t).sRaumBez

                muf.IDEbene = SStationen(t).idEbene
                muf.EbeneBez = SStationen(t).sEbenebez

                muf.IDGebaeude = SStationen(t).idGebaeude
                muf.GebaeudeBEz = SStationen(t).sGebaeudeBez

                muf.SAktiveAnzeige = "Raum"
                muf.Lok_IdProjekt = Start_idProjekt
                muf.Lok_IDStandort = Start_IDStandort


                ' The shared barcode is cleared before the dialog opens. That way, only a value
                ' the dialog sets during this call triggers processing below.
                gsUebernehmenBArcode = ""
                muf.ShowDialog()
                DeaktIstAktiv = False

                If gsUebernehmenBArcode <> "" Then
                    txtHinweis.Focus()
                    lbUeberschrift.Text = "Scan"
                    ' A barcode taken from the dialog is handled like a scan. The heading is
                    ' switched to "Scan" first, and the second argument is False, unlike
                    ' OnreadM3's True.
                    BarcodeVerarbeiten(gsUebernehmenBArcode, False, "")
                End If


                muf = Nothing
            Else
                DeaktIstAktiv = True
                MsgBox("Keine Informationen verfügbar")
                DeaktIstAktiv = False

            End If
        Else
            ' When the button shows anything other than "Kontr.", the current heading is saved in
            ' Vorgaengermerken. If setting 17 is on, the heading becomes "Pause".
            Vorgaengermerken = lbUeberschrift.Text
            If STEinstellungen(17).chStatus = True Then
                lbUeberschrift.Text = "Pause"
            End If

        End If
        cmdKontrolle.Enabled = True
        Exit Sub
L0:
        DeaktIstAktiv = True
        MsgBox(Err.Description)
        DeaktIstAktiv = False
        cmdKontrolle.Enabled = True
    End Sub

    Private Sub cmdAlle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAlle.Click

        Dim sIdKoderprotokoll As String
        Dim sUVReihenfolge As String
        DeaktIstAktiv = False
        sIdKoderprotokoll = ""
        sUVReihenfolge = ""
        If cmdAlle.Text = "Alle" Then
            ' Any heading containing "Köder" counts as a bait step. Within the Kontrolle chain,
            ' the third and fourth Boolean arguments pick the second or third change. Outside it,
            ' the last argument carries the number 1, 2 or 3.
            If InStr(lbUeberschrift.Text, "Köder", CompareMethod.Text) > 0 Then
                If SWelcheKette = "Kontrolle" Then
                    If lbUeberschrift.Text = "Köderwechsel" Or lbUeberschrift.Text = "Köder" Then
                        ListeKoederEingeschraenkt((SDatenpfad & "\" & "lst_koeder.txt"), 0, True, True, False, False, 0)
                    ElseIf lbUeberschrift.Text = "2. Köderwechsel" Or lbUeberschrift.Text = "2. Köder" Then
                        ListeKoederEingeschraenkt((SDatenpfad & "\" & "lst_koeder.txt"), 0, True, True, True, False, 0)
                    ElseIf lbUeberschrift.Text = "3. Köderwechsel" Or lbUeberschrift.Text = "3. Köder" Then
                        ListeKoederEingeschraenkt((SDatenpfad & "\" & "lst_koeder.txt"), 0, True, True, False, True, 0)
                    End If

                Else
                    If lbUeberschrift.Text = "Köder" Then
                        ListeKoederEingeschraenkt((SDatenpfad & "\" & "lst_koeder.txt"), 0, False, True, False, False, 1)
                    ElseIf lbUeberschrift.Text = "2. Köder" Then
                        ListeKoederEingeschraenkt((SDatenpfad & "\" & "lst_koeder.txt"), 0, False, True, False, False, 2)
                    ElseIf lbUeberschrift.Text = "3. Köder" Then
                        ListeKoederEingeschraenkt((SDatenpfad & "\" & "lst_koeder.txt"), 0, False, True, False, False, 3)
                    End If

                End If

                lstauswahl.SelectedIndex = 0

            ElseIf (lbUeberschrift.Text = "Fallenwechsel" Or lbUeberschrift.Text = "Falle") And SWelcheKette = "Kontrolle" Then

                ' Chr(186) and "Ja" both fall back to the station's IdKoeder1. Any other value is
                ' used as the bait id directly. For example, an idKoeder of "Ja" yields
                ' SStationen(IndexLetzter_Kontrolleintrag).IdKoeder1.
                If Kontrollerg.idKoeder <> Chr(186) Then
                    If Kontrollerg.idKoeder = "Ja" Then
                        sIdKoderprotokoll = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder1
                    Else
                        sIdKoderprotokoll = Kontrollerg.idKoeder
                    End If
                Else
                    sIdKoderprotokoll = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder1
                End If
                ' In the Kontrolle chain, the trap list is narrowed by the chosen bait. Every
                ' other heading gets the full trap list from lst_falle.txt.
                ListeFalleFuerKontrolle((SDatenpfad & "\" & "lst_falle.txt"), sIdKoderprotokoll, True)
            Else
                ListeFalle((SDatenpfad & "\" & "lst_falle.txt"), 0, True)
                lstauswahl.SelectedIndex = 0

            End If
            cmdOK.Enabled = True
        ElseIf cmdAlle.Text = "UV" Then
            ' Setting the input text to "UV" marks the UV step. ReturnTasteSperren stays True
            ' while DoEvents processes pending messages, including any raised by this text change,
            ' and is dropped afterwards.
            txtEingKontrolle.Text = "UV"
            ReturnTasteSperren = True
            System.Windows.Forms.Application.DoEvents()
            ReturnTasteSperren = False
            lstauswahl.Tag = ""
            ' The button now becomes "Weiter", so the next tap stores a count instead of starting
            ' again. The heading comes from the STSchaedling entry with UVReihenfolge 1.
            cmdAlle.Text = "Weiter"
            cmdAlle.Enabled = True
            sUVReihenfolge = UVReihenfolgeErmitteln(1)

            If sUVReihenfolge <> "" Then
                lbUeberschrift.Text = sUVReihenfolge
                UVErgzuruecksetzen()

                UVERG.sDatum = Format(Now, "dd.MM.yyyy HH:mm:ss")
                UVERG.IdMitarbeiter = Kontrollerg.idMitarbeiter
                UVERG.sBarcode = Kontrollerg.sBarcode


            End If
            ListBoxAktivieren(False)
        ElseIf cmdAlle.Text = "Weiter" Then
            Dim st As String

            ' An empty Tag means the list is in UV mode. Tube change and tray cleaning set a Tag,
            ' so they skip storing a count and advancing.
            If lstauswahl.Tag = "" Then

                ' An empty box is stored as "0". The navigation methods turn "0" back into an
                ' empty box when the entry is shown again.
                If txtHinweis.Text = "" Then
                    st = "0"
                Else
                    st = txtHinweis.Text
                End If

                ' Only positions 1 to 7 have a slot in UVERG. For any other UVReih, the count is
                ' dropped but the sequence still advances.
                If UVReih = 1 Then
                    UVERG.Schaedl1 = st
                ElseIf UVReih = 2 Then
                    UVERG.schaedl2 = st
                ElseIf UVReih = 3 Then
                    UVERG.Schaedl3 = st
                ElseIf UVReih = 4 Then
                    UVERG.Schaedl4 = st
                ElseIf UVReih = 5 Then
                    UVERG.Schaedl5 = st
                ElseIf UVReih = 6 Then
                    UVERG.Schaedl6 = st
                ElseIf UVReih = 7 Then
                    UVERG.Schaedl7 = st
                End If


            End If
            If lstauswahl.Tag = "" Then
                NaechsterUVEintrag()
            End If


        End If

    End Sub

    ''' <summary>
    ''' Moves UV input one position forward. If STSchaedling has an entry at the new position, it
    ''' shows that entry's name and restores its stored count. Otherwise UV input ends, and the
    ''' settings decide the next step.
    ''' </summary>
    Private Sub NaechsterUVEintrag()
        Dim sSelektiertert As String
        Dim sUVReihenfolge As String

        ' Example: with entries ordered 1, 2 and 3, moving from 3 to 4 finds no name, so the Else
        ' branch runs.
        UVReih = UVReih + 1
        ListeGEsperrt = True
        cmdAlle.Enabled = True
        ListeGEsperrt = False
        sSelektiertert = ""
        sUVReihenfolge = UVReihenfolgeErmitteln(UVReih)
        If sUVReihenfolge <> "" Then
            lbUeberschrift.Text = sUVReihenfolge
            UVERG.sDatum = Format(Now, "dd.MM.yyyy HH:mm:ss")
            UVERG.IdMitarbeiter = Kontrollerg.idMitarbeiter
            UVERG.sBarcode = Kontrollerg.sBarcode
            txtEingKontrolle.Text = "UV"
            ReturnTasteSperren = True
            System.Windows.Forms.Application.DoEvents()
            ReturnTasteSperren = False
            lstauswahl.Tag = ""
            ListBoxAktivieren(False)

            If UVReih = 1 Then
                ' A stored "0" shows as an empty box. Any other value is shown as stored, so
                ' returning to an entry displays what was typed before.
                If UVERG.Schaedl1 <> "0" Then
                    txtHinweis.Text = UVERG.Schaedl1
                Else
                    txtHinweis.Text = ""
                End If
            ElseIf UVReih = 2 Then
                If UVERG.schaedl2 <> "0" Then
                    txtHinweis.Text = UVERG.schaedl2
                Else
                    txtHinweis.Text = ""
                End If
            ElseIf UVReih = 3 Then
                If UVERG.Schaedl3 <> "0" Then
                    txtHinweis.Text = UVERG.Schaedl3
                Else
                    txtHinweis.Text = ""
                End If

            ElseIf UVReih = 4 Then
                If UVERG.Schaedl4 <> "0" Then
                    txtHinweis.Text = UVERG.Schaedl4
                Else
                    txtHinweis.Text = ""
                End If
            ElseIf UVReih = 5 Then
                If UVERG.Schaedl5 <> "0" Then
                    txtHinweis.Text = UVERG.Schaedl5
                Else
                    txtHinweis.Text = ""
                End If
            ElseIf UVReih = 6 Then
                If UVERG.Schaedl6 <> "0" Then
                    txtHinweis.Text = UVERG.Schaedl6
                Else
                    txtHinweis.Text = ""
                End If
            ElseIf UVReih = 7 Then
                If UVERG.Schaedl7 <> "0" Then
                    txtHinweis.Text = UVERG.Schaedl7
                Else
                    txtHinweis.Text = ""
                End If
            End If
        Else
            ListBoxAktivieren(True)
            ' The settings are checked in order. The tube-change list comes first, then the yes/no
            ' tray-cleaning question, then the final step. Only the first enabled one runs.
            If STEinstellungen(KSCAN_RET_TYPE_CODE_93).chStatus = True Then
                ListeRoehrenwechsel((SDatenpfad & "\" & "lst_Soma.txt"))
                txtEingKontrolle.Text = "Roehrenwechsel"
                ReturnTasteSperren = True
                System.Windows.Forms.Application.DoEvents()
                ReturnTasteSperren = False
                lbUeberschrift.Text = "Röhrenwechsel"
                lstauswahl.Tag = "Roehrenwechsel"
                ' The tube list preselects the entry that matches UVERG.RoehreGew, or falls back
                ' to the first entry if none matches.
                sSelektiertert = EintragAusIDfinden("STRoehrenwechsel", UVERG.RoehreGew)
                If sSelektiertert <> "" Then
                    lstauswahl.SelectedItem = sSelektiertert
                Else
                    lstauswahl.SelectedIndex = 0
                End If
                lstauswahl.Focus()
            ElseIf STEinstellungen(KSCAN_RET_TYPE_CODE_35).chStatus = True Then
                ListeJaNein()
                txtEingKontrolle.Text = "FalleSaeubern"
                ReturnTasteSperren = True
                System.Windows.Forms.Application.DoEvents()
                ReturnTasteSperren = False
                lbUeberschrift.Text = "Schale säubern"
                lstauswahl.Tag = "FalleSaeubern"

                lstauswahl.SelectedItem = UVERG.Schaleges
                lstauswahl.Focus()
            Else
                mnuWeiter.Enabled = True
                cmdSpeichern.Enabled = True
                ' With neither optional step enabled, Kontrolle(0) runs directly. Continue and
                ' save are enabled, and cmdAlle is disabled so the UV sequence cannot restart.
                Kontrolle(0)
                cmdAlle.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' Moves UV input one position back. Leaving position 1 returns to the infestation list
    ''' instead.
    ''' </summary>
    Private Sub VorigerUVEintrag()
        Dim sUVReihenfolge As String
        UVReih = UVReih - 1
        ListeGEsperrt = True
        txtHinweis.Text = ""
        ListeGEsperrt = False
        cmdAlle.Enabled = True
        Dim sSelektiertert As String
        sUVReihenfolge = UVReihenfolgeErmitteln(UVReih)
        ' Both conditions are required. Position 0 or an unmatched position returns to the
        ' infestation list from lst_anzorg.txt.
        If sUVReihenfolge <> "" And UVReih > 0 Then
            lbUeberschrift.Text = sUVReihenfolge
            UVERG.sDatum = Format(Now, "dd.MM.yyyy HH:mm:ss")
            UVERG.IdMitarbeiter = Kontrollerg.idMitarbeiter
            UVERG.sBarcode = Kontrollerg.sBarcode
            txtEingKontrolle.Text = "UV"
            ReturnTasteSperren = True
            System.Windows.Forms.Application.DoEvents()
            ReturnTasteSperren = False
            ListBoxAktivieren(False)

            If UVReih = 1 Then
                If UVERG.Schaedl1 <> "0" Then
                    txtHinweis.Text = UVERG.Schaedl1
                Else
                    txtHinweis.Text = ""
                End If
            ElseIf UVReih = 2 Then
                If UVERG.schaedl2 <> "0" Then
                    txtHinweis.Text = UVERG.schaedl2
                Else
                    txtHinweis.Text = ""
                End If
            ElseIf UVReih = 3 Then
                If UVERG.Schaedl3 <> "0" Then
                    txtHinweis.Text = UVERG.Schaedl3
                Else
                    txtHinweis.Text = ""
                End If
            ElseIf UVReih = 4 Then
                If UVERG.Schaedl4 <> "0" Then
                    txtHinweis.Text = UVERG.Schaedl4
                Else
                    txtHinweis.Text = ""
                End If
            ElseIf UVReih = 5 Then
                If UVERG.Schaedl5 <> "0" Then
                    txtHinweis.Text = UVERG.Schaedl5
                Else
                    txtHinweis.Text = ""
                End If
            ElseIf UVReih = 6 Then
                If UVERG.Schaedl6 <> "0" Then
                    txtHinweis.Text = UVERG.Schaedl6
                Else
                    txtHinweis.Text = ""
                End If
            ElseIf UVReih = 7 Then
                If UVERG.Schaedl7 <> "0" Then
                    txtHinweis.Text = UVERG.Schaedl7
                Else
                    txtHinweis.Text = ""
                End If
            End If
        Else

            ListeBefall((SDatenpfad & "\" & "lst_anzorg.txt"))
            ' The recorded infestation is preselected only when it is not Chr(186) and
            ' EintragAusIDfinden finds a matching entry.
            If Kontrollerg.sBEfall <> Chr(186) Then

                sSelektiertert = EintragAusIDfinden("StBefall", Kontrollerg.sBEfall)
                If sSelektiertert <> "" Then
                    lstauswahl.SelectedItem = sSelektiertert
                End If
            End If
            ' For bait stations, the hint box is locked and cmdAlle disabled, so no UV sequence
            ' can start. For every other trap type, the box is editable and cmdAlle shows "UV"
            ' again.
            If SStationen(IndexLetzter_Kontrolleintrag).Fallenart = "Koederstation" Then
                txtHinweis.BackColor = Color.Yellow
                txtHinweis.Enabled = False
                cmdAlle.Enabled = False
                lstauswahl.Focus()
            Else
                txtHinweis.BackColor = SystemColors.Window
                txtHinweis.Enabled = True
                txtHinweis.Visible = True
                cmdAlle.Enabled = True
                cmdAlle.Text = "UV"
                txtHinweis.Focus()
            End If
            ' Saving is blocked while the user is back at the infestation step.
            cmdSpeichern.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Returns the ZielorgBez of the first STSchaedling entry whose UVReihenfolge equals SuchIndex,
    ''' or "" if no entry matches. If the list is empty, it is loaded from WM_Schaedling.txt on
    ''' first use. The function returns "" when the list stays empty after loading.
    ''' </summary>
    Private Function UVReihenfolgeErmitteln(ByVal SuchIndex As Integer) As String
        Dim zaehler As Integer
        zaehler = 0
        UVReihenfolgeErmitteln = ""

        If IsNothing(STSchaedling) Then
            ListeSchaedling((SDatenpfad & "\" & "WM_Schaedling.txt"), True)
        End If
        If IsNothing(STSchaedling) Then Exit Function

        ' A linear scan from index 0 through UBound. The first match wins, so a duplicate order
        ' number hides the later entries.
        Do Until zaehler = UBound(STSchaedling) + 1
            If STSchaedling(zaehler).UVReihenfolge = SuchIndex Then
                UVReihenfolgeErmitteln = STSchaedling(zaehler).ZielorgBez
                Return UVReihenfolgeErmitteln
            End If
            zaehler = zaehler + 1
        Loop

    End Function

    Public Sub PlaySoundFile(ByVal Name As String, ByVal PlayLoop As Boolean, ByVal Async As Boolean)

        On Error GoTo L0

        Dim Flags As Long
        ' Async adds bit &H1 and PlayLoop adds bit &H8 to the base value &H20. For example, async
        ' looping playback passes &H29 to PlaySound.
        Flags = &H20
        If Async Then Flags = Flags Or &H1
        If PlayLoop Then Flags = Flags Or &H8
        PlaySound(Name, 0, Flags)
        Exit Sub
L0:
        DeaktIstAktiv = True
        MsgBox(Err.Description)
        DeaktIstAktiv = False
    End Sub

    ''' <summary>
    ''' Handles a finished scanner read, but only while TimerZaehler is 0. KeinKeyUpN stays True
    ''' while the read is processed, and m_bReading is always False on return.
    ''' </summary>
    Sub OnreadM3()
        If TimerZaehler = 0 Then
            KeinKeyUpN = True

            If KScanGetScanData(szBarData, szBarType) = True Then
                ' Only the first read of a burst is kept, unless it left Scanerg empty. AnzScan
                ' counts the reads, and both are reset after processing.
                If AnzScan = 0 Then
                    Scanerg = szBarData.ToString()
                ElseIf Scanerg = "" Then
                    Scanerg = szBarData.ToString()
                End If
                AnzScan = AnzScan + 1
                If lbUeberschrift.Text = "Barcode" Then
                End If

                ' The result goes on to BarcodeVerarbeiten only when PiepSpielen returns True. A
                ' "Barcode" heading is switched to "Scan". A "Projekt" heading tags the list
                ' "ScanProjekt", so processing treats it as a project scan.
                If PiepSpielen() Then
                    If lbUeberschrift.Text = "Barcode" Then
                        m_bReading = False
                        lbUeberschrift.Text = "Scan"
                    ElseIf lbUeberschrift.Text = "Projekt" Then
                        m_bReading = False
                        lstauswahl.Tag = "ScanProjekt"

                    End If
                    ' If the scanner returned nothing, text typed into txtHinweis is used as the
                    ' barcode.
                    If Scanerg = "" And txtHinweis.Text <> "" Then Scanerg = txtHinweis.Text
                    BarcodeVerarbeiten(Scanerg, True, "")

                End If
                Scanerg = ""

                AnzScan = 0
                m_bReading = False
            Else
                m_bReading = False
            End If
        End If
        m_bReading = False
        KeinKeyUpN = False


    End Sub

    ''' <summary>
    ''' Starts a retry only when no read is running. m_bReading is then forced to False whatever
    ''' ScanRead set.
    ''' </summary>
    Sub ZWeiterScan()
        If m_bReading = False Then
            ScanRead(True)
        End If
        m_bReading = False
    End Sub
    ''' <summary>
    ''' Retries count up Scanversuche, and a fresh read resets it to 0. Reads run only while it is
    ''' below 2: a fresh read (0) and one retry (1) go through, but a second retry (2) does nothing.
    ''' </summary>
    Sub ScanRead(ByVal bWeitererVersuch As Boolean)
        'Auslösen des Scan Vorgangs
        'und anschliesendes Einlesen
        If bWeitererVersuch Then
            Scanversuche = Scanversuche + 1
        Else
            Scanversuche = 0
        End If
        If Scanversuche < 2 Then
            ' A second trigger during a running read cancels it instead of starting another one.
            If m_bReading Then ' {if is scanning, user clicks again, Then cancel}
                KScanReadCancel()
                m_bReading = False
                m_bKeyFlag = False

            Else
                ' No read starts while TimerZaehler is not 0. m_bReading copies m_Type, so it
                ' stays False when m_Type is False.
                If TimerZaehler = 0 Then
                    txtTest.Text = ""
                    If m_Type = False Then
                        m_bReading = False '  {Scanner is out of work. do not read by scan key}
                    Else

                        m_bReading = True '      {Start to read for Code35}
                    End If
                    KScanRead()  '  {Start to read barecode by scanner }
                    m_bKeyFlag = False '     {reset state of s_button}
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The OK button and any other caller of OKKlicken share the same confirmation logic.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        OKKlicken()
    End Sub


End Class
