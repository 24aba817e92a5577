' Builds the tab-separated records for a UV lamp check ("DS5") and for setting up a trap ("DS3")
' from the form's result structures, and passes them to cSchreib.DS_Schreiben. A failed write
' shows one of two messages, chosen by the flag DS_Schreiben returns, while DeaktIstAktiv is held
' True. A saved trap is also appended to the stNeueDaten list used for the email, and every path
' of the trap routine ends in AufstellenFang. A third routine opens frmFehlende as a dialog and
' hands any barcode it picks back to BarcodeVerarbeiten.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
#If PocketPC Then
Imports Microsoft.WindowsCE
#End If
Partial Public Class frmStart
	Inherits System.Windows.Forms.Form
	
	'Speichert den Datensatz ab.
	Private Sub UVLampenSpeichern()
		
		'***************************
		'*  Datensatz zusammenbauen
		'***************************
		Dim sSaetze As String = "" '1
		' DS_Schreiben fills this flag, and on failure it picks the message: True gives the
		' critical prompt to restart, False the plain one.
		Dim DsOK As Boolean
		sSaetze = "DS5" & vbTab '1 Satzart
		sSaetze = sSaetze & uvErg.IdMitarbeiter & vbTab '2 MA
		sSaetze = sSaetze & uvErg.sBarcode & vbTab '3 Barcode
		sSaetze = sSaetze & uvErg.Schaedl1 & vbTab '4 Schädling 1
		sSaetze = sSaetze & uvErg.schaedl2 & vbTab '5 Schädling 2 
		sSaetze = sSaetze & uvErg.Schaedl3 & vbTab '6 Schädling 3
		sSaetze = sSaetze & uvErg.Schaedl4 & vbTab '7 Schädling 4
		sSaetze = sSaetze & uvErg.Schaedl5 & vbTab '8 Schädling 5
		sSaetze = sSaetze & uvErg.Schaedl6 & vbTab '9 Schädling 6
		sSaetze = sSaetze & uvErg.Schaedl7 & vbTab '10 Schädling 7
		sSaetze = sSaetze & uvErg.sDatum & vbTab '11 Datum
		sSaetze = sSaetze & uvErg.KoederGew & vbTab '12 Koedergewicht
		sSaetze = sSaetze & uvErg.RoehreGew & vbTab '13 Lampegewicht
		' Field 14 is always "Ja" here, while the trap record takes this field from sSpeichern.
		sSaetze = sSaetze & "Ja" & vbTab '14 Satz speicherbar
		sSaetze = sSaetze & uvErg.Schaleges '15 
		If cSchreib.DS_Schreiben(sSaetze, DsOK) = False Then
			If DsOK = True Then
				' DeaktIstAktiv stays True while the modal message box is open and is reset after
				' it closes.
				DeaktIstAktiv = True
				MsgBox("Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
				DeaktIstAktiv = False
			Else
				DeaktIstAktiv = True
				MsgBox("Die Daten konnten nicht geschrieben werden.")
				DeaktIstAktiv = False
			End If
        Else
            ' The UV result is reset only after a successful write, so on failure the entered
            ' values remain.
            UVErgzuruecksetzen()
		End If
	End Sub
	
	'Speichert die Falle
	Private Sub AufstellenSpeichern()
		
		Dim DSOK As Boolean = False
		Dim sSaetze As String = ""
		Dim lngAnzDS As Integer
		Dim Platznummer As String
		
		lngAnzDS = 0
		Dim GebaeudeID As String = ""
		Dim IdEbene As String = ""
		
		
		
		' The empty Catch swallows any error from the lookups, and the record is then built with
		' the station number it already had.
		Try '28.12.2011
			Dim sEbeneNr As String
			Dim sGebaeudeNr As String
			
			' With no station number (the Chr(186) marker or empty), one is taken from the room's
			' building and level via letzteStatNummer; an empty result leaves the old value in
			' place.
			If AufstellenErg.sPlatznummer = Chr(186) Or AufstellenErg.sPlatznummer = "" Then
				
				
                cSchreib.GebaeudeEbeneVonRaum(AufstellenErg.IDRaum, AufstellenErg.IdProjekt, sGebaeudeNr, sEbeneNr, Start_IDStandort)
                Platznummer = cSchreib.letzteStatNummer(AufstellenErg.IDZielorg, sEbeneNr, sGebaeudeNr, Start_IDStandort, Start_idProjekt)
                If Platznummer = "" Then
                Else
                    AufstellenErg.sPlatznummer = Platznummer
                End If
				
			End If
			
		Catch ex As Exception
		End Try '28.12.2011
		
		'*******************
		If AufstellenErg.sBarcode = Chr(186) Then
			MsgBox("Der Barcode wurde nicht erfasst. Die Daten können nichtgespeichert werden.")
			AufstellenFang()
			Exit Sub
		End If
		
		' The 19 fields are positional and joined by tabs, with no tab after the last one.
		sSaetze = "DS3" & vbTab '1 Satzart
		sSaetze = sSaetze & AufstellenErg.idMitarbeiter & vbTab '2 MA
		sSaetze = sSaetze & AufstellenErg.IdProjekt & vbTab '3 Projekt
		sSaetze = sSaetze & AufstellenErg.IDRaum & vbTab '4 Raum
		sSaetze = sSaetze & AufstellenErg.sBarcode & vbTab '5 Barcode
		sSaetze = sSaetze & AufstellenErg.sDatum & vbTab '6 Datum
		sSaetze = sSaetze & AufstellenErg.sPlatznummer & vbTab '7 Platznummer (Brett)
		sSaetze = sSaetze & AufstellenErg.sKoordinaten & vbTab '8 Koordinaten
		sSaetze = sSaetze & AufstellenErg.IDZielorg & vbTab '9 Schädling
		sSaetze = sSaetze & AufstellenErg.IDKoeder & vbTab '10 Köder
		sSaetze = sSaetze & AufstellenErg.IDFalle & vbTab '11 Falle
		sSaetze = sSaetze & AufstellenErg.sSpeichern & vbTab '12 Speichern = Ja /Nein
		sSaetze = sSaetze & AufstellenErg.IdStandort & vbTab '13 Standort
		sSaetze = sSaetze & AufstellenErg.sBemerkung & vbTab '14 Bemerkung
		sSaetze = sSaetze & AufstellenErg.Anz_Koeder1 & vbTab '15 Menge Köder
		sSaetze = sSaetze & AufstellenErg.IDKoeder2 & vbTab '16 Ft Köder 2
		sSaetze = sSaetze & AufstellenErg.Anz_Koeder2 & vbTab '17 ML Ködder 2
		sSaetze = sSaetze & AufstellenErg.IDKoeder3 & vbTab '18 Ft Köder 3
		sSaetze = sSaetze & AufstellenErg.Anz_Koeder3 '19 ML 3
		
		
		' Only "Ja" writes the record and adds it to the email list; any other value goes straight
		' to AufstellenFang.
		If AufstellenErg.sSpeichern = "Ja" Then
			
			If cSchreib.DS_Schreiben(sSaetze, DSOK) = False Then
				
				If DSOK = True Then
					DeaktIstAktiv = True
					MsgBox("Die Daten konnten nicht gespeichert werden. Bitte starten Sie die Anwendung neu.", MsgBoxStyle.Critical)
					DeaktIstAktiv = False
				Else
					DeaktIstAktiv = True
					MsgBox("Die Daten konnten nicht gespeichert werden.")
					DeaktIstAktiv = False
				End If
				
				' After a failed write the email list is left unchanged.
				AufstellenFang()
				Exit Sub
			End If
			'15.11.2011

			'*****************************
			'für die Email alle Daten übergeben,
			'und die Variablenanzahl bekommen
			If IsNothing(stNeueDaten) = False Then
				lngAnzDS = UBound(stNeueDaten)
				lngAnzDS = lngAnzDS + 1
				
				ReDim Preserve stNeueDaten(lngAnzDS)
				
			Else
				lngAnzDS = 0
				ReDim stNeueDaten(0)
			End If
			
			'*** Speichern der Arty ***
			With stNeueDaten(lngAnzDS)
				
				
				' A numeric station number is assigned through implicit conversion (Option Strict
				' Off); otherwise BuchstabenEntfernen processes it first.
				If IsNumeric(AufstellenErg.sPlatznummer) = True Then
					.lnStationsnummer = AufstellenErg.sPlatznummer
				Else
					
					.lnStationsnummer = cSchreib.BuchstabenEntfernen(AufstellenErg.sPlatznummer)
				End If
				 
				' Building and level are looked up again here into separate variables for the list
				' entry.
				cSchreib.GebaeudeEbeneVonRaum(AufstellenErg.IDRaum, AufstellenErg.IdProjekt, GebaeudeID, IdEbene, Start_IDStandort)
				.sBarcode = AufstellenErg.sBarcode
				.sidEbene = IdEbene
				.sIDGebaeude = GebaeudeID
				.sidProjekt = AufstellenErg.IdProjekt
				.sIDRaum = AufstellenErg.IDRaum
				.sIDSchaedling = AufstellenErg.IDZielorg
				.sIdStandort = AufstellenErg.IdStandort
				
			End With
			
		End If
		
		AufstellenFang()
		Exit Sub
	End Sub

    ''' <summary>
    ''' Shows frmFehlende modally for the given room, level, building, site and project, and treats
    ''' a barcode it returns as if it had been scanned.
    ''' </summary>
    Private Sub FEhlendeAnzeigen(ByVal sUeberschrift As String, ByVal IDRaum As String, ByVal Raumbez As String, _
     ByVal IDEbene As String, ByVal EbeneBez As String, ByVal IDGebaeude As String, ByVal GebaeudeBEz As String, ByVal SWas As String, ByVal Sub_IDStandort As Long, ByVal IDProjekt As Long)
        Dim sFehlende As LANVAREL.frmFehlende
        DeaktIstAktiv = True
        sFehlende = New LANVAREL.frmFehlende
        sFehlende.IDRaum = IDRaum
        sFehlende.RaumBez = Raumbez
        sFehlende.IDEbene = IDEbene
        sFehlende.EbeneBez = EbeneBez
        sFehlende.IDGebaeude = IDGebaeude
        sFehlende.GebaeudeBEz = GebaeudeBEz
        sFehlende.SAktiveAnzeige = SWas
        sFehlende.Lok_IDStandort = Sub_IDStandort
        sFehlende.Lok_IdProjekt = IDProjekt
        ' Cleared before the dialog so that a barcode left from an earlier call is not processed
        ' again.
        gsUebernehmenBArcode = ""
        sFehlende.ShowDialog()
        DeaktIstAktiv = False
        If gsUebernehmenBArcode <> "" Then
            txtHinweis.Focus()
            lbUeberschrift.Text = "Scan"
            BarcodeVerarbeiten(gsUebernehmenBArcode, False, "")
        End If
        ' The dialog is disposed only after its returned barcode has been handled.
        sFehlende.Dispose()
        sFehlende = Nothing
    End Sub
	
End Class
