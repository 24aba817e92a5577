' Holds the program's shared state as module-level fields and structure arrays, plus the routines
' that search and update them. Stations live in SStationen and sStationenInaktiv. BarcodeVorhanden
' and IndexSstationenVonBarcode find a station by barcode, and BarcodeVorhanden can copy a
' reactivated station into SStationen. StationSuchen marks stations by number, after
' SuchergebnisZuruecksetzen has cleared old marks, and SucheintragFinden picks one from those
' marks. AlleDatenVorhanden and Maengelauswahl set per-entry flags over the loaded arrays, with
' Maengelauswahl taking task status from VorhMaengel through MangelAenderung.
' BesteZustaendeErmitteln fills StBefall from a tab-separated file, IstDatum and IstUhrzeit check
' date and time text, and Main runs the time dialog before the start form.
Imports System.Globalization

Module mdVariable

    Public Const SBuild As String = "104"

    'AUktuell (Besten 'StudienID'
    Public idBesterBefall As Long
    ''' <summary>
    ''' Text inside the parentheses of that entry's description, without the closing parenthesis;
    ''' written by BesteZustaendeErmitteln.
    ''' </summary>
    Public sBesterBefallKoeder As String
    ''' <summary>
    ''' Text before the opening parenthesis of the same description, including any space left just
    ''' before it.
    ''' </summary>
    Public sBesterBefallFang As String

    ' KoederBox (eingefügte Köder} -alle
    Public Structure EingefKoeder
        Dim idKOeder As String
        Dim KoederBez As String
        Dim Index As Integer
        Dim sEinheit As String
        Dim sVorgMenge As String
    End Structure
    Public KoederBox() As EingefKoeder
    Public ArtikelFuerMassnahmen() As EingefKoeder

    'Alle BArecodes'(zum Einlesen der Fallen
    Public AlleBArcodes() As String

    'Letzte Adresse
    Public Structure LetzteAdr
        Dim sAnrede As String
        Dim sVorname As String
        Dim sNachNAme As String
        Dim sStrasse As String
        Dim sPLZ As String
        Dim SOrt As String
    End Structure
    Public LetzteAdresse As LetzteAdr

    ' Vorhandene Koder
    Public Structure VorhKoe
        Dim IdKoeder As String
        Dim KoederBez As String
    End Structure
    Public VorhKoeder() As VorhKoe

    ' Ergebniss Köder
    Public Structure ErgKoeder
        Dim KoederBEz As String
        Dim AnzahlKoeder As Double
        Dim IdKOeder As String
        Dim SEinheit As String
    End Structure

    Public ErgebnisKoeder() As ErgKoeder

    'Ergebuis Fallen
    Public Structure ErgFalle
        Dim FalleBEz As String
        Dim AnzahhlFalle As Integer
    End Structure

    Public ErgebnisFalle() As ErgFalle

    Public LastTime As DateTime 'Zur Unterscheidung Senden oder Speichern
    Public LastKM As String = ""

    Public KameraFrei As Boolean = False
    Public VorhBemerkung As String = ""

    'Allee Barcodes
    Public Structure AlleBArcodesStruct
        Dim AlleBArcodesNichtSortiert As String
        Dim AlleBarcodestandort As String 'Zur Sortierung, IDStandort+Srtationsnummer
        Dim AlleBarcodeProjekt As String
        Dim alleBarcodesProjBez As String
        Dim alleBarcodesStandortBez As String
    End Structure

    Public AlleBarcodesStucture() As AlleBArcodesStruct

    Public AlleBarcodesSindEingelesen As Boolean


    'Verzeichnis und Pfad
    Public SDatenpfad As String = ".\DRAVATRO_ERG"
    Public SKameraPfad As String = "Program files\M3SkyCamera"

    'Datenspiecher
    Public sDSPfad As String = "temp" ' DSpath
    Public pAnzDS As Integer = 30 'Max. Anzahl der Backupdateien

    'Kontrollerg
    Public Structure kontrollEintra
        Dim KontrReihenfolge As Integer
        Dim KontrAktiviert As Boolean
        Dim sName As String
        Dim sBezeichnung As String
    End Structure

    ''' <summary>
    ''' Declared with upper bound 10, so each of these three arrays has 11 entries, indexes 0 to 10.
    ''' </summary>
    Public Kontrolleintraege(10) As kontrollEintra
    Public KontrolleintraegeAufstellen_Kontrolle(10) As kontrollEintra
    Public KontrolleintraegeKontrolle(10) As kontrollEintra
    ''' <summary>
    ''' BarcodeVorhanden overwrites this with the matched station's AktIndex, or with the new last
    ''' position of SStationen when a deactivated station is taken over; 1000000 is the value it
    ''' holds until the first such match.
    ''' </summary>
    Public IndexLetzter_Kontrolleintrag As Long = 1000000 'Wird auf Index gesetzt, für letzten gescannten Barcode

    Public Structure Koederzust
        Dim idKoederzustand As String
        Dim Koederzustand As String
        Dim aktindex As Integer
    End Structure

    Public Koederzustand() As Koederzust

    ' MangelID und Beschreibung
    Public Structure VorhandeneMaengel
        ''' <summary>
        ''' MangelAenderung compares IstGenehmigt and IstErledigt with the exact text "Ja", and
        ''' converts IDAufgabe with CDbl, so it must be numeric text.
        ''' </summary>
        Dim IDAufgabe As String
        Dim IstGenehmigt As String
        Dim IstErledigt As String
        Dim idKOeder As String
        Dim dblMenge As Double
    End Structure

    ' Räume
    Public Structure Raumde
        Dim IDRAUM As String
        Dim Raum As String
        Dim IDProjekt As String
        Dim SBArcode_ersteFalle As String
        Dim idStandort As String
        Dim CboIndex As Integer
        Dim AktIndex As Integer
        Dim IDEbene As Long
        Dim IDGebaeude As Long
        Dim sEbeneBez As String
    End Structure

    ' Projekte
    Public Structure ProjektDE
        Dim IDProjekt As String
        Dim Projekt As String
        Dim CboIndex As Integer
        Dim AktIndex As Integer
        Dim AlleEinlesen As Boolean
    End Structure

    ' Standorte
    Public Structure StandortDE
        Dim IDStandort As String
        Dim Standort As String
        Dim idProjekt As String
        Dim CboIndex As Integer
        Dim AktIndex As Integer
        Dim EinzAuftragOK As Boolean
    End Structure

    ' Mitarbeiter
    Public Structure MitarbeiterDE
        Dim IDMitarbeiter As String
        Dim Mitarbeiter As String
        Dim CboIndex As Integer
        Dim AktIndex As Integer
        Dim IdVorlage As String
    End Structure

    ' Mängel und Maßnahmen
    Public Structure MaengelMassnahmenDE
        Dim idAufgabe As String
        Dim idProjekt As String
        Dim IDRaum As String
        Dim IDFalleGeb As String
        Dim SomaBez As String
        Dim WerAusfuehren As String
        ''' <summary>
        ''' Maengelauswahl writes "2" here when VorhMaengel marks the task as approved.
        ''' </summary>
        Dim Gemehn As String
        Dim PlanungDatum As String
        Dim iDStandort As String
        ''' <summary>
        ''' Recomputed for every entry on each Maengelauswahl call, which first sets it False.
        ''' </summary>
        Dim Auswahl As Boolean
        Dim PrivateIndex As Integer
        ''' <summary>
        ''' Only ever set to True in this module, by Maengelauswahl when VorhMaengel marks the task
        ''' done; nothing here sets it back.
        ''' </summary>
        Dim Erledigt As Boolean
        Dim idKOeder As String
        Dim KoederBez As String
        Dim sMenge As String
        Dim SEinheitBez As String
    End Structure

    ''' <summary>
    ''' Nothing means no status rows; MangelAenderung then reports both states as empty strings.
    ''' </summary>
    Public VorhMaengel() As VorhandeneMaengel
    ''' <summary>
    ''' When this is Nothing, IDGebaeudeVonIDRaum asks clsSchreiben instead of scanning the array.
    ''' </summary>
    Public RaumD() As Raumde
    Public ProjektD() As ProjektDE
    Public StandortD() As StandortDE
    Public MitarbeiterD() As MitarbeiterDE
    ''' <summary>
    ''' Maengelauswahl treats the list as empty when it is Nothing or when its first entry has no
    ''' idProjekt.
    ''' </summary>
    Public MaengelMassnDE() As MaengelMassnahmenDE

    'Nötige Werte speichern
    Public WelchesGeraet As String = "Nautiz X3"
    Public GeraeteName As String
    Public sMitarbeitername As String

    ' Kontrollergebnis
    Public Structure Kontr
        Dim idMitarbeiter As String
        Dim idRaum As String
        Dim idProjekt As String
        Dim sBarcode As String
        Dim IDStandort As String
        Dim sDatum As String
        Dim sBEfall As String
        Dim idKoeder As String
        Dim idFallenzustand As String
        Dim NeuerBarcode As String
        Dim Fallegewechselt As String
        Dim Koordinaten As String
        Dim Platznummer As String
        Dim idZielorg As String
        Dim IDMangel As String
        Dim idMassnahme As String
        Dim BarcodeGefunden As Boolean
        Dim ErledigtMangel As String
        Dim ErledigtMassnahme As String
        Dim genehmPflichtig As String
        Dim Speichern As String
        Dim BezugMangel As Integer
        Dim BezugMassnahme As Integer
        Dim AnzKoeder1 As String
        Dim AnzKoeder2 As String
        Dim AnzKoeder3 As String
        Dim idKoeder2 As String
        Dim idKoeder3 As String
        Dim IDVorhKoeder1 As String
        Dim IDVorhKoeder2 As String
        Dim IDVorhKoeder3 As String
        Dim MengeMassnahme As String
        Dim Anrede As String
        Dim Vorname As String
        Dim Nachname As String
        Dim Strasse As String
        Dim PLZ As String
        Dim Ort As String
        Dim Arbeitszeit As String
        Dim sIDFuerBild As String
        Dim idGebaeude As String
        Dim sBezFuerBild As String
        ''' <summary>
        ''' When True, AlleDatenVorhanden skips every check and returns True.
        ''' </summary>
        Dim istdummy As Boolean
        Dim istDeaktiv As Boolean
        Dim istGescannt As String
        Dim Fallenart As String
        Dim idArtikelFMassNahme As String
        Dim sBezArtikelFuerMassnahme As String
        Dim SeinheitFuerArtMassn As String
        Dim FalleUebernommen As Boolean
        Dim KOeder1Uebernommen As Boolean
        Dim KOeder2Uebernommen As Boolean
        Dim KOeder3Uebernommen As Boolean
        Dim bAktiv As Boolean
    End Structure

    ''' <summary>
    ''' One shared record for the current control; in this module only istdummy and Fallenart are
    ''' read from it.
    ''' </summary>
    Public Kontrollerg As Kontr

    ' Station
    Public Structure StationDE
        Dim id As String
        Dim sBarcode As String
        Dim idRaum As String
        Dim sRaumBez As String
        Dim idEbene As String
        Dim sEbenebez As String
        Dim idGebaeude As String
        Dim sGebaeudeBez As String
        Dim sIdentplatz As String
        Dim sKoederBez As String
        Dim sFalleBez As String
        Dim sZielorgbez As String
        Dim sNaechsterKoederwechsel As DateTime
        Dim sNaechsterFallenwechsel As DateTime
        Dim sPlatzbemerkung As String
        Dim IDStandort As String
        Dim Reihenfolge As Long
        Dim IDZielOrg As String
        ''' <summary>
        ''' AlleDatenVorhanden counts a station as missing when this is False, and BarcodeVorhanden
        ''' returns it as SchonGEscannt.
        ''' </summary>
        Dim Datenvorhanden As Boolean
        Dim AktIndex As Long
        ''' <summary>
        ''' Written only by AlleDatenVorhanden. Each call clears it on every station it walks and
        ''' then sets it on stations in scope that have no data.
        ''' </summary>
        Dim Fehlt As Boolean
        Dim Fallenart As String
        Dim IndexFehlendes As Integer
        Dim LetzterBefall As String
        Dim IDProjekt As String
        Dim StatNrSucheRelevant As Boolean
        Dim SNEuerBArcode As String
        Dim sKoederBez2 As String
        Dim sKoederbez3 As String
        Dim IdKoeder1 As String
        Dim idKoeder2 As String
        Dim IdKoeder3 As String
        Dim IstDummy As String
        Dim IstErledigt_Einzelauftrag As Boolean
        ''' <summary>
        ''' Set by StationSuchen for any match and cleared only by SuchergebnisZuruecksetzen.
        ''' </summary>
        Dim bSuchergebnis As Boolean
        ''' <summary>
        ''' True only for a full, case-insensitive match of sIdentplatz; SucheintragFinden prefers
        ''' these over partial matches.
        ''' </summary>
        Dim bIstGenau As Boolean
        ''' <summary>
        ''' For an entry of sStationenInaktiv whose flag is False, BarcodeVorhanden asks before
        ''' reactivating it; the copy it appends to SStationen always gets True.
        ''' </summary>
        Dim IstAktiv As Boolean
    End Structure

    Public SStationen() As StationDE    'Alle Stationen
    Public sStationenInaktiv() As StationDE         'Die Stationen in einem Etragsobjekt, ungültige oder gelöschte Stationen

    'Stammdaten
    Public Structure BefallD
        ''' <summary>
        ''' Kept as the file's text; BesteZustaendeErmitteln compares it with 8888 after CDbl.
        ''' </summary>
        Dim IDBefall As String
        Dim SBezBefall As String
        Dim AktIndex As Long
        Dim AuswahlGesperrt As Boolean
    End Structure

    Public Structure KoederEing
        Dim IDKoeder As String
        Dim Koederbez As String
        Dim IDZielOrg As String
        Dim VorgMenge As String
        Dim sEinheit As String
        Dim AktIndex As Long
        Dim idZumSpeichern As String
    End Structure

    Public Structure KoederAlle
        Dim IDKoeder As String
        Dim Koederbez As String
        Dim VorgMenge As String
        Dim sEinheit As String
        Dim AktIndex As Long
    End Structure

    Public Structure Fallenzustand
        Dim IDFallenzustand As String
        Dim FallZustBez As String
        Dim AktIndex As Long
    End Structure

    Public Structure Mangel
        Dim idMangel As String
        Dim MengelBEz As String
        Dim AktIndex As Long
    End Structure

    Public Structure Roehre
        Dim idSoma As String
        Dim SomaBez As String
        Dim idKoeder As String
        Dim AktIndex As Long
    End Structure

    Public Structure Massnahme
        Dim idMassnahme As String
        Dim MassnahmeBez As String
        Dim idKoeder As String
        Dim VorgMenge As String
        Dim AktIndex As Long
        Dim SBezKoeder As String
    End Structure

    Public Structure Schaedlinge
        Dim idZielorg As String
        Dim ZielorgBez As String
        Dim AktIndex As Long
        Dim UVReihenfolge As Integer
        Dim Reihenfolge As Integer
    End Structure

    Public Structure SonstEinst
        Dim iTabPageIndex As Integer
        Dim sNameSteuerelement As String
        Dim chStatus As Boolean
        Dim iStatus As Integer
    End Structure

    Public Structure BEmerkungenSpeichern
        Dim IDFallegeb As String
        Dim SBemerkung As String
    End Structure

    ''' <summary>
    ''' Rebuilt by BesteZustaendeErmitteln from the file rows whose first field is 6000 or more, in
    ''' file order.
    ''' </summary>
    Public StBefall() As BefallD
    Public STKoederEingeschraenkt() As KoederEing
    Public STKoederAlle() As KoederAlle
    Public StFallenzustand() As Fallenzustand
    Public STMangel() As Mangel
    Public STRoehrenwechsel() As Roehre
    Public STMassnahme() As Massnahme
    Public STSchaedling() As Schaedlinge
    Public StSchaedlinge_Einschr() As Schaedlinge
    Public STEinstellungen() As SonstEinst
    Public GespeicherteBemerkungen() As BEmerkungenSpeichern

    'Speichern temp
    Public Structure Aufstell
        Dim IDRaum As String
        Dim idMitarbeiter As String
        Dim IdProjekt As String
        Dim sBarcode As String
        Dim sDatum As String
        Dim sPlatznummer As String
        Dim sKoordinaten As String
        Dim IDZielorg As String
        Dim IDKoeder As String
        Dim IDFalle As String
        Dim IdStandort As String
        Dim sSpeichern As String
        Dim sBemerkung As String
        Dim Anz_Koeder1 As String
        Dim IDKoeder2 As String
        Dim IDKoeder3 As String
        Dim Anz_Koeder2 As String
        Dim Anz_Koeder3 As String
    End Structure

    Public Structure Falle
        Dim IDFalle As String
        Dim FalleBez As String
        Dim idKoeder As String
        Dim AktIndex As Long
    End Structure

    Public Structure VorhDaten
        Dim IDProjekt As String
        Dim IDStandort As String
        Dim sBarcode As String
        Dim Stationsnummer As Long
        Dim BarcodeNeu As String
        Dim KOederWechsel1 As Boolean
        Dim KOederWechsel2 As Boolean
        Dim KOederWechsel3 As Boolean
        Dim idKOeder1 As String
        Dim strKoeder1 As String
        Dim Fallenwechsel As Boolean
        Dim strFalle As String
        Dim Befall As Integer
        Dim idKOeder2 As String
        Dim strKoeder2 As String
        Dim idKOeder3 As String
        Dim strKoeder3 As String
        Dim AnzKoeder1 As Double
        Dim AnzKoeder2 As Double
        Dim AnzKoeder3 As Double
        Dim IdKoederMassnahme As String
        Dim AnzMassnahme As Double
        Dim StatNrSucheRelevant As Boolean
        Dim sIDSchaedling As String
        Dim sIdRaum As String
        Dim sIDEbene As String
        Dim sIdGebaeude As String
    End Structure

    Public Structure NeueDaten
        Dim sIdStandort As String
        Dim sidEbene As String
        Dim sIDSchaedling As String
        Dim sIDRaum As String
        Dim lnStationsnummer As Long
        Dim sidProjekt As Long
        Dim sIDGebaeude As String
        Dim StatNrSucheRelevant As Boolean
        Dim sBarcode As String
        Dim sKoederBez1 As String
        Dim IdKoeder1 As String
        Dim AnzKoeder1 As Double
        Dim sKoederBez2 As String
        Dim IdKoeder2 As String
        Dim AnzKoeder2 As Double
        Dim sKoederBez3 As String
        Dim IdKoeder3 As String
        Dim AnzKoeder3 As Double
        Dim sFalleBez As String
    End Structure

    Public Structure UVLa
        Dim IdMitarbeiter As String
        Dim sBarcode As String
        Dim Schaedl1 As String
        Dim schaedl2 As String
        Dim Schaedl3 As String
        Dim Schaedl4 As String
        Dim Schaedl5 As String
        Dim Schaedl6 As String
        Dim Schaedl7 As String
        Dim sDatum As String
        Dim KoederGew As String
        Dim RoehreGew As String
        Dim Schaleges As String
    End Structure

    Public AufstellenErg As Aufstell
    Public STFallen() As Falle
    Public StVorhandeneDaten() As VorhDaten 'Vorhandene 'Netzwerk'-Daten
    Public stNeueDaten() As NeueDaten 'Diese Daten sollen in das Netzwek-Format konvertiert werden.
    Public UVERG As UVLa

    'Prüfen alle Daten vorhanden
    Public m_Type As Boolean
    Public m_Mode As Boolean = True

    Public Stationszaehler As Integer = 0
    ''' <summary>
    ''' Main starts the start form only when this is True after frmUhrzeit has closed; nothing in
    ''' this module sets it.
    ''' </summary>
    Public UhrzeitOK As Boolean = False
    ''' <summary>
    ''' BarcodeVorhanden moves one count from AnzStandortGesamtInAktiv to this when it reactivates a
    ''' station.
    ''' </summary>
    Public AnzStandortGesamt As Integer = 0
    Public AnzStandortGesamtInAktiv As Integer = 0
    ''' <summary>
    ''' Raised around each message box shown by this module and lowered again when the box returns.
    ''' </summary>
    Public DeaktIstAktiv As Boolean = False

    Public Ext_Prgramm_Lief As Boolean = False
    Public Bluetooth_Lief As Boolean = False

    Public Einschraenk_IdZielort As String
    Public KeinAktivieren As Boolean = False

    'Bild Start oder Abbruch
    Public Start_sIDFuerBild As String 'Start mit diesem Bild

    Public m_bReading As Boolean
    Public m_bKeyFlag As Boolean
    Public AdresseAbbrechen As Boolean = True

    Public Scanversuche As Integer = 0
    Public DSNichtOk As String = ""

    'Bildschirmhöhe feststellen
    Public ScreenHoehe As Integer
    ''' <summary>
    ''' Gate for the "00" barcode in BarcodeVorhanden; while False, no new single order is accepted.
    ''' </summary>
    Public EinzAuftragStandortOK As Boolean = True

    'Globaler Index von der Liste (pro Kontrolle zB Vor Kontrolle ...) Wird als Nullfall verwendet
    ' Ob Köder/Falle/Mangel/Maßnahme... gewechselt wurde
    Public gsUebernehmenBArcode As String
    Public gsFallenart As String


    ' Welche Version
    Public Const sVErsion As String = "1.95"

    'Auflösung
    Public AufloesungHoehe As Double = 2
    Public AufloesungBreite As Double = 1
    Public ReihenfolgeKontrolle As Boolean = True
    Public DeaktivierenIstSichtbar As Boolean = False
    Public conStringMySQl As String = ""

    ''' <summary>
    ''' GebaeudeID von IDRaum
    ''' </summary>
    ''' <param name="IdRaum"></param>
    ''' <param name="IdProjekt"></param>
    ''' <param name="IDStandort">Gebäude kann auch aus der Datei gelesen werden (sehr zeitaufwendig)</param>
    ''' <returns>GebäudeID</returns>
    ''' <remarks></remarks>
    Public Function IDGebaeudeVonIDRaum(ByVal IdRaum As String, ByVal IdProjekt As String, ByVal IDStandort As String) As String
        ' One clsSchreiben instance serves both fallbacks: the lookup when RaumD is not loaded,
        ' and the file search further down.
        Dim cls As New clsSchreiben
        Dim sBez As String = ""
        Dim i As Integer
        Dim idgebauede As String = ""

        i = 0
        ' With RaumD not loaded, the result is whatever the clsSchreiben call leaves in
        ' idgebauede; the site ID is passed through to that call.
        If IsNothing(RaumD) Then
            cls.GebaeudeEbeneVonRaum(IdRaum, IdProjekt, idgebauede, sBez, IDStandort)
            IDGebaeudeVonIDRaum = idgebauede
        Else
            ' Default when no room matches. The loop does not stop at a match, so with duplicate
            ' IDRAUM entries the last one wins. Example: RaumD holds room "17" with IDGebaeude 3,
            ' so IdRaum "17" returns "3" and any other ID keeps "0".
            IDGebaeudeVonIDRaum = "0"
            While i <> UBound(RaumD) + 1
                If RaumD(i).IDRAUM = IdRaum Then
                    IDGebaeudeVonIDRaum = RaumD(i).IDGebaeude
                End If
                i = i + 1
            End While

        End If

        'Falls nicht gefundne, aus Datei lesen
        If IDGebaeudeVonIDRaum = "" Or IDGebaeudeVonIDRaum = "0" Then
            ' Reached for "" from the first branch and for "0". "0" covers both an unknown room
            ' and a room stored with building 0, so both go to the slower file search, which also
            ' receives sBez.
            IDGebaeudeVonIDRaum = cls.GebauedevonRaumSuchenAusDatei(IdRaum, sBez)
        End If


        cls = Nothing

    End Function

    '************************ Suchen ************** STart

    Public Sub SuchergebnisZuruecksetzen()
        Dim i As Integer

        i = 0

        ' Clears both search flags on every active station. StationSuchen only sets flags on
        ' matches and never clears them, so this must run before a new search or the previous
        ' search's marks remain. sStationenInaktiv is not touched.
        If Not SStationen Is Nothing Then
            While i <> UBound(SStationen) + 1
                SStationen(i).bSuchergebnis = False
                SStationen(i).bIstGenau = False
                i = i + 1
            End While
        End If
    End Sub

    ''' <summary>
    ''' Für jede Station werden in der Struktur Member gesetzt,
    ''' Um festzustellen ob die Station den Suchkriterien entspricht
    ''' </summary>
    ''' <param name="sStationsnummer"></param>
    ''' <returns></returns>
    Public Function StationSuchen(ByVal sStationsnummer As String) As Boolean
        Dim i As Integer
        Dim n As Integer
        Dim sSuch As String
        Dim sIdentPlatz As String
        Dim grieche As String = ""
        ' Stays False when nothing matches or the input is empty; in the empty case no flag is
        ' changed.
        StationSuchen = False

        i = 0
        n = 0

        sSuch = sStationsnummer

        If Len(sSuch) = 0 Then
        Else

            ' Only one leading character is removed, and only when it is not a digit. Example:
            ' "S12" is searched as "12", while "12" stays as it is.
            grieche = Left(sSuch, 1)  '' Ist der 1te ein Buchstabe?

            'S wurde scheinbar schon weggenommen
            If IsNumeric(grieche) = False Then
                sSuch = Right(sSuch, Len(sSuch) - 1)

            End If


            ' Every station is tested, so several can be marked. With SStationen Nothing the
            ' result is False.
            If Not SStationen Is Nothing Then
                While i <> UBound(SStationen) + 1
                    'Gleich
                    If LCase(SStationen(i).sIdentplatz) = LCase(sSuch) Then
                        ' A full match ignoring case, such as sIdentplatz "12a" for the search
                        ' "12A", marks the station as exact.
                        SStationen(i).bIstGenau = True
                        SStationen(i).bSuchergebnis = True
                        StationSuchen = True
                        'enthalten
                    ElseIf InStr(SStationen(i).sIdentplatz, sSuch) > 0 Then
                        ' The substring test uses both texts as given, without LCase, so a search
                        ' for "12" marks "112" and "120" as partial matches.
                        SStationen(i).bSuchergebnis = True
                        SStationen(i).bIstGenau = False
                        StationSuchen = True
                    End If
                    i = i + 1
                End While
            End If


        End If


    End Function

    ''' <summary>
    ''' Returns the index of the first exact match not yet listed in sBereitsGfunden, else the first
    ''' partial match not listed, else -1. Example with list ",0,3,", station 1 partial and stations
    ''' 3 and 5 exact: the result is 5, and once ",0,3,5," is passed it is 1. SStationen must be
    ''' loaded, since UBound is taken without a check.
    ''' </summary>
    Public Function SucheintragFinden(ByVal sBereitsGfunden As String) As Integer
        Dim i As Integer
        Dim i_Alternative As Integer  'Nur, wenn nichts genaues vorhanden ist

        SucheintragFinden = -1

        i_Alternative = -1

        i = 0
        While i <> UBound(SStationen) + 1
            'Station wurde noch nicht gefunden
            If InStr(sBereitsGfunden, "," & i & ",") = 0 Then
                If SStationen(i).bIstGenau Then
                    SucheintragFinden = i
                    'Wir springen aus der Funktion
                    Exit Function
                Else
                    'Itfall noch keine gefunden, dann...
                    If SStationen(i).bSuchergebnis Then
                        ' Only the lowest unlisted partial match is kept, so a later partial match
                        ' is never returned while that one is unlisted.
                        If i_Alternative = -1 Then
                            i_Alternative = i
                            'Fall Subtring
                        End If
                    End If
                End If
            End If
            i = i + 1
        End While

        'Genau nicht
        If SucheintragFinden = -1 Then
            SucheintragFinden = i_Alternative
        End If

    End Function
    '************************ Suchen ************** EnDe

    Public Function AlleDatenVorhanden(ByVal WasSuchen As String, ByVal sID As String, ByVal AlleDatendesProjekts As Boolean,
                                       Optional ByRef AnzFertigImRaum As Integer = 0, Optional ByRef AnzGeamtProRaum As Integer = 0) As Boolean
        Dim i As Integer

        ' Starts True and only turns False when a station in scope lacks data, so an unknown
        ' WasSuchen or a missing station list returns True.
        AlleDatenVorhanden = True
        i = 0

        'Einzelaufträge werden nicht geprüft
        If Kontrollerg.istdummy = False Then
            ' Single orders (Kontrollerg.istdummy True) skip the whole check and leave every Fehlt
            ' flag as it was.
            If Not IsNothing(SStationen) Then
                ' Each branch clears Fehlt on every station, not only those in scope, so after a
                ' call only stations of the requested room, level or building can be marked.
                If WasSuchen = "Raum" Then
                    While i <> UBound(SStationen) + 1
                        SStationen(i).Fehlt = False
                        If SStationen(i).idRaum = sID Then
                            ' The two ByRef counters are only incremented, and only in the "Raum"
                            ' branch, so callers pass zeros to get counts for one room. Example: a
                            ' room with 4 stations, 3 of them with data, adds 4 and 3.
                            AnzGeamtProRaum = AnzGeamtProRaum + 1
                            If SStationen(i).Datenvorhanden = False Then
                                SStationen(i).Fehlt = True
                                AlleDatenVorhanden = False
                            Else
                                AnzFertigImRaum = AnzFertigImRaum + 1
                            End If
                        End If
                        i = i + 1
                    End While
                ElseIf WasSuchen = "Ebene" Then
                    While i <> UBound(SStationen) + 1
                        SStationen(i).Fehlt = False
                        If SStationen(i).idEbene = sID Then
                            If SStationen(i).Datenvorhanden = False Then
                                SStationen(i).Fehlt = True
                                AlleDatenVorhanden = False
                            End If
                        End If
                        i = i + 1
                    End While
                ElseIf WasSuchen = "Gebaeude" Then
                    While i <> UBound(SStationen) + 1
                        SStationen(i).Fehlt = False
                        If SStationen(i).idGebaeude = sID Then
                            If SStationen(i).Datenvorhanden = False Then
                                SStationen(i).Fehlt = True
                                AlleDatenVorhanden = False
                            End If
                        End If
                        i = i + 1
                    End While
                ElseIf WasSuchen = "Standort" Then
                    ' "Standort" has no ID filter: every loaded station is checked and sID is
                    ' ignored.
                    While i <> UBound(SStationen) + 1
                        SStationen(i).Fehlt = False
                        If SStationen(i).Datenvorhanden = False Then
                            SStationen(i).Fehlt = True
                            AlleDatenVorhanden = False
                        End If
                        i = i + 1
                    End While
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Markiert die offenen Mängel/Maßnahmen, die zur Station bzw. zum Raum gehören
    ''' </summary>
    Public Function Maengelauswahl(ByVal idStandort As String, ByVal idRaum As String, ByVal idFalleGeb As String) As Boolean
        Dim sErledigt As String
        Dim sGenehmigt As String
        Dim i As Integer

        i = 0
        sErledigt = ""
        sGenehmigt = ""

        ' Returns False without touching any entry when the list is Nothing or its first entry has
        ' no or an empty idProjekt; only entry 0 is inspected for that.
        If Not IsNothing(MaengelMassnDE) Then
            If Not IsNothing(MaengelMassnDE(0).idProjekt) Then
                If MaengelMassnDE(0).idProjekt.ToString <> "" Then
                    While i <> UBound(MaengelMassnDE) + 1
                        MaengelMassnDE(i).Auswahl = False

                        ' Status comes from VorhMaengel; idAufgabe must be numeric text for CInt.
                        ' sGenehmigt and sErledigt are reset inside MangelAenderung, so each task
                        ' gets its own result.
                        MangelAenderung(CInt(MaengelMassnDE(i).idAufgabe), sGenehmigt, sErledigt)

                        ' The done and approved states are only ever raised here, so a task once
                        ' marked Erledigt stays out of the selection on every later call.
                        If sErledigt = "Ja" Then
                            MaengelMassnDE(i).Erledigt = True
                        End If

                        If sGenehmigt = "Ja" Then
                            MaengelMassnDE(i).Gemehn = "2"
                        End If

                        If MaengelMassnDE(i).Erledigt = False Then
                            ' Selection depends on which IDs are given. Station and room select
                            ' that station's tasks plus room tasks without a station in that room.
                            ' A station alone selects its tasks. A room alone selects its tasks
                            ' that have no station. With neither, site tasks with no station and
                            ' no room are selected.
                            If idFalleGeb <> "" Then
                                If idRaum <> "" Then
                                    'Station oder Raum ohne Station
                                    If MaengelMassnDE(i).IDFalleGeb = idFalleGeb Then
                                        MaengelMassnDE(i).Auswahl = True
                                        ' Any selected task makes the result True; with none
                                        ' selected, the function keeps its default False.
                                        Maengelauswahl = True
                                    ElseIf MaengelMassnDE(i).IDRaum.ToString = idRaum Then
                                        ' Example with station "5" and room "2": a task on station
                                        ' "5" is selected, and so is a task in room "2" with no
                                        ' station, but a task in room "2" on station "7" is not.
                                        If MaengelMassnDE(i).IDFalleGeb = "" Then
                                            MaengelMassnDE(i).Auswahl = True
                                            Maengelauswahl = True
                                        End If
                                    End If
                                Else
                                    If MaengelMassnDE(i).IDFalleGeb = idFalleGeb Then
                                        MaengelMassnDE(i).Auswahl = True
                                        Maengelauswahl = True
                                    End If
                                End If
                            ElseIf idRaum <> "" Then
                                'Nur Raum
                                If MaengelMassnDE(i).IDFalleGeb.ToString = "" Then
                                    If MaengelMassnDE(i).IDRaum.ToString = idRaum Then
                                        MaengelMassnDE(i).Auswahl = True
                                        Maengelauswahl = True
                                    End If
                                End If
                            Else
                                'Standort
                                If MaengelMassnDE(i).IDFalleGeb.ToString = "" Then
                                    If MaengelMassnDE(i).IDRaum.ToString = "" Then
                                        MaengelMassnDE(i).Auswahl = True
                                        Maengelauswahl = True
                                    End If
                                End If
                            End If
                        End If

                        i = i + 1
                    End While
                Else
                    Maengelauswahl = False
                End If
            Else
                Maengelauswahl = False
            End If
        Else
            Maengelauswahl = False
        End If

    End Function

    ''' <summary>
    ''' Both outputs are "" when the task is not found; every row of the task counts, so an
    ''' approval and a later done row give both "Ja". IDAufgabe is compared as a number, so "007"
    ''' matches 7.
    ''' </summary>
    Public Sub MangelAenderung(ByVal idAufgabe As Integer, ByRef IstGenehmigt As String, ByRef IstErledigt As String)
        Dim i As Integer

        i = 0
        IstGenehmigt = ""
        IstErledigt = ""

        If Not IsNothing(VorhMaengel) Then
            While i <> UBound(VorhMaengel) + 1
                ' Entries with no IDAufgabe are skipped; any other value must convert with CDbl.
                If Not IsNothing(VorhMaengel(i).IDAufgabe) Then
                    If CDbl(VorhMaengel(i).IDAufgabe) = idAufgabe Then
                        If VorhMaengel(i).IstGenehmigt = "Ja" Then IstGenehmigt = "Ja"
                        If VorhMaengel(i).IstErledigt = "Ja" Then IstErledigt = "Ja"
                    End If
                End If
                i = i + 1
            End While
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds StBefall from the tab-separated file lst_anzorg.txt in SDatenpfad. On the first
    ''' qualifying row it also fills idBesterBefall, sBesterBefallKoeder and sBesterBefallFang, if
    ''' idBesterBefall is still 0.
    ''' </summary>
    Public Sub BesteZustaendeErmitteln()
        Dim i As Long
        Dim n As Integer
        Dim l As Integer
        Dim sLine As String
        Dim srt() As Object = New Object(1) {}
        Dim ofile As String

        i = 0
        n = 0

        ofile = SDatenpfad & "\lst_anzorg.txt"

        Dim rstr As System.IO.StreamReader
        ' The file is read with the system default encoding. The reader is created before the Try,
        ' so a missing file raises from the constructor and reaches the caller with StBefall
        ' unchanged.
        rstr = New System.IO.StreamReader(ofile, System.Text.Encoding.Default)
        Try


        Do
            sLine = rstr.ReadLine

            If IsNothing(sLine) Then
                Exit Do
            End If


            ' Each line needs at least two tab-separated fields, and the first must convert with
            ' CInt.
            srt = Split(sLine, vbTab)

            ' Only rows whose first field is 6000 or more enter StBefall; other rows are read and
            ' dropped.
            If (CInt(srt(0))) >= 6000 Then

                ' The first kept row starts a fresh one-entry array, dropping whatever an earlier
                ' call left; each later kept row grows it by one with ReDim Preserve.
                If i = 0 Then
                    ReDim StBefall(0)
                Else
                    ReDim Preserve StBefall(i)
                End If

                'Befall ID Speichern
                With StBefall(i)
                    .IDBefall = CStr(srt(0))
                    .SBezBefall = CStr(srt(1))
                End With


                'Fang (ID, und key speichern
                If idBesterBefall = 0 Then

                    ' The first kept row whose ID is not 8888 supplies the values; later rows and
                    ' later calls leave them alone while idBesterBefall is not zero.
                    If CDbl(StBefall(i).IDBefall) <> 8888 Then
                        idBesterBefall = StBefall(i).IDBefall
                        ' Example: description "Abc (Xyz)". The "(" is at position 5, Mid from
                        ' position 6 gives "Xyz)" and the trailing ")" is cut, so
                        ' sBesterBefallKoeder is "Xyz"; Left with 4 characters gives
                        ' sBesterBefallFang "Abc " with its space.
                        n = InStr(srt(1), "(")

                        If n <> 0 Then
                            'Prüfen ob kein mist...
                            srt(1) = Left(srt(1), Len(srt(1)))
                            l = Len(srt(1)) - n
                            If l >= 0 Then
                                n = n + 1
                                sBesterBefallKoeder = Mid(srt(1), n)

                                If Right(sBesterBefallKoeder, 1) = ")" Then
                                    sBesterBefallKoeder = Left(sBesterBefallKoeder, Len(sBesterBefallKoeder) - 1)
                                End If

                            End If
                        End If
                        'Fang
                        n = InStr(srt(1), "(")
                        ' A "(" in the first position leaves sBesterBefallFang unchanged; a
                        ' description with no "(" changes neither value.
                        If n >= 2 Then
                            n = n - 1
                            sBesterBefallFang = Left(srt(1), n)
                        End If

                    End If
                End If

                If i > 0 And i < 5 Then
                    If Kontrollerg.Fallenart = "Fangfalle" Then
                        n = InStr(srt(1), "(")

                        If n >= 2 Then
                            n = n - 1
                            srt(1) = Left(srt(1), n)
                            srt(1) = "  " & srt(1)
                        End If
                    ElseIf Kontrollerg.Fallenart = "Koederstation" Then
                        n = InStr(srt(1), "(")

                        If n <> 0 Then
                            'Prüfen ob kein mist...
                            srt(1) = Left(srt(1), Len(srt(1)))
                            l = Len(srt(1)) - n
                            If l >= 0 Then
                                n = n + 1
                                srt(1) = Mid(srt(1), n)

                                If Right(srt(1), 1) = ")" Then
                                    srt(1) = Left(srt(1), Len(srt(1)) - 1)
                                End If

                                srt(1) = "  " & srt(1)
                            End If
                        End If
                    End If
                End If

                ' i counts kept rows only, so StBefall has no gaps.
                i = i + 1

            End If

        Loop
        Finally
            ' Closes the reader on every way out of the loop, including a conversion error in a
            ' row.
            rstr.Close()
        End Try

    End Sub


    Public Function BarcodeVorhanden(ByVal SBarcode As String, ByRef SchonGEscannt As Boolean, ByRef Stationsnummer As String, ByRef SidRaum As String,
                                     ByRef SIDFalleGEb As String, ByRef SKoederBez As String, ByRef SFalleBez As String, ByRef iIndex As Integer,
                                     ByRef sIdStandort As String, ByRef IstEinzAUftrag As Boolean, ByVal Wiedereinlesen As Boolean, ByRef sFallenart As String) As Boolean

        Dim index As Long 'Index der Schleife
        Dim uBoundSStationen As Long
        Dim UboundInaktiv As Long 'UBound der Inaktiven SStationen, also der Station, die nicht angezeitg werden
        Dim sSBarcode As String
        Dim sBarcodeListe As String
        Dim sZ As String = ""
        Dim sEingelesenOhneAnfgnull As String 'Für den Fall das, wenn wir beim Einlesen das Barcodezeichen 'S'  weglassen
        Dim MsgBox_Res As MsgBoxResult

        index = 0
        If Not IsNothing(SStationen) Then
            uBoundSStationen = UBound(SStationen)
        End If

        sSBarcode = SBarcode
        sBarcodeListe = ""

        UboundInaktiv = 0
        MsgBox_Res = MsgBoxResult.Cancel

        If Not IsNothing(sStationenInaktiv) Then
            UboundInaktiv = UBound(sStationenInaktiv)
        End If

        iIndex = -1 'Index zurücksetzen, damit immer klar wird, dass index vom if und vom inaktiven gefüllt wurde

        sFallenart = ""

        BarcodeVorhanden = False


        'Wenn fang, dann nicht beachten...
        If sSBarcode <> "00" And sSBarcode <> "" Then
            ' Drops the first character, the prefix letter of a scanned code. Example: "S00123"
            ' becomes "00123", and "S00" becomes "00", which, like a bare "00", requests a new
            ' single order.
            sSBarcode = Right(sSBarcode, Len(sSBarcode) - 1)
        End If

        'Neuen einzelauftrag anlegen
        If sSBarcode = "00" Then
            ' A new single order is only allowed when EinzAuftragStandortOK is set for the current
            ' site. Otherwise the user is told (not while re-reading) and False is returned.
            If EinzAuftragStandortOK = False Then
                DeaktIstAktiv = True
                If Wiedereinlesen = False Then MsgBox("Für diesen Standort können keine neuen Einzelaufträge angelegt werden.")
                DeaktIstAktiv = False
                IstEinzAUftrag = False
                BarcodeVorhanden = False
            Else
                ' No station is looked up; only IstEinzAUftrag and the result are set, and iIndex
                ' stays -1.
                IstEinzAUftrag = True
                BarcodeVorhanden = True
            End If
        Else
            IstEinzAUftrag = False
            ' Leading zeros are removed before comparing, so "00123" is matched against a stored
            ' barcode "123".
            sEingelesenOhneAnfgnull = Left(sSBarcode, 1)

            While sEingelesenOhneAnfgnull = "0"
                sSBarcode = Right(sSBarcode, Len(sSBarcode) - 1)
                sEingelesenOhneAnfgnull = Left(sSBarcode, 1)
            End While

            While index <> uBoundSStationen + 1
                sZ = SStationen(index).sBarcode

                ' String.Compare without options is case-sensitive, so a stored barcode must match
                ' the scanned case exactly; the first match ends the search.
                If String.Compare(sZ, sSBarcode) = 0 Then
                    iIndex = index
                    ' Uses the station's own AktIndex, not its position in the array.
                    IndexLetzter_Kontrolleintrag = SStationen(index).AktIndex
                    BarcodeVorhanden = True

                    SchonGEscannt = SStationen(index).Datenvorhanden
                    Stationsnummer = SStationen(index).sIdentplatz
                    SIDFalleGEb = SStationen(index).id '.idFallegeb
                    SKoederBez = SStationen(index).sKoederBez
                    SFalleBez = SStationen(index).sFalleBez
                    SidRaum = SStationen(index).idRaum ' .IDRAUM
                    sIdStandort = SStationen(index).IDStandort '.idStandort
                    IstEinzAUftrag = SStationen(index).IstDummy    'IstEInzelauftrag

                    sFallenart = SStationen(index).Fallenart
                    BarcodeVorhanden = True

                    Exit While
                End If
                index = index + 1
            End While

            'Wenn nicht vorhanden 'ist Unbedingt switch nötig, deaktivierte bleiben sichtbar
            If BarcodeVorhanden = False Then
                'Ist die Anzahl der inaktiven
                'Ist die inaktiven Stationen durchsuchen
                If Not IsNothing(sStationenInaktiv) Then

                    ' Reached only without an active match; from here on iIndex refers to
                    ' sStationenInaktiv, not to SStationen.
                    index = 0
                    While index <> UboundInaktiv + 1
                        sZ = sStationenInaktiv(index).sBarcode
                        If String.Compare(sZ, sSBarcode) = 0 Then

                            iIndex = index
                            'Wenn Station deaktiviert, Text ausgeben, dass aktviert wird
                            If sStationenInaktiv(index).IstAktiv = False Then
                                DeaktIstAktiv = True

                                'Wird auch bei wiedereinlesen geprüft
                                If Wiedereinlesen = False Then
                                    ' While re-reading, no question is asked and the answer counts
                                    ' as OK, so deactivated stations are reactivated without
                                    ' asking.
                                    MsgBox_Res = MsgBox("Die Station ist deaktiviert. Möchten Sie die Station jetzt aktivieren?",
                                                        MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.OkCancel)
                                Else
                                    MsgBox_Res = MsgBoxResult.Ok
                                End If

                                If MsgBox_Res = MsgBoxResult.Ok Then

                                    'Fall Station aktiv
                                    DeaktIstAktiv = False
                                    BarcodeVorhanden = True

                                    SchonGEscannt = sStationenInaktiv(index).Datenvorhanden
                                    Stationsnummer = sStationenInaktiv(index).sIdentplatz
                                    SIDFalleGEb = sStationenInaktiv(index).id '.idFallegeb
                                    SKoederBez = sStationenInaktiv(index).sKoederBez
                                    SFalleBez = sStationenInaktiv(index).sFalleBez
                                    SidRaum = sStationenInaktiv(index).idRaum ' .IDRAUM
                                    sIdStandort = sStationenInaktiv(index).IDStandort '.idStandort
                                    IstEinzAUftrag = sStationenInaktiv(index).IstDummy    'IstEInzelauftrag

                                    ' The entry stays in sStationenInaktiv but is flagged active;
                                    ' on later scans the active search finds the copy appended
                                    ' below.
                                    sStationenInaktiv(index).IstAktiv = True

                                    sFallenart = sStationenInaktiv(index).Fallenart
                                    BarcodeVorhanden = True

                                    'In SStation kopieren, Letzten Wert aus sstationeninaktiv holen, message wann einfügen

                                    ReDim Preserve SStationen(uBoundSStationen + 1)

                                    ' Appends a field-by-field copy as the new last element of
                                    ' SStationen, with IstAktiv forced to True; iIndex still holds
                                    ' the position in sStationenInaktiv.
                                    With SStationen(uBoundSStationen + 1)
                                        .id = sStationenInaktiv(index).id
                                        .sBarcode = sStationenInaktiv(index).sBarcode
                                        .idRaum = sStationenInaktiv(index).idRaum
                                        .sRaumBez = sStationenInaktiv(index).sRaumBez
                                        .idEbene = sStationenInaktiv(index).idEbene
                                        .sEbenebez = sStationenInaktiv(index).sEbenebez
                                        .idGebaeude = sStationenInaktiv(index).idGebaeude
                                        .sGebaeudeBez = sStationenInaktiv(index).sGebaeudeBez
                                        .sIdentplatz = sStationenInaktiv(index).sIdentplatz
                                        .sKoederBez = sStationenInaktiv(index).sKoederBez
                                        .sFalleBez = sStationenInaktiv(index).sFalleBez
                                        .sZielorgbez = sStationenInaktiv(index).sZielorgbez
                                        .sNaechsterKoederwechsel = sStationenInaktiv(index).sNaechsterKoederwechsel
                                        .sNaechsterFallenwechsel = sStationenInaktiv(index).sNaechsterFallenwechsel
                                        .sPlatzbemerkung = sStationenInaktiv(index).sPlatzbemerkung
                                        .IDStandort = sStationenInaktiv(index).IDStandort
                                        .Reihenfolge = sStationenInaktiv(index).Reihenfolge
                                        .IDZielOrg = sStationenInaktiv(index).IDZielOrg
                                        .Datenvorhanden = sStationenInaktiv(index).Datenvorhanden
                                        .AktIndex = sStationenInaktiv(index).AktIndex
                                        .Fehlt = sStationenInaktiv(index).Fehlt
                                        .Fallenart = sStationenInaktiv(index).Fallenart
                                        .IndexFehlendes = sStationenInaktiv(index).IndexFehlendes
                                        .LetzterBefall = sStationenInaktiv(index).LetzterBefall
                                        .IDProjekt = sStationenInaktiv(index).IDProjekt
                                        .StatNrSucheRelevant = sStationenInaktiv(index).StatNrSucheRelevant
                                        .SNEuerBArcode = sStationenInaktiv(index).SNEuerBArcode
                                        .sKoederBez2 = sStationenInaktiv(index).sKoederBez2
                                        .sKoederbez3 = sStationenInaktiv(index).sKoederbez3
                                        .IdKoeder1 = sStationenInaktiv(index).IdKoeder1
                                        .idKoeder2 = sStationenInaktiv(index).idKoeder2
                                        .IdKoeder3 = sStationenInaktiv(index).IdKoeder3
                                        .IstDummy = sStationenInaktiv(index).IstDummy
                                        .IstErledigt_Einzelauftrag = sStationenInaktiv(index).IstErledigt_Einzelauftrag
                                        .bSuchergebnis = sStationenInaktiv(index).bSuchergebnis
                                        .bIstGenau = sStationenInaktiv(index).bIstGenau
                                        .IstAktiv = True
                                    End With

                                    ' Moves one station from the inactive count to the total and
                                    ' points IndexLetzter_Kontrolleintrag at the appended element.
                                    AnzStandortGesamt = AnzStandortGesamt + 1
                                    AnzStandortGesamtInAktiv = AnzStandortGesamtInAktiv - 1
                                    IndexLetzter_Kontrolleintrag = (uBoundSStationen + 1)
                                Else
                                    ' Cancel leaves the result False and the station inactive,
                                    ' while iIndex still names the inactive entry.
                                    DeaktIstAktiv = False

                                End If

                                ' The scan ends at the first deactivated match, whatever the
                                ' answer was.
                                Exit While
                            Else
                                ' An entry already flagged active is returned without copying it.
                                ' The loop goes on, so a later entry with the same barcode can
                                ' overwrite the outputs.
                                BarcodeVorhanden = True

                                SchonGEscannt = sStationenInaktiv(index).Datenvorhanden
                                Stationsnummer = sStationenInaktiv(index).sIdentplatz
                                SIDFalleGEb = sStationenInaktiv(index).id '.idFallegeb
                                SKoederBez = sStationenInaktiv(index).sKoederBez
                                SFalleBez = sStationenInaktiv(index).sFalleBez
                                SidRaum = sStationenInaktiv(index).idRaum ' .IDRAUM
                                sIdStandort = sStationenInaktiv(index).IDStandort '.idStandort
                                IstEinzAUftrag = sStationenInaktiv(index).IstDummy    'IstEInzelauftrag

                                sFallenart = sStationenInaktiv(index).Fallenart
                                sStationenInaktiv(index).IstAktiv = True
                                BarcodeVorhanden = True
                            End If
                        End If
                        index = index + 1
                    End While
                End If

            End If

        End If


    End Function


    Public Function IndexSstationenVonBarcode(ByVal SBarcode As String) As Integer
        'Sucht den Index von SStationne des Barcodes
        Dim index As Long 'Index der Schleife
        Dim uBoundSStationen As Long
        Dim sSBarcode As String
        Dim sZ As String = ""
        Dim iIndex As Integer
        Dim sEingelesenOhneAnfgnull As String

        index = 0

        ' SStationen must be loaded; UBound on Nothing raises an error.
        uBoundSStationen = UBound(SStationen)

        sSBarcode = SBarcode

        iIndex = -1 'Index zurücksetzen, damit immer klar wird, dass index vom if und vom inaktiven gefüllt wurde

        ' Same normalisation as in BarcodeVorhanden: the first character is dropped, then leading
        ' zeros, so "S0042" is searched as "42". "00" gets no special handling here and ends up as
        ' an empty search text.
        If sSBarcode <> "" Then
            sSBarcode = Right(sSBarcode, Len(sSBarcode) - 1)
        End If

        sEingelesenOhneAnfgnull = Left(sSBarcode, 1)

        While sEingelesenOhneAnfgnull = "0"
            sSBarcode = Right(sSBarcode, Len(sSBarcode) - 1)
            sEingelesenOhneAnfgnull = Left(sSBarcode, 1)
        End While

        While index <> uBoundSStationen + 1
            sZ = SStationen(index).sBarcode

            If String.Compare(sZ, sSBarcode) = 0 Then
                iIndex = index
                Exit While
            End If
            index = index + 1
        End While

        ' Returns -1 when no active station has the barcode; sStationenInaktiv is not searched.
        IndexSstationenVonBarcode = iIndex

    End Function


    Public Function IstUhrzeit(ByVal sText As String) As Boolean
        Dim dtmErgebnis As DateTime
        ' Arbeitsbereich und Eingabevergleich erzeugen
        Dim providercult As New CultureInfo("de-DE")


        Try
            ' Any text that DateTime.Parse accepts under the de-DE culture passes, a date without
            ' a time as well as a time such as "14:30"; the parsed value itself is not used.
            dtmErgebnis = DateTime.Parse(sText, providercult)
            'DateTime-Objekt erzeugen
            IstUhrzeit = True
        Catch DateErrorException As Exception
            IstUhrzeit = False
        End Try

        providercult = Nothing

    End Function

    Public Function IstDatum(ByVal Datum As Object) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim Jahr As String
        Dim Monat As String
        Dim tag As String
        Dim feb As Boolean
        Dim Jahr2 As Double
        Dim slaenge As Integer
        Dim DateTemp As String = ""

        ' Any runtime error jumps to Feherler, which shows the error text and returns False.
        On Error GoTo Feherler

        Tag = ""
        Monat = ""
        Jahr = ""
        ' Datum arrives as Object and is trimmed before the check; Nothing becomes an empty string
        ' and then fails the dot count.
        Datum = Trim(Datum)
        slaenge = Len(Datum)
        j = 0

        Dim ctrlChar As Object = Chr(8)

        ' Splits the text on dots: characters before the first dot form the day, those between the
        ' first and second dot the month, and the rest the year. Besides digits and dots, only the
        ' characters Chr(8) and Chr(160) listed in the test string are allowed.
        For i = 1 To slaenge + 0
            If InStr("1234567890" & Chr(8) & Chr(160) & ".", Mid(Datum, i, 1)) = 0 Then
                IstDatum = False
                Exit Function
            Else
                If Mid(datum, i, 1) = "." Then
                    j = j + 1
                Else
                    If j = 0 Then
                        DateTemp = DateTemp & Mid(Datum, i, 1)
                    Else
                        If j = 1 Then
                            Monat = Monat + Mid(Datum, i, 1)

                        Else
                            Jahr = Jahr + Mid(Datum, i, 1)
                        End If
                    End If
                End If
            End If

        Next

        ' Exactly two dots are required; text with more or fewer dots returns False.
        If j <> 2 Then
            IstDatum = False
            Exit Function
        End If

        ' The year part must have 2 or 4 characters, and the day and month parts at most 2 each.
        If Len(Jahr) <> 2 Then

            If Len(Jahr) <> 4 Then
                IstDatum = False
                Exit Function

            End If
        End If

        If Len(monat) > 2 Then
            IstDatum = False
            Exit Function
        End If

        If Len(DateTemp) > 2 Then
            IstDatum = False
            Exit Function
        End If

        ' Two-digit years below 31 map to 20xx and the rest to 19xx: "05" gives 2005 and "45"
        ' gives 1945.
        If Len(Jahr) = 2 Then
            If Val(Jahr) < 31 Then
                Jahr = CStr(20) & Jahr
            Else

                Jahr = CStr(19) & Jahr
            End If
        End If

        ' A year divisible by 4 allows day 29 in month 2: 2024 does, 2023 does not.
        Jahr2 = CDbl(Jahr) / 4

        If Int(Jahr2) * 4 = CDbl(Jahr) Then
            feb = True
        Else
            feb = False
        End If

        ' Day must be 1 to 31 and month 1 to 12. Val of an empty part is 0, so an empty day or
        ' month fails here.
        If (Val(DateTemp) > 31) Or (Val(monat) > 12) Or (Val(DateTemp) = 0) Or (Val(monat) = 0) Then
            IstDatum = False
            Exit Function
        Else
            ' Four-digit years outside 1931 to 2500 fail; a mapped two-digit year always falls
            ' between 1931 and 2030.
            If (Val(Jahr) > 2500) Or (Val(Jahr) < 1931) Then
                IstDatum = False
                Exit Function
            Else
                If Val(monat) = 2 Then
                    If Val(DateTemp) > 29 Then
                        IstDatum = False
                        Exit Function
                    Else
                        If Val(DateTemp) = 29 Then
                            If feb = False Then
                                IstDatum = False
                                Exit Function
                            End If

                        End If

                    End If
                End If

                ' Months 4, 6, 9 and 11 reject day 31; every other month accepts up to 31 days,
                ' apart from the month 2 limit above.
                If Val(monat) = 4 Or Val(monat) = 6 Or Val(monat) = 9 Or Val(monat) = 11 Then
                    If Val(DateTemp) = 31 Then
                        IstDatum = False
                        Exit Function
                    End If
                End If
            End If
        End If

        IstDatum = True
        Exit Function
Feherler:
        ' DeaktIstAktiv is raised only while the message box is open, as around the other boxes in
        ' this module.
        DeaktIstAktiv = True
        MsgBox(Err.Description)
        DeaktIstAktiv = False
        IstDatum = False

    End Function


#Region "Subs, die bei Aufrufen immer gleich sein müssen."

    Public Sub Main()

        'Für beide
        Try
            ' When an updated executable exists in the Updates folder, it is copied over the one
            ' in the program folder. A failed copy is shown to the user and start-up continues.
            If System.IO.File.Exists(".\DRAVATRO_ERG\Updates\Scan_Komm.exe") = True Then
                System.IO.File.Copy("DRAVATRO_ERG\Updates\Scan_Komm.exe", "DRAVATRO_ERG\DRAVATRO\Scan_Komm.exe", True)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        ' Modal dialog; the start form runs only when UhrzeitOK is True after it closes, and
        ' otherwise Main returns at once.
        frmUhrzeit.ShowDialog()
        ' Load runs in Show, and the program loop runs only when Load has not ended the program
        ' (missing lists). Mono raises Load while it maps a new visible window, and a form closed
        ' there breaks the rest of that creation: with the handle made first, Load runs after it,
        ' as on Windows.
        If UhrzeitOK Then
            Dim f As frmStart = frmStart
            Dim hFenster As IntPtr = f.Handle
            f.Show()
            ' Application.Run is skipped when the form has already disposed itself during Show;
            ' Main then returns.
            If Not f.IsDisposed Then Application.Run(f)
        End If

    End Sub




#End Region

End Module
