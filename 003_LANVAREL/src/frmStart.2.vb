' Reads a tab-separated station file line by line into the form's shared arrays: a barcode list
' with per-record site and project data, a station list filtered by site, project and target
' place, and a list of distinct bait ids. The iAlle mode chooses what is filled: 0 fills both
' lists, 2 only the barcodes, 1 only the stations. Before reading,
' cSchreib.VorhandeneDatenwiedereinlesen runs, and its result decides whether each station is
' checked for existing data. Option Compare Text makes the string comparisons below, such as the
' project match and the InStr lookup, case-insensitive.
Option Compare Text

Partial Public Class frmStart
    Inherits System.Windows.Forms.Form

#Region "Variablen"
    '-----------------------------------

    '--------------------------------------------
#End Region

#Region "Prozeduren"
    '----------------------------------------------
    Private Sub ListeStationen(ByVal sDatei As String, ByVal SIdStandort As Long, ByVal SIDProjekt As String, ByVal iAlle As Integer, ByVal AlleStandorte As Boolean)
        ' ----------------------------------
        ' Liest die Stationsliste in die interne Liste ein
        ' ----------------------------------
        ' Übergabe:	sDatei		= Name und Pfad der E-Datei
        '           SidStandort = Nummer des Standortes, nach dem gesucht werden soll
        '--------------------------------

        On Error GoTo Checkerr
        '----------------------------------------------

        Dim AktSatzNr As Long
        Dim AktStationNr As Long
        Dim counter1 As Integer
        Dim sGesamtblech As Boolean
        Dim aktString As String
        Dim freistart1 As Boolean
        ' Schritt is the number of lines between progress steps. Example: a 320000-byte file gives
        ' 320000 / 320 = 1000, then 1000 / 100 = 10, so the bar advances on every 11th line.
        Const MaxBalken As Double = 320
        Dim Lange As Long
        Dim Schritt As Long
        Dim CInfo As System.Globalization.CultureInfo
        Dim ZaehlerKoeder As Integer
        Dim iZu_Auch_Abgeschlosse As Integer
        Dim FileMod As System.IO.FileInfo
        ' The declared size does not matter, because Split replaces the array with one sized by
        ' the line. A non-empty line with too few fields raises an index error, which jumps to
        ' Checkerr and ends the read.
        Dim SStatio(23) As Object
        Dim pstr As System.IO.StreamReader
        Dim alleanz As Integer
        Dim alleanz2 As Integer
        '----------------------------------------------------------
        'Füllen mit der Barcodeliste
        freistart1 = False
        AktSatzNr = 0
        alleanz = 0
        CInfo = New System.Globalization.CultureInfo("de-DE")
        ZaehlerKoeder = 0
        iZu_Auch_Abgeschlosse = 0
        ' The structure array is always reset. The plain barcode array is cleared only when this
        ' call rebuilds it (iAlle other than 1), so mode 1 keeps the barcodes from an earlier
        ' read.
        ReDim AlleBarcodesStucture(0)
        If iAlle <> 1 Then AlleBArcodes = Nothing
        ' VorhKoeder restarts with one empty slot, which the first bait found fills.
        ReDim VorhKoeder(0)
        alleanz2 = 0
        FileMod = New System.IO.FileInfo(sDatei)
        Lange = FileMod.Length
        Schritt = Val(Lange / MaxBalken)
        Schritt = Schritt / 100
        prog_Einlesen.Visible = True

        AnzStandortGesamt = 0
        Cursor.Current = Cursors.WaitCursor
        sGesamtblech = cSchreib.VorhandeneDatenwiedereinlesen(Start_IDStandort, Start_idProjekt, iZu_Auch_Abgeschlosse)

        ' Stationszaehler ends up counting the selected stations that still have no recorded data.
        Stationszaehler = 0
        lstauswahl.Items.Clear()

        ' Encoding.Default reads the file in the system's ANSI code page.
        pstr = New System.IO.StreamReader(sDatei, System.Text.Encoding.Default)
        AktStationNr = 0

        While True

            aktString = pstr.ReadLine()
            ' ReadLine returns Nothing only at end of file, so an empty line inside the file does
            ' not stop the loop.
            If IsNothing(aktString) Then
                Exit While
            End If

            alleanz = alleanz + 1

            alleanz2 = alleanz2 + 1
            If alleanz2 > Schritt Then

                ' The bar is capped at 100, so an underestimated step count cannot overflow it.
                If prog_Einlesen.Value <= 99 Then
                    prog_Einlesen.Value = prog_Einlesen.Value + 1
                End If
                alleanz2 = 0
            End If

            SStatio = Split(aktString, vbTab, , CompareMethod.Text)

            ' Lines with an empty first field are skipped completely and do not advance AktSatzNr.
            If SStatio(0) <> "" Then
                If iAlle = 0 Or iAlle = 2 Then
                    ' The first record starts fresh arrays. Each later record grows both arrays by
                    ' one, so index AktSatzNr stays in step in both.
                    If AktSatzNr > 0 Then
                        ReDim Preserve AlleBArcodes(AktSatzNr)

                        ReDim Preserve AlleBarcodesStucture(AktSatzNr)
                    Else
                        ReDim AlleBArcodes(0)
                    End If
                    ' Barcodes are stored as whole numbers between # signs, so leading zeros drop
                    ' ("00123" becomes "#123#"). Non-numeric values become "#0#".
                    If IsNumeric(SStatio(4)) Then
                        AlleBArcodes(AktSatzNr) = "#" & CLng(SStatio(4)) & "#"
                        AlleBarcodesStucture(AktSatzNr).AlleBArcodesNichtSortiert = "#" & CLng(SStatio(4)) & "#"
                    Else
                        AlleBArcodes(AktSatzNr) = "#0#"
                        AlleBarcodesStucture(AktSatzNr).AlleBArcodesNichtSortiert = "#0#"
                    End If

                    AlleBarcodesStucture(AktSatzNr).AlleBarcodestandort = SStatio(15)
                    AlleBarcodesStucture(AktSatzNr).AlleBarcodeProjekt = SStatio(19)
                    AlleBarcodesStucture(AktSatzNr).alleBarcodesProjBez = SStatio(20)
                    AlleBarcodesStucture(AktSatzNr).alleBarcodesStandortBez = SStatio(21)

                End If

                If iAlle = 0 Or iAlle = 1 Then
                    ' The site matches when the decimal text of SIdStandort equals field 15, or
                    ' when AlleStandorte is set. The project in field 19 must match in every case.
                    If CStr(SIdStandort) = SStatio(15) Or (AlleStandorte = True) Then

                        If SIDProjekt = SStatio(19) Then

                            ' Einschraenk_IdZielort is a #-delimited id list, and an empty list
                            ' means no restriction. Example: "#3#7#" accepts target id 7 but not
                            ' 77, because "#77#" does not occur in it.
                            If Einschraenk_IdZielort = "" Or InStr(Einschraenk_IdZielort, "#" & SStatio(16) & "#") > 0 Then

                                If AktStationNr = 0 Then
                                    ReDim SStationen(0)
                                Else
                                    ReDim Preserve SStationen(AktStationNr)
                                End If

                                freistart1 = True

                                counter1 = AktStationNr

                                SStationen(counter1).id = SStatio(0)
                                SStationen(counter1).idEbene = SStatio(1)
                                SStationen(counter1).idGebaeude = SStatio(2)
                                SStationen(counter1).idRaum = SStatio(3)
                                SStationen(counter1).IDStandort = SStatio(15)

                                SStationen(counter1).sBarcode = SStatio(4)
                                SStationen(counter1).sEbenebez = SStatio(5)
                                SStationen(counter1).sFalleBez = SStatio(6)
                                SStationen(counter1).sGebaeudeBez = SStatio(7)
                                SStationen(counter1).sIdentplatz = SStatio(8)
                                SStationen(counter1).sKoederBez = SStatio(9)
                                ' Reihenfolge is the 1-based position of the station in the order
                                ' of the file.
                                SStationen(counter1).Reihenfolge = AktStationNr + 1

                                ' IsDate checks with the current culture but the parse uses de-DE.
                                ' A missing or invalid date becomes one month from now, without
                                ' the # wrapping.
                                If IsDate(SStatio(10)) Then

                                    SStationen(counter1).sNaechsterFallenwechsel = "#" & DateTime.Parse(SStatio(10), CInfo) & "#"
                                Else
                                    SStationen(counter1).sNaechsterFallenwechsel = DateAdd(DateInterval.Month, 1, Now)
                                End If

                                If IsDate(SStatio(11)) Then

                                    SStationen(counter1).sNaechsterKoederwechsel = "#" & DateTime.Parse(SStatio(11), CInfo) & "#"
                                Else
                                    SStationen(counter1).sNaechsterKoederwechsel = DateAdd(DateInterval.Month, 1, Now)
                                End If

                                SStationen(counter1).sPlatzbemerkung = SStatio(12)
                                SStationen(counter1).sRaumBez = SStatio(13)
                                SStationen(counter1).sZielorgbez = SStatio(14)
                                SStationen(counter1).IDZielOrg = SStatio(16)
                                SStationen(counter1).Fallenart = SStatio(17)

                                ' With existing data loaded, a station that has data gets Fehlt
                                ' cleared and is not counted. Without it, every selected station
                                ' counts.
                                If sGesamtblech Then
                                    Dim sBool As Boolean
                                    sBool = Datenvorhanden(SStationen(counter1).sBarcode)
                                    SStationen(counter1).Datenvorhanden = sBool
                                    If sBool Then
                                        SStationen(counter1).Fehlt = False
                                    End If
                                    If Not sBool Then
                                        Stationszaehler = Stationszaehler + 1
                                    End If

                                Else
                                    Stationszaehler = Stationszaehler + 1
                                End If

                                SStationen(counter1).LetzterBefall = SStatio(18)
                                SStationen(counter1).sKoederBez2 = SStatio(22)
                                SStationen(counter1).sKoederbez3 = SStatio(23)
                                ' Empty bait names become Chr(186) as a placeholder, so later code
                                ' sees a non-empty value.
                                If SStationen(counter1).sKoederBez2 = "" Then SStationen(counter1).sKoederBez2 = Chr(186)
                                If SStationen(counter1).sKoederbez3 = "" Then SStationen(counter1).sKoederbez3 = Chr(186)

                                SStationen(counter1).IdKoeder1 = SStatio(24)
                                If SStationen(counter1).IdKoeder1 <> "" Then
                                    If Not IDKOederSchonVorhanden(SStationen(counter1).IdKoeder1) Then
                                        ' The first new bait goes into the preallocated slot 0,
                                        ' and each further one grows the array by one. Ids that
                                        ' IDKOederSchonVorhanden reports are not added again.
                                        If ZaehlerKoeder > 0 Then ReDim Preserve VorhKoeder(ZaehlerKoeder)
                                        VorhKoeder(ZaehlerKoeder).IdKoeder = SStationen(counter1).IdKoeder1
                                        VorhKoeder(ZaehlerKoeder).KoederBez = SStationen(counter1).sKoederBez

                                        ZaehlerKoeder = ZaehlerKoeder + 1

                                    End If

                                End If

                                ' The placeholder is set only after the VorhKoeder check, so
                                ' Chr(186) never enters the bait list.
                                If SStationen(counter1).IdKoeder1 = "" Then SStationen(counter1).IdKoeder1 = Chr(186)

                                SStationen(counter1).idKoeder2 = SStatio(25)
                                If SStationen(counter1).idKoeder2 <> "" Then
                                    If Not IDKOederSchonVorhanden(SStationen(counter1).idKoeder2) Then
                                        If ZaehlerKoeder > 0 Then ReDim Preserve VorhKoeder(ZaehlerKoeder)
                                        VorhKoeder(ZaehlerKoeder).IdKoeder = SStationen(counter1).idKoeder2
                                        VorhKoeder(ZaehlerKoeder).KoederBez = SStationen(counter1).sKoederBez2
                                        ZaehlerKoeder = ZaehlerKoeder + 1

                                    End If

                                End If
                                If SStationen(counter1).idKoeder2 = "" Then SStationen(counter1).idKoeder2 = Chr(186)
                                SStationen(counter1).IdKoeder3 = SStatio(26)

                                If SStationen(counter1).IdKoeder3 <> "" Then
                                    If Not IDKOederSchonVorhanden(SStationen(counter1).IdKoeder3) Then
                                        If ZaehlerKoeder > 0 Then ReDim Preserve VorhKoeder(ZaehlerKoeder)
                                        VorhKoeder(ZaehlerKoeder).IdKoeder = SStationen(counter1).IdKoeder3
                                        VorhKoeder(ZaehlerKoeder).KoederBez = SStationen(counter1).sKoederbez3
                                        ZaehlerKoeder = ZaehlerKoeder + 1
                                    End If

                                End If
                                If SStationen(counter1).IdKoeder3 = "" Then SStationen(counter1).IdKoeder3 = Chr(186)

                                ' Field 27 is optional. Older lines without it are treated as not
                                ' dummy ("0").
                                If UBound(SStatio) > 26 Then
                                    SStationen(counter1).IstDummy = SStatio(27)
                                Else
                                    SStationen(counter1).IstDummy = "0"

                                End If

                                SStationen(counter1).IstErledigt_Einzelauftrag = False
                                AnzStandortGesamt = AnzStandortGesamt + 1

                                ' AktIndex equals counter1 here, so each station records its own
                                ' array position.
                                SStationen(AktStationNr).AktIndex = AktStationNr

                                AktStationNr = AktStationNr + 1
                            Else
                            End If
                        End If

                    End If

                End If
                ' AktSatzNr counts every accepted record in every mode, which keeps the barcode
                ' index equal to the record number.
                AktSatzNr = AktSatzNr + 1
            End If

        End While

        pstr.Close()

        ' Only the plain barcode array is sorted. AlleBarcodesStucture keeps file order, so the
        ' two arrays no longer line up by index after sorting.
        If iAlle <> 1 Then
            AlleBarcodesSindEingelesen = True

            If Not IsNothing(AlleBArcodes) Then
                ArraySortieren(AlleBArcodes)
            End If
        End If

        prog_Einlesen.Value = 0
        prog_Einlesen.Visible = False
        Cursor.Current = Cursors.Default
        CInfo = Nothing
        FileMod = Nothing
        Exit Sub
' On any error the message is shown and the reader closed, but whatever was read so far stays in
' the shared arrays. DeaktIstAktiv is raised only while the message box is open.
Checkerr:
        '---------------------------

        DeaktIstAktiv = True

        MsgBox(Err.Description)
        DeaktIstAktiv = False
        If Not IsNothing(pstr) Then pstr.Close()
        prog_Einlesen.Value = 0
        prog_Einlesen.Visible = False
        Cursor.Current = Cursors.Default
        CInfo = Nothing
        FileMod = Nothing
    End Sub

#End Region

#Region "Windows Form Designer generated code"

    '-------------------------------------

#End Region

End Class
