' Loads the deactivated stations of one project from a tab-separated export file into the shared
' array sStationenInaktiv. Each record is filtered by location, project ID and an optional
' target-organisation restriction. While reading, the code advances the progress bar, collects
' each new bait ID into VorhKoeder and counts accepted stations, then warns the user if any
' deactivated stations were found. Option Compare Text makes every string comparison here
' case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Windows.Forms
Imports System.Globalization
Imports SharpExCS

Partial Public Class frmStart
	Inherits System.Windows.Forms.Form

#Region "Enum"
	'Vom BarCodeFormat abhängiges Feld füllen für Datenanzeige
#End Region

#Region "Dim"

''' <summary>
''' An iAlle other than 0 or 1 reads the whole file but accepts no record. With iAlle 1, once a
''' station has been accepted, reading stops at the first record that matches location and project
''' but fails the target-organisation filter.
''' </summary>
Private Sub ListeStationenInaktiv(ByVal sDatei As String, ByVal SIdStandort As Int64, ByVal SIDProjekt As String, ByVal iAlle As Integer, ByVal AlleStandorte As Boolean)
	Dim LeseBarcodes As Boolean

	' Any runtime error jumps to Fehlerbehandlung, which closes the reader, resets the progress
	' bar and cursor and shows the error text. This includes an accepted record with fewer than 27
	' tab-separated fields.
	On Error GoTo Fehlerbehandlung

	Dim ilFileNum As Integer

	Dim sproz As Long ' intern number have %

	Dim DatumsNormal As System.Globalization.CultureInfo
	Dim idx As Boolean
	Dim VorhandeneDaten As Boolean

	Dim iReihenfolge As Int64
    Dim iKoederZ As Integer
    Dim ySatz As String
    Dim iVergleichZ As Integer
    Dim FI As FileInfo
    Dim LaengeDatei As Long
    Dim sLeseBuf(23) As Object

    Dim streive As StreamReader

    Dim DeaktInakt As Boolean

	DeaktInakt = False

    iReihenfolge = 0

	ilFileNum = 0

	DatumsNormal = New System.Globalization.CultureInfo("de-DE")
	iKoederZ = 0 'Koederzaehler
    AnzStandortGesamtInAktiv = 0&  'Setzt auf 0 zurückk
	iVergleichZ = 0

	FI = New FileInfo(sDatei)

	LaengeDatei = FI.Length

	' This gives the number of lines per progress step, stored as a Long. A 320,000-byte file
	' gives 1000, then 10, so the bar advances one point every 11 lines. A file under 3,200 bytes
	' gives 0, so the bar advances on every line until the cap below.
	sproz = Val(LaengeDatei / 320)
  
	sproz = sproz / 100
    
	prog_Einlesen.Visible = True

	VorhandeneDaten = False

	System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

	Stationszaehler = 0

	streive = New StreamReader(sDatei, System.Text.Encoding.Default)

    Dim l_i As Long = 0&

	Do 

        ySatz = streive.ReadLine()

        If IsNothing(ySatz) Then Exit Do

        ilFileNum = ilFileNum + 1

		iVergleichZ = iVergleichZ + 1

		If iVergleichZ > sproz Then
			' The cap keeps Value at no more than 100.
			If Me.prog_Einlesen.Value <= 99 Then
				Me.prog_Einlesen.Value = Me.prog_Einlesen.Value + 1
			End If
			iVergleichZ = 0
		End If

        sLeseBuf = Split(ySatz, vbTab)

		' Records with an empty first field (the station ID) are skipped entirely.
		If sLeseBuf(0) <> "" Then
			If iAlle = 0 Or iAlle = 1 Then
                ' Field 15 is the location ID, compared as text. AlleStandorte set to True
                ' bypasses this filter.
                If (CStr(SIdStandort) = sLeseBuf(15)) Or (AlleStandorte = True) Then
                    'alle Listen brauchen den Projektnamen. Entscheidend ist ID aus Access
					'Damit ist wirklich die ABfrage auf Projektname=Idprojekt aus Access-Projekt unerlässlich
                    If (SIDProjekt = sLeseBuf(19)) Then
						' Einschraenk_IdZielort holds IDs each wrapped in '#', and an empty value
						' accepts every record. With "#3#7#", field 16 "7" matches but "37" does
						' not, because the delimiters must match too.
						If (Einschraenk_IdZielort = "") Or (InStr(Einschraenk_IdZielort, "#" & sLeseBuf(16) & "#") > 0) Then
							' The first accepted record discards earlier contents, and each later
							' record grows the array by one with Preserve. A call that accepts
							' nothing leaves the previous array untouched.
							If l_i = 0 Then
								ReDim sStationenInaktiv(0)
							Else
								ReDim Preserve sStationenInaktiv(l_i)
							End If
							'Setzen Deaktiv ist True
							DeaktInakt = True

							VorhandeneDaten = True
							With sStationenInaktiv(l_i)
                                .id = sLeseBuf(0)
                                .idEbene = sLeseBuf(1)
                                .idGebaeude = sLeseBuf(2)
                                .idRaum = sLeseBuf(3)
								.IDStandort = sLeseBuf(15)
                                .sBarcode = sLeseBuf(4)
                                .sEbenebez = sLeseBuf(5)
                                .sFalleBez = sLeseBuf(6)
                                .sGebaeudeBez = sLeseBuf(7)
                                .sIdentplatz = sLeseBuf(8)
                                .sKoederBez = sLeseBuf(9)
                                ' Reihenfolge is the 1-based position in the list, while AktIndex,
                                ' set after the With block, is the 0-based array index.
                                .Reihenfolge = l_i + 1
                                
                                ' A valid date is parsed as German day.month.year and stored as
                                ' text wrapped in '#'. An unparsable value defaults to one month
                                ' from now.
                                If IsDate(sLeseBuf(10)) Then
                                    .sNaechsterFallenwechsel = "#" & CDate(DateTime.Parse((sLeseBuf(10)), DatumsNormal)) & "#"
                                Else
                                    .sNaechsterFallenwechsel = DateAdd(DateInterval.Month, 1, Now())
                                End If
                                If IsDate(sLeseBuf(11)) Then
                                    .sNaechsterKoederwechsel = "#" & CDate(DateTime.Parse((sLeseBuf(11)), DatumsNormal)) & "#"
                                Else
                                    .sNaechsterKoederwechsel = DateAdd(DateInterval.Month, 1, Now())
                                End If
                                .sPlatzbemerkung = sLeseBuf(12)
                                .sRaumBez = sLeseBuf(13)
                                .sZielorgbez = sLeseBuf(14)
								.IDZielOrg = sLeseBuf(16)
								.Fallenart = sLeseBuf(17)

								' When LeseBarcodes is set, a station whose barcode Datenvorhanden
								' finds is marked present and not counted. Otherwise every
								' accepted station adds to Stationszaehler.
								If LeseBarcodes Then
									idx = Datenvorhanden(.sBarcode)
									.Datenvorhanden = idx

                                    If idx Then
                                        .Fehlt = False
                                    Else
                                        Stationszaehler = Stationszaehler + 1

                                    End If
                                Else
                                    Stationszaehler = Stationszaehler + 1
								End If

                                .LetzterBefall = sLeseBuf(18)

                                'Neue Attribute hier Laden
                                .sKoederBez2 = sLeseBuf(22)
                                .sKoederbez3 = sLeseBuf(23)

                                ' Empty bait names and IDs become the placeholder Chr(186). For
                                ' IDs this happens only after the duplicate check, so the
                                ' placeholder never enters VorhKoeder.
                                If (.sKoederBez2 = "") Then .sKoederBez2 = Chr(186)
                                If (.sKoederbez3 = "") Then .sKoederbez3 = Chr(186)
                                .IdKoeder1 = sLeseBuf(24)
                                'jetzt die VorhandeneLockstoffübersicht füllen/ Nachschauen ob IDKoeder bereits dabei
                                If (.IdKoeder1 <> "") Then
                                    If (Not IDKOederSchonVorhanden(.IdKoeder1)) Then
                                        If iKoederZ > 0 Then ReDim Preserve VorhKoeder(iKoederZ)
                                        VorhKoeder(iKoederZ).IdKoeder = .IdKoeder1
                                        VorhKoeder(iKoederZ).KoederBez = .sKoederBez
                                        iKoederZ = iKoederZ + 1
                                    End If
                                End If
                                If (.IdKoeder1 = "") Then .IdKoeder1 = Chr(186)
                                .idKoeder2 = sLeseBuf(25)
                                If (.idKoeder2 <> "") Then
                                    If (Not IDKOederSchonVorhanden(.idKoeder2)) Then
                                        If iKoederZ > 0 Then ReDim Preserve VorhKoeder(iKoederZ)
                                        VorhKoeder(iKoederZ).IdKoeder = .idKoeder2
                                        VorhKoeder(iKoederZ).KoederBez = .sKoederBez2
                                        iKoederZ = iKoederZ + 1
                                    End If
                                End If
                                If (.idKoeder2 = "") Then .idKoeder2 = Chr(186)
                                .IdKoeder3 = sLeseBuf(26)
                                If (.IdKoeder3 <> "") Then
                                    If (Not IDKOederSchonVorhanden(.IdKoeder3)) Then
                                        If iKoederZ > 0 Then ReDim Preserve VorhKoeder(iKoederZ)
                                        VorhKoeder(iKoederZ).IdKoeder = .IdKoeder3
                                        VorhKoeder(iKoederZ).KoederBez = .sKoederbez3
                                        iKoederZ = iKoederZ + 1
                                    End If
                                End If
                                If (.IdKoeder3 = "") Then .IdKoeder3 = Chr(186)

                                ' Field 27 is optional, and records without it are treated as
                                ' non-dummy "0".
                                If UBound(sLeseBuf) > 26 Then
                                    .IstDummy = sLeseBuf(27)
                                Else
                                    .IstDummy = "0"
                                End If

                                .IstErledigt_Einzelauftrag = False
                                AnzStandortGesamtInAktiv = AnzStandortGesamtInAktiv + 1
							End With
							sStationenInaktiv(l_i).AktIndex = l_i
							l_i = l_i + 1
						Else
							If iAlle <> 0 Then
								If DeaktInakt <> False Then
									Exit Do
								End If
							End If
						End If
					End If
				End If
			End If

			iReihenfolge = iReihenfolge + 1

		End If

    Loop

	streive.Close()

    ' AlleBArcodes is sorted for every iAlle except 1, although it is not filled here.
    If Not iAlle = 1 Then
		If (Not IsNothing(AlleBArcodes)) Then
			ArraySortieren(AlleBArcodes) 'Im Moment keine Multicolumn
		End If
    End If

	If VorhandeneDaten Then
		' DeaktIstAktiv is True only while the message box is open; the key-up of the Enter that
		' closes it is ignored.
		DeaktIstAktiv = True
        MsgBox("Für dieses Projekt existieren deaktivierte Stationen.")
		DeaktIstAktiv = False
		KeinKeyUpN = True
	End If

    prog_Einlesen.Value = 0
	prog_Einlesen.Visible = False

	Cursor.Current = System.Windows.Forms.Cursors.Default


    DatumsNormal = Nothing
    FI = Nothing

    Exit Sub

Fehlerbehandlung:
    ' A missing file fails at FI.Length, before the reader exists, which is why the reader is
    ' checked for Nothing.
    If Not IsNothing(streive) Then streive.Close()
    prog_Einlesen.Value = 0
    prog_Einlesen.Visible = False
    Cursor.Current = System.Windows.Forms.Cursors.Default

    DeaktIstAktiv = True
    MsgBox(Err.Description)
    DeaktIstAktiv = False

    DatumsNormal = Nothing
    FI = Nothing

End Sub

	''' <summary>
	''' Returns True as soon as a non-empty StVorhandeneDaten barcode, minus its first character,
	''' equals sBArcode. For example, a stored "X4711" matches "4711". Returns False when nothing
	''' matches or the array is Nothing.
	''' </summary>
	Private Function Datenvorhanden(ByVal sBArcode As String) As Boolean
		Dim i As Integer
		'In der Funktion wird geprüft
		'ob die BLickst/BArcodesvorhanden Sind

        If IsNothing(StVorhandeneDaten) = False Then
            ' The loop runs until UBound + 1 so the last element is checked too. i starts at its
            ' default of 0.
            While i <> UBound(StVorhandeneDaten) + 1
                If StVorhandeneDaten(i).sBarcode <> "" Then

                    If Strings.Right(StVorhandeneDaten(i).sBarcode, Len(StVorhandeneDaten(i).sBarcode) - 1) = sBArcode Then
                        Datenvorhanden = True
                        Exit Function
                    End If
                End If

                i = i + 1
            End While
        End If

	End Function

#End Region
End Class
