' Runs the start form's save, barcode lookup and text-field handling for a handheld data-entry
' workflow. The save button chooses its record from lstauswahl.Tag or the lbUeberschrift heading:
' an employee logout (DS24), a site logout (DS23), a site remark (DS22), a pause (DS25), or a
' control or setup save. Barcode lookups first normalise a scan by dropping its first character
' and stripping leading zeros, and some then wrap the result in '#'. The form fields
' Start_idProjekt, Start_IDStandort and IdMitarbeiter are the project, site and employee keys that
' the written records and the inactive-station search rely on. DeaktIstAktiv is set True around
' every message box and False after it.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO
Partial Public Class frmStart
	Inherits System.Windows.Forms.Form
#Region " Declarations"
	
	
	Dim szBarData As New System.Text.StringBuilder(2711) ' char[2711];
	Dim szBarType As New System.Text.StringBuilder(32)
	
	''' <summary>
	''' UVReih and i below are also declared as locals in NeuerBarcodeBenutzt and
	''' AlleBArcodesDurchsuchen, which hide these fields; ProjektStandortErmitteln resets the field
	''' i to 0.
	''' </summary>
	Dim ContAktiv As Boolean = False
	Dim cSchreib As clsSchreiben = New clsSchreiben
	Dim Start_idProjekt As String = ""
	Public GesProjektEinlesen As Boolean = False
	Dim Start_IDStandort As String = ""
	Dim IdMitarbeiter As String = ""
	Dim idVorlage As String = "0"
	Dim i As Integer = 0
	Dim IstNachkontrolle As Boolean = False
	Private UVReih As Integer = 1
	Dim iTimerTop As Integer = KSCAN_RET_TYPE_CODE_93
	Dim Scanerg As String = ""
	
	''' <summary>
	''' Set True only for the span of an Application.DoEvents call in cmdSpeichern_Click.
	''' </summary>
	Dim ReturnTasteSperren As Boolean = False
	Dim TimerZaehler As Integer = 0
	''' <summary>
	''' Set True by the scan keys in txtHinweis_KeyDown and cleared by the Control key.
	''' </summary>
	Dim NautizScanAktiv As Boolean = False
#End Region
	
	Public Sub New()
		InitializeComponent()
	End Sub
	
	
	' #########################################################################
	'  Function: DeaktivierteStationSuchen
	'  Kurzbeschreibung: Prüfen, ob der Barcode in der Datei WM_fallegeb_inakt.txt
	'  ist. Falls ja, siehe Beschreibung frmTourabschlLight.DeaktivierteStationSuchen
	'  30.03.2010: Neu
	' #########################################################################
	Private Function DeaktivierteStationSuchen(ByVal sBarcode As String) As Boolean
		' Reads the inactive-station file line by line as tab-separated fields and returns True at
		' the first line matching the current project (field 19), site (field 15) and barcode
		' (field 4). Every line read must have at least 20 fields.
		Dim sZeile As String
		Dim sDateiweg As String
		Dim sArray(4) As Object
		sDateiweg = SDatenpfad & "\WM_fallegeb_inakt.txt"
		DeaktivierteStationSuchen = False
		
		Dim cDaten As StreamReader = New StreamReader(sDateiweg, System.Text.Encoding.Default)
		
		DeaktivierteStationSuchen = False
		Do 
			sZeile = cDaten.ReadLine()
			If IsNothing(sZeile) = True Then
				Exit Do
			End If
			' Split allocates a new array, so the size declared for sArray has no effect.
			sArray = Split(sZeile, vbTab)
			If Start_idProjekt = sArray(19).ToString Then
				'idProjekt
				If Start_IDStandort = sArray(15) Then
					' idstandort'
					If Microsoft.VisualBasic.Right(sBarcode, Len(sBarcode) - 1) = sArray(4) Then
						'Station gefunden
						DeaktivierteStationSuchen = True
						Exit Do
					End If
					
				End If
			End If
		Loop
		' Exit Do lands here, so the reader is closed both on a match and at end of file.
		cDaten.Close()
	End Function
	
	
	Private Sub cmdSpeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSpeichern.Click
		' Any runtime error below jumps to Fehler, which shows Err.Description and resets the
		' cursor.
		On Error GoTo Fehler
		Dim tempvar As Boolean
		Dim sEingKontrolle As String
		Dim sStandortbem As String
		Dim DatumZeit As String
		Dim bIstZahl As Boolean = True
		Dim bIstZahl1 As Boolean = True
		Dim bIstZahl2 As Boolean = True
		Dim deKultur As System.Globalization.CultureInfo
		deKultur = New System.Globalization.CultureInfo("de-DE")
		
		
		
		' Queued window messages are processed while ReturnTasteSperren is True.
		ReturnTasteSperren = True
		Application.DoEvents()
		ReturnTasteSperren = False
		
		
		DeaktIstAktiv = False
		' With setting 22 on, outside the setup chain, pest, bait and trap must each be numeric
		' and not "0". They are checked in that order and only the first failure is reported.
		' Example: idZielorg "3" and idKoeder "0" shows the bait message and writes nothing.
		If STEinstellungen(22).chStatus = True And SWelcheKette <> "Aufstellen" Then
			If (Not IsNumeric(Kontrollerg.idZielorg)) Then
				bIstZahl = False
			End If
			If Kontrollerg.idZielorg = "0" Then
				bIstZahl = False
			End If
			If bIstZahl = False Then
				MsgBox("Die Angabe für den Schädling fehlt")
				Exit Sub
			End If
			If Kontrollerg.idKoeder = "0" Then
				bIstZahl1 = False
			End If
			If Not IsNumeric(Kontrollerg.idKoeder) Then
				bIstZahl1 = False
			End If
			If bIstZahl1 = False Then
				MsgBox("Die Angabe für den Köder fehlt")
				Exit Sub
			End If
			If Not IsNumeric(Kontrollerg.Fallegewechselt) Then
				bIstZahl2 = False
			End If
			If Kontrollerg.Fallegewechselt = "0" Then
				bIstZahl2 = False
			End If
			If bIstZahl2 = False Then
				MsgBox("Die Angabe für die Falle fehlt")
				Exit Sub
			End If
			
		End If
		
		
		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		' Employee logout: writes DS24 with employee, time, km reading and a deviation flag, then
		' ends the application if the write succeeded.
		If lstauswahl.Tag = "Abmeldung2" Then
			' 15.07.2010 nur abfragen, wenn Checkbox angehakt ist.
			If STEinstellungen(17).chStatus = True Then
				If txtKM.Text = "" Then
					DeaktIstAktiv = True
					MsgBox("Bitte geben Sie den KM-Stand an.")
					DeaktIstAktiv = False
					txtKM.Focus()
					ListeGEsperrt = False
					deKultur = Nothing
					Exit Sub
				Else
					
					' The km field is cleared at once. The typed time is parsed and reformatted
					' with German culture, so txtZeit must hold a date that parses in de-DE.
					sEingKontrolle = txtKM.Text
					txtKM.Text = ""
					DatumZeit = Format(DateTime.Parse(txtZeit.Text, deKultur), "dd.MM.yyyy HH:mm:ss")
					' 14.07.2010 zeitdifferenz errechnen
					
					If System.Math.Abs(DateDiff(DateInterval.Minute, DateTime.Parse(DatumZeit, deKultur), Now())) > 5 Then
						' "Ja" marks a typed time more than five minutes from now in either
						' direction. At 10:07, a typed 10:00 gives 7 and "Ja", while 10:04 gives 3
						' and "Nein".
						sStandortbem = "Ja"
					Else
						sStandortbem = "Nein"
					End If
				End If
			Else
				
				DatumZeit = Format(Now, "dd.MM.yyyy HH:mm:ss")
				' Here the km value is "0", not "", so the check below still passes "0" to
				' KMDateiSchreiben. The site logout uses "" and skips it.
				sEingKontrolle = "0"
				sStandortbem = "Nein"
			End If
			If cSchreib.DS_Schreiben("DS24" & vbTab & IdMitarbeiter & vbTab & DatumZeit & vbTab & sEingKontrolle & vbTab & sStandortbem, tempvar) = False Then
				DeaktIstAktiv = True
				MsgBox("Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", Microsoft.VisualBasic.MsgBoxStyle.Critical)
				DeaktIstAktiv = False
			Else
				If sEingKontrolle <> "" Then
					' A True result from KMDateiSchreiben triggers the warning, so True signals
					' failure here.
					If cSchreib.KMDateiSchreiben(sEingKontrolle, DatumZeit) Then
						DeaktIstAktiv = True
						MsgBox("Der KM-Stand konnte nicht für die nächste Verarbeitung gesichert werden.")
						DeaktIstAktiv = False
					End If
				End If
				' Only reached after a successful DS24 write; on failure the form stays open.
				Beenden()
			End If
			
		Else
			
			' Site logout: writes DS23 with project, site, time, km, flag and employee. After a
			' successful write the form returns to the project list.
			If lstauswahl.Tag = "Abmeldung1" Then
				' 15.07.2010 nur abfragen, wenn Checkbox angehakt ist.
				If STEinstellungen(17).chStatus = True Then
					If txtKM.Text = "" Then
						DeaktIstAktiv = True
						MsgBox("Bitte geben Sie den KM-Stand an.")
						DeaktIstAktiv = False
						txtKM.Focus()
						ListeGEsperrt = False
						deKultur = Nothing
						Exit Sub
					Else
						sEingKontrolle = txtKM.Text
						txtKM.Text = ""
						DatumZeit = Format(DateTime.Parse(txtZeit.Text, deKultur), "dd.MM.yyyy HH:mm:ss")
						' 14.07.2010 zeitdifferenz errechnen
						If System.Math.Abs(DateDiff(DateInterval.Minute, DateTime.Parse(DatumZeit, deKultur), Now())) > 5 Then
							sStandortbem = "Ja"
						Else
							sStandortbem = "Nein"
						End If
					End If
				Else
					DatumZeit = Format(Now, "dd.MM.yyyy HH:mm:ss")
					sEingKontrolle = ""
					sStandortbem = "Nein"
				End If
				If cSchreib.DS_Schreiben("DS23" & vbTab & Start_idProjekt.ToString & vbTab & Start_IDStandort.ToString & vbTab & DatumZeit & vbTab & sEingKontrolle & vbTab & sStandortbem & vbTab & IdMitarbeiter, tempvar) = False Then
					DeaktIstAktiv = True
					MsgBox("Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", Microsoft.VisualBasic.MsgBoxStyle.Critical)
					DeaktIstAktiv = False
				Else
					If sEingKontrolle <> "" Then
						If cSchreib.KMDateiSchreiben(sEingKontrolle, DatumZeit) Then
							DeaktIstAktiv = True
							MsgBox("Der KM-Stand konnte nicht für die nächste Verarbeitung gesichert werden.")
							DeaktIstAktiv = False
						End If
					End If
					txtKM.Text = ""
					txtHinweis.Text = ""
					lstauswahl.Visible = True
					' Reloads lst_projekt.txt into lstauswahl before the tag is switched to
					' "Projekte".
					ListeProjekt(SDatenpfad & "\lst_projekt.txt", "")
					lstauswahl.Tag = "Projekte"
					txtEingKontrolle.Text = "Projekte"
					ReturnTasteSperren = True
					Application.DoEvents()
					ReturnTasteSperren = False
				End If
				' Runs whether or not the DS23 write succeeded.
				If lstauswahl.Items.Count <> 0 Then
					lstauswahl.SelectedIndex = 0
				End If
				lstauswahl.Focus()
				
			Else
				
				' #####################################################################
				'  Standortbem.
				' #####################################################################
				If lbUeberschrift.Text = "Standort-Bem." Then
					If txtBemerkung.Text = "" Then
						' VorhBemerkung keeps the last remark written, empty when none was
						' entered.
						VorhBemerkung = ""
						' With no text, DS22 carries project, site, an empty text and the time.
						If cSchreib.DS_Schreiben("DS22" & vbTab & Start_idProjekt.ToString & vbTab & Start_IDStandort.ToString & vbTab & vbTab & Format(Now, "dd.MM.yyyy HH:mm:ss"), tempvar) = False Then
							DeaktIstAktiv = True
							MsgBox("Die Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", Microsoft.VisualBasic.MsgBoxStyle.Critical)
							DeaktIstAktiv = False
						End If
					Else
						VorhBemerkung = txtBemerkung.Text
						If cSchreib.DS_Schreiben("DS22" & vbTab & Start_idProjekt.ToString & vbTab & Start_IDStandort.ToString & vbTab & txtBemerkung.Text & vbTab & Format(Now(), "dd.MM.yyyy HH:mm:ss"), tempvar) = False Then
							DeaktIstAktiv = True
							MsgBox("Die Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", Microsoft.VisualBasic.MsgBoxStyle.Critical)
							DeaktIstAktiv = False
						End If
					End If
					txtBemerkung.Text = ""
					' After the remark the form moves on to the reason menu, whether or not the
					' write succeeded.
					MenueAuswahl("Grund")
					If lstauswahl.Items.Count <> 0 Then
						lstauswahl.SelectedIndex = 0
					End If
					
				Else
					' #####################################################################
					
					If lbUeberschrift.Text = "Pause" Then
						' Unlike the logout records, the pause record takes txtZeit exactly as
						' typed, without reparsing. The previous heading is restored afterwards
						' even if the write fails.
						If cSchreib.DS_Schreiben("DS25" & vbTab & IdMitarbeiter.ToString & vbTab & txtZeit.Text & vbTab & cboPausendauer.Text, tempvar) = False Then
							
							DeaktIstAktiv = True
							MsgBox("Die Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", Microsoft.VisualBasic.MsgBoxStyle.Critical)
							DeaktIstAktiv = False
						End If
						lbUeberschrift.Text = Vorgaengermerken
					Else
						' Unless the save screen is already showing, the pending input is
						' processed first: through IndexAendernVerarbeiten for a visible list,
						' otherwise as if Enter were pressed.
						If lbUeberschrift.Text <> "Speichern" Then
							If lstauswahl.Visible = True Then
								IndexAendernVerarbeiten()
							Else
								Verarbeiten(Keys.Enter)
							End If
						End If
						If SWelcheKette = "Kontrolle" Then
							If STEinstellungen(22).chStatus = True Then
								' Chr(186) is treated the same as an empty room. Only if IDRaum is
								' also empty does saving stop.
								If Kontrollerg.idRaum = "" Or Kontrollerg.idRaum = Chr(186) Then
									' Wenn Termin nicht durch Mitarbeiter zugeordnet wurde
									Kontrollerg.idRaum = IDRaum
								End If
								If Kontrollerg.idRaum = "" Or Kontrollerg.idRaum = Chr(186) Then
									DeaktIstAktiv = True
									MsgBox("Der Raum wurde nicht eingegeben. Die Daten können nicht gesprichert werden.")
									DeaktIstAktiv = False
									Exit Sub
								End If
							End If
							
							' The Speichern flag is set before the save routine is called.
							Kontrollerg.Speichern = "Ja"
							KontrolleSpeichern()
						Else
							If SWelcheKette = "Aufstellen" Then
								AufstellenErg.sSpeichern = "Ja"
								AufstellenSpeichern()
								cmdKomm.Enabled = True
							End If
						End If
					End If
				End If
			End If
		End If
		
		
		
		Cursor.Current = System.Windows.Forms.Cursors.Default
		
		deKultur = Nothing
		Exit Sub
' The error handler reports the error and restores the cursor, then the sub ends without saving
' further.
Fehler: 
		DeaktIstAktiv = True
		MsgBox(Err.Description)
		DeaktIstAktiv = False
		Cursor.Current = System.Windows.Forms.Cursors.Default
		deKultur = Nothing
		
		
	End Sub
	
	
	' #########################################################################
	'  Function: ProjektStandortErmitteln
	'  Kurzbeschreibung:
	'  1. Standortinformationen für doppelt vorhandene Barcodebelegungen anzeigen.
	'     Achtung: Die Auswahl und nötige Prüfungen des betreffenden Barcodes dürfen
	'     bereits vor der Funktion stattgefunden haben.
	'  2. Der übergebene Barcode wird hier im Programm gesucht, zurückgegeben werden
	'     ID des zuständigen Standortes, ID des zuständigen Projekts, Text Standort und
	'     Projekt.
	'  Aufrufer: Start.cmdSpeichern_Click, doppelt vorhandene Barcodes == frmEingeben.SpeichernKlick(0)
	'  Signatur (Kopie für VB6): Public Function ProjektStandortErmitteln(sbarCodeLang as String, SIDStandort as String, SIDProjekt as String, sProjbez as String, StandortBez as String) as Boolean
	'  04/04/2012: Neu
	' #########################################################################
	
	Private Function ProjektStandortErmitteln(ByVal sbarCodeLang As String, ByRef SIDStandort As String, ByRef SIDProjekt As String, ByRef sProjbez As String, ByRef StandortBez As String) As Boolean
		
		' Index into AlleBarcodesStucture found by AlleBArcodesDurchsuchen, -1 when no entry
		' matches.
		Dim lkj As Integer
		
		Try
			i = 0
			' The station and defect lists are loaded only while AlleBarcodesSindEingelesen is
			' False. ListeMaengel receives SIDProjekt and SIDStandort as passed in, before they
			' are overwritten below.
			If AlleBarcodesSindEingelesen = False Then
				ListeStationen((SDatenpfad & "\WM_fallegeb.txt"), 0, "", 2, False)
				ListeStationenInaktiv((SDatenpfad & "\WM_fallegeb_inakt.txt"), 0, "", 2, False)
				
				ListeMaengel(SIDProjekt, SIDStandort, SDatenpfad & "\WM_Mangel.txt", GesProjektEinlesen)
				
				
			End If
		Catch
			' Load errors are shown but the lookup below still runs.
			DeaktIstAktiv = True
			MsgBox(Err.Description)
			DeaktIstAktiv = False
			Exit Try
		End Try
		Try
			If sbarCodeLang <> "" Then
				
				' Normalisation: drop the first character, strip leading zeros, wrap in '#'.
				' "S000123" becomes "000123", then "123", then "#123#"; "S000" becomes "##".
				sbarCodeLang = Microsoft.VisualBasic.Right(sbarCodeLang, Len(sbarCodeLang) - 1)
				Do While Microsoft.VisualBasic.Left(sbarCodeLang, 1) = "0"
					sbarCodeLang = Microsoft.VisualBasic.Right(sbarCodeLang, Len(sbarCodeLang) - 1)
				Loop
				sbarCodeLang = "#" & sbarCodeLang & "#"
				lkj = AlleBArcodesDurchsuchen(sbarCodeLang)
				' On a match the four ByRef outputs are filled and True is returned. Otherwise the
				' function returns False and leaves them untouched.
				If lkj > -1 Then
					SIDStandort = AlleBarcodesStucture(lkj).AlleBarcodestandort
					SIDProjekt = AlleBarcodesStucture(lkj).AlleBarcodeProjekt
					sProjbez = AlleBarcodesStucture(lkj).alleBarcodesProjBez
					StandortBez = AlleBarcodesStucture(lkj).alleBarcodesStandortBez
					ProjektStandortErmitteln = True
				End If
			End If
		Catch ex As Exception
			DeaktIstAktiv = True
			MsgBox(Err.Description)
			DeaktIstAktiv = False
		End Try
	End Function
	
	''' <summary>
	''' Linear search comparing AlleBArcodesNichtSortiert to the '#'-wrapped barcode. Returns the
	''' first matching index, or -1 when nothing matches or the array is Nothing.
	''' </summary>
	Private Function AlleBArcodesDurchsuchen(ByVal sBarcodeKurz As String) As Integer
		Dim i As Integer = 0
		If Not IsNothing(AlleBarcodesStucture) Then
			Do Until i = UBound(AlleBarcodesStucture) + 1
				If sBarcodeKurz = AlleBarcodesStucture(i).AlleBArcodesNichtSortiert Then
					Return i
				End If
				i = i + 1
			Loop
		End If
		i = -1
		Return i
		
	End Function
	
	''' <summary>
	''' Sorts in place, so the caller's array itself ends up ordered.
	''' </summary>
	Private Sub ArraySortieren(ByVal arr() As String)
		Array.Sort(arr)
	End Sub
	
	''' <summary>
	''' Array.BinarySearch needs an array sorted ascending with the default comparer. It returns a
	''' negative number, the complement of the insertion point, when the value is absent.
	''' </summary>
	Private Function SearchBinaryInArray(ByVal arr() As String, ByVal search As String) As Integer
		
		SearchBinaryInArray = Array.BinarySearch(arr, search)
	End Function
	
	''' <summary>
	''' Returns True at the first place the scanned barcode already appears, False otherwise. Each
	''' store is compared in its own form: for "S00123", AlleBArcodes is searched for "#123#",
	''' station sBarcode is compared with "123", and the new-barcode fields are compared with
	''' "S00123" as scanned.
	''' </summary>
	Private Function NeuerBarcodeBenutzt(ByVal SBarcode As String, Optional ByVal SbarcodeGrund As String = "") As Boolean
		Dim tempRefParam4 As Long = 0
		' UBound is evaluated here, so SStationen must be allocated before any call.
		Dim tempRefParam5 As Long = UBound(SStationen)
		Dim UVReih As Integer
		Dim sBerecntetBarcode As String
		Dim sAusProg As String
		Dim sBarcodeKurz As String
		sBarcodeKurz = SBarcode
		sAusProg = SBarcode
		Dim temp As Object
		temp = New Collections.ArrayList(AlleBArcodes)
		
		Try
			' Barcodes durchsuchen
			sBerecntetBarcode = SBarcode
			If sBerecntetBarcode <> "" Then
				
				sBerecntetBarcode = Microsoft.VisualBasic.Right(sBerecntetBarcode, Len(sBerecntetBarcode) - 1)
				Do While Microsoft.VisualBasic.Left(sBerecntetBarcode, 1) = "0"
					sBerecntetBarcode = Microsoft.VisualBasic.Right(sBerecntetBarcode, Len(sBerecntetBarcode) - 1)
				Loop
				sBerecntetBarcode = "#" & sBerecntetBarcode & "#"
				' AlleBArcodes must already be sorted for this search to find existing entries;
				' any non-negative result counts as used.
				UVReih = SearchBinaryInArray(AlleBArcodes, sBerecntetBarcode)
				If UVReih < 0 Then
					NeuerBarcodeBenutzt = False
				Else
					NeuerBarcodeBenutzt = True
					temp = Nothing
					Exit Function
				End If
			End If
		Catch
			' A search error is reported and the station arrays are still checked below.
			DeaktIstAktiv = True
			MsgBox(Err.Description)
			DeaktIstAktiv = False
			
			
		End Try
		NeuerBarcodeBenutzt = False
		If sAusProg <> "" Then
			sAusProg = Microsoft.VisualBasic.Right(sAusProg, Len(sAusProg) - 1)
			Do While Microsoft.VisualBasic.Left(sAusProg, 1) = "0"
				sAusProg = Microsoft.VisualBasic.Right(sAusProg, Len(sAusProg) - 1)
			Loop
			Do Until tempRefParam4 = tempRefParam5 + 1
				' Stations whose own sBarcode equals SbarcodeGrund are skipped for the new-barcode
				' comparison only; their sBarcode is still compared below.
				If SStationen(CInt(tempRefParam4)).sBarcode <> SbarcodeGrund Then
					If SStationen(CInt(tempRefParam4)).SNEuerBArcode <> "" Then
						If sBarcodeKurz = SStationen(CInt(tempRefParam4)).SNEuerBArcode Then
							NeuerBarcodeBenutzt = True
							Exit Function
						End If
					End If
				End If
				If SStationen(CInt(tempRefParam4)).sBarcode <> "" Then
					If sAusProg = SStationen(CInt(tempRefParam4)).sBarcode Then
						NeuerBarcodeBenutzt = True
						Exit Function
					End If
				End If
				tempRefParam4 = tempRefParam4 + 1
			Loop
		End If
		tempRefParam4 = 0
		If Not IsNothing(stNeueDaten) Then
			' stNeueDaten and StVorhandeneDaten may be Nothing and are then skipped.
			Do Until tempRefParam4 = UBound(stNeueDaten) + 1
				If sBarcodeKurz = stNeueDaten(CInt(tempRefParam4)).sBarcode Then
					NeuerBarcodeBenutzt = True
					Exit Function
				End If
				tempRefParam4 = tempRefParam4 + 1
			Loop
		End If
		
		tempRefParam4 = 0
		If Not IsNothing(StVorhandeneDaten) Then
			Do Until tempRefParam4 = UBound(StVorhandeneDaten) + 1
				If sBarcodeKurz = StVorhandeneDaten(CInt(tempRefParam4)).BarcodeNeu Then
					NeuerBarcodeBenutzt = True
					Exit Function
				End If
				tempRefParam4 = tempRefParam4 + 1
			Loop
		End If
		temp = Nothing
	End Function
	
	Private Sub txtHinweis_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHinweis.GotFocus
		Try
			' The heading test is case-insensitive. Under a bait heading the current text is kept
			' in sMengeMerken unless MengeNichtMerken is set, and the input panel is always
			' enabled.
			If InStr(lbUeberschrift.Text, "Köder", CompareMethod.Text) > 0 Then
				If MengeNichtMerken = False Then
					sMengeMerken = txtHinweis.Text
				End If
				InputPanel1.Enabled = True
			ElseIf InStr(lbUeberschrift.Text, "Maßnahme", CompareMethod.Text) > 0 Then
				' Under a measure heading the input panel opens only when the field sits above 130
				' pixels.
				If txtHinweis.Top < 130 Then
					InputPanel1.Enabled = True
				End If
			ElseIf lbUeberschrift.Text = "Befall" Then
				If WelchesGeraet = "WM ohne Scanner" Then
					InputPanel1.Enabled = True
				End If
			End If
		Catch
		End Try
	End Sub
	
	Private Sub txtHinweis_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHinweis.KeyDown
		
		
		' Only for the device string tested here: the two scan keys set NautizScanAktiv. Every
		' other key except Control is marked handled, so it is not typed into the field.
		If WelchesGeraet = "Nautiz X5" And e.KeyCode <> Keys.ControlKey Then
			If e.KeyCode = Keys.Multiply Or e.KeyCode = Keys.F17 Then
				NautizScanAktiv = True
			ElseIf e.KeyCode <> Keys.ControlKey Then
				e.Handled = True
			End If
			e.Handled = True
		ElseIf WelchesGeraet = "Nautiz X5" And e.KeyCode = Keys.ControlKey Then
			' Releasing scan mode on the Control key leaves that key unhandled.
			NautizScanAktiv = False
		End If
	End Sub
	
End Class
