''' <summary>
''' Shows the selected defects and measures from the shared array mdVariable.MaengelMassnDE one at a
''' time, and lets the user mark the current entry as done or approved. On load, MAengelMarkieren
''' gives each selected entry a consecutive PrivateIndex. DateneinFUellen then fills the controls
''' for the entry at position AktIndex, and the previous and next buttons move that position.
''' Completion and approval look up the real array position again through
''' TatsaechlichenINdexErmitteln, write a tab-separated DS21 line through clsSchreiben and update
''' the entry in place. After a successful completion, Maengelauswahl rebuilds the selection, and
''' the form either restarts at the first entry or closes.
''' </summary>
Public Class frmMangel

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem Aufruf von InitializeComponent() hinzu

    End Sub

    ''' <summary>
    ''' Zero-based position of the shown entry among the selected ones. It matches the PrivateIndex
    ''' values set by MAengelMarkieren, and the navigation buttons keep it between 0 and AnzahlDS -
    ''' 1.
    ''' </summary>
    Private AktIndex As Integer
    ''' <summary>
    ''' Number of selected entries as counted by MAengelMarkieren. A value of 1 disables navigation
    ''' and picks the singular form of the title.
    ''' </summary>
    Private AnzahlDS As Integer
    ''' <summary>
    ''' Shown in lbBezug on load, but DateneinFUellen replaces it with a station, room or site label
    ''' as soon as an entry matches.
    ''' </summary>
    Public sBezug As String
    ''' <summary>
    ''' These three IDs are passed to Maengelauswahl after a successful completion to rebuild the
    ''' selection.
    ''' </summary>
    Public IDStandort As String
    Public IDRaum As String
    Public IDFalleGeb As String
    ''' <summary>
    ''' Written as the employee field of every DS21 line from this form.
    ''' </summary>
    Public Lok_IDMitarbeiter As String
    ''' <summary>
    ''' Switches the layout on load: True shows the working-time box and hides the approval check
    ''' boxes, and False does the reverse. In completion it also decides whether
    ''' Kontrollerg.idMassnahme and the stations' Datenvorhanden flag are set.
    ''' </summary>
    Public istEinzelauftrag As Boolean
    ''' <summary>
    ''' Written as the ninth field of the completion line. Load clears it when the form is not in
    ''' single-order mode.
    ''' </summary>
    Public sIdFuerBild As String
    ''' <summary>
    ''' Step for the arrow keys in txtMenge, taken from the entry's default quantity or from the
    ''' chosen article's, with 1 when that text is not a number.
    ''' </summary>
    Private VorgMengeFuerKey As Double

    ''' <summary>
    ''' Resets the shared DeaktIstAktiv flag on every close, including the closes triggered from
    ''' cmdErledigt and cmdAbrrechen.
    ''' </summary>
    Private Sub frmMangel_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        mdVariable.DeaktIstAktiv = False
    End Sub

    Private Sub frmMangel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the working-time and approval controls differ between the two modes;
        ' DateneinFUellen may afterwards hide the quantity and article controls again for a
        ' defect.
        If istEinzelauftrag Then
            txtMenge.Visible = True
            cboArbeitszeit.Visible = True
            lbZeit.Visible = True
            lbMenge.Visible = True
            Me.btnArtikel_Bez.Visible = True
            lbArtikel.Visible = True
            chGenehmigt.Visible = False
            chGenehm.Visible = False
        Else
            sIdFuerBild = ""
            txtMenge.Visible = True
            cboArbeitszeit.Visible = False
            lbZeit.Visible = False
            lbMenge.Visible = True
            lbArtikel.Visible = True
            chGenehmigt.Visible = True
            chGenehm.Visible = True
            btnArtikel_Bez.Visible = True
        End If
        Try
            ' Logging failures are swallowed so they cannot stop the load; an empty entry is
            ' written before the start message.
            Dim m As New clsSchreiben
            m.DS_SchreibenProtokoll("", "Mangel")
            m.DS_SchreibenProtokoll("Laden Beginnt.", "Mangel")
            m = Nothing
        Catch ex As Exception
        End Try
        Try


            ' Numbering must come before filling, because DateneinFUellen finds the entry to show
            ' by its PrivateIndex.
            AnzahlDS = MAengelMarkieren()
            AktIndex = 0
            ' This text stays visible only if no entry matches index 0; otherwise DateneinFUellen
            ' overwrites it.
            lbBezug.Text = sBezug
            Call DateneinFUellen(0)
        Catch ex As Exception
            MsgBox("Die Mängel konnten nicht eingelesen werden.")
        End Try
    End Sub

    ''' <summary>
    ''' Linear search for the entry whose PrivateIndex equals Index; the first match fills the
    ''' controls and ends the loop. If nothing matches, for example with an empty selection, the
    ''' screen is left as it was and the log records the array length as the final MAengelIndex.
    ''' </summary>
    Private Sub DateneinFUellen(ByVal Index As Integer)
        Dim MAengelIndex As Integer = 0
        If IsNothing(mdVariable.MaengelMassnDE) = False Then
            While MAengelIndex <> UBound(mdVariable.MaengelMassnDE) + 1
                With mdVariable.MaengelMassnDE(MAengelIndex)
                    If .PrivateIndex = Index Then
                        ' Label priority is station, then room, then site, so an entry with a
                        ' station ID is labelled as a station even if it also has a room.
                        If .IDFalleGeb <> "" Then
                            lbBezug.Text = "Bezug: Station"
                        Else
                            ''wenn nicht Fdd, dann abfragen, ob Raum
                            If .IDRaum <> "" Then
                                lbBezug.Text = "Bezug: Raum"
                            Else
                                lbBezug.Text = "Bezug: Standort"
                            End If
                        End If
                        ' WerAusfuehren 0 marks a measure, which shows the quantity and article
                        ' controls. Any other number marks a defect, which hides them, unchecks
                        ' the approval-needed box and disables the approve button.
                        If CDbl(.WerAusfuehren) = 0 Then
                            ''Ist eine Maßnahme
                            If AnzahlDS = 1 Then
                                Me.lbTitel.Text = "Maßnahme (" & AnzahlDS & " Eintrag)"
                            Else
                                Me.lbTitel.Text = "Maßnahme (" & AnzahlDS & " Einträge)"
                            End If
                            txtMenge.Visible = True
                            lbArtikel.Visible = True
                            btnArtikel_Bez.Visible = True
                            lbMenge.Visible = True
                        Else
                            If AnzahlDS = 1 Then
                                Me.lbTitel.Text = "Mangel (" & AnzahlDS & " Eintrag)"
                            Else
                                Me.lbTitel.Text = "Mangel (" & AnzahlDS & " Einträge)"
                            End If
                            Me.cmdAbrrechen.Enabled = True
                            Me.chGenehm.CheckState = CheckState.Unchecked
                            Me.cmdGenehm.Enabled = False
                            Me.txtMenge.Visible = False
                            Me.lbArtikel.Visible = False
                            Me.btnArtikel_Bez.Visible = False
                            Me.lbMenge.Visible = False
                        End If


                        ''Navigation enablen
                        If AnzahlDS = 1 Then
                            Me.cmdNaechster.BackColor = Me.cmdAbrrechen.BackColor
                            Me.cmdNaechster.Enabled = False
                            Me.cmdVoriger.BackColor = Me.cmdAbrrechen.BackColor
                            Me.cmdVoriger.Enabled = False
                        Else
                            Me.cmdNaechster.Enabled = True
                            Me.cmdNaechster.BackColor = Color.LightGreen
                            Me.cmdVoriger.Enabled = True
                            Me.cmdVoriger.BackColor = Color.LightGreen
                        End If
                        Me.txtDatum.Text = mdVariable.MaengelMassnDE(MAengelIndex).PlanungDatum
                        Me.txtBez.Text = .SomaBez
                        ' Gemehn drives the approval controls. With 0 they are all disabled. With
                        ' 1, 'approval needed' is checked, 'approved' is unchecked and the approve
                        ' button is enabled. Any other value, such as the 2 set by cmdGenehm,
                        ' shows both boxes checked and disables the button.
                        If CDbl(.Gemehn) = 0 Then
                            Me.chGenehm.CheckState = CheckState.Unchecked
                            Me.chGenehmigt.CheckState = CheckState.Unchecked
                            Me.chGenehm.Enabled = False
                            Me.chGenehmigt.Enabled = False
                            Me.cmdGenehm.Enabled = False
                        ElseIf CDbl(.Gemehn) = 1 Then
                            Me.chGenehm.CheckState = CheckState.Checked
                            Me.chGenehm.Enabled = True
                            Me.chGenehmigt.Enabled = True
                            Me.chGenehmigt.CheckState = CheckState.Unchecked
                            Me.cmdGenehm.Enabled = True
                        Else
                            Me.chGenehm.CheckState = CheckState.Checked
                            Me.chGenehm.Enabled = True
                            Me.chGenehmigt.Enabled = True
                            Me.chGenehmigt.CheckState = CheckState.Checked
                            Me.cmdGenehm.Enabled = False
                        End If
                        ''Wo kommt der beschrieb her?
                        Me.btnArtikel_Bez.Text = .KoederBez
                        Me.cboArbeitszeit.Text = ""
                        Me.txtMenge.Text = .sMenge
                        ' A default quantity of 4 gives the arrow keys a step of 4; empty or
                        ' non-numeric text falls back to a step of 1.
                        Try
                            VorgMengeFuerKey = CDbl(.sMenge)

                        Catch eenx As Exception
                            VorgMengeFuerKey = 1
                        End Try
                        Me.lbArtikel.Text = .SEinheitBez
                        Exit While
                    Else
                        MAengelIndex = MAengelIndex + 1
                    End If
                End With
            End While
        End If
        Try
            Dim m As New clsSchreiben
            m.DS_SchreibenProtokoll("Mängel wurden eingefüllt " & MAengelIndex, "Mangel")
            m = Nothing
        Catch eenx As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets PrivateIndex to -1 on every entry and numbers only those with Auswahl set, as 0, 1,
    ''' 2, ... in array order. Example: Auswahl False, True, False, True gives PrivateIndex -1, 0,
    ''' -1, 1 and returns 2. With no array, the function returns the Integer default 0.
    ''' </summary>
    Private Function MAengelMarkieren() As Integer
        Dim MAengelIndex As Integer = 0
        Dim LokaleAnzahl As Integer
        Dim AktueLokMangel As Integer = 0
        LokaleAnzahl = 0
        If IsNothing(mdVariable.MaengelMassnDE) = False Then
            While MAengelIndex <> UBound(mdVariable.MaengelMassnDE) + 1
                mdVariable.MaengelMassnDE(MAengelIndex).PrivateIndex = -1
                If mdVariable.MaengelMassnDE(MAengelIndex).Auswahl Then
                    mdVariable.MaengelMassnDE(MAengelIndex).PrivateIndex = AktueLokMangel
                    AktueLokMangel = AktueLokMangel + 1
                    LokaleAnzahl = LokaleAnzahl + 1
                End If
                MAengelIndex = MAengelIndex + 1
            End While
            MAengelMarkieren = LokaleAnzahl
        End If
    End Function

    Private Sub cmdVoriger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVoriger.Click
        ' Stops at the first entry; there is no wrap-around.
        If Me.AktIndex <> 0 Then
            Me.AktIndex = Me.AktIndex - 1
            DateneinFUellen(Me.AktIndex)
        End If
    End Sub

    Private Sub cmdNaechster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNaechster.Click
        ' Stops at the last entry, AnzahlDS - 1, without wrapping.
        If Me.AktIndex < Me.AnzahlDS - 1 Then
            Me.AktIndex = Me.AktIndex + 1
            DateneinFUellen(Me.AktIndex)
        End If
    End Sub

    ''' <summary>
    ''' Marks the shown entry as done: confirm, write a DS21 line, flag the entry and its station,
    ''' then rebuild the selection. The button is disabled while this runs and re-enabled at the
    ''' end, even on the paths that close the form.
    ''' </summary>
    Private Sub cmdErledigt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdErledigt.Click
        Dim schreiben As New clsSchreiben
        Dim BestaetigungsErg
        Dim Fehlerhaft As Boolean
        Dim zNeueZeile As String = ""
        Dim Index As Integer
        Index = -1
        ' DeaktIstAktiv is held True only while pending events are processed here and around
        ' dialogs, and is set back to False right after.
        DeaktIstAktiv = True
        Application.DoEvents()
        DeaktIstAktiv = False
        Try
            schreiben.DS_SchreibenProtokoll("Erledigt wurde gedrückt", "Mangel")
        Catch ex As Exception
        End Try
        Me.cmdErledigt.Enabled = False
        DeaktIstAktiv = True
        Application.DoEvents()
        DeaktIstAktiv = False
        Try
            ' Index stays -1 when no entry has the current PrivateIndex, which leads to the 'could
            ' not be saved' message below.
            Index = Me.TatsaechlichenINdexErmitteln(AktIndex)
            DeaktIstAktiv = True
            Application.DoEvents()
            DeaktIstAktiv = False
        Catch ex As Exception
            MsgBox("Der Index konnte nicht ermittelt werden. ")
        End Try
        Try
            schreiben.DS_SchreibenProtokoll("Aktueller Index wurde ermittelt. AktIndex: " & AktIndex.ToString & " AllgIndex: " & Index.ToString, "Mangel")
        Catch ex As Exception
        End Try
        Application.DoEvents()
        If Index <> -1 Then
            If CDbl(mdVariable.MaengelMassnDE(Index).WerAusfuehren) = 0 Then
                ''Ist eine Maßnahme
                If CDbl(mdVariable.MaengelMassnDE(Index).Gemehn) = 1 Then
                    BestaetigungsErg = MsgBox("Möchten Sie die ausgewählte Maßnahme als 'erledigt' kennzeichnen? Achtung!! Die Maßnahme ist nicht genehmigt.", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical)
                Else
                    BestaetigungsErg = MsgBox("Möchten Sie die ausgewählte Maßnahme als 'erledigt' kennzeichnen?", MsgBoxStyle.OkCancel)
                End If
            Else
                BestaetigungsErg = MsgBox("Möchten Sie den ausgewählten Mangel als 'erledigt' kennzeichnen?", MsgBoxStyle.OkCancel)
            End If
            ' This assignment happens before the answer is checked, so it applies even when the
            ' user cancels.
            If istEinzelauftrag = True Then
                Kontrollerg.idMassnahme = 100 ' es wird nur die zugehörige id der Maßnahme erfasst.
            End If
            Application.DoEvents()
            Try
                schreiben.DS_SchreibenProtokoll("Bestätigungsmeldung wurde abgefragt", "Mangel")
            Catch ex As Exception
            End Try
            Application.DoEvents()
            Try
                ' Cancel leaves the data unchanged and only re-enables the button.
                If BestaetigungsErg = MsgBoxResult.Ok Then
                    If Index <> -1 Then
                        ''Quelle:          iD_STATION              1. iD_Ort               Datum         Erledigt,Genehmigt,Dauer ' Menge 
                        zNeueZeile = "DS21" & vbTab & mdVariable.MaengelMassnDE(Index).idAufgabe & vbTab & Format(Now, "dd.MM.yyyy HH:mm:ss") & vbTab & "Keine Angabe" & vbTab & "Ja" & vbTab & Lok_IDMitarbeiter & vbTab _
                        & txtMenge.Text & vbTab & Me.cboArbeitszeit.Text & vbTab & sIdFuerBild & vbTab & mdVariable.MaengelMassnDE(Index).idKOeder
                        ' Field order of the completion line: DS21, idAufgabe, timestamp
                        ' dd.MM.yyyy HH:mm:ss, 'Keine Angabe', 'Ja', employee, quantity text,
                        ' working time text, picture ID and article ID. DS_Schreiben reports a
                        ' failed write through Fehlerhaft.
                        schreiben.DS_Schreiben(zNeueZeile, Fehlerhaft)
                        ' Set on every confirmed write, whatever istEinzelauftrag is, on the
                        ' entry's own station only; a site or room entry has none.
                        ' Datenvorhanden is set only in a single order.
                        Dim iSt As Integer = 0
                        ' The loop visits every station instead of stopping at the first match, so
                        ' duplicate IDs are all flagged. An empty station ID skips the loop
                        ' entirely.
                        Do While mdVariable.MaengelMassnDE(Index).IDFalleGeb <> "" AndAlso iSt <= UBound(mdVariable.SStationen)
                            If mdVariable.SStationen(iSt).id = mdVariable.MaengelMassnDE(Index).IDFalleGeb Then
                                mdVariable.SStationen(iSt).IstErledigt_Einzelauftrag = True
                                If istEinzelauftrag = True Then
                                    mdVariable.SStationen(iSt).Datenvorhanden = True
                                End If
                            End If
                            iSt = iSt + 1
                        Loop
                        Try
                            schreiben.DS_SchreibenProtokoll("Änderungen wurden geschrieben " & zNeueZeile, "Mangel")
                        Catch ex As Exception
                        End Try
                        Application.DoEvents()
                        ' Only a successful write marks the entry as done locally; after a failed
                        ' one, the form stays on the same entry.
                        If Fehlerhaft Then
                            MsgBox("Die Daten konnten nicht gespeichert werden. Bitte starten Sie die Anwendung neu.")
                        Else
                            Try
                                mdVariable.MaengelMassnDE(Index).Erledigt = True
                            Catch ex As Exception
                            End Try
                            Try
                                ' True means there is still something to show, so the numbering is
                                ' redone and the form restarts at the first entry. False, or an
                                ' exception, closes the form.
                                If Maengelauswahl(IDStandort, IDRaum, IDFalleGeb) Then
                                    AnzahlDS = MAengelMarkieren()
                                    AktIndex = 0
                                    Call DateneinFUellen(0)
                                Else
                                    Application.DoEvents()
                                    Me.Close()
                                End If
                            Catch eenx As Exception
                                Me.Close()
                            End Try
                            Application.DoEvents()
                        End If
                    Else
                        MsgBox("Die Änderung konnte nicht gespeichert werden.")
                    End If
                End If
                schreiben = Nothing
            Catch ex As Exception
                schreiben = Nothing
            End Try
        Else
            MsgBox("Die Änderung konnte nicht gespeichert werden.")
        End If
        Me.cmdErledigt.Enabled = True
        schreiben = Nothing
    End Sub

    ''' <summary>
    ''' Maps a position among the selected entries back to its array index by finding the first
    ''' entry with that PrivateIndex. In the MAengelMarkieren example, 1 maps to 3; an unmatched
    ''' value or a missing array gives -1.
    ''' </summary>
    Private Function TatsaechlichenINdexErmitteln(ByVal LokalIndex As Integer) As Integer
        Dim gesamtanzahlmang As Integer = 0
        Try
            TatsaechlichenINdexErmitteln = -1
            If IsNothing(mdVariable.MaengelMassnDE) = False Then
                While gesamtanzahlmang <> UBound(mdVariable.MaengelMassnDE) + 1
                    If mdVariable.MaengelMassnDE(gesamtanzahlmang).PrivateIndex = LokalIndex Then
                        TatsaechlichenINdexErmitteln = gesamtanzahlmang
                        Exit While
                    End If
                    gesamtanzahlmang = gesamtanzahlmang + 1
                End While
            End If
        Catch dsnx As Exception
            MsgBox("Der Index des Eintrags konnte nicht ermittelt werden.")
            TatsaechlichenINdexErmitteln = -1
        End Try
    End Function

    ''' <summary>
    ''' Marks the shown measure as approved after confirmation. Its DS21 line shares the first three
    ''' fields with the completion line, but has 'Ja' in the fourth field and 'Keine Angabe' in the
    ''' fifth, and ends with the employee. On success Gemehn becomes 2, which DateneinFUellen shows
    ''' as approved, and chGenehmigt is checked directly. cmdGenehm stays enabled until the entry is
    ''' filled again.
    ''' </summary>
    Private Sub cmdGenehm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenehm.Click
        Dim schreiben As New clsSchreiben
        Dim BestaetigungsErg
        Dim Fehlerhaft As Boolean
        Dim zNeueZeile As String = ""
        Dim Index As Integer
        Index = -1

        BestaetigungsErg = MsgBox("Möchten Sie die ausgewählte Maßnahme als 'genehmigt' kennzeichnen?", MsgBoxStyle.OkCancel)
        Index = Me.TatsaechlichenINdexErmitteln(AktIndex)
        Try
            If BestaetigungsErg = MsgBoxResult.Ok Then

                ''Quelle:          iD_STATION              1. iD_MITARbEITER         sum         Erledigt   Dauer 

                zNeueZeile = "DS21" & vbTab & mdVariable.MaengelMassnDE(Index).idAufgabe & vbTab & Format(Now, "dd.MM.yyyy HH:mm:ss") & vbTab & "Ja" & vbTab & "Keine Angabe" & vbTab & Lok_IDMitarbeiter
                schreiben.DS_Schreiben(zNeueZeile, Fehlerhaft)
                If Fehlerhaft Then
                    MsgBox("Die Daten konnten nicht gespeichert werden. Bitte starten Sie die Anwendung neu.")
                Else
                    mdVariable.MaengelMassnDE(Index).Gemehn = 2
                    Me.chGenehmigt.CheckState = CheckState.Checked
                End If
            End If
            schreiben = Nothing
        Catch ex As Exception
            schreiben = Nothing
        End Try


    End Sub

    Private Sub chGenehm_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chGenehm.CheckStateChanged

    End Sub

    Private Sub chGenehmigt_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chGenehmigt.CheckStateChanged
    End Sub

    Private Sub chGenehm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chGenehm.Click

    End Sub

    ''' <summary>
    ''' Key events on txtDatum and txtBez are marked as handled, so the date and description can be
    ''' read but not typed over.
    ''' </summary>
    Private Sub txtDatum_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDatum.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtDatum_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDatum.KeyPress
        e.Handled = True
    End Sub

    Private Sub txtDatum_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDatum.TextChanged

    End Sub

    Private Sub txtBez_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBez.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtBez_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBez.KeyPress
        e.Handled = True
    End Sub

    Private Sub txtBez_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBez.TextChanged

    End Sub

    ''' <summary>
    ''' The approval check boxes also mark key events as handled; their state comes from
    ''' DateneinFUellen and cmdGenehm.
    ''' </summary>
    Private Sub chGenehm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chGenehm.KeyDown
        e.Handled = True
    End Sub

    Private Sub chGenehm_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chGenehm.KeyPress
        e.Handled = True
    End Sub

    Private Sub chGenehmigt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chGenehmigt.KeyDown
        e.Handled = True
    End Sub

    Private Sub chGenehmigt_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles chGenehmigt.KeyPress
        e.Handled = True
    End Sub


    ''' <summary>
    ''' Selecting all lets a typed value replace the old one. InputPanel1 is enabled while the
    ''' quantity has focus, and LostFocus disables it again.
    ''' </summary>
    Private Sub txtMenge_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMenge.GotFocus
        txtMenge.SelectAll()
        InputPanel1.Enabled = True
    End Sub

    ''' <summary>
    ''' Backspace (code 8) always passes; otherwise only digits, '.' and ',' are accepted. A comma
    ''' is not inserted: instead a dot is appended to the end of the text and the caret moves there,
    ''' wherever it was before.
    ''' </summary>
    Private Sub txtMenge_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMenge.KeyPress
        Dim Shsh As Integer
        Shsh = Asc(e.KeyChar.ToString)
        If Shsh <> 8 Then
            If InStr("1234567890.,", e.KeyChar.ToString) = 0 Then
                e.Handled = True
            Else
                If e.KeyChar.ToString = "," Then
                    Me.txtMenge.Text = Me.txtMenge.Text & "."
                    Me.txtMenge.SelectionStart = Len(Me.txtMenge.Text)
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys step the quantity by VorgMengeFuerKey. With a step of 5, Right turns 3 into 5 and
    ''' 5 into 10; Left turns 12 into 7 and 5 into 2.5, so values at or below the step are halved
    ''' instead of reaching zero. Empty or non-numeric text is left unchanged.
    ''' </summary>
    Private Sub txtMenge_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMenge.KeyUp
        If e.KeyCode = Keys.Right Then
            If Me.txtMenge.Enabled Then
                If Me.txtMenge.Text <> "" Then
                    If IsNumeric(Me.txtMenge.Text) Then
                        If CDbl(Me.txtMenge.Text) < VorgMengeFuerKey Then
                            Me.txtMenge.Text = VorgMengeFuerKey
                        Else
                            Me.txtMenge.Text = CDbl(Me.txtMenge.Text) + VorgMengeFuerKey
                        End If
                    End If
                End If
            End If
            e.Handled = True
        ElseIf e.KeyCode = Keys.Left Then
            If Me.txtMenge.Enabled Then
                If Me.txtMenge.Text <> "" Then
                    If IsNumeric(Me.txtMenge.Text) Then
                        If CDbl(Me.txtMenge.Text) <= Me.VorgMengeFuerKey Then
                            Me.txtMenge.Text = CDbl(Me.txtMenge.Text) / 2
                        Else
                            Me.txtMenge.Text = CDbl(Me.txtMenge.Text) - Me.VorgMengeFuerKey
                        End If
                    End If
                End If
            End If
            e.Handled = True
        End If
    End Sub

    Private Sub txtMenge_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMenge.LostFocus
        InputPanel1.Enabled = False
    End Sub

    ''' <summary>
    ''' Backspace passes; otherwise only digits and ':' can be typed, which matches the time text
    ''' checked in Validating.
    ''' </summary>
    Private Sub cboArbeitszeit_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboArbeitszeit.KeyPress
        Dim Shsh As Integer
        Shsh = Asc(e.KeyChar.ToString)
        If Shsh <> 8 Then
            If InStr("1234567890:", e.KeyChar.ToString) = 0 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty time is allowed. Any other text must parse with TimeValue; if it does not, a
    ''' message is shown and Cancel keeps the focus in the box.
    ''' </summary>
    Private Sub cboArbeitszeit_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboArbeitszeit.Validating
        If Me.cboArbeitszeit.Text <> "" Then
            Try
                Dim t As System.DateTime = TimeValue(Me.cboArbeitszeit.Text)
            Catch ex As Exception
                DeaktIstAktiv = True
                MsgBox("Bitte überprüfen Sie die Uhrzeit.")
                DeaktIstAktiv = False
                e.Cancel = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A light-green next button means there is more than one entry, so the form closes only when
    ''' the user answers Yes; No and Cancel keep it open.
    ''' </summary>
    Private Sub cmdAbrrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbrrechen.Click
        Dim AntwortKlick
        Try
            If Me.cmdNaechster.BackColor = Color.LightGreen Then
                AntwortKlick = MsgBox("Es bestehen noch mehrere Mängel bzw. Maßnahmen. Die Einstellung gilt für alle Einträge. Fortfahren?", MsgBoxStyle.YesNoCancel)
                If AntwortKlick = MsgBoxResult.Yes Then
                    Me.Close()
                End If
            Else
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens AuswahlMassn with the current description. If it returns a non-empty article ID, the
    ''' ID is stored on the entry as idKOeder, and the article name, unit and default quantity are
    ''' copied into the form. The new default also becomes the arrow-key step, or 1 if it is not a
    ''' number, and focus moves to the quantity. An empty ID leaves everything unchanged.
    ''' </summary>
    Private Sub btnArtikel_Bez_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArtikel_Bez.Click
        Dim Index As Integer
        Dim schreiben As New clsSchreiben
        Dim zuvorEingetragenerArtikel As String = ""
        Index = TatsaechlichenINdexErmitteln(AktIndex)
        My.Forms.AuswahlMassn.sMassnahmeFuerMassn = Me.txtBez.Text
        DeaktIstAktiv = True
        My.Forms.AuswahlMassn.ShowDialog()
        DeaktIstAktiv = False
        If My.Forms.AuswahlMassn.IDArtikelFuerMassn_Back <> "" Then
            mdVariable.MaengelMassnDE(Index).idKOeder = My.Forms.AuswahlMassn.IDArtikelFuerMassn_Back
            Me.btnArtikel_Bez.Text = My.Forms.AuswahlMassn.sBezArtikel_Back
            Me.lbArtikel.Text = My.Forms.AuswahlMassn.SEinheit_Back
            Me.txtMenge.Text = My.Forms.AuswahlMassn.VorgMenge_Back
            Try
                VorgMengeFuerKey = CDbl(My.Forms.AuswahlMassn.VorgMenge_Back)
            Catch ex As Exception
                VorgMengeFuerKey = 1
            End Try
            Me.lbArtikel.Text = My.Forms.AuswahlMassn.SEinheit_Back
            Me.txtMenge.Focus()
        End If

    End Sub

    Private Sub txtMenge_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMenge.TextChanged

    End Sub
End Class
