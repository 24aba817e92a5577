' Runs the main form's event logic for station-based data entry. List selections fill the quantity
' and unit fields from station, bait and measure data. Key and Validating handlers restrict the
' km, time, pause and note fields, and kmLogikKontrolle checks a new odometer reading and time
' against the last stored ones. Menu handlers start the WLAN sync tool, re-read data, show the
' version dialog and decrypt files named with a prefix ending in "__". The shared flag
' DeaktIstAktiv is set True around most message boxes and dialogs, so the close prompt in
' frmStart_Deactivate does not fire when the form's own popups take focus. The heading text in
' lbUeberschrift picks the branch in most handlers, and under Option Compare Text those "=" and
' InStr comparisons ignore case.
Option Compare Text
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Globalization
Imports System.Threading
Partial Public Class frmStart
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes the last control entry first, then launches the sync executable. The result is True
    ''' only when the write succeeded, the executable exists and Process.Start did not throw. In
    ''' every other case the function's default False is returned, which mnuWLAN_Click uses to
    ''' decide whether to end the program.
    ''' </summary>
    Private Function WLANAbgleichstarten() As Boolean
        DeaktIstAktiv = True
        Try
            ' If no station has been scanned yet, LetzterEintragSchreiben shows its own message
            ' and returns False, so nothing is started.
            If Me.LetzterEintragSchreiben() Then
                ' Focus is moved off the current control before the external process takes over.
                ' Depending on whether the list is enabled, it goes either to the list or to the
                ' note box.
                If lstauswahl.Enabled Then
                    lstauswahl.Focus()
                Else
                    txtHinweis.Focus()
                End If
                Dim sFileName As String = ".\DRAVATRO_ERG\DRAVATRO\Scan_Komm.exe"
                If File.Exists(sFileName) Then
                    DeaktIstAktiv = True
                    Dim oStartProzess As New Process
                    oStartProzess.StartInfo.FileName = sFileName
                    oStartProzess.Start()
                    ' Only the local reference is dropped. The started process keeps running on
                    ' its own.
                    oStartProzess = Nothing
                    WLANAbgleichstarten = True
                End If
            End If

        Catch ex As Exception
            DeaktIstAktiv = True
            ' The text from Err.Description is put in front of the hint to check the configured
            ' path.
            MsgBox(Err.Description & "Bitte kontrollieren Sie den Pfad für die Kamera in den Einstellungen.")
            DeaktIstAktiv = False
            Bluetooth_Lief = False
        End Try

    End Function

    ''' <summary>
    ''' Writes the ID of the most recently scanned station through cSchreib.
    ''' IndexLetzter_Kontrolleintrag = 1000000 marks the state "no station selected". In that case
    ''' the user is told to scan a station, and False is returned without writing anything.
    ''' </summary>
    Private Function LetzterEintragSchreiben() As Boolean

        Dim sID As Long
        If IndexLetzter_Kontrolleintrag = 1000000 Then
            'Merfach scannen ohne Standortselektion 
            DeaktIstAktiv = True
            MsgBox("Bitte scannen Sie zunächst eine Station")
            DeaktIstAktiv = False
            sID = 1000000
            Return False
        Else
            ' The ID is taken from SStationen at the stored index. This requires that the index
            ' points into that array.
            sID = SStationen(IndexLetzter_Kontrolleintrag).id
            Try
                ' The Return True that follows means any call that returns without throwing counts
                ' as success here. Only an exception leads to False.
                LetzterEintragSchreiben = cSchreib.ID_Schreiben(sID)
                Return True
            Catch ex As Exception
                DeaktIstAktiv = True
                MessageBox.Show(ex.Message)
                DeaktIstAktiv = False
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Fills the quantity box (txtHinweis), the unit label (lbPause) and VorgMengeFuerKey from the
    ''' selected list item. What the list holds depends on the heading: a save choice, a bait
    ''' selection or a measure.
    ''' </summary>
    Private Sub lstauswahl_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstauswahl.SelectedIndexChanged
        Dim lIndex As Integer
        Dim sKoederID As String = ""
        Dim sMassnID As String = ""
        Dim sIDKoederEinheit As String = ""
        Dim sVorgMenge As String = ""

        DeaktIstAktiv = False

        ' In save mode, selecting the item at index 1 disables the save button, and any other
        ' index enables it. Nothing else is updated.
        If Me.lbUeberschrift.Text = "Speichern" Then
            If Me.lstauswahl.SelectedIndex = 1 Then
                Me.cmdSpeichern.Enabled = False
            Else
                Me.cmdSpeichern.Enabled = True
            End If
            Exit Sub
        End If


        If InStr(Me.lbUeberschrift.Text, "Köder") > 0 Then
            lIndex = Me.lstauswahl.SelectedIndex
            ' The selected index is used directly as an index into STKoederEingeschraenkt. This
            ' requires the list and the array to be in the same order.
            sKoederID = STKoederEingeschraenkt(lIndex).IDKoeder

            ' "Nein" means no bait, so the unit, quantity and stored default are cleared.
            If sKoederID = "Nein" Then
                Me.lbPause.Text = ""
                Me.txtHinweis.Text = ""
                Me.VorgMengeFuerKey = 0
                Exit Sub
            ElseIf sKoederID = "Ja" Then
                ' "Ja" means the station's own bait is used. The heading decides which slot: if it
                ' contains "2" (for example "Köder 2"), idKoeder2 is used; if it contains "3",
                ' IdKoeder3; otherwise IdKoeder1. The check for "2" comes first, so a heading
                ' containing both digits uses slot 2.
                If InStr(Me.lbUeberschrift.Text, "2") > 0 Then
                    sKoederID = SStationen(IndexLetzter_Kontrolleintrag).idKoeder2
                ElseIf InStr(Me.lbUeberschrift.Text, "3") > 0 Then
                    sKoederID = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder3
                Else
                    sKoederID = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder1
                End If

                ' Looks up the unit and default quantity for the bait ID from the file. Both
                ' values come back through the two string arguments.
                Call cSchreib.KoederEinheitVorgSuchenausDatei(sKoederID, sIDKoederEinheit, sVorgMenge)

                Me.lbPause.Text = sIDKoederEinheit
                Me.txtHinweis.Text = sVorgMenge
                ' A non-numeric or empty default quantity is stored as 0, so VorgMengeFuerKey
                ' always holds a number.
                If IsNumeric(sVorgMenge) Then
                    VorgMengeFuerKey = CDbl(sVorgMenge)
                Else
                    VorgMengeFuerKey = 0
                End If

                ' The default quantity is selected, so typing replaces it instead of appending to
                ' it.
                Me.txtHinweis.SelectAll()
                Exit Sub
            Else

                ' Any other value is treated as a bait ID itself and is looked up in the same way
                ' as the "Ja" case.
                Call cSchreib.KoederEinheitVorgSuchenausDatei(sKoederID, sIDKoederEinheit, sVorgMenge)

                Me.lbPause.Text = sIDKoederEinheit
                Me.txtHinweis.Text = sVorgMenge
                If IsNumeric(sVorgMenge) Then
                    VorgMengeFuerKey = CDbl(sVorgMenge)
                Else
                    VorgMengeFuerKey = 0
                End If
                Me.txtHinweis.SelectAll()
                Exit Sub
            End If

        ElseIf Me.lbUeberschrift.Text = "Maßnahme" Then
            lIndex = Me.lstauswahl.SelectedIndex
            sMassnID = STMassnahme(lIndex).idKoeder
            ' A bait ID of "0" means the measure uses no article. The quantity box is disabled and
            ' shaded yellow, and the article text and unit are cleared.
            If sMassnID = "0" Then
                Me.txtHinweis.BackColor = Color.LightYellow
                Me.txtHinweis.Enabled = False
                Me.txtHinweis.Text = ""
                Me.VorgMengeFuerKey = 0
                Me.lbPause.Text = ""
                Me.btnArtikelText.Text = ""
            Else
                Me.txtHinweis.BackColor = SystemColors.Window
                Me.txtHinweis.Enabled = True
                ' The measure's own default quantity and article name are shown here. The unit is
                ' looked up from the file afterwards.
                Me.txtHinweis.Text = STMassnahme(lIndex).VorgMenge
                If IsNumeric(STMassnahme(lIndex).VorgMenge) Then
                    Me.VorgMengeFuerKey = CDbl(STMassnahme(lIndex).VorgMenge)
                Else
                    VorgMengeFuerKey = 0
                End If
                Me.btnArtikelText.Text = STMassnahme(lIndex).SBezKoeder
            End If
            ' This lookup runs for both branches, so the unit label is always overwritten by the
            ' file lookup, including the empty value set just above.
            Call cSchreib.KoederEinheitVorgSuchenausDatei(STMassnahme(lIndex).idKoeder, sIDKoederEinheit, sVorgMenge)
            Me.lbPause.Text = sIDKoederEinheit
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' The flag is raised while the version dialog is open, so its activation does not trigger the
    ''' close prompt.
    ''' </summary>
    Private Sub MenuItem1_Click(eventSender As Object, eventArgs As EventArgs) Handles MenuItem1.Click
        DeaktIstAktiv = True
        Dim fVersion As New frmVersion
        fVersion.ShowDialog()
        DeaktIstAktiv = False
        fVersion = Nothing
    End Sub

    ''' <summary>
    ''' Counts timer ticks up to iTimerTop, then stops the timer, resets the counter and clears
    ''' m_bKeyFlag. For example, with iTimerTop = 3 the counter goes from 0 to 4 over four ticks,
    ''' and the fifth tick stops the timer.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If TimerZaehler > iTimerTop Then
            Timer1.Enabled = False
            ' Writing "ok" fires txtTest_TextChanged. That text is not numeric, so iTimerTop keeps
            ' its value.
            txtTest.Text = "ok"
            TimerZaehler = 0
            m_bKeyFlag = False
        Else
            TimerZaehler = TimerZaehler + 1
        End If
    End Sub

    Private Sub txtTest_TextChanged(sender As Object, e As EventArgs) Handles txtTest.TextChanged
        ' Any numeric text in txtTest becomes the new tick limit. CInt rounds a value with a
        ' fraction.
        If IsNumeric(txtTest.Text) Then
            If txtTest.Text <> "" Then
                iTimerTop = CInt(txtTest.Text)
            End If
        End If
    End Sub

    Private Sub frmStart_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' On the two Nautiz device types, while the heading contains "Barcode", each of the
            ' four arrow keys calls TrigKeyDownEmu. Other keys and other devices are ignored.
            If WelchesGeraet = "Nautiz" Or WelchesGeraet = "Nautiz X3" Then
                If InStr(Me.lbUeberschrift.Text, "Barcode") > 0 Then
                    If e.KeyCode = Keys.Up Then
                        SharpExCS.OEM_Catchwell.TrigKeyDownEmu()
                    End If
                    If e.KeyCode = Keys.Down Then
                        SharpExCS.OEM_Catchwell.TrigKeyDownEmu()
                    End If
                    If e.KeyCode = Keys.Left Then
                        SharpExCS.OEM_Catchwell.TrigKeyDownEmu()
                    End If
                    If e.KeyCode = Keys.Right Then
                        SharpExCS.OEM_Catchwell.TrigKeyDownEmu()
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub cmdErgebnis_Click(sender As Object, e As EventArgs) Handles cmdErgebnis.Click
        ' The button is disabled while it is being handled, which blocks a second click until the
        ' dialog closes.
        cmdErgebnis.Enabled = False
        DeaktIstAktiv = False
        ' When the button reads "Ende", it does not show results. It tags the list with
        ' "Abmeldung2" and switches the heading to "Arbeitsende".
        If Me.cmdErgebnis.Text = "Ende" Then
            lstauswahl.Tag = "Abmeldung2"
            Me.lbUeberschrift.Text = "Arbeitsende"
        Else
            Try
                DeaktIstAktiv = True
                ' The current project and location are passed to the results form before it opens
                ' modally.
                frmErgebnis.LOK_IDProjekt = Start_idProjekt
                frmErgebnis.Lok_IDStandort = Start_IDStandort
                frmErgebnis.ShowDialog()
                DeaktIstAktiv = False
            Catch ex As Exception
                DeaktIstAktiv = True
                MsgBox(Err.Description)
                DeaktIstAktiv = False
            End Try
        End If
        cmdErgebnis.Enabled = True
    End Sub

    Private Sub txtKM_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtKM.KeyPress
        ' Backspace (character code 8) always passes. Any other key that is not a digit is
        ' rejected with a message, so the km field only takes whole numbers typed from the
        ' keyboard.
        If Asc(e.KeyChar.ToString) <> 8 Then
            If InStr("1234567890", e.KeyChar.ToString) = 0 Then
                DeaktIstAktiv = True
                MsgBox("Als Eingabe sind nur Zahlen erlaubt.")
                DeaktIstAktiv = False
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the new km reading and time against LastKM and LastTime. The check runs only when
    ''' setting 17 is on. True means the user chose to correct the entry or a required field is
    ''' missing. False means the caller may go on, and it is also the result when the check is off.
    ''' </summary>
    Private Function kmLogikKontrolle() As Boolean
        Dim b10Meter As Double = 0
        Dim lDiffMinuten As Integer = 0
        Dim iGeschw As Integer = 0
        Dim Cultures As New CultureInfo("de-DE")

        ' The OK button is re-enabled on every call, whatever the outcome.
        Me.cmdOK.Enabled = True
        If STEinstellungen(17).chStatus Then
            'kontrolliert die variable Zeit und kmstand
            If txtZeit.Text <> "" And txtKM.Text <> "" And txtHinweis.Text <> "" Then
                ' Date.Parse is reached only after IstUhrzeit has accepted the text. The parse
                ' uses German format, matching the "dd.MM.yyyy HH:mm:ss" value written at the end
                ' of this function.
                If IstUhrzeit(txtZeit.Text) Then
                    'zunächst berechnen=========================================================================
                    Dim lletzterKmStand As Long = LastKM
                    Dim lAktKmStand As Long = txtKM.Text
                    Dim dLetzterZeitpunkt As Date = LastTime
                    Dim dAktZeitpunkt As Date = Date.Parse(txtZeit.Text, Cultures)
                    ' Difference in km. A reading lower than LastKM is reported first, and the
                    ' time checks are skipped for it.
                    b10Meter = (lAktKmStand - lletzterKmStand)
                    If b10Meter < 0.0 Then
                        DeaktIstAktiv = True
                        ' If the user answers No, the negative difference is accepted and the
                        ' function returns False.
                        If MsgBox("Der eingegebene km-Stand ist niedriger als der letzte gespeicherte km-Stand. Eingabe korrigieren?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            kmLogikKontrolle = True
                            txtKM.Focus()
                            txtKM.SelectionStart = Len(txtKM.Text)
                            Cultures = Nothing
                            DeaktIstAktiv = False
                            Exit Function
                        End If
                        DeaktIstAktiv = False
                    Else
                        ' Whole minutes between the stored and the new time. A negative value
                        ' means the new time lies before the last one.
                        lDiffMinuten = DateDiff(DateInterval.Minute, dLetzterZeitpunkt, dAktZeitpunkt)
                        If lDiffMinuten < 0 Then
                            DeaktIstAktiv = True
                            If MsgBox("Das eingebene Datum ist kleiner als das vorhergehende Datum. Eingabe korrigieren?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                kmLogikKontrolle = True
                                txtZeit.Focus()
                                txtZeit.SelectionStart = Len(txtZeit.Text)
                            End If
                            DeaktIstAktiv = False
                        ElseIf lDiffMinuten = 0 Then
                            ' With no time passed, a km difference of up to 3 is still accepted.
                            ' Anything larger is reported as an impossible speed.
                            If b10Meter > 3 Then
                                'Differenz zu groß umgekehrt zu klein. 
                                DeaktIstAktiv = True
                                If MsgBox("Die berechnete Geschwindigkeit vom letzten Eintrag stimmt nicht. Eingabe korrigieren?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    kmLogikKontrolle = True
                                    txtKM.Focus()
                                    txtKM.SelectionStart = Len(txtKM.Text)
                                End If
                                DeaktIstAktiv = False
                            End If
                        Else
                            ' Speed in km per hour, rounded when stored as an Integer. For
                            ' example, 50 km in 30 minutes gives 50 × 60 / 30 = 100, which passes;
                            ' 51 km gives 102, which is reported.
                            iGeschw = (b10Meter * 60 / lDiffMinuten)
                            ' The speed limit is not checked for the "Mitarbeiter" and "Stdort
                            ' abm." headings.
                            If lbUeberschrift.Text <> "Mitarbeiter" And lbUeberschrift.Text <> "Stdort abm." Then
                                If b10Meter = 0 And lbUeberschrift.Text = "Stdort abm." Then
                                Else
                                    ' The accepted range runs from the constant
                                    ' KSCAN_RET_TYPE_UNKNOWN up to 100.
                                    If (iGeschw > 100 Or iGeschw < KSCAN_RET_TYPE_UNKNOWN) Then
                                        DeaktIstAktiv = True
                                        If MsgBox("Die berechnete Geschwindigkeit vom letzten Eintrag stimmt nicht. Eingabe korrigieren?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                            kmLogikKontrolle = True
                                            txtKM.Focus()
                                            txtKM.SelectionStart = Len(txtKM.Text)
                                        End If
                                        DeaktIstAktiv = False
                                    End If
                                End If
                            End If

                        End If
                    End If

                Else
                    DeaktIstAktiv = True
                    MsgBox("Bitte kontrollieren Sie den Eintrag im Feld 'Uhrzeit'")
                    DeaktIstAktiv = False
                    ' After an invalid time entry, the field is reset to the current time in the
                    ' format the parse above expects.
                    txtZeit.Text = Format(Now, "dd.MM.yyyy HH:mm:ss")
                    kmLogikKontrolle = True
                End If
            Else
                'Eintragskontrolle
                If txtKM.Text = "" Then
                    DeaktIstAktiv = True
                    MsgBox("Bitte füllen Sie das Feld 'km'.")
                    DeaktIstAktiv = False
                    txtKM.Focus()
                    kmLogikKontrolle = True
                ElseIf txtZeit.Text = "" Then
                    DeaktIstAktiv = True
                    MsgBox("Bitte füllen Sie das Feld 'Uhrzeit'.")
                    DeaktIstAktiv = False
                    txtZeit.Focus()
                    kmLogikKontrolle = True
                End If
            End If
        End If
        Cultures = Nothing

    End Function

    Private Sub txtZeit_KeyDown(sender As Object, e As KeyEventArgs) Handles txtZeit.KeyDown

    End Sub

    ''' <summary>
    ''' Allows digits, '.', ':', space and backspace, which are enough to type a German date and
    ''' time. Other keys are dropped without a message.
    ''' </summary>
    Private Sub txtZeit_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtZeit.KeyPress
        If Asc(e.KeyChar.ToString) <> 8 Then
            If InStr("1234567890.: ", e.KeyChar.ToString) = 0 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any text that does not parse as a German date, including an empty field, cancels leaving the
    ''' field.
    ''' </summary>
    Private Sub txtZeit_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtZeit.Validating
        Dim dAktZeitpunkt As DateTime
        Dim Cultures As New CultureInfo("de-DE")
        Try
            dAktZeitpunkt = Date.Parse(txtZeit.Text, Cultures)
        Catch ex As Exception
            e.Cancel = True
            DeaktIstAktiv = True
            MsgBox("Bitte überprüfen Sie das Datum.")
            DeaktIstAktiv = False
        End Try
        Cultures = Nothing
    End Sub

    ''' <summary>
    ''' Uses the same digit-only rule as the km field.
    ''' </summary>
    Private Sub cboPausendauer_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboPausendauer.KeyPress
        If Asc(e.KeyChar.ToString) <> 8 Then
            If InStr("1234567890", e.KeyChar.ToString) = 0 Then
                DeaktIstAktiv = True
                MsgBox("Als Eingabe sind nur Zahlen erlaubt.")
                DeaktIstAktiv = False
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty pause duration keeps the focus in the field. The message points the user to
    ''' 'Zurück' to leave the input.
    ''' </summary>
    Private Sub cboPausendauer_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cboPausendauer.Validating
        If cboPausendauer.Text = "" Then
            e.Cancel = True
            DeaktIstAktiv = True
            MsgBox("Geben Sie die Dauer der Pause an. Zum Abbrechen der Eingabe klicken Sie bitte auf 'Zurück'.")
            DeaktIstAktiv = False
        End If

    End Sub

    ''' <summary>
    ''' Only on "M3" devices, only when no external program is marked as running, and only when
    ''' DeaktIstAktiv is False: losing focus asks whether to close the program completely. Yes ends
    ''' the program, Cancel lets the form carry on, and No minimizes the window.
    ''' </summary>
    Private Sub frmStart_Deactivate(eventSender As Object, eventArgs As EventArgs) Handles Me.Deactivate
        If Not DeaktIstAktiv Then
            If WelchesGeraet = "M3" Then
                If Ext_Prgramm_Lief = False Then
                    ' Set before the prompt, so the message box taking focus does not call this
                    ' handler again.
                    DeaktIstAktiv = True
                    Dim result As DialogResult
                    result = MessageBox.Show("Programm vollständig schließen?", _
                                  "Beenden", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, _
                                  MessageBoxDefaultButton.Button1)

                    If result = DialogResult.Yes Then
                        Call Beenden()
                    ElseIf result = DialogResult.Cancel Then
                        DeaktIstAktiv = False
                    Else
                        ' Minimize the window 
                        DeaktIstAktiv = True
                        ShowWindow(Me.Handle, 6)
                        DeaktIstAktiv = False
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mnuBluetooth_Click(sender As Object, e As EventArgs) Handles mnuBluetooth.Click
        Call BluetoothStarten()
    End Sub

    Private Sub mnuNeuEinlesen_Click(sender As Object, e As EventArgs) Handles mnuNeuEinlesen.Click
        ' Re-reads the stored data for the current location and project. The count returned in l
        ' is not used.
        Dim cLokSch As New clsSchreiben
        Dim l As Integer
        Try
            Call cLokSch.VorhandeneDatenwiedereinlesen(Start_IDStandort, Start_idProjekt, l)
        Catch ex As Exception
            DeaktIstAktiv = True
            MsgBox(ex.Message & " Die Daten konnten nicht neu eingelesen werden. Starten Sie die Anwendung neu.")
            DeaktIstAktiv = False
        End Try
        cLokSch = Nothing
    End Sub

    ''' <summary>
    ''' Opens the measure-article picker for the selected measure, then copies the chosen article's
    ''' name, unit and quantity back into the form.
    ''' </summary>
    Private Sub btnArtikelText_Click(sender As Object, e As EventArgs) Handles btnArtikelText.Click
        Dim lIndex As Integer
        Dim cLokSchr As New clsSchreiben
        Dim sIDArtikel As String = ""

        lIndex = Me.lstauswahl.SelectedIndex
        ' Index 0 passes an empty measure name. Any other index passes the selected measure's
        ' name, so the picker offers that measure's further approved articles.
        If lIndex <> 0 Then
            'Weitere zugelassene Artikel für Maßnahme
            AuswahlMassn.sMassnahmeFuerMassn = STMassnahme(lIndex).MassnahmeBez
        Else
            AuswahlMassn.sMassnahmeFuerMassn = ""
        End If
        AuswahlMassn.IstKontrolle = True
        DeaktIstAktiv = True
        AuswahlMassn.ShowDialog()
        DeaktIstAktiv = False
        ' The results are read from Kontrollerg after the modal dialog closes. Each field is
        ' applied only when it is not empty.
        If Kontrollerg.sBezArtikelFuerMassnahme <> "" Then
            Me.btnArtikelText.Text = Kontrollerg.sBezArtikelFuerMassnahme
            Me.lbPause.Text = Kontrollerg.SeinheitFuerArtMassn
        End If
        If Kontrollerg.idArtikelFMassNahme <> "" Then
            ' The value returned in sIDArtikel for the chosen article goes into the quantity box.
            ' If it is numeric it also becomes VorgMengeFuerKey; otherwise 0 is stored.
            Call cLokSchr.KoederSuchenAusDatei(Kontrollerg.idArtikelFMassNahme, sIDArtikel)
            Me.txtHinweis.Text = sIDArtikel
            Me.lstauswahl.Focus()
            If IsNumeric(sIDArtikel) Then
                Me.VorgMengeFuerKey = CDbl(sIDArtikel)
            Else
                Me.VorgMengeFuerKey = 0
            End If
            Me.txtHinweis.Enabled = True
        End If
    End Sub
    Private Sub mnuWLAN_Click(sender As Object, e As EventArgs) Handles mnuWLAN.Click
        ' The program ends only when the sync tool under DRAVATRO_ERG\DRAVATRO was started, which
        ' needs the last entry written.
        If File.Exists(".\DRAVATRO_ERG\DRAVATRO\Scan_Komm.exe") Then
            'abmelden
            DeaktIstAktiv = True
            If WLANAbgleichstarten() Then Call Beenden()
            DeaktIstAktiv = False
        End If
    End Sub

    ''' <summary>
    ''' Runs a numeric check on the note box for devices without a scanner only. On other devices,
    ''' and when the box is empty, it returns True. It also rewrites txtHinweis.Text as part of the
    ''' check.
    ''' </summary>
    Private Function Eingabetest() As Boolean
        Dim bNumerisch As Boolean = True
        If WelchesGeraet = "WM ohne Scanner" Then
            'Eingabenachkontrolle
            If txtHinweis.Text <> "" Then
                ' And binds tighter than Or, so the condition reads as (heading "Barcode" and
                ' chain "Aufstellen") or "Barcodetausch" or "Befall" or "UV".
                If lbUeberschrift.Text = "Barcode" And SWelcheKette = "Aufstellen" Or lbUeberschrift.Text = "Barcodetausch" Or txtEingKontrolle.Text = "Befall" Or txtEingKontrolle.Text = "UV" Then
                    ' Separators are removed before the check, so "12.345" or "12,345" becomes
                    ' "12345".
                    txtHinweis.Text = Replace(txtHinweis.Text, ".", "")
                    txtHinweis.Text = Replace(txtHinweis.Text, ",", "")
                    If Not IsNumeric(txtHinweis.Text) Then
                        bNumerisch = False
                    End If
                ElseIf InStr(lbUeberschrift.Text, "Köder") > 0 Or InStr(lbUeberschrift.Text, "Maßnahme") > 0 Then
                    ' In bait and measure quantities, a comma becomes a dot, so "2,5" is checked
                    ' as "2.5".
                    txtHinweis.Text = Replace(txtHinweis.Text, ",", ".")
                    If Not IsNumeric(txtHinweis.Text) Then
                        bNumerisch = False
                    End If
                End If
            End If
        End If
        Return bNumerisch
    End Function

    Private Sub txtHinweis_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtHinweis.Validating
        ' A failed check keeps the focus in the note box until the text is numeric or the device
        ' type changes.
        If Not Eingabetest() Then
            e.Cancel = True
            DeaktIstAktiv = True
            MsgBox("Als Eingabe sind nur Zahlen erlaubt.")
            DeaktIstAktiv = False
        End If
    End Sub

    Private Sub InputPanel1_EnabledChanged(sender As Object, e As EventArgs) Handles InputPanel1.EnabledChanged
        ' Passes the input panel's new enabled state on to PanelEinstellen.
        PanelEinstellen(InputPanel1.Enabled)
    End Sub

    Private Sub lstauswahl_SelectedValueChanged(sender As Object, e As EventArgs) Handles lstauswahl.SelectedValueChanged

    End Sub

    Private Sub txtZeit_TextChanged(sender As Object, e As EventArgs) Handles txtZeit.TextChanged

    End Sub

    Private Sub ContMenuExit_Popup(sender As Object, e As EventArgs) Handles ContMenuExit.Popup

    End Sub


    Private Sub MenuItem5_Click(eventSender As Object, eventArgs As EventArgs) Handles MenuItem5.Click
        ' Following the rule in DateiEntschluesseln, this writes "DRAVATRO_ERG\WM_fallegeb.txt".
        DateiEntschluesseln("DRAVATRO_ERG\6__WM_fallegeb.txt")
    End Sub

    ''' <summary>
    ''' Decrypts a file and writes the plain text next to it, under the file name with everything up
    ''' to and including the first "__" removed. Returns True only when both the write and the
    ''' deletion of the source file succeed. Any error shows a message and leaves the result False.
    ''' </summary>
    Public Function DateiEntschluesseln(ByVal sDateiZumEntschlüsseln As String) As Boolean
        Dim oClsCrypto As New clsCrypt
        Dim CryptText As String = ""
        Dim iFile As Integer
        Dim iCharPos As Integer
        Dim iRest As Integer
        Dim sDateiName As String = ""
        Dim sStart As String = ""
        Dim iAnfang As Integer
        Dim sBereich As String
        Dim sEndung As String = ""
        Dim asplit() As String
        Try
            'Eingabe     D:\ohne Tank_Exes\3__DRAVATRO_ueberResources.dat
            asplit = Split(sDateiZumEntschlüsseln, "\")
            ' iCharPos becomes the length of the file-name part after the last backslash. Cutting
            ' that many characters from the end leaves the directory with its trailing backslash.
            iRest = UBound(asplit)
            iCharPos = Len(asplit(iRest))
            ' The path is split into directory and file name, and the prefix up to "__" is
            ' dropped. "D:\x\3__DRAVATRO_ueberResources.dat" is written as
            ' "D:\x\DRAVATRO_ueberResources.dat".
            sBereich = Strings.Left(sDateiZumEntschlüsseln, Len(sDateiZumEntschlüsseln) - iCharPos)
            sStart = Strings.Right(sDateiZumEntschlüsseln, iCharPos) '3__DRAVATRO_ueberResources.dat
            ' Only the text before the first "__" is measured. Adding 2 skips the separator
            ' itself. A name without "__" asks Strings.Right for a negative length, which throws
            ' and ends in the outer Catch.
            asplit = Split(sStart, "__")
            iCharPos = Len(asplit(0))
            iCharPos = iCharPos + 2
            sEndung = Strings.Right(sStart, Len(sStart) - iCharPos)
            sBereich = sBereich & sEndung

            ' The file is read in full with the system's default encoding, and the same encoding
            ' is used for writing.
            Dim sr As New StreamReader(sDateiZumEntschlüsseln, System.Text.Encoding.Default)
            CryptText = sr.ReadToEnd
            sr.Close()

            ' The encrypted source is deleted only after the decrypted text has been written.
            ' Errors while writing or deleting are shown.
            If oClsCrypto.PEntschluesseln(sDateiName, "listen_verbergen", CryptText) Then
                Try
                    Dim writer As New StreamWriter(sBereich, False, System.Text.Encoding.Default)
                    writer.Write(sDateiName)
                    writer.Close()
                    File.Delete(sDateiZumEntschlüsseln)
                    DateiEntschluesseln = True
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        oClsCrypto = Nothing
    End Function

    ''' <summary>
    ''' Checking the box asks for confirmation, and No unchecks it again. That second state change
    ''' sees Unchecked, so it does not prompt again.
    ''' </summary>
    Private Sub chDeaktivieren_CheckStateChanged(sender As Object, e As EventArgs) Handles chDeaktivieren.CheckStateChanged
        If chDeaktivieren.CheckState = CheckState.Checked Then
            DeaktIstAktiv = True
            If MsgBox("Möchten Sie die Station deaktivieren?", MsgBoxStyle.YesNo, "Station dekativieren") = MsgBoxResult.No Then
                chDeaktivieren.Checked = False
            End If
            DeaktIstAktiv = False
        End If
    End Sub

    Private Sub chDeaktivieren_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles chDeaktivieren.Validating
    End Sub

    Private Sub txtBemerkung_TextChanged(sender As Object, e As EventArgs) Handles txtBemerkung.TextChanged

    End Sub

    ''' <summary>
    ''' On the Nautiz X3, closing the form calls SetBeamHold(False).
    ''' </summary>
    Private Sub frmStart_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        If WelchesGeraet = "Nautiz X3" Then
            SharpExCS.OEM_Catchwell.SetBeamHold(False)
        End If
    End Sub

    Private Sub frmStart_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged

    End Sub
End Class
