' Stores one answer from the step-by-step station control entry into the shared record Kontrollerg
' and then moves the form on to the next step. Index picks the entry in Kontrolleintraege whose
' sName ("ch1" to "ch11") decides which field is filled, SergIndex picks the row of the matching
' selection list (bait, trap state, defect, measure, trap or pest), and sText carries typed or
' scanned text. After storing, most branches add one to the numeric step counter in
' txtEingKontrolle while guard flags are held around DoEvents. An Index at or past
' KSCAN_RET_TYPE_CODE_35 only sets the save flag from SergIndex. KoederzustandDarstellen loads a
' list from the data folder. Option Compare Text makes every string comparison below
' case-insensitive, so "ja" matches "Ja".
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.WindowsCE.Forms
Imports SharpExCS

Partial Public Class frmStart
	Inherits System.Windows.Forms.Form





    ''' <summary>
    ''' SergIndex is only used as an index into the list that belongs to the current step, and sText
    ''' is only read by the ch5, ch7 and ch8 steps.
    ''' </summary>
    Private Sub VariableEingabenVErarbeiten(ByVal SergIndex As Integer, ByVal Index As Integer, ByVal sText As String)
        ' Only the ch4 branch uses this instance, to get the next running number for the image id.
        Dim cEinstell As New clsEinstellungen
        Dim IDKoeder As String
        Dim KoederEinheitD As String = ""
        Dim sAnzahl As String = ""

        Dim koordinaten As String
        Dim NummerNeu As String
        Dim NummerErmittelt As Integer
        Dim AufgabenStatus As String
        Dim stationsnummer As String
        Dim ZielorgnGesucht As String
        Dim IDGebaeude As String
        Dim idEbene As String

        ' Indexes below KSCAN_RET_TYPE_CODE_35 are data steps; the Else branch at the end handles
        ' the save question instead.
        If Index < (KSCAN_RET_TYPE_CODE_35) Then

            AufgabenStatus = Kontrolleintraege(Index).sName

            If AufgabenStatus = "ch1" Then
                ' The selected bait row holds either the words "Nein" or "Ja" or a real bait id,
                ' and the three branches below tell these apart.
                Kontrollerg.idKoeder = STKoederEingeschraenkt(SergIndex).IDKoeder
                If Kontrollerg.idKoeder = "Nein" Then
                    ' "Nein" means no bait was placed, so the count is stored as "0".
                    Kontrollerg.AnzKoeder1 = "0"
                ElseIf Kontrollerg.idKoeder = "Ja" Then
                    ' "Ja" keeps the bait already at the station, taken from the last control
                    ' entry, and looks up its default unit and count by that id.
                    IDKoeder = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder1
                    cSchreib.KoederEinheitVorgSuchenausDatei(IDKoeder, KoederEinheitD, sAnzahl)
                    If txtHinweis.Text = "" Then
                        ' Counts are stored with a dot as decimal separator, so "2,5" becomes
                        ' "2.5"; a count typed into txtHinweis wins over the looked-up default.
                        sAnzahl = Replace(sAnzahl, ",", ".")
                        Kontrollerg.AnzKoeder1 = sAnzahl
                    Else
                        txtHinweis.Text = Replace(txtHinweis.Text, ",", ".")
                        Kontrollerg.AnzKoeder1 = txtHinweis.Text
                    End If
                Else
                    ' Any other value is a newly chosen bait id, which is also kept as
                    ' IDVorhKoeder1.
                    IDKoeder = Kontrollerg.idKoeder
                    Kontrollerg.IDVorhKoeder1 = IDKoeder
                    ' Only when setting 22 is on is the user asked; answering Yes (bait changed)
                    ' stores KOeder1Uebernommen as False, No stores True. DeaktIstAktiv is held
                    ' True while the box is open.
                    If STEinstellungen(22).chStatus = True Then
                        DeaktIstAktiv = True
                        If MsgBox("Köder gewechselt", vbYesNo, "Köder gewcheselt oder übernommen ") = vbYes Then
                            Kontrollerg.KOeder1Uebernommen = False
                        Else
                            Kontrollerg.KOeder1Uebernommen = True
                        End If
                        DeaktIstAktiv = False
                    End If
                    cSchreib.KoederEinheitVorgSuchenausDatei(IDKoeder, KoederEinheitD, sAnzahl)

                    If txtHinweis.Text = "" Then
                        sAnzahl = Replace(sAnzahl, ",", ".")
                        Kontrollerg.AnzKoeder1 = sAnzahl
                    Else
                        txtHinweis.Text = Replace(txtHinweis.Text, ",", ".")
                        Kontrollerg.AnzKoeder1 = txtHinweis.Text
                    End If

                End If
                ' With Option Strict Off the sum is turned back into text, so a counter of "7"
                ' becomes "8". A non-numeric counter is left as it is and no step advance happens.
                If IsNumeric(txtEingKontrolle.Text) Then
                    ' The flags stay set only while DoEvents runs the messages queued by the
                    ' counter change, so any handler that reads them during that time sees them
                    ' set; they are cleared straight after.
                    KeinKeyUpN = True
                    txtEingKontrolle.Text = CInt(txtEingKontrolle.Text) + 1
                    ReturnTasteSperren = True
                    System.Windows.Forms.Application.DoEvents()
                    ReturnTasteSperren = False
                    KeinKeyUpN = False
                End If

            ElseIf AufgabenStatus = "ch2" Then
                Kontrollerg.idFallenzustand = StFallenzustand(SergIndex).IDFallenzustand

                If IsNumeric(txtEingKontrolle.Text) Then
                    KeinKeyUpN = True
                    txtEingKontrolle.Text = CInt(txtEingKontrolle.Text) + 1
                    ReturnTasteSperren = True
                    System.Windows.Forms.Application.DoEvents()
                    ReturnTasteSperren = False
                    KeinKeyUpN = False
                End If
            ElseIf AufgabenStatus = "ch3" Then
                Kontrollerg.IDMangel = STMangel(SergIndex).idMangel

                ' Yes/No flags are stored as the words "Ja" and "Nein", not as Booleans.
                If chErledigt.CheckState = CheckState.Checked Then Kontrollerg.ErledigtMangel = "Ja" Else Kontrollerg.ErledigtMangel = "Nein"

                ' The place the defect refers to is coded 0 for opRaum, 1 for opStandort and 2
                ' when neither is checked.
                If opRaum.Checked = True Then Kontrollerg.BezugMangel = 0 Else If opStandort.Checked = True Then Kontrollerg.BezugMangel = 1 Else Kontrollerg.BezugMangel = 2

                If IsNumeric(txtEingKontrolle.Text) Then
                    ' Unlike ch1 and ch2, this step does not set KeinKeyUpN around DoEvents.
                    txtEingKontrolle.Text = CInt(txtEingKontrolle.Text) + 1
                    ReturnTasteSperren = True
                    System.Windows.Forms.Application.DoEvents()
                    ReturnTasteSperren = False
                End If
            ElseIf AufgabenStatus = "ch4" Then
                Kontrollerg.idMassnahme = STMassnahme(SergIndex).idMassnahme

                ' The measure quantity comes from txtHinweis with the unit shown in lbPause; with
                ' no quantity, Chr(186) is stored and the unit left empty.
                If txtHinweis.Text <> "" Then
                    txtHinweis.Text = Replace(txtHinweis.Text, ",", ".")
                    Kontrollerg.MengeMassnahme = txtHinweis.Text
                    Kontrollerg.SeinheitFuerArtMassn = lbPause.Text
                Else
                    Kontrollerg.MengeMassnahme = Chr(186)
                    Kontrollerg.SeinheitFuerArtMassn = ""
                End If

                If chErledigt.CheckState = CheckState.Checked Then Kontrollerg.ErledigtMassnahme = "Ja" Else Kontrollerg.ErledigtMassnahme = "Nein"


                If opRaum.Checked = True Then Kontrollerg.BezugMassnahme = 0 Else If opStandort.Checked = True Then Kontrollerg.BezugMassnahme = 1 Else Kontrollerg.BezugMassnahme = 2

                If chGenehm.CheckState = CheckState.Checked Then Kontrollerg.genehmPflichtig = "Ja" Else Kontrollerg.genehmPflichtig = "Nein"

                ' Working time is Chr(186) both when the combo is hidden and when it is empty, so
                ' the two cases cannot be told apart later.
                If cboArbeitszeit.Visible Then
                    If cboArbeitszeit.Text = "" Then
                        Kontrollerg.Arbeitszeit = Chr(186)
                    Else
                        Kontrollerg.Arbeitszeit = cboArbeitszeit.Text
                    End If
                Else
                    Kontrollerg.Arbeitszeit = Chr(186)
                End If

                If IsNumeric(txtEingKontrolle.Text) Then
                    txtEingKontrolle.Text = CInt(txtEingKontrolle.Text) + 1
                    ReturnTasteSperren = True
                    System.Windows.Forms.Application.DoEvents()
                    ReturnTasteSperren = False
                End If

                ' For a single job, the building id is filled from the room when still unset, then
                ' an image id of the form building "__" number "__" device name is built, for
                ' example "G1__42__Dev1".
                If ISTEinzAuftrag Then
                    If Kontrollerg.idGebaeude = Chr(186) Or Kontrollerg.idGebaeude = "" Then
                        Kontrollerg.idGebaeude = IDGebaeudeVonIDRaum(Kontrollerg.idRaum, Start_idProjekt, Start_IDStandort)
                    End If
                    Kontrollerg.sIDFuerBild = cEinstell.NaechsteNummer()
                    Kontrollerg.sIDFuerBild = Kontrollerg.idGebaeude & "__" & Kontrollerg.sIDFuerBild & "__" & GeraeteName
                    ' The composed id always contains the "__" separators, so it is never empty
                    ' and Start_sIDFuerBild is updated each time this path runs.
                    If Kontrollerg.sIDFuerBild <> "" Then
                        Start_sIDFuerBild = Kontrollerg.sIDFuerBild
                    End If
                End If
            ElseIf AufgabenStatus = "ch5" Then

                If sText <> "" Then
                    Kontrollerg.NeuerBarcode = sText
                Else
                    ' An empty scan stores "0" as the new barcode.
                    Kontrollerg.NeuerBarcode = "0"
                End If
                If IsNumeric(txtEingKontrolle.Text) Then
                    txtEingKontrolle.Text = CInt(txtEingKontrolle.Text) + 1
                    ReturnTasteSperren = True
                    System.Windows.Forms.Application.DoEvents()
                    ReturnTasteSperren = False
                End If
            ElseIf AufgabenStatus = "ch6" Then
                Kontrollerg.Fallegewechselt = STFallen(SergIndex).IDFalle

                If STEinstellungen(22).chStatus = True Then
                    DeaktIstAktiv = True
                    ' vbDefaultButton2 makes No the default, so pressing Enter records the trap as
                    ' kept (FalleUebernommen True).
                    If MsgBox("Falle gewechselt", vbYesNo + vbDefaultButton2, "Falle gewechselt oder übernommen") = vbYes Then
                        Kontrollerg.FalleUebernommen = False
                    Else
                        Kontrollerg.FalleUebernommen = True
                    End If
                    DeaktIstAktiv = False
                End If

                If IsNumeric(txtEingKontrolle.Text) Then
                    txtEingKontrolle.Text = CInt(txtEingKontrolle.Text) + 1
                    ReturnTasteSperren = True
                    System.Windows.Forms.Application.DoEvents()
                    ReturnTasteSperren = False
                End If
            ElseIf AufgabenStatus = "ch7" Then
                ' Empty coordinates and an empty place number are both stored as Chr(186).
                If sText = "" Then
                    koordinaten = Chr(186)
                Else
                    koordinaten = sText
                End If
                Kontrollerg.Koordinaten = koordinaten
                If IsNumeric(txtEingKontrolle.Text) Then
                    txtEingKontrolle.Text = CInt(txtEingKontrolle.Text) + 1
                    ReturnTasteSperren = True
                    System.Windows.Forms.Application.DoEvents()
                    ReturnTasteSperren = False
                End If
            ElseIf AufgabenStatus = "ch8" Then
                If sText = "" Then
                    NummerNeu = Chr(186)
                Else
                    NummerNeu = sText
                End If

                Kontrollerg.Platznummer = NummerNeu
                If IsNumeric(txtEingKontrolle.Text) Then
                    txtEingKontrolle.Text = CInt(txtEingKontrolle.Text) + 1
                    ReturnTasteSperren = True
                    System.Windows.Forms.Application.DoEvents()
                    ReturnTasteSperren = False
                End If
            ElseIf AufgabenStatus = "ch9" Then
                ' With setting 8 on and 22 off, a pest row other than "0" is checked against the
                ' infestation already recorded: if that value equals idBesterBefall or is
                ' numerically zero, a message is shown. This only warns; the pest id is still
                ' stored below.
                If STSchaedling(SergIndex).idZielorg <> "0" Then
                    If STEinstellungen(8).chStatus = True And STEinstellungen(22).chStatus = False Then
                        If Kontrollerg.sBEfall <> Chr(186) Then
                            If Kontrollerg.sBEfall = CStr(idBesterBefall) Then
                                DeaktIstAktiv = True
                                MsgBox("Wenn kein Befall festgestellt wurde, ist die Aufnahme eines abweichenden Befalls nicht möglich.")
                                DeaktIstAktiv = False
                            Else
                                If (CDbl(Kontrollerg.sBEfall)) = 0 Then
                                    DeaktIstAktiv = True
                                    MsgBox("Wenn kein Befall festgestellt wurde, ist die Aufnahme eines abweichenden Befalls nicht möglich.")
                                    DeaktIstAktiv = False

                                End If
                            End If
                        End If
                    End If
                End If

                ' With setting 22 on, choosing a pest other than the one already in the record
                ' resets the trap, trap state and all three baits to their empty values before the
                ' new pest id is stored.
                If Kontrollerg.idZielorg <> STSchaedling(SergIndex).idZielorg And STEinstellungen(22).chStatus = True Then
                    Kontrollerg.Fallegewechselt = "Nein"
                    Kontrollerg.idFallenzustand = Chr(186)
                    Kontrollerg.idKoeder = Chr(186)
                    Kontrollerg.idKoeder2 = Chr(186)
                    Kontrollerg.idKoeder3 = Chr(186)
                    Kontrollerg.AnzKoeder1 = "0"
                    Kontrollerg.AnzKoeder2 = "0"
                    Kontrollerg.AnzKoeder3 = "0"
                    Kontrollerg.idZielorg = STSchaedling(SergIndex).idZielorg
                    ' Station number recalculation runs only when both settings are on and a place
                    ' number already exists.
                    If STEinstellungen(KSCAN_RET_TYPE_BOOKLAND).chStatus = True Then

                        If STEinstellungen(KSCAN_RET_TYPE_MACRO_PDF417).chStatus = True Then
                            If Kontrollerg.Platznummer <> "" And Kontrollerg.Platznummer <> Chr(186) Then
                                If STEinstellungen(KSCAN_RET_TYPE_BOOKLAND).chStatus Then
                                    ZielorgnGesucht = Kontrollerg.idZielorg

                                Else
                                    ZielorgnGesucht = ""
                                End If

                                ' Setting 15 chooses the search scope for the last station number:
                                ' 0 uses neither building nor level, 1 only the building, 2 only
                                ' the level.
                                If STEinstellungen(15).iStatus = 0 Then
                                    IDGebaeude = ""
                                    idEbene = ""
                                ElseIf STEinstellungen(15).iStatus = 1 Then
                                    cSchreib.GebaeudeEbeneVonRaum(Kontrollerg.idRaum, Kontrollerg.idProjekt, IDGebaeude, idEbene, Start_IDStandort)
                                    idEbene = ""
                                ElseIf STEinstellungen(15).iStatus = 2 Then
                                    cSchreib.GebaeudeEbeneVonRaum(Kontrollerg.idRaum, Kontrollerg.idProjekt, IDGebaeude, idEbene, Start_IDStandort)
                                    IDGebaeude = ""
                                End If

                                ' If the computed number differs from the stored one (say 12
                                ' against "9"), the user gets an input box prefilled with "12". A
                                ' numeric answer is stored, an empty answer (also what Cancel
                                ' returns) stores the computed 12, and any other text only shows a
                                ' message and leaves the old number.
                                NummerErmittelt = cSchreib.letzteStatNummer(ZielorgnGesucht, idEbene, IDGebaeude, Start_IDStandort, Start_idProjekt)
                                If CStr(NummerErmittelt) <> Kontrollerg.Platznummer Then
                                    stationsnummer = InputBox("Die Stationsnummer wurde neu berechnet. OK?", "Automatische Stationsnummernberechnung", CStr(NummerErmittelt))
                                    If IsNumeric(stationsnummer) Then
                                        Kontrollerg.Platznummer = stationsnummer

                                    ElseIf stationsnummer = "" Then
                                        Kontrollerg.Platznummer = NummerErmittelt

                                    Else
                                        'Fehlermeldung - keine gültige Stationsnummer
                                        MsgBox("Achtung! Keine gültige Stationsnummer. Navigieren Sie zurück zur Stationsnummer.")
                                    End If
                                End If

                            End If
                        End If
                    End If


                Else
                    ' Same pest as before, or setting 22 off: the pest id is stored without
                    ' resetting anything.
                    Kontrollerg.idZielorg = STSchaedling(SergIndex).idZielorg
                End If
                If IsNumeric(txtEingKontrolle.Text) Then
                    txtEingKontrolle.Text = CInt(txtEingKontrolle.Text) + 1

                    ' This step also holds DeaktIstAktiv True while the queued messages run.
                    DeaktIstAktiv = True
                    ReturnTasteSperren = True
                    System.Windows.Forms.Application.DoEvents()
                    ReturnTasteSperren = False
                    DeaktIstAktiv = False

                End If
            ElseIf AufgabenStatus = "ch10" Then
                ' The second bait knows a fourth value, "OK", besides "Nein", "Ja" and a bait id.
                Kontrollerg.idKoeder2 = STKoederEingeschraenkt(SergIndex).IDKoeder
                If Kontrollerg.idKoeder2 = "Nein" Then
                    ' "Nein" clears both the current and the previous bait id to Chr(186) and
                    ' stores count "0".
                    Kontrollerg.idKoeder2 = Chr(186)
                    Kontrollerg.AnzKoeder2 = "0"
                    Kontrollerg.IDVorhKoeder2 = Chr(186)
                ElseIf Kontrollerg.idKoeder2 = "OK" Then
                    ' "OK" keeps the previous bait as IDVorhKoeder2 but records count "0", so no
                    ' unit lookup is made.
                    IDKoeder = SStationen(IndexLetzter_Kontrolleintrag).idKoeder2
                    Kontrollerg.AnzKoeder2 = "0"
                    Kontrollerg.IDVorhKoeder2 = SStationen(IndexLetzter_Kontrolleintrag).idKoeder2
                ElseIf Kontrollerg.idKoeder2 = "Ja" Then

                    'Übernehmen
                    IDKoeder = SStationen(IndexLetzter_Kontrolleintrag).idKoeder2
                    Kontrollerg.IDVorhKoeder2 = IDKoeder
                    ' "Ja" keeps the previous bait and takes its default count unless txtHinweis
                    ' holds a value.
                    cSchreib.KoederEinheitVorgSuchenausDatei(IDKoeder, KoederEinheitD, sAnzahl)

                    If txtHinweis.Text = "" Then
                        sAnzahl = Replace(sAnzahl, ",", ".")
                        Kontrollerg.AnzKoeder2 = sAnzahl
                    Else
                        txtHinweis.Text = Replace(txtHinweis.Text, ",", ".")
                        Kontrollerg.AnzKoeder2 = txtHinweis.Text
                    End If
                Else

                    IDKoeder = Kontrollerg.idKoeder2
                    ' Here the lookup runs before the change question and the dot conversion is
                    ' done once for the default count, but the result matches the ch1 path.
                    cSchreib.KoederEinheitVorgSuchenausDatei(IDKoeder, KoederEinheitD, sAnzahl)
                    If STEinstellungen(22).chStatus = True Then
                        DeaktIstAktiv = True
                        If MsgBox("Köder gewechselt", vbYesNo, "Köder gewechselt oder übernommen") = vbYes Then
                            Kontrollerg.KOeder2Uebernommen = False
                        Else
                            Kontrollerg.KOeder2Uebernommen = True
                        End If
                        DeaktIstAktiv = False
                    End If

                    sAnzahl = Replace(sAnzahl, ",", ".")

                    If txtHinweis.Text = "" Then

                        Kontrollerg.AnzKoeder2 = sAnzahl
                    Else
                        txtHinweis.Text = Replace(txtHinweis.Text, ",", ".")
                        Kontrollerg.AnzKoeder2 = txtHinweis.Text
                    End If

                    ' The new bait id is written as IDVorhKoeder2 after the count is set.
                    Kontrollerg.IDVorhKoeder2 = IDKoeder
                End If

                If IsNumeric(txtEingKontrolle.Text) Then
                    txtEingKontrolle.Text = CInt(txtEingKontrolle.Text) + 1
                    ReturnTasteSperren = True
                    System.Windows.Forms.Application.DoEvents()
                    ReturnTasteSperren = False
                End If
            ElseIf AufgabenStatus = "ch11" Then
                ' The third bait repeats the ch10 rules on the idKoeder3, AnzKoeder3,
                ' IDVorhKoeder3 and KOeder3Uebernommen fields.
                Kontrollerg.idKoeder3 = STKoederEingeschraenkt(SergIndex).IDKoeder
                If Kontrollerg.idKoeder3 = "Nein" Then
                    Kontrollerg.idKoeder3 = Chr(186)
                    Kontrollerg.AnzKoeder3 = "0"
                    Kontrollerg.IDVorhKoeder3 = Chr(186)
                ElseIf Kontrollerg.idKoeder3 = "OK" Then
                    IDKoeder = SStationen(IndexLetzter_Kontrolleintrag).idKoeder2
                    Kontrollerg.AnzKoeder3 = "0"
                    Kontrollerg.IDVorhKoeder3 = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder3
                ElseIf Kontrollerg.idKoeder3 = "Ja" Then
                    'Übernehmen
                    IDKoeder = SStationen(IndexLetzter_Kontrolleintrag).IdKoeder3
                    Kontrollerg.IDVorhKoeder3 = IDKoeder
                    cSchreib.KoederEinheitVorgSuchenausDatei(IDKoeder, KoederEinheitD, sAnzahl)
                    sAnzahl = Replace(sAnzahl, ",", ".")
                    If txtHinweis.Text = "" Then

                        Kontrollerg.AnzKoeder3 = sAnzahl
                    Else
                        txtHinweis.Text = Replace(txtHinweis.Text, ",", ".")
                        Kontrollerg.AnzKoeder3 = txtHinweis.Text

                    End If
                Else

                    IDKoeder = Kontrollerg.idKoeder3
                    If STEinstellungen(22).chStatus = True Then
                        DeaktIstAktiv = True
                        If MsgBox("Köder gewechselt", vbYesNo, "Köder gewechselt oder übernommen") = vbYes Then
                            Kontrollerg.KOeder3Uebernommen = False
                        Else
                            Kontrollerg.KOeder3Uebernommen = True
                        End If
                        DeaktIstAktiv = False
                    End If
                    cSchreib.KoederEinheitVorgSuchenausDatei(IDKoeder, KoederEinheitD, sAnzahl)
                    sAnzahl = Replace(sAnzahl, ",", ".")
                    If txtHinweis.Text = "" Then

                        Kontrollerg.AnzKoeder3 = sAnzahl
                    Else
                        txtHinweis.Text = Replace(txtHinweis.Text, ",", ".")
                        Kontrollerg.AnzKoeder3 = txtHinweis.Text

                    End If
                    Kontrollerg.IDVorhKoeder3 = IDKoeder
                End If
                If IsNumeric(txtEingKontrolle.Text) Then
                    txtEingKontrolle.Text = CInt(txtEingKontrolle.Text) + 1
                    ReturnTasteSperren = True
                    System.Windows.Forms.Application.DoEvents()
                    ReturnTasteSperren = False
                End If


            End If

        Else
            ' On the save step, row 0 of the choice means save ("Ja"); any other row stores
            ' "Nein".
            If SergIndex = 0 Then
                Kontrollerg.Speichern = "Ja"
            Else
                Kontrollerg.Speichern = "Nein"
            End If
        End If

        ' Drops the local reference to the settings helper.
        cEinstell = Nothing

    End Sub

    ''' <summary>
    ''' Loads the bait state list from the file lst_kZustand inside the folder held in SDatenpfad.
    ''' </summary>
    Private Sub KoederzustandDarstellen()
        ListeKoederzustand(SDatenpfad & "\lst_kZustand")
    End Sub

End Class
