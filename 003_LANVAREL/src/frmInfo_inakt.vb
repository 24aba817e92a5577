''' <summary>
''' Shows one entry of the global array sStationenInaktiv at index IIndex in read-only text boxes
''' and lets the user edit and save only its remark in txtInfo3. In browse mode the forward and back
''' buttons step IIndex by one; when the caller sets SuchenIstaAktiv before showing, the same
''' buttons instead fetch hits from SucheintragFinden, and BereitsGefunden keeps the indexes already
''' shown. Einstellen fills every box and must run after each change of IIndex. Speichern sends the
''' remark through clsSchreiben and caches it in GespeicherteBemerkungen, which Einstellen checks
''' first, so saved remarks show even though sStationenInaktiv is not updated.
''' </summary>
Public Class frmInfo_inakt
    ''' <summary>
    ''' Index into sStationenInaktiv of the displayed entry; -1 makes Einstellen report that no
    ''' information is available and close the form.
    ''' </summary>
    Public IIndex As Long = 0 'index des anzuzeigenden 
    ''' <summary>
    ''' Set by the caller before the form is shown; it turns the back and forward buttons into new
    ''' search and next hit, and the Closing handler clears it.
    ''' </summary>
    Public SuchenIstaAktiv As Boolean = False 'Suche ist aktiv
    ''' <summary>
    ''' Set by every TextChanged of txtInfo3, including text set by code, so it is cleared again
    ''' after Einstellen and after a successful save.
    ''' </summary>
    Private IstGeaendert As Boolean 'zeigt an, ob Bemerkung gechged wurde
    ''' <summary>
    ''' Comma-delimited list of indexes already shown as search hits, always starting with a comma,
    ''' for example ",3,7," after two hits.
    ''' </summary>
    Private BereitsGefunden As String = "," 'enthält Suchergebnisse
    Private Sub frmInfo_inakt_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Asking before closing keeps an unsaved remark from being lost.
        If IstGeaendert = True Then 'Wenn was geändert wurde soll gefragt werden ob gespeichert werden soll
            If MsgBox("Änderungen speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Speichern()
            End If
        End If
        ' Resetting the search state here means the next opening of the form starts in browse mode
        ' with an empty hit list unless the caller sets the flag again.
        If Me.SuchenIstaAktiv = True Then 'wenn Sucheregebnis aktiv Array zurücksetzen
            SuchergebnisZuruecksetzen()
            Me.SuchenIstaAktiv = False
            Me.BereitsGefunden = ","
        End If
    End Sub

    Private Sub frmInfo_inakt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cleared on load so hits from a previous opening are not skipped.
        BereitsGefunden = ","
        Try
            Einstellen()
            ' Filling txtInfo3 in Einstellen raises TextChanged, so the flag is cleared after it.
            IstGeaendert = False
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Any error while filling the form shows its message and closes the form instead of
            ' leaving it half filled.
            Me.Close()
        End Try

    End Sub

    Private Sub Einstellen()
        Dim BArcode() As String = New String() {"", "", ""}
        Dim sBemerErg As String = ""
        Dim ierg As Integer = -1
        'prüfen ob ein Eintrag im Array sStationenInaktiv vorhanden ist 
        If IsNothing(sStationenInaktiv) = False Then
            'prüfen ob es ein Dummy-Eintrag ist 
            If IsNothing(sStationenInaktiv(0).IstDummy) = True Then
                IndexLetzter_Kontrolleintrag = 1000000
            Else
                'prüfen ob eine Suche passiert 
                If SuchenIstaAktiv = True Then
                    cmdzurueck.Text = "Neu suchen"
                    cmdweiter.Text = "Weitersuchen"
                    cmdSpeichern.Enabled = False
                    ' Every call in search mode takes the hit that SucheintragFinden returns for
                    ' the list and appends it.
                    ierg = SucheintragFinden(BereitsGefunden)
                    ' With no hit, IIndex keeps its previous value, so the last shown entry stays
                    ' on screen.
                    If ierg <> -1 Then 'suche hat Datensatz gefunden
                        IIndex = ierg
                        BereitsGefunden = BereitsGefunden & IIndex & ","
                    End If
                Else
                    ' With a dummy first entry, browsing moves IIndex up to the first entry at or
                    ' after it that is not yet done.
                    If sStationenInaktiv(0).IstDummy Then
                        IIndex = IndexNichtErledigtFinden(IIndex)
                    End If
                End If
            End If
        End If
        ' Both the 1000000 marker and an index of -1 end here; the form then closes without
        ' filling anything.
        If IndexLetzter_Kontrolleintrag = 1000000 Or IIndex = -1 Then
            MsgBox("Keine Information verfügbar")
            Me.Close()
        Else
            If Me.IIndex <> -1 Then
                With sStationenInaktiv(Me.IIndex)
                    lbUeberschrift.Text = "Akt. Station: " & .sIdentplatz & " / " & .sBarcode
                    lbOK.Text = IIf(.Datenvorhanden = True, "OK", "")
                    txtInfo1.Text = .sGebaeudeBez & " / " & .sEbenebez
                    txtInfo2.Text = .sRaumBez
                    ' A remark saved in this session wins over sPlatzbemerkung from the station
                    ' array, and the green background marks it as coming from the cache.
                    If Me.BremerkungSuchen(sStationenInaktiv(Me.IIndex).id, sBemerErg) = True Then
                        txtInfo3.Text = sBemerErg
                        txtInfo3.BackColor = Color.GreenYellow
                    Else
                        txtInfo3.Text = .sPlatzbemerkung
                        txtInfo3.BackColor = Color.White
                    End If
                    txtInfo4.Text = .sZielorgbez & " / " & .sFalleBez
                    ' A bait name equal to Chr(186) is left out with its slash, so "A", "B" and
                    ' Chr(186) give "A/B".
                    txtInfo5.Text = .sKoederBez & IIf(.sKoederBez2 = Chr(186), "", "/" & .sKoederBez2) & IIf(.sKoederbez3 = Chr(186), "", "/" & .sKoederbez3)
                    txtInfo6.Text = "KW: " & Format(.sNaechsterKoederwechsel, "dd.MM.yyyy") & "/FW: " & Format(.sNaechsterFallenwechsel, "dd.MM.yyyy")
                    ' LetzterBefall holds up to three Chr(186)-separated parts for txtInfo7 to
                    ' txtInfo9; the UBound checks leave a box empty when fewer parts exist, so "A"
                    ' & Chr(186) & "B" gives "A", "B" and "".
                    BArcode = Split(.LetzterBefall, Chr(186))
                    If UBound(BArcode) <> -1 Then
                        txtInfo7.Text = BArcode(0)
                    Else
                        txtInfo7.Text = ""
                    End If
                    If UBound(BArcode) >= 1 Then
                        txtInfo8.Text = BArcode(1)
                    Else
                        txtInfo8.Text = ""
                    End If
                    If UBound(BArcode) >= 2 Then
                        txtInfo9.Text = BArcode(2)
                    Else
                        txtInfo9.Text = ""
                    End If
                    ' Taking the entry over is allowed when the start form's heading reads
                    ' "Barcode", otherwise only in search mode.
                    If frmStart.lbUeberschrift.Text = "Barcode" Then
                        cmdUebernehmen.Enabled = True
                    Else
                        If SuchenIstaAktiv = False Then
                            cmdUebernehmen.Enabled = False
                        Else
                            cmdUebernehmen.Enabled = True
                        End If

                    End If
                End With

            End If
        End If

        ' Focus goes to the take-over button when it is usable, else to the editable remark box.
        If cmdUebernehmen.Enabled = True Then
            cmdUebernehmen.Focus()
        Else
            txtInfo3.Focus()
        End If
        IstGeaendert = False 'da Einstellen Bemerkung auf Leer setzt

    End Sub

    ''' <summary>
    ''' Scans upward from iindex to the end of sStationenInaktiv and returns the first entry whose
    ''' IstErledigt_Einzelauftrag is False. If none is found it also sets
    ''' IndexLetzter_Kontrolleintrag to 1000000 and returns 1000000, so Einstellen shows no
    ''' information; for example with three entries, start 1 and entries 1 and 2 done, iloop reaches
    ''' 3 and the marker is returned.
    ''' </summary>
    Private Function IndexNichtErledigtFinden(ByVal iindex As Integer) As Integer
        Dim iloop As Integer = iindex
        Dim iErg As Integer
        While iloop <> UBound(sStationenInaktiv) + 1
            If sStationenInaktiv(iloop).IstErledigt_Einzelauftrag = False Then
                iErg = iloop
                Exit While
            End If
            iloop = iloop + 1
        End While
        If iloop = UBound(sStationenInaktiv) + 1 Then
            IndexLetzter_Kontrolleintrag = 1000000
            iErg = 1000000
        End If
        Return iErg
    End Function

    Private Sub cmdweiter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdweiter.Click
        Dim sMeldung As String = "" 'Meldung bei Anzeige Erstes od. Letztes
        Dim IErg As Integer = -1 'Indikator ob gefunden
        If Me.SuchenIstaAktiv = False Then
            'testen ob letzter Datensatz
            If UBound(sStationenInaktiv) > Me.IIndex Then
                If Me.IstGeaendert = True Then 'Wenn was geändert wurde soll gefragt werden ob gespeichert werden soll
                    If MsgBox("Änderungen speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Speichern()
                    End If
                End If
                ' The index is advanced only after the save question, so a save still writes the
                ' remark of the entry being left.
                Me.IIndex = Me.IIndex + 1
                Einstellen()
            Else
                If frmStart.GesProjektEinlesen = True Then
                    sMeldung = "Projekts"
                Else
                    sMeldung = "Standortes"
                End If
                MsgBox("Diese Station ist die letzte dieses " & sMeldung)
            End If
        Else
            ' In search mode this asks whether there is a next hit; Einstellen appends the found
            ' index to the list and displays it.
            IErg = SucheintragFinden(Me.BereitsGefunden)
            ' With no further hit, IIndex and the hit list stay unchanged.
            If IErg <> -1 Then 'suche hat Datensatz gefunden
                IIndex = IErg
                Einstellen()
            Else
                MsgBox("Keine weiteren Suchergebnisse")
            End If

        End If
    End Sub

    Private Sub cmdzurueck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdzurueck.Click
        Dim sMeldung As String = "" 'Meldung bei Anzeige Erstes od. Letztes
        'testen ob erster Datensatz
        If Me.SuchenIstaAktiv = False Then
            ' Index 0 is the first entry, so stepping back stops there with a message.
            If Me.IIndex <> 0 Then

                If Me.IstGeaendert = True Then 'Wenn was geändert wurde soll gefragt werden ob gespeichert werden soll
                    If MsgBox("Änderungen speichern?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Speichern()
                    End If
                End If
                Me.IIndex = Me.IIndex - 1
                Einstellen()
            Else
                If frmStart.GesProjektEinlesen = True Then
                    sMeldung = "Projekts"
                Else
                    sMeldung = "Standortes"
                End If
                MsgBox("Diese Station ist die erste dieses " & sMeldung)
            End If
        Else
            ' New search: the hit list is cleared, and Einstellen searches again with it,
            ' overwriting IIndex on a hit; without one, IIndex stays at whatever
            ' SucheintragFinden("") returned, and a -1 closes the form.
            Me.BereitsGefunden = ","
            Me.IIndex = SucheintragFinden("")
            Einstellen()
        End If
    End Sub

    Private Sub cmdUebernehmen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUebernehmen.Click
        ' The caller reads these globals after the form closes; the barcode gets "9" put in front
        ' of it.
        gsUebernehmenBArcode = "9" & sStationenInaktiv(Me.IIndex).sBarcode
        gsFallenart = sStationenInaktiv(Me.IIndex).Fallenart
        Me.Close()
    End Sub
    Private Sub cmdSpeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSpeichern.Click
        Speichern()
    End Sub

    ''' <summary>
    ''' Saves only the remark of the displayed entry, as a tab-separated record "DS7", id and
    ''' remark, handed to clsSchreiben.DS_Schreiben. On success the remark is cached in
    ''' GespeicherteBemerkungen, so Einstellen shows it with a green background when the entry is
    ''' shown again.
    ''' </summary>
    Private Sub Speichern()
        Dim bAusDienst As Boolean
        Dim idfalleGeb As String = ""
        Dim BemeKol As String = ""
        Dim gehtweiter As Boolean = True
        Dim clsSchreib As New clsSchreiben
        Try
            If IndexLetzter_Kontrolleintrag <> 1000000 Then 'gibts ein nicht erledigten?
                ' An empty remark is written only after the user confirms deleting it; Cancel
                ' leaves nothing written and the changed flag set.
                If Me.txtInfo3.Text = "" Then
                    If (MsgBox("Möchten Sie die Bemerkung löschen?", MsgBoxStyle.OkCancel) = vbOK) Then
                        BemeKol = ""
                    Else
                        gehtweiter = False
                    End If
                Else
                    BemeKol = Me.txtInfo3.Text
                End If
                If gehtweiter = True Then
                    idfalleGeb = sStationenInaktiv(Me.IIndex).id
                    Dim sZusammen As String = "DS7" & vbTab & idfalleGeb & vbTab & BemeKol
                    If clsSchreib.DS_Schreiben(sZusammen, bAusDienst) = False Then
                        ' On a failed write the flag stays set; only when DS_Schreiben reports
                        ' bAusDienst is the user told to restart.
                        If bAusDienst = True Then
                            MsgBox("Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
                        End If
                    Else
                        BemerkungenSpeichernInArray(idfalleGeb, BemeKol)
                        Me.IstGeaendert = False
                        Me.txtInfo3.BackColor = Color.GreenYellow
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(Err.Description)
        End Try
        clsSchreib = Nothing
    End Sub

    ''' <summary>
    ''' Linear search of the cache for the first entry whose id matches; on a match the remark comes
    ''' back through the ByRef parameter and the result is True, otherwise sBemerErg is left as
    ''' passed and the result is False, also when the cache is Nothing.
    ''' </summary>
    Private Function BremerkungSuchen(ByVal sIDFallegeb As String, ByRef sBemerErg As String) As Boolean
        Dim bg As Boolean = False
        Dim bzae As Integer = 0
        If IsNothing(GespeicherteBemerkungen) = False Then
            While bzae <> UBound(GespeicherteBemerkungen) + 1
                If GespeicherteBemerkungen(bzae).IDFallegeb = sIDFallegeb Then
                    sBemerErg = GespeicherteBemerkungen(bzae).SBemerkung
                    bg = True
                    Exit While
                End If

                bzae = bzae + 1
            End While
        End If
        Return bg
    End Function

    ''' <summary>
    ''' Adds or replaces the cached remark for an id, so each id appears at most once: a Nothing
    ''' cache is created with one element, a known id has its remark overwritten, and a new id is
    ''' appended, for example at index 2 when the cache holds two entries.
    ''' </summary>
    Private Sub BemerkungenSpeichernInArray(ByVal sidFallegeb As String, ByVal sBem As String)
        If IsNothing(GespeicherteBemerkungen) = True Then
            ReDim GespeicherteBemerkungen(0)
            GespeicherteBemerkungen(0).IDFallegeb = sidFallegeb
            GespeicherteBemerkungen(0).SBemerkung = sBem
        Else
            Dim iIndex As Integer = BemGabsSchon(sidFallegeb)
            If iIndex > -1 Then
                GespeicherteBemerkungen(iIndex).SBemerkung = sBem
            Else
                Dim iArrayUbound As Integer = UBound(GespeicherteBemerkungen) + 1
                ReDim Preserve GespeicherteBemerkungen(iArrayUbound)
                GespeicherteBemerkungen(iArrayUbound).IDFallegeb = sidFallegeb
                GespeicherteBemerkungen(iArrayUbound).SBemerkung = sBem

            End If
        End If

    End Sub

    'prüfen ob Bemerkung in Array vorhanden
    Private Function BemGabsSchon(ByVal sidFaleGeb As String) As Integer
        Dim iErg As Integer
        Dim i As Integer = 0
        iErg = -1
        ' Needs a cache that is not Nothing; it is only called after that check. Returns the first
        ' matching index or -1.
        While i <> UBound(GespeicherteBemerkungen) + 1
            If GespeicherteBemerkungen(i).IDFallegeb = sidFaleGeb Then
                iErg = i
                Exit While
            End If
            i = i + 1
        End While
        Return iErg
    End Function

#Region "Abfangen der Usereingaben"


    ''' <summary>
    ''' Any change, including text set by Einstellen, marks the remark as changed; Einstellen and
    ''' Speichern clear the flag again.
    ''' </summary>
    Private Sub txtInfo3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInfo3.TextChanged
        Me.IstGeaendert = True
    End Sub

    Private Sub txtInfo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo1.KeyDown
        ' Marking every key as handled keeps the information boxes read-only; only txtInfo3 has no
        ' such handlers and stays editable.
        e.Handled = True
    End Sub


    Private Sub txtInfo1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo1.KeyPress
        e.Handled = True
    End Sub

    Private Sub txtInfo1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInfo1.TextChanged

    End Sub

    Private Sub txtInfo2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo2.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtInfo2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo2.KeyPress
        e.Handled = True
    End Sub



    Private Sub txtInfo2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInfo2.TextChanged

    End Sub

    Private Sub txtInfo4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo4.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtInfo4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo4.KeyPress
        e.Handled = True
    End Sub

    Private Sub txtInfo4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInfo4.TextChanged

    End Sub


    Private Sub txtInfo5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo5.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtInfo5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo5.KeyPress
        e.Handled = True
    End Sub


    Private Sub txtInfo5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInfo5.TextChanged

    End Sub

    Private Sub txtInfo6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo6.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtInfo6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo6.KeyPress
        e.Handled = True
    End Sub


    Private Sub txtInfo6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInfo6.TextChanged

    End Sub

    Private Sub txtInfo7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo7.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtInfo7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo7.KeyPress
        e.Handled = True
    End Sub


    Private Sub txtInfo7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInfo7.TextChanged

    End Sub

    Private Sub txtInfo8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo8.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtInfo8_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo8.KeyPress
        e.Handled = True
    End Sub


    Private Sub txtInfo8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInfo8.TextChanged

    End Sub

    Private Sub txtInfo9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfo9.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtInfo9_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInfo9.KeyPress
        e.Handled = True
    End Sub


    Private Sub txtInfo9_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInfo9.TextChanged

    End Sub
#End Region

End Class
