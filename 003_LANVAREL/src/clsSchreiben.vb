' Stores records as tab-separated lines in plain text files and rebuilds the shared in-memory
' arrays from those files. DS_Schreiben appends a record to the file in AktuelleDatei, which
' NeueDatei and HeutigeDAteiSuchen pick or create under SDatenpfad\Ergebnisse, and then mirrors
' that file into sDSPfad. VorhandeneDatenwiedereinlesen reads the same records back into
' StVorhandeneDaten, stNeueDaten, GespeicherteBemerkungen and VorhMaengel. Name lookups try the
' shared arrays first and fall back to the lst_*.txt tables. Other methods read and write INI.txt,
' KM.txt, Einstellungen.txt and Sonst_Einst.txt beside the executable; IniDatenLesen fills globals
' such as sDSPfad that the writers use.
Imports System.Reflection
Imports SharpExCS

''' <summary>
''' The only instance state is AktuelleDatei. The other members work on parameters, shared globals
''' and files, so a second instance, such as the one GebaeudeEbeneVonRaum creates, shares everything
''' except that path. Around each message box and Application.DoEvents the shared flag DeaktIstAktiv
''' is set to True and reset to False right afterwards.
''' </summary>
Public Class clsSchreiben

    ''' <summary>
    ''' Full path of the result file that DS_Schreiben appends to. NeueDatei sets it to an existing
    ''' dated file found by HeutigeDAteiSuchen or to a newly created one, and sets it to "" when
    ''' creation fails.
    ''' </summary>
    Public AktuelleDatei As String

    Sub New()
        ' Because the path starts empty, File.Exists fails on the first DS_Schreiben call, and
        ' that call runs NeueDatei before anything is written.
        AktuelleDatei = ""
    End Sub

    ''' <summary>
    ''' Appends sString as one line to AktuelleDatei, then copies the whole file over the same-named
    ''' file in sDSPfad. Returns True after a successful local write, even when mirroring had to use
    ''' a fallback. Returns False when no file could be found or created, when the local write
    ''' threw, or when NeueDatei created a fresh file. In that last case NeustartErford is set to
    ''' True and the record is not written.
    ''' </summary>
    Public Function DS_Schreiben(ByVal sString As String, ByRef NeustartErford As Boolean) As Boolean
        Dim b As Boolean = False
        Dim DSDatei As System.IO.StreamWriter
        Dim strmW As System.IO.StreamWriter
        Dim sSammelDateiname As String
        ' Carriage returns are replaced by the marker #tab#, so a value containing Chr(13) cannot
        ' split the record: "x" & Chr(13) & "y" is stored as x#tab#y. Line feeds are left
        ' unchanged.
        sString = Replace(sString, Chr(13), "#tab#")
        Try
            ' The loop runs at most twice. The first pass asks NeueDatei for a file. The second
            ' pass either finds that file and exits, or, with b already True, reports the failure
            ' and returns False.
            Do

                If Dateivorhanden(AktuelleDatei) = True Then
                    ' GetFileName already removes the folders, so the split yields one element.
                    ' That last element is the bare file name, and it is reused as the target name
                    ' in sDSPfad.
                    Dim ar() As Object = Split(System.IO.Path.GetFileName(AktuelleDatei), "\")
                    sSammelDateiname = ar(UBound(ar))
                    Exit Do
                End If

                ' b is set before the first NeueDatei call, so reaching this point with b True
                ' means the previous attempt left no usable file at AktuelleDatei.
                If b = True Then
                    DeaktIstAktiv = True
                    MsgBox("Die Datei " & AktuelleDatei & " konnte nicht angelegt werden.")
                    DeaktIstAktiv = False
                    Return False
                End If
                b = True
                ' NeueDatei returns True only when it created a new timestamped file. The caller
                ' then gets False together with NeustartErford = True. When NeueDatei reuses an
                ' existing dated file it returns False, and the next loop pass leaves through the
                ' existence check.
                If NeueDatei(True) = True Then
                    NeustartErford = True
                    Return False
                End If
            Loop
            ' The second argument True opens the file in append mode, so earlier records are kept.
            ' Encoding.Default matches the readers in VorhandeneDatenwiedereinlesen.
            DSDatei = New System.IO.StreamWriter(AktuelleDatei, True, System.Text.Encoding.Default)
            DSDatei.WriteLine(sString)
            DSDatei.Close()
            DeaktIstAktiv = True
            ' DoEvents lets pending window messages run once the file is closed. DeaktIstAktiv is
            ' True only for that moment.
            Application.DoEvents()
            DeaktIstAktiv = False
            Try
                ' Mirror step: the complete local file overwrites the copy in sDSPfad, so after a
                ' successful copy the mirror equals the local file line for line.
                System.IO.File.Copy(AktuelleDatei, sDSPfad & "\" & sSammelDateiname, True)
                DeaktIstAktiv = True
                Application.DoEvents()
                DeaktIstAktiv = False
            Catch ex As Exception
                Try
                    ' Fallback when the copy throws: only this record is appended to the mirror
                    ' file, so the mirror can lack earlier lines that a full copy would have
                    ' carried.
                    strmW = New System.IO.StreamWriter(sDSPfad & "\" & sSammelDateiname, True, System.Text.Encoding.Default)
                    strmW.WriteLine(sString)
                    strmW.Close()
                Catch ex1 As Exception
                    If IsNothing(strmW) = False Then strmW.Close()
                    ' DSNichtOk receives the error text. Execution still continues to the \Temp
                    ' copy, and the method still returns True.
                    DSNichtOk = ex1.Message & " / Direktes Schreiben der DS ist fehlgeschlagen."
                    Try
                        ' Last fallback: the local file is copied to \Temp under the same name. A
                        ' failure here only replaces the text in DSNichtOk.
                        System.IO.File.Copy(AktuelleDatei, "\Temp\" & sSammelDateiname, True)
                    Catch ex2 As Exception
                        DSNichtOk = ex2.Message & " / Kopieren nach '\Temp' fehlgeschlagen."
                    End Try
                End Try
            End Try

            ' Stationszaehler drops by one for each record written locally, whatever happened to
            ' the mirror.
            Stationszaehler -= 1
            Return True
        Catch
            DeaktIstAktiv = True
            MsgBox(Err.Description)
            DeaktIstAktiv = False
            Err.Clear()
            Try
                If IsNothing(DSDatei) = False Then DSDatei.Close()
            Catch
            End Try
        End Try
    End Function

    ''' <summary>
    ''' When SWelches is "Mangel", nothing is written. Otherwise sString is appended to
    ''' SDatenpfad\Datum.txt, which NeueProtokollDatei creates first if needed. The method returns
    ''' False if the file still does not exist after that attempt.
    ''' </summary>
    Public Function DS_SchreibenProtokoll(ByVal sString As String, ByVal SWelches As String) As Boolean
        Dim DSDatei As System.IO.StreamWriter
        Dim sAktuelleDatei As String
        sAktuelleDatei = ""
        If SWelches = "Mangel" Then
        Else
            ' The file name is the literal text Datum.txt, not a formatted date, so every call
            ' appends to the same file.
            sAktuelleDatei = SDatenpfad & "\" & "Datum" & ".txt"
            Try
                If Dateivorhanden(sAktuelleDatei) = False Then
                    NeueProtokollDatei(sAktuelleDatei)
                    If Dateivorhanden(sAktuelleDatei) = False Then _
                        Return False
                End If
                ' Append mode with Encoding.Default, as in DS_Schreiben, but without copying the
                ' file to sDSPfad.
                DSDatei = New System.IO.StreamWriter(sAktuelleDatei, True, System.Text.Encoding.Default)
                DSDatei.WriteLine(sString)
                DSDatei.Close()
                DeaktIstAktiv = True
                Application.DoEvents()
                DeaktIstAktiv = False
            Catch
                DeaktIstAktiv = True
                MsgBox(Err.Description)
                DeaktIstAktiv = False
                Err.Clear()
                Try
                    If IsNothing(DSDatei) = False Then DSDatei.Close()
                Catch
                End Try
            End Try
        End If
    End Function

    ''' <summary>
    ''' Replaces SDatenpfad\ID_Aktuell.txt with sString as its only line. The False argument
    ''' truncates the file, so it holds just the latest value.
    ''' </summary>
    Public Function ID_Schreiben(ByVal sString As String) As Boolean
        Dim ID As String
        Dim ID_Wrt As System.IO.StreamWriter
        ID = ""
        ID = SDatenpfad & "\" & "ID_Aktuell" & ".txt"
        Try
            ID_Wrt = New System.IO.StreamWriter(ID, False, System.Text.Encoding.Default)
            ID_Wrt.WriteLine(sString)
            ID_Wrt.Close()
            DeaktIstAktiv = True
            Application.DoEvents()
            DeaktIstAktiv = False
        Catch
            DeaktIstAktiv = True
            MsgBox(Err.Description)
            DeaktIstAktiv = False
            Err.Clear()
            Try
                If IsNothing(ID_Wrt) = False Then ID_Wrt.Close()
            Catch
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Compares two files by hashing each one and comparing the hash texts; identical content gives
    ''' True. Both paths must exist, because FileMode.Open throws for a missing file and nothing
    ''' here catches that.
    ''' </summary>
    Public Function DateienVergleichen(ByVal sDatei1 As String, ByVal sDatei2 As String) As Boolean
        Dim stream1 As System.IO.FileStream
        Dim stream2 As System.IO.FileStream
        Dim VergleichsWert As Boolean
        ' One algorithm instance hashes both streams in turn. Each ComputeHash call finishes its
        ' own hash, so the second result does not depend on the first.
        Dim hash As System.Security.Cryptography.HashAlgorithm = System.Security.Cryptography.HashAlgorithm.Create()
        stream1 = New System.IO.FileStream(sDatei1, System.IO.FileMode.Open)
        ' Compute the hash of the fileStream.
        Dim hashByte1() As Byte
        Dim hashByte2() As Byte
        ' The stream is read to its end. Each file is closed right after hashing, so only one file
        ' is open at a time.
        hashByte1 = hash.ComputeHash(stream1)
        stream1.Close()
        stream2 = New System.IO.FileStream(sDatei2, System.IO.FileMode.Open)
        ' Compute the hash of the fileStream.

        hashByte2 = hash.ComputeHash(stream2)
        stream2.Close()
        stream2 = Nothing

        ' BitConverter.ToString turns each byte array into dash-separated hex pairs, so equal
        ' strings mean equal hashes.
        If System.BitConverter.ToString(hashByte1) = System.BitConverter.ToString(hashByte2) Then
            VergleichsWert = True
        Else
            VergleichsWert = False
        End If
        stream1 = Nothing
        Return VergleichsWert
    End Function

    ''' <summary>
    ''' A thin wrapper over File.Exists: an empty or inaccessible path yields False instead of an
    ''' exception.
    ''' </summary>
    Public Function Dateivorhanden(ByVal SDatei As String) As Boolean
        Return System.IO.File.Exists(SDatei)
    End Function

    ''' <summary>
    ''' Makes sure SDatenpfad\Ergebnisse exists. It then sets AktuelleDatei to the first dated file
    ''' that HeutigeDAteiSuchen finds there, or, if there is none, creates an empty file named after
    ''' the current time. Returns True only when it created a file and NeustartErforderlich is True.
    ''' Reusing an existing file, a failure, and a created file with NeustartErforderlich False all
    ''' return False.
    ''' </summary>
    Public Function NeueDatei(ByVal NeustartErforderlich As Boolean) As Boolean
        On Error GoTo daFehler
        Dim oDir As IO.DirectoryInfo
        Dim nDir As IO.DirectoryInfo
        Dim sDatum As String
        Dim sAktuelleDatei As String
        Dim sDateihint As String
        Dim sPfad As String
        ' Uses the pattern yyyy_MM_dd_HH_mm_ss: year in characters 1–4, month in 6–7 and day in
        ' 9–10. These are exactly the positions HeutigeDAteiSuchen reads back to recognise the
        ' file.
        sDatum = Format(Now, "yyyy_MM_dd_HH_mm_ss")

        sAktuelleDatei = ""
        sPfad = SDatenpfad & "\Ergebnisse" & "\"
        oDir = New IO.DirectoryInfo(sPfad)
        ' CreateDirectory also creates missing parent folders. A fresh DirectoryInfo is used for
        ' the re-check, so its result reflects the state after creation.
        If Not oDir.Exists Then System.IO.Directory.CreateDirectory(sPfad)
        nDir = New IO.DirectoryInfo(sPfad)
        If Not nDir.Exists Then
            DeaktIstAktiv = True
            MsgBox("Der Ordner " & sPfad & " konnte nicht angelegt werden.")
            DeaktIstAktiv = False
            Return False
        End If
        Dim strmW As System.IO.StreamWriter
        sDateihint = HeutigeDAteiSuchen()
        ' AktuelleDatei takes the found path right away. In the empty case below it is overwritten
        ' with the new file, or with "" on failure.
        AktuelleDatei = sDateihint
        If sDateihint = "" Then
            sAktuelleDatei = SDatenpfad & "\Ergebnisse\" & sDatum & ".txt"
            ' False means create or truncate. The name only goes down to seconds, so two calls
            ' within the same second target the same file.
            strmW = New System.IO.StreamWriter(sAktuelleDatei, False, System.Text.Encoding.Default)
            strmW.Close()
            DeaktIstAktiv = True
            Application.DoEvents()
            DeaktIstAktiv = False
            ' After DoEvents, the existence check confirms the empty file is really there before
            ' it becomes AktuelleDatei.
            If Not IO.File.Exists(sAktuelleDatei) Then
                DeaktIstAktiv = True
                MsgBox("Die Ergebnisdatei konnte nicht erstellt werden. Kontrollieren Sie, ob folgender Pfad verfügbar ist: " & SDatenpfad & "\Ergebnisse" & "\")
                DeaktIstAktiv = False
                AktuelleDatei = ""
                Return False
            Else
                ' Assigning to the function name sets the return value. Without this assignment
                ' the function returns False even after creating the file.
                If NeustartErforderlich = True Then NeueDatei = True
                AktuelleDatei = sAktuelleDatei
            End If
        End If
        oDir = Nothing
        nDir = Nothing
        Exit Function
' Any runtime error in the steps above lands here. The message names the Ergebnisse path,
' AktuelleDatei keeps whatever it was last assigned, and the result stays False.
daFehler:
        DeaktIstAktiv = True
        MsgBox("Die Ergebnisdatei konnte nicht erstellt werden. Kontrollieren Sie, ob folgender Pfad verfügbar ist: " & SDatenpfad & "\Ergebnisse" & "\" & Err.Description)
        DeaktIstAktiv = False
        Err.Clear()
        On Error Resume Next
        ' strmW may still be Nothing when the error came earlier. An error inside the handler is not
        ' resumed but passed to the caller, so Close is called only on an open writer.
        If Not strmW Is Nothing Then strmW.Close()
    End Function

    ''' <summary>
    ''' Creates TestPfad as an empty file if it does not exist yet and leaves an existing file
    ''' untouched. Errors are shown as a message and swallowed. DS_SchreibenProtokoll checks the
    ''' file's existence again after calling this method.
    ''' </summary>
    Public Function NeueProtokollDatei(ByVal TestPfad As String) As Boolean
        Dim oDir As IO.DirectoryInfo
        Dim nDir As IO.FileInfo
        oDir = New IO.DirectoryInfo(TestPfad)
        nDir = New IO.FileInfo(TestPfad)
        Try
            Dim strmW As System.IO.StreamWriter
            If nDir.Exists = False Then
                strmW = New System.IO.StreamWriter(TestPfad, False, System.Text.Encoding.Default)
                strmW.Close()
            End If
        Catch fe As Exception
            DeaktIstAktiv = True
            MsgBox("Die Protokolldatei konnte nicht erstellt werden. Kontrollieren Sie, ob folgender Pfad verfügbar ist: " & TestPfad & ". " & Err.Description)
            DeaktIstAktiv = False
            Err.Clear()
        End Try
        oDir = Nothing
        nDir = Nothing
    End Function

    ''' <summary>
    ''' Returns the full path of the first file in SDatenpfad\Ergebnisse that has a name longer than
    ''' 10 characters and whose characters 1–4, 6–7 and 9–10, assembled as day.month.year, pass
    ''' IsDate. Returns "" if no file qualifies. The date is only validated, not compared with
    ''' today, and which file comes first depends on the order GetFiles returns.
    ''' </summary>
    Public Function HeutigeDAteiSuchen() As String
        Dim aFile As String
        Dim File As String
        Dim dTest As String
        Dim Monat1 As String
        Dim Monat2 As String
        Dim Monat3 As String
        Dim Liste() As String
        Dim ds() As Object

        Dim Rückgabe As String
        File = ""
        dTest = ""
        Monat1 = ""
        Monat2 = ""
        Monat3 = ""
        Rückgabe = ""
        ' The folder must exist, because GetFiles throws otherwise; NeueDatei creates it before
        ' calling here. An empty folder gives an empty array, so the loop does nothing and "" is
        ' returned.
        Liste = System.IO.Directory.GetFiles(SDatenpfad & "\Ergebnisse")
        If IsNothing(Liste) = True Then
            Rückgabe = ""
        Else
            For Each File In Liste
                ds = Split(System.IO.Path.GetFileName(File), "\")
                aFile = ds(UBound(ds))

                ' For a name produced by NeueDatei, yyyy_MM_dd_HH_mm_ss.txt, the three pieces are
                ' yyyy, MM and dd, and dTest becomes dd.MM.yyyy. Names of 10 characters or fewer
                ' are skipped without parsing.
                If Len(aFile) > 10 Then
                    Monat1 = Left(aFile, 4)
                    Monat2 = Mid(aFile, 6, 2)
                    Monat3 = Mid(aFile, 9, 2)
                    dTest = Monat3 & "." & Monat2 & "." & Monat1

                    ' IsDate applies the current culture's date rules to the dotted text.
                    If IsDate(dTest) = True Then
                        Rückgabe = File
                        Exit For
                    End If
                End If
            Next
        End If
        Return Rückgabe
    End Function

    ''' <summary>
    ''' Lists every file in SDatenpfad\Ergebnisse\Kontrolle as one string, with each path followed
    ''' by ";", for example "p1;p2;". A missing folder or any other error shows the message and
    ''' returns what was gathered, which is "" when GetFiles itself failed.
    ''' </summary>
    Private Function BluetoothDateienSuchen() As String
        Dim a As String
        Try
            Dim File As String
            Dim Liste() As String
            File = ""
            a = ""
            Liste = System.IO.Directory.GetFiles(SDatenpfad & "\Ergebnisse" & "\Kontrolle")
            If IsNothing(Liste) = True Then
                a = ""
            Else
                For Each File In Liste
                    a = a & File & ";"
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return a
    End Function

    ''' <summary>
    ''' Rebuilds the in-memory results from the control files and the dated result file.
    ''' AnzSchonKontrolliert is the number of stations loaded into StVorhandeneDaten.
    ''' </summary>
    Public Function VorhandeneDatenwiedereinlesen(ByVal sIDStandort As String, ByVal sIDProjekt As String, ByRef AnzSchonKontrolliert As Integer) As Boolean
        ' Reads every file from the Kontrolle folder first and the dated result file last, line by
        ' line, and dispatches on the record prefix. DS2 rows fill StVorhandeneDaten, DS5 rows
        ' amend those entries, DS3 rows fill stNeueDaten, DS7 rows fill GespeicherteBemerkungen,
        ' DS21 rows fill VorhMaengel, and a matching DS22 row sets VorhBemerkung. All four arrays
        ' are reset at the start, so each call rebuilds them from the files alone. Returns True
        ' once any file has been read or a DS3 row was loaded.
        Dim a As String
        Dim Liste() As String
        Dim reader As System.IO.StreamReader
        Dim zeile As String
        Dim bHintergrund As Boolean
        Dim sVorherGebäude As String
        Dim sVorherEbene As String
        Dim lLetzteStatNummer As Long
        Dim lDatEintrag As Integer
        Dim lMangelZahol As Long
        Dim iGefunden As Integer
        Dim iMangelGefunden As Integer
        Dim Bemerkungszaehler As Integer
        Dim ds() As Object
        Dim Skoederchange As String
        Dim sKoederId As String
        Dim sFalleBez As String
        Dim UVKW As String
        Dim uVFW As String
        Dim UVFS As String
        Dim Barcode As Boolean
        Dim lNumberRet As Long
        Dim Rückgabestring As String
        Dim iStandortGefunden As Integer
        Dim Schneuesprojekt As String
        Dim bIsRecordInside As Boolean

        a = HeutigeDAteiSuchen()
        Dim b As String
        b = BluetoothDateienSuchen()
        If b = "" Then
            ' The list from the Kontrolle folder already ends in ";", so appending the result path
            ' directly makes it the last entry. With no files in that folder, b is just the result
            ' path, or "" when there is none.
            b = a
        Else
            b = b & a
        End If
        AnzSchonKontrolliert = 0
        ReDim ds(1)
        lLetzteStatNummer = 0
        lMangelZahol = 0
        Bemerkungszaehler = 0
        sVorherGebäude = ""
        sVorherEbene = ""
        sFalleBez = ""
        sKoederId = ""
        uVFW = ""
        UVKW = ""
        UVFS = ""
        lDatEintrag = -1
        iMangelGefunden = 0
        ' Each shared array is reset to a single default element at index 0. The counters start at
        ' 0 and grow an array with ReDim Preserve only from the second entry on, so element 0 is
        ' filled first.
        ReDim VorhMaengel(0)
        Skoederchange = ""
        iStandortGefunden = -1
        bHintergrund = False
        ReDim stNeueDaten(0)
        ReDim StVorhandeneDaten(0)
        ReDim GespeicherteBemerkungen(0)
        Rückgabestring = ""
        iGefunden = 0
        ' Splitting "p1;p2;r" gives p1, p2 and r. Empty pieces, from a trailing ";" or an absent
        ' result file, are skipped by the check below.
        Liste = Split(b, ";")

        For i As Integer = 0 To UBound(Liste)

            If Liste(i) = "" Then Continue For
            reader = New System.IO.StreamReader(Liste(i), System.Text.Encoding.Default)
            Do
                zeile = reader.ReadLine()

                If IsNothing(zeile) = True Then Exit Do

                ' Lines shorter than four characters cannot carry a prefix and are skipped.
                If Len(zeile) < 4 Then Continue Do
                ' Prefixes DS20 to DS26 are excluded here, so the DS2 branch below only sees lines
                ' such as DS2 followed by a tab, or DS27 and above. DS21 and DS22 are handled
                ' further down; DS20 and DS23 to DS26 are ignored. Lines such as DS9, which
                ' VersionSchreiben writes, match no branch and are skipped.
                If Left(zeile, 4) <> "DS20" And Left(zeile, 4) <> "DS21" And Left(zeile, 4) <> "DS22" _
                    And Left(zeile, 4) <> "DS23" And Left(zeile, 4) <> "DS24" And Left(zeile, 4) <> "DS25" _
                    And Left(zeile, 4) <> "DS26" Then
                    If Left(zeile, 3) = "DS2" Then
                        Try
                            Dim arKolS() As Object

                            arKolS = Split(zeile, vbTab)
                            ' Column 20 must be "Ja" for the row to count. The barcode in column 5
                            ' decides whether an existing entry is updated in place or a new entry
                            ' is appended at index lLetzteStatNummer.
                            If arKolS(20) = "Ja" Then
                                lDatEintrag = DatenvorhandenNurGespeicherte(arKolS(5))
                                If lDatEintrag = -1 Then
                                    bIsRecordInside = False
                                    ' New entries go to the next free slot, so lLetzteStatNummer
                                    ' also counts the distinct barcodes loaded so far.
                                    lDatEintrag = CInt(lLetzteStatNummer)
                                Else
                                    bIsRecordInside = True
                                    iGefunden += 1
                                End If
                                If bIsRecordInside = False Then
                                    ' Index 0 already exists from the reset, so the array only
                                    ' grows from the second new entry on. With lLetzteStatNummer =
                                    ' 2, for example, the array is resized to indices 0..2 and the
                                    ' row fills index 2.
                                    If lLetzteStatNummer <> 0 Then ReDim Preserve StVorhandeneDaten(lLetzteStatNummer)
                                End If
                                With StVorhandeneDaten(lDatEintrag)

                                    ' Column 17 is kept only if it is numeric. Column 3 is the
                                    ' project and column 2 the room.
                                    If IsNumeric(arKolS(17)) = True Then
                                        .sIDSchaedling = arKolS(17)
                                    Else
                                        .sIDSchaedling = ""
                                    End If

                                    .IDProjekt = arKolS(3)

                                    If IsNumeric(arKolS(2)) = True Then
                                        .sIdRaum = arKolS(2)
                                        ' The caller's sIDStandort only fills an empty IDStandort
                                        ' for the room lookup. IDStandort is then overwritten from
                                        ' column 6, and overwritten again with Rückgabestring when
                                        ' iStandortGefunden is not -1.
                                        If IsNothing(.IDStandort) Then
                                            .IDStandort = sIDStandort
                                        End If
                                        ' GebaeudeEbeneVonRaum writes building and level straight
                                        ' into this entry through its ByRef parameters.
                                        GebaeudeEbeneVonRaum(.sIdRaum, .IDProjekt, .sIdGebaeude, .sIDEbene, .IDStandort)
                                    Else
                                        .sIdRaum = ""
                                    End If
                                    .IDStandort = arKolS(6)
                                    .sBarcode = arKolS(5)
                                    .BarcodeNeu = arKolS(13)
                                    ' A non-numeric station number keeps only its digits, so
                                    ' "A1b2" becomes 12 through BuchstabenEntfernen.
                                    If IsNumeric(arKolS(16)) = True Then
                                        .Stationsnummer = arKolS(16)
                                    Else
                                        lNumberRet = BuchstabenEntfernen(arKolS(16))
                                        .Stationsnummer = lNumberRet
                                    End If
                                    ' The lookup uses the row's barcode. Afterwards, a value other
                                    ' than -1 in iStandortGefunden is used as the index into
                                    ' SStationen, both here and in the Koeder branches below.
                                    BarcodeVorhanden(.sBarcode, Barcode, UVKW, uVFW, UVFS, sKoederId, sFalleBez, iStandortGefunden, Rückgabestring, False, True, Schneuesprojekt)
                                    If iStandortGefunden <> -1 Then
                                        SStationen(iStandortGefunden).Datenvorhanden = True
                                        .IDStandort = Rückgabestring
                                    End If

                                    Try
                                        ' Koeder 1 uses column 11. Chr(186), "0" or "Nein" means
                                        ' no change. "Ja" takes the name from sKoederId and the id
                                        ' from the matched SStationen entry. Any other value is
                                        ' read as a Koeder id and named through KoederSuchen, with
                                        ' "Unbekannt" when no name is found. The count comes from
                                        ' column 26, defaulting to 1.
                                        If arKolS(11) = Chr(186) Or arKolS(11) = "0" Or arKolS(11) = "Nein" Then
                                            .KOederWechsel1 = False
                                        Else
                                            If arKolS(11) = "Ja" Then
                                                If sKoederId <> "" Then
                                                    .strKoeder1 = sKoederId
                                                    .idKOeder1 = SStationen(iStandortGefunden).IdKoeder1
                                                Else
                                                    .strKoeder1 = "Unbekannt"
                                                    .idKOeder1 = 0
                                                End If
                                            Else
                                                .strKoeder1 = KoederSuchen(arKolS(11))
                                                .idKOeder1 = arKolS(11)
                                                If .strKoeder1 = "" Then
                                                    .strKoeder1 = "Unbekannt"
                                                End If

                                            End If
                                            .KOederWechsel1 = True

                                            If IsNumeric(arKolS(26)) = True Then
                                                .AnzKoeder1 = arKolS(26)
                                            Else
                                                .AnzKoeder1 = 1
                                            End If

                                        End If
                                    Catch ex As Exception
                                        .idKOeder1 = 0
                                        .strKoeder1 = "Unbekannt"
                                        .AnzKoeder1 = 1
                                    End Try
                                    Try

                                        ' Koeder 2 uses columns 27 and 28 with the Koeder 1 rules,
                                        ' with three differences: "OK" also means no change, the
                                        ' no-change case clears id, count and name, and "Ja" takes
                                        ' both name and id from the matched SStationen entry.
                                        If arKolS(27) = Chr(186) Or arKolS(27) = "0" Or arKolS(27) = "Nein" Or arKolS(27) = "OK" Then
                                            .KOederWechsel2 = False
                                            .idKOeder2 = 0
                                            .AnzKoeder2 = 0
                                            .strKoeder2 = ""
                                        Else
                                            If arKolS(27) = "Ja" Then
                                                If SStationen(iStandortGefunden).sKoederBez2 <> "" Then
                                                    .strKoeder2 = SStationen(iStandortGefunden).sKoederBez2
                                                    .idKOeder2 = SStationen(iStandortGefunden).idKoeder2
                                                Else
                                                    .strKoeder2 = "Unbekannt"
                                                    .idKOeder2 = 0
                                                End If
                                            Else
                                                .strKoeder2 = KoederSuchen(arKolS(27))
                                                .idKOeder2 = arKolS(27)
                                                If .strKoeder2 = "" Then
                                                    .strKoeder2 = "Unbekannt"
                                                    .idKOeder2 = 0
                                                End If

                                            End If
                                            .KOederWechsel2 = True
                                            If IsNumeric(arKolS(28)) = True Then
                                                .AnzKoeder2 = arKolS(28)
                                            Else
                                                .AnzKoeder2 = 1
                                            End If

                                        End If
                                    Catch ex As Exception
                                        .idKOeder2 = 0
                                        .strKoeder2 = ""
                                        .AnzKoeder2 = 0

                                    End Try

                                    Try
                                        ' Koeder 3 uses the same scheme as Koeder 2, on columns 29
                                        ' and 30.
                                        If arKolS(29) = Chr(186) Or arKolS(29) = "0" Or arKolS(29) = "Nein" Or arKolS(29) = "OK" Then
                                            .KOederWechsel3 = False
                                            .idKOeder3 = 0
                                            .AnzKoeder3 = 0
                                            .strKoeder3 = ""
                                        Else
                                            If arKolS(29) = "Ja" Then
                                                If SStationen(iStandortGefunden).sKoederbez3 <> "" Then
                                                    .strKoeder3 = SStationen(iStandortGefunden).sKoederbez3
                                                    .idKOeder3 = SStationen(iStandortGefunden).IdKoeder3
                                                Else
                                                    .strKoeder3 = "Unbekannt"
                                                    .idKOeder3 = 0
                                                End If
                                            Else
                                                .strKoeder3 = KoederSuchen(arKolS(29))
                                                .idKOeder3 = arKolS(29)
                                                If .strKoeder3 = "" Then
                                                    .strKoeder3 = "Unbekannt"
                                                    .idKOeder3 = 0
                                                End If
                                            End If
                                            .KOederWechsel3 = True
                                            If IsNumeric(arKolS(30)) = True Then
                                                .AnzKoeder3 = arKolS(30)
                                            Else
                                                .AnzKoeder3 = 1
                                            End If
                                        End If
                                    Catch ex As Exception
                                        .idKOeder3 = 0
                                        .strKoeder3 = ""
                                        .AnzKoeder3 = 0
                                    End Try
                                    ' Column 19 holds the Massnahme id unless it is Chr(186). The
                                    ' count comes from column 31 when it is numeric. When that
                                    ' count is 0 and the Massnahme has a Koeder id in
                                    ' lst_soma.txt, the default quantity from that file is used
                                    ' with "." turned into ",", so "2.5" becomes "2,5".
                                    If arKolS(19) <> Chr(186) Then
                                        If IsNumeric(arKolS(31)) = True Then
                                            .AnzMassnahme = arKolS(31)
                                        Else
                                            .AnzMassnahme = 0
                                        End If

                                        ' KoederSuchenVonMassnahme assigns its ByRef arguments
                                        ' only when it finds the id.
                                        KoederSuchenVonMassnahme(arKolS(19), .IdKoederMassnahme, Skoederchange)

                                        If .IdKoederMassnahme <> "" And .IdKoederMassnahme <> "0" Then
                                            If .AnzMassnahme = 0 Then
                                                Skoederchange = Replace(Skoederchange, ".", ",")
                                                .AnzMassnahme = Skoederchange
                                            End If
                                        End If

                                    End If

                                    ' Any value in column 14 other than "Nein" marks a Falle
                                    ' change. A numeric value is a Falle id resolved through
                                    ' FalleSuchen; otherwise the text left in sFalleBez by
                                    ' BarcodeVorhanden is used. An empty result becomes
                                    ' "Unbekannt".
                                    If arKolS(14) <> "Nein" Then
                                        .Fallenwechsel = True
                                        If IsNumeric(arKolS(14)) = True Then
                                            .strFalle = FalleSuchen(CInt(arKolS(14)))
                                        Else
                                            .strFalle = sFalleBez
                                        End If
                                        If .strFalle = "" Then _
                                            .strFalle = "Unbekannt"
                                    Else
                                        .Fallenwechsel = False
                                    End If

                                    ' Column 8 is mapped through IstBefall to 0, 1 or 2.
                                    .Befall = IstBefall(arKolS(8))

                                    ' Only new entries advance the counter; an update of a known
                                    ' barcode leaves it unchanged.
                                    If bIsRecordInside = False Then _
                                        lLetzteStatNummer += 1

                                End With
                            End If
                        Catch ex As Exception
                            DeaktIstAktiv = True
                            MsgBox(Err.Description)
                            DeaktIstAktiv = False
                        End Try

                    ElseIf Left(zeile, 3) = "DS5" Then
                        Try
                            Dim arKolS() As Object
                            arKolS = Split(zeile, vbTab)
                            ' Column 13 must be "Ja". DS5 rows never create entries; they only
                            ' amend the StVorhandeneDaten entry whose barcode matches column 2, so
                            ' a DS5 row read before its DS2 row has no effect.
                            If arKolS(13) = "Ja" Then
                                lDatEintrag = DatenvorhandenNurGespeicherte(arKolS(2))
                                If lDatEintrag = -1 Then
                                Else
                                    ' Val treats empty or non-numeric text as 0. Columns 3–9
                                    ' holding "0", "2" and blanks sum to 2, which sets Befall to
                                    ' 1. An all-zero row leaves Befall as IstBefall set it.
                                    If Val(arKolS(3)) + Val(arKolS(4)) + Val(arKolS(5)) + Val(arKolS(6)) + Val(arKolS(7)) + Val(arKolS(8)) + Val(arKolS(9)) > 0 Then _
                                            StVorhandeneDaten(lDatEintrag).Befall = 1

                                    ' Column 11 "Ja" marks Koeder 1 as changed and takes its name
                                    ' from the BarcodeVorhanden lookup for the same barcode.
                                    If arKolS(11) = "Ja" Then
                                        StVorhandeneDaten(lDatEintrag).KOederWechsel1 = True
                                        BarcodeVorhanden(CStr(arKolS(2)), Barcode, UVKW, uVFW, UVFS, sKoederId, sFalleBez, iStandortGefunden, "", False, True, Schneuesprojekt)
                                        StVorhandeneDaten(lDatEintrag).strKoeder1 = sKoederId
                                    End If

                                End If
                            End If
                        Catch ex As Exception
                            DeaktIstAktiv = True
                            MsgBox(Err.Description)
                            DeaktIstAktiv = False
                        End Try

                    ElseIf Left(zeile, 3) = "DS3" Then

                        Try
                            Dim arKolS() As Object
                            arKolS = Split(zeile, vbTab)

                            ' Column 11 "Ja" appends a new stNeueDaten entry at index
                            ' lMangelZahol, growing the array the same way as StVorhandeneDaten.
                            ' DS3 rows are never merged by barcode, so repeated rows give repeated
                            ' entries.
                            If arKolS(11) = "Ja" Then
                                If lMangelZahol <> 0 Then ReDim Preserve stNeueDaten(lMangelZahol)
                                With stNeueDaten(lMangelZahol)
                                    ' Columns: 4 is the barcode, 8 the Schaedling id, 12 the
                                    ' Standort, 3 the room, 6 the station number and 2 the
                                    ' project.
                                    .sBarcode = arKolS(4)

                                    .sIDSchaedling = arKolS(8)
                                    .sIdStandort = arKolS(12)
                                    .sIDRaum = arKolS(3)

                                    If IsNumeric(arKolS(6)) = True Then
                                        .lnStationsnummer = arKolS(6)
                                    Else
                                        lNumberRet = BuchstabenEntfernen(arKolS(6))
                                        .lnStationsnummer = lNumberRet

                                    End If

                                    .sidProjekt = arKolS(2)
                                    ' Building and level come back through the reused locals
                                    ' sVorherGebäude and sVorherEbene and are then copied into the
                                    ' entry.
                                    GebaeudeEbeneVonRaum(.sIDRaum, .sidProjekt, sVorherGebäude, sVorherEbene, .sIdStandort)
                                    .sidEbene = sVorherEbene
                                    .sIDGebaeude = sVorherGebäude

                                    ' Koeder columns 9/14, 15/16 and 17/18 follow one rule.
                                    ' Chr(186), or "Nein" for the second and third, means none.
                                    ' Otherwise KoederSuchen names the id: an unknown id gives
                                    ' "Unbekannt" with count 1, and a known id takes its count
                                    ' from the next column, defaulting to 1. For the first Koeder,
                                    ' Chr(186) still records "Unbekannt" with count 1.
                                    If arKolS(9) = Chr(186) Then
                                        .sKoederBez1 = "Unbekannt"
                                        .AnzKoeder1 = 1
                                    Else
                                        .sKoederBez1 = KoederSuchen(arKolS(9))
                                        .IdKoeder1 = arKolS(9)
                                        If .sKoederBez1 = "" Then
                                            .sKoederBez1 = "Unbekannt"
                                            .AnzKoeder1 = 1
                                        Else
                                            If IsNumeric(arKolS(14)) = True Then
                                                .AnzKoeder1 = arKolS(14)
                                            Else
                                                .AnzKoeder1 = 1
                                            End If
                                        End If
                                    End If

                                    If arKolS(15) = Chr(186) Or arKolS(15) = "Nein" Then
                                        .sKoederBez2 = ""
                                        .AnzKoeder2 = 0
                                    Else
                                        .sKoederBez2 = KoederSuchen(arKolS(15))
                                        .IdKoeder2 = arKolS(15)
                                        If .sKoederBez2 = "" Then
                                            .sKoederBez2 = "Unbekannt"
                                            .AnzKoeder2 = 1
                                        Else
                                            If IsNumeric(arKolS(16)) = True Then
                                                .AnzKoeder2 = arKolS(16)
                                            Else
                                                .AnzKoeder2 = 1
                                            End If
                                        End If
                                    End If

                                    If arKolS(17) = Chr(186) Or arKolS(17) = "Nein" Then
                                        .sKoederBez3 = ""
                                        .AnzKoeder3 = 0
                                    Else
                                        .sKoederBez3 = KoederSuchen(arKolS(17))
                                        .IdKoeder3 = arKolS(17)
                                        If .sKoederBez3 = "" Then
                                            .sKoederBez3 = "Unbekannt"
                                            .AnzKoeder3 = 1
                                        Else
                                            If IsNumeric(arKolS(18)) = True Then
                                                .AnzKoeder3 = arKolS(18)
                                            Else
                                                .AnzKoeder3 = 1
                                            End If
                                        End If
                                    End If

                                    ' Column 10 is a Falle id. Both Chr(186) and an id without a
                                    ' name give "Unbekannt".
                                    If arKolS(10) = Chr(186) Then
                                        .sFalleBez = "Unbekannt"
                                    Else
                                        .sFalleBez = FalleSuchen(arKolS(10))
                                        If .sFalleBez = "" Then _
                                            .sFalleBez = "Unbekannt"
                                    End If

                                    lMangelZahol += 1
                                    bHintergrund = True

                                End With
                            End If
                        Catch ex As Exception
                            DeaktIstAktiv = True
                            MsgBox(Err.Description)
                            DeaktIstAktiv = False
                        End Try

                    ElseIf Left(zeile, 3) = "DS7" Then

                        Try

                            Dim arKolS() As Object
                            arKolS = Split(zeile, vbTab)
                            ' Every DS7 row is appended without a status check. Column 1 goes to
                            ' IDFallegeb and column 2 to SBemerkung.
                            If Bemerkungszaehler <> 0 Then ReDim Preserve GespeicherteBemerkungen(Bemerkungszaehler)
                            With GespeicherteBemerkungen(Bemerkungszaehler)
                                .IDFallegeb = arKolS(1)
                                .SBemerkung = arKolS(2)
                                Bemerkungszaehler += 1
                            End With

                        Catch ex As Exception
                            DeaktIstAktiv = True
                            MsgBox(Err.Description)
                            DeaktIstAktiv = False
                        End Try

                    End If

                ElseIf Left(zeile, 4) = "DS21" Then

                    Try
                        Dim arKolS() As Object

                        arKolS = Split(zeile, vbTab)

                        ' Rows with at least five columns are appended to VorhMaengel: column 1 is
                        ' the IDAufgabe, and columns 3 and 4 are stored as "Ja" only when they
                        ' equal "Ja", otherwise as "".
                        If UBound(arKolS) >= 4 Then
                            If iMangelGefunden > 0 Then ReDim Preserve VorhMaengel(iMangelGefunden)
                            With VorhMaengel(iMangelGefunden)
                                .IDAufgabe = arKolS(1)

                                If arKolS(3) = "Ja" Then
                                    .IstGenehmigt = "Ja"
                                Else
                                    .IstGenehmigt = ""
                                End If

                                If arKolS(4) = "Ja" Then
                                    .IstErledigt = "Ja"
                                Else
                                    .IstErledigt = ""
                                End If

                            End With

                            iMangelGefunden = iMangelGefunden + 1

                        End If

                    Catch ex As Exception
                        DeaktIstAktiv = True
                        MsgBox(Err.Description)
                        DeaktIstAktiv = False
                    End Try

                ElseIf Left(zeile, 4) = "DS22" Then
                    Try
                        Dim arKolS() As Object

                        arKolS = Split(zeile, vbTab)

                        ' Only a row whose columns 1 and 2 equal sIDProjekt and sIDStandort sets
                        ' VorhBemerkung. With several matches the last one read wins, so a match
                        ' in the result file overrides matches in the Kontrolle files.
                        If UBound(arKolS) >= 3 Then
                            If arKolS(1) = sIDProjekt And arKolS(2) = sIDStandort Then VorhBemerkung = arKolS(3)
                        End If

                    Catch ex As Exception
                        DeaktIstAktiv = True
                        MsgBox(Err.Description)
                        DeaktIstAktiv = False
                    End Try

                End If
            Loop
            ' Set after each file, so reading any file at all makes the result True.
            bHintergrund = True
            reader.Close()
            reader = Nothing
        Next
        ' Element 0 exists after the reset even when no DS2 row was accepted, so the count comes
        ' from lLetzteStatNummer and is 0 in that case.
        If IsNothing(StVorhandeneDaten) = False Then
            AnzSchonKontrolliert = CInt(lLetzteStatNummer)
        Else
            AnzSchonKontrolliert = 0
        End If
        Return bHintergrund
    End Function

    ''' <summary>
    ''' Searches StVorhandeneDaten linearly for the first entry with this barcode and returns its
    ''' index, or -1. Entries with an empty barcode are skipped, so an empty sBArcode never matches
    ''' and every such DS2 row becomes a new entry.
    ''' </summary>
    Private Function DatenvorhandenNurGespeicherte(ByVal sBArcode As String) As Integer
        Dim i, iIndexFund As Integer
        i = 0
        iIndexFund = -1
        If IsNothing(StVorhandeneDaten) = True Then
        Else
            Do Until i = UBound(StVorhandeneDaten) + 1

                If StVorhandeneDaten(i).sBarcode = "" Then
                Else
                    If StVorhandeneDaten(i).sBarcode = sBArcode Then
                        iIndexFund = i
                        Exit Do
                    End If
                End If

                i = i + 1

            Loop
        End If
        Return iIndexFund
    End Function

    ''' <summary>
    ''' Rewrites KM.txt beside the executable with two lines, "KM=" plus Lok_KmStand and "Uhrzeit="
    ''' plus Uhrzeit, and updates LastKM and LastTime to match. Uhrzeit must parse as a de-DE date,
    ''' such as the dd.MM.yyyy HH:mm:ss text that KMDatenLesen writes; otherwise Date.Parse throws.
    ''' </summary>
    Public Function KMDateiSchreiben(ByVal Lok_KmStand As String, ByVal Uhrzeit As String) As Boolean
        Dim writer As System.IO.StreamWriter
        Dim oCultInf As Globalization.CultureInfo = New Globalization.CultureInfo("de-DE")
        Dim sPfad As String
        Dim strBinPfad As String
        strBinPfad = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        sPfad = strBinPfad & "\KM.txt"
        If IO.File.Exists(sPfad) = True Then _
            System.IO.File.Delete(sPfad)

        writer = New System.IO.StreamWriter(sPfad, False, System.Text.Encoding.Default)
        writer.WriteLine("KM=" & Lok_KmStand)
        LastKM = Lok_KmStand
        writer.WriteLine("Uhrzeit=" & Uhrzeit)
        LastTime = Date.Parse(Uhrzeit, oCultInf)

        writer.Close()
        oCultInf = Nothing
    End Function

    Public Function IstBefall(ByVal sBefall As String) As Integer

        ' Maps the code text to three classes. "0", "8888" and "10000" give 0. "7777", "8889",
        ' "6666", "6699", "6677" and "6688" give 2. Every other text, including "" and "3", gives
        ' 1. The comparison is on exact text, so "00" or " 0" give 1.
        If sBefall = "8888" Or sBefall = "10000" Or sBefall = "0" Then
            Return 0
        ElseIf sBefall = "7777" Or sBefall = "8889" Or sBefall = "6666" _
            Or sBefall = "6699" Or sBefall = "6677" Or sBefall = "6688" Then
            Return 2
        Else
            Return 1
        End If

    End Function

    ''' <summary>
    ''' Looks for IdKOeder in STKoederAlle and returns the Koederbez of the first match. If the
    ''' array is Nothing or has no match, lst_koeder.txt is searched instead. The result is "" when
    ''' neither knows the id. The quantity from the file lookup is not handed back to the caller.
    ''' </summary>
    Public Function KoederSuchen(ByVal IdKOeder As String) As String
        Dim i As Integer
        Dim sKoederBez As String

        i = 0
        sKoederBez = ""
        If IsNothing(STKoederAlle) = False Then
            ' The loop covers indices 0 to UBound inclusive. In the single-line If, the statements
            ' joined by ':' all belong to Then, so the assignment and Exit Do run only on a match.
            Do Until i = UBound(STKoederAlle) + 1

                If STKoederAlle(i).IDKoeder = IdKOeder Then _
                    sKoederBez = STKoederAlle(i).Koederbez : _
                    Exit Do

                i = i + 1

            Loop
            If sKoederBez = "" Then
                sKoederBez = KoederSuchenAusDatei(IdKOeder, "1")
            End If
        Else
            sKoederBez = KoederSuchenAusDatei(IdKOeder)
        End If
        Return sKoederBez
    End Function

    ''' <summary>
    ''' Scans SDatenpfad\lst_koeder.txt, a tab-separated file with the id in column 0, the name in
    ''' column 1 and a quantity in column 3. The first matching row sets the result and VorgMenge.
    ''' Without a match the result is "" and VorgMenge keeps its value. A matching row with fewer
    ''' than four columns throws, and so does a missing file.
    ''' </summary>
    Public Function KoederSuchenAusDatei(ByVal IDKOeder As String, Optional ByRef VorgMenge As String = "1") As String

        ' The initial bounds of ds do not matter, because Split replaces the array for every line.
        Dim ds(5) As Object
        Dim sKoederBez As String
        Dim reader As System.IO.StreamReader
        Dim zeile As String

        Dim sPfad As String
        sPfad = SDatenpfad & "\lst_koeder.txt"
        sKoederBez = ""
        reader = New System.IO.StreamReader(sPfad, System.Text.Encoding.Default)
        Do

            zeile = reader.ReadLine()
            If IsNothing(zeile) = True Then Exit Do
            ds = Split(zeile, vbTab)

            If IDKOeder = ds(0).ToString Then
                sKoederBez = ds(1).ToString
                VorgMenge = ds(3).ToString
                Exit Do
            End If

        Loop
        reader.Close()

        Return sKoederBez

    End Function

    ''' <summary>
    ''' Scans SDatenpfad\lst_soma.txt for the first row whose column 0 equals idMAssnahme and
    ''' returns its columns 3 and 4 through idKOederMass and VorgMenge. With no match, both ByRef
    ''' arguments keep the caller's values.
    ''' </summary>
    Public Sub KoederSuchenVonMassnahme(ByVal idMAssnahme As String, ByRef idKOederMass As String, ByRef VorgMenge As String)

        Dim ds(4) As Object
        Dim reader As System.IO.StreamReader
        Dim zeile As String
        Dim sPfad As String
        sPfad = SDatenpfad & "\lst_soma.txt"


        reader = New System.IO.StreamReader(sPfad, System.Text.Encoding.Default)
        Do
            zeile = reader.ReadLine()
            If IsNothing(zeile) = True Then Exit Do
            ds = Split(zeile, vbTab)


            If idMAssnahme = ds(0).ToString Then
                idKOederMass = ds(3).ToString
                VorgMenge = ds(4).ToString
                Exit Do
            End If

        Loop
        reader.Close()

    End Sub

    ''' <summary>
    ''' Returns column 0 of the fifth line of SDatenpfad\lst_anzorg.txt; the row is chosen by
    ''' position only, not by content. A file with fewer than five lines, or an empty first column
    ''' on that line, gives "0".
    ''' </summary>
    Public Function StarkerBEfallAusDatei() As String
        Dim ds(1) As String
        Dim reader As System.IO.StreamReader
        Dim zeile As String
        Dim sStarkerBefallID As String
        Dim i As Integer
        Dim sPfad As String

        sPfad = SDatenpfad & "\lst_anzorg.txt"
        sStarkerBefallID = ""
        i = 0
        reader = New System.IO.StreamReader(sPfad, System.Text.Encoding.Default)
        Do
            zeile = reader.ReadLine()
            If IsNothing(zeile) = True Then Exit Do
            i = i + 1

            ' Counting starts at 1 for the first line read, so i = 5 is the fifth line.
            If i = 5 Then
                ds = Split(zeile, vbTab)
                sStarkerBefallID = ds(0)
                Exit Do
            End If
        Loop
        reader.Close()

        If sStarkerBefallID = "" Then sStarkerBefallID = "0"
        Return sStarkerBefallID

    End Function

    ''' <summary>
    ''' Performs the same lst_koeder.txt lookup as KoederSuchenAusDatei and also returns column 4
    ''' through SEinheit, so a matching row must have at least five columns. Without a match, both
    ''' ByRef arguments keep their values.
    ''' </summary>
    Public Function KoederEinheitVorgSuchenausDatei(ByVal IDKOeder As String, ByRef SEinheit As String, ByRef VorgMenge As String) As String

        Dim ds(4) As Object
        Dim sKoederBez As String
        Dim reader As System.IO.StreamReader
        Dim zeile As String
        Dim sPfad As String
        sPfad = SDatenpfad & "\lst_koeder.txt"
        sKoederBez = ""
        reader = New System.IO.StreamReader(sPfad, System.Text.Encoding.Default)
        Do
            zeile = reader.ReadLine()
            If IsNothing(zeile) = True Then Exit Do
            ds = Split(zeile, vbTab)

            If IDKOeder = ds(0).ToString Then
                sKoederBez = ds(1).ToString
                VorgMenge = ds(3).ToString
                SEinheit = ds(4).ToString
                Exit Do
            End If

        Loop
        reader.Close()

        Return sKoederBez

    End Function

    ''' <summary>
    ''' Returns column 1 of the first lst_falle.txt row whose column 0 equals IDFalle, or "" when no
    ''' row matches. FalleSuchen uses it when STFallen cannot supply the name.
    ''' </summary>
    Private Function FalleSuchenAusDatei(ByVal IDFalle As String) As String

        Dim ds(4) As Object
        Dim sFalleBez As String
        Dim reader As System.IO.StreamReader
        Dim zeile As String
        Dim sPfad As String
        sPfad = SDatenpfad & "\lst_falle.txt"
        sFalleBez = ""
        reader = New System.IO.StreamReader(sPfad, System.Text.Encoding.Default)
        Do
            zeile = reader.ReadLine()

            If IsNothing(zeile) = True Then Exit Do

            ds = Split(zeile, vbTab)

            If IDFalle = ds(0).ToString Then
                sFalleBez = ds(1).ToString
                Exit Do
            End If

        Loop
        reader.Close()

        Return sFalleBez
    End Function

    ''' <summary>
    ''' Reads SDatenpfad\lst_raum.txt, where column 0 is the room id. The first match returns column
    ''' 5 and writes column 6 to SEbene, so that row needs at least seven columns. Without a match,
    ''' "" is returned and SEbene is left unchanged.
    ''' </summary>
    Public Function GebauedevonRaumSuchenAusDatei(ByVal sRaum As String, ByRef SEbene As String) As String

        Dim ds(4) As Object
        Dim sGebaeude As String
        Dim reader As System.IO.StreamReader
        Dim zeile As String
        Dim sPfad As String
        sPfad = SDatenpfad & "\lst_raum.txt"
        sGebaeude = ""
        reader = New System.IO.StreamReader(sPfad, System.Text.Encoding.Default)
        Do
            zeile = reader.ReadLine()
            If IsNothing(zeile) = True Then Exit Do
            ds = Split(zeile, vbTab)
            If sRaum = ds(0) Then
                sGebaeude = ds(5)
                SEbene = ds(6)
                Exit Do
            End If

        Loop
        reader.Close()

        Return sGebaeude
    End Function

    ''' <summary>
    ''' Uses the same two-stage lookup as KoederSuchen: STFallen first, then lst_falle.txt. Returns
    ''' "" when neither has idFalle.
    ''' </summary>
    Public Function FalleSuchen(ByVal idFalle As String) As String

        Dim i As Integer
        Dim sFalleBez As String

        i = 0
        sFalleBez = ""
        If IsNothing(STFallen) = False Then
            Do Until i = UBound(STFallen) + 1

                If STFallen(i).IDFalle = idFalle Then _
                    sFalleBez = STFallen(i).FalleBez : _
                    Exit Do

                i = i + 1

            Loop
            If sFalleBez = "" Then
                sFalleBez = FalleSuchenAusDatei(idFalle)
            End If
        Else
            sFalleBez = FalleSuchenAusDatei(idFalle)
        End If
        Return sFalleBez

    End Function

    ''' <summary>
    ''' Resolves a room's building and level. It checks the shared RaumD list first, matching both
    ''' room and project. When the building is still "" or "0", it falls back to lst_raum.txt,
    ''' matching the room alone. Both ByRef outputs are cleared first, so nothing carries over from
    ''' an earlier room.
    ''' </summary>
    Public Sub GebaeudeEbeneVonRaum(ByVal sIDRaum As String, ByVal sidprojekt As String, ByRef sGebaeude As String, ByRef sEbene As String, ByVal SIDStandort As String)

        Dim i As Integer
        ' A separate instance performs the file fallback. It shares all globals, and its own
        ' AktuelleDatei plays no part in the lookup.
        Dim OD As New clsSchreiben
        i = 0
        sGebaeude = ""
        sEbene = ""
        If sIDRaum <> "" Then
            If IsNothing(RaumD) = True Then
                ' When RaumD is Nothing, frmStart.ListeRaum is called with the room list file and
                ' this lookup's Standort and project, and RaumD is checked again right after.
                frmStart.ListeRaum(SDatenpfad & "\lst_raum.txt", SIDStandort, sidprojekt, True, "")
            End If
            If IsNothing(RaumD) = False Then
                ' Stops at the first entry with the same room and project. A room id that appears
                ' under several projects is distinguished only by the project.
                Do Until i = UBound(RaumD) + 1

                    With RaumD(i)
                        If .IDRAUM = sIDRaum Then
                            If .IDProjekt = sidprojekt Then
                                sGebaeude = .IDGebaeude
                                sEbene = .IDEbene
                                Exit Do
                            End If

                        End If
                    End With
                    i = i + 1
                Loop
            Else
                sGebaeude = ""
                sEbene = ""
            End If
        End If
        ' This fallback also runs for an empty sIDRaum; the file is then searched for an empty
        ' room id.
        If sGebaeude = "" Or sGebaeude = "0" Then
            sGebaeude = OD.GebauedevonRaumSuchenAusDatei(sIDRaum, sEbene)
        End If
        OD = Nothing
    End Sub

    ''' <summary>
    ''' Keeps only the characters that IsNumeric accepts one at a time, then converts the remainder
    ''' to Long. "A1b2" becomes "12" and then 12, and a string with no digits gives 0. A run of
    ''' digits too long for Long makes CLng throw.
    ''' </summary>
    Public Function BuchstabenEntfernen(ByVal sQuell As String) As Long

        Dim i As Integer
        Dim sbuchstabe As String
Lokigehzurueck1:
        For i = 1 To Len(sQuell)
            sbuchstabe = Mid(sQuell, i, 1)
            If IsNumeric(sbuchstabe) <> True Then
                ' Removing character i shifts the rest left, so the scan restarts from the first
                ' character. "A1b2" goes to "1b2" and then to "12".
                sQuell = Left(sQuell, i - 1) & Right(sQuell, Len(sQuell) - i)
                GoTo Lokigehzurueck1
            End If
        Next

        If sQuell <> "" Then
            Return CLng(sQuell)
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Returns the highest station number among the matching entries plus 1. Each non-empty filter
    ''' argument must equal the entry's field, and an empty argument matches everything. SStationen
    ''' and stNeueDaten always take part; StVorhandeneDaten takes part only when
    ''' STEinstellungen(22).chStatus is True. Matching stations 3 and 7 plus a new entry 9 give 10.
    ''' As a side effect, each visited entry's StatNrSucheRelevant holds the filter result.
    ''' </summary>
    Public Function letzteStatNummer(ByVal sIDZielorg As String, ByVal sIDEbene As String, ByVal sIDGebauede As String, ByVal sidStandort As String, ByVal sIDProjekt As String) As Long
        Dim lOld As Long
        Dim lNEu As Long
        Dim i As Integer
        i = 0
        lOld = 0
        Dim lAltStationsNummer As Long
        Dim arStNummerSonTeL() As String
        lNEu = 0

        lAltStationsNummer = 0
        If IsNothing(SStationen) = False Then
            ' Each filter is checked on its own, and a single mismatch is enough to exclude the
            ' entry.
            Do Until i = UBound(SStationen) + 1

                With SStationen(i)
                    .StatNrSucheRelevant = True
                    If sIDZielorg <> "" Then
                        If .IDZielOrg <> sIDZielorg Then _
                        .StatNrSucheRelevant = False
                    End If
                    If sIDEbene <> "" Then
                        If .idEbene <> sIDEbene Then _
                        .StatNrSucheRelevant = False
                    End If
                    If sIDGebauede <> "" Then
                        If .idGebaeude <> sIDGebauede Then _
                        .StatNrSucheRelevant = False
                    End If
                    If sidStandort <> "" Then
                        If .IDStandort <> sidStandort Then _
                        .StatNrSucheRelevant = False
                    End If

                    If .StatNrSucheRelevant = True Then
                        ' sIdentplatz can take three forms. Numeric text is used directly. Dotted
                        ' text uses its last part, so "A.12" gives 12 and "A.B" gives 0. Anything
                        ' else keeps only its digits, so "P7" gives 7.
                        If IsNumeric(.sIdentplatz) = True Then
                            lNEu = CLng(.sIdentplatz)
                        Else
                            If InStr(.sIdentplatz, ".") > 0 Then

                                arStNummerSonTeL = Split(.sIdentplatz, ".")
                                If IsNumeric(arStNummerSonTeL(UBound(arStNummerSonTeL))) Then
                                    lNEu = CLng(arStNummerSonTeL(UBound(arStNummerSonTeL)))
                                Else
                                    lNEu = 0
                                End If

                            Else
                                lNEu = BuchstabenEntfernen(.sIdentplatz)
                            End If
                        End If
                    End If
                    ' A number already recorded for this barcode in StVorhandeneDaten overrides
                    ' the one derived from sIdentplatz. StationsnummerAusKontrollierten returns 0
                    ' when no number is recorded, which leaves the derived value in place.
                    If .StatNrSucheRelevant = True Then lAltStationsNummer = StationsnummerAusKontrollierten(.sBarcode) Else lAltStationsNummer = 0
                    If lAltStationsNummer <> 0 Then lNEu = lAltStationsNummer
                    If lNEu > lOld Then _
                    lOld = lNEu
                End With
                i = i + 1

            Loop
        End If

        i = 0
        If IsNothing(stNeueDaten) = False Then
            ' Uses the same four filters on stNeueDaten's own field names, and compares
            ' lnStationsnummer directly.
            Do Until i = UBound(stNeueDaten) + 1

                With stNeueDaten(i)
                    .StatNrSucheRelevant = True
                    If sIDZielorg <> "" Then
                        If .sIDSchaedling <> sIDZielorg Then _
                        .StatNrSucheRelevant = False
                    End If
                    If sIDEbene <> "" Then
                        If .sidEbene <> sIDEbene Then _
                        .StatNrSucheRelevant = False
                    End If
                    If sIDGebauede <> "" Then
                        If .sIDGebaeude <> sIDGebauede Then _
                        .StatNrSucheRelevant = False
                    End If
                    If sidStandort <> "" Then
                        If .sIdStandort <> sidStandort Then _
                        .StatNrSucheRelevant = False
                    End If
                    If .StatNrSucheRelevant = True Then If .lnStationsnummer > lOld Then _
                    lOld = .lnStationsnummer

                End With
                i = i + 1

            Loop
        End If

        i = 0
        ' Setting 22 decides whether already controlled entries count toward the maximum.
        If STEinstellungen(22).chStatus = True Then

            If IsNothing(StVorhandeneDaten) = False Then
                Do Until i = UBound(StVorhandeneDaten) + 1

                    With StVorhandeneDaten(i)

                        .StatNrSucheRelevant = True
                        If sIDZielorg <> "" Then
                            If .sIDSchaedling <> sIDZielorg Then _
                            .StatNrSucheRelevant = False
                        End If
                        If sIDEbene <> "" Then
                            If .sIDEbene <> sIDEbene Then _
                            .StatNrSucheRelevant = False
                        End If
                        If sIDGebauede <> "" Then
                            If .sIdGebaeude <> sIDGebauede Then _
                            .StatNrSucheRelevant = False
                        End If
                        If sidStandort <> "" Then
                            If .IDStandort <> sidStandort Then _
                            .StatNrSucheRelevant = False
                        End If
                        If .StatNrSucheRelevant = True Then If .Stationsnummer > lOld Then _
                        lOld = .Stationsnummer

                    End With
                    i = i + 1

                Loop
            End If
        End If

        ' The result is one above the largest number seen. lOld starts at 0, so the smallest
        ' result is 1.
        Return lOld + 1
    End Function

    ''' <summary>
    ''' Returns the Stationsnummer of the first StVorhandeneDaten entry with this barcode, or 0 if
    ''' there is none. Expects StVorhandeneDaten to be allocated.
    ''' </summary>
    Private Function StationsnummerAusKontrollierten(ByVal sBarcode As String) As Long
        Dim i As Integer

        i = 0
        StationsnummerAusKontrollierten = 0
        Do Until i = UBound(StVorhandeneDaten) + 1

            If sBarcode = StVorhandeneDaten(i).sBarcode Then
                StationsnummerAusKontrollierten = StVorhandeneDaten(i).Stationsnummer
                Exit Do
            End If

            i = i + 1

        Loop

    End Function

    ''' <summary>
    ''' Shared, so it can be called without an instance. Returns the last write time of
    ''' SDatenpfad\WM_fallegeb.txt formatted as dd.MM.yyyy HH:mm:ss, or "unbekannt" when reading it
    ''' throws.
    ''' </summary>
    Public Shared Function ListendatumErmitteln() As String
        Dim sTIMEStamp As String
        Dim Testdatei As String = SDatenpfad & "\WM_fallegeb.txt"
        Try
            sTIMEStamp = Strings.Format(IO.File.GetLastWriteTime(Testdatei), "dd.MM.yyyy HH:mm:ss")
        Catch ex As Exception
            sTIMEStamp = "unbekannt"

        End Try
        Return sTIMEStamp

    End Function

    ''' <summary>
    ''' Rewrites SDatenpfad\Version.txt with one line: 104 followed by the CameraNet.exe path under
    ''' sKameraPfad. It then records a DS9 line through DS_Schreiben. VorhandeneDatenwiedereinlesen
    ''' skips DS9 lines when reading back.
    ''' </summary>
    Public Sub VersionSchreiben()
        Dim blan As Boolean
        Dim writerVer As System.IO.StreamWriter

        Dim sPfad As String
        sPfad = SDatenpfad & "\Version.txt"
        If IO.File.Exists(sPfad) = True Then _
            System.IO.File.Delete(sPfad)

        writerVer = New System.IO.StreamWriter(sPfad, False, System.Text.Encoding.Default)
        writerVer.WriteLine("104 " & sKameraPfad & "\CameraNet.exe")
        writerVer.Close()
        ' The DS9 line carries 104 and ListendatumErmitteln's timestamp. If DS_Schreiben creates a
        ' new result file instead of writing, this line is not written on this call; blan receives
        ' that flag and is not read.
        DS_Schreiben("DS9" & vbTab & "104" & vbTab & ListendatumErmitteln(), blan)
    End Sub

    ''' <summary>
    ''' Loads INI.txt beside the executable as Key=Value lines into GeraeteName, sKameraPfad,
    ''' sDSPfad, pAnzDS and WelchesGeraet; unknown keys are ignored. If the file is missing, or
    ''' GeraeteName stays empty (the file is then deleted), the user is asked for a name and a new
    ''' INI.txt with fixed defaults is written. SDatenpfad is assigned only in that setup branch.
    ''' </summary>
    Public Function IniDatenLesen() As Boolean
        On Error GoTo Fehler
        Dim sPfad As String
        Dim Zeile As String
        Dim ins() As Object
        Dim arMLZwei(2) As Object
        Dim writer As System.IO.StreamWriter
        Dim reader As System.IO.StreamReader
        Dim strBinPfad As String
        Dim sinputBox As String
        strBinPfad = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        sPfad = strBinPfad & "\INI.txt"
        If System.IO.File.Exists(sPfad) = True Then
            reader = New System.IO.StreamReader(sPfad, System.Text.Encoding.Default)
            Do
                Zeile = reader.ReadLine()

                If IsNothing(Zeile) = True Then Exit Do
                ' Split breaks at every "=", so "Name=a=b" yields "a" as the value. A line without
                ' "=" has no element 1, which raises an error and jumps to Fehler.
                ins = Split(Zeile, "=")
                If ins(0) = "Name" Then
                    GeraeteName = ins(1)
                ElseIf ins(0) = "SyncPfad" Then
                    sKameraPfad = ins(1)
                ElseIf ins(0) = "DS" Then
                    sDSPfad = ins(1)
                ElseIf ins(0) = "AnzDS" Then
                    pAnzDS = ins(1)
                ElseIf ins(0) = "GeraeteArt" Then
                    WelchesGeraet = ins(1)
                End If

            Loop
            reader.Close()
            ' An INI.txt without a usable Name line is treated as if it did not exist.
            If GeraeteName = "" Then
                System.IO.File.Delete(sPfad)
                DeaktIstAktiv = True
                Application.DoEvents()
                DeaktIstAktiv = False
                ' Jumps into the setup branch below, exactly as if the file had never existed.
                GoTo Anmelden
            End If
        Else
Anmelden:
            Input_Box.ShowDialog()
            sinputBox = Input_Box.txtMeldung.Text
            Input_Box.Close()
            ' An empty name ends the application instead of writing INI.txt.
            If sinputBox = "" Then
                Application.Exit()
            Else


                ' storage card\ is a relative path resolved against the current directory. The DS
                ' folder is created only when that folder already exists.
                If System.IO.Directory.Exists("storage card\") = True Then
                    If System.IO.Directory.Exists("storage card\DS\") = False Then
                        Dim addDir As IO.DirectoryInfo = System.IO.Directory.CreateDirectory("storage card\DS\")
                        addDir = Nothing
                    End If
                End If

                ' The written values must agree with the globals assigned below, because the next
                ' start reads them back from this file.
                writer = New System.IO.StreamWriter(sPfad, False, System.Text.Encoding.Default)
                writer.WriteLine("Name=" & sinputBox.ToString)

                writer.WriteLine("SyncPfad=" & "\DRAVATRO_ERG\M3SkyCamera")
                writer.WriteLine("DS=" & "Storage Card\DS")
                writer.WriteLine("AnzDS=30")
                writer.WriteLine("GeraeteArt=M3")

                SDatenpfad = ".\DRAVATRO_ERG"
                sKameraPfad = "\DRAVATRO_ERG\M3SkyCamera"
                sDSPfad = "Storage Card\DS"
                pAnzDS = 30

                GeraeteName = sinputBox.ToString
                WelchesGeraet = "M3"
                writer.Close()
            End If
        End If
        Exit Function
' Shows the error and then closes whichever streams are open. On Error Resume Next keeps a failing
' Close from raising a second error.
Fehler:
        DeaktIstAktiv = True
        MsgBox(Err.Description)
        DeaktIstAktiv = False

        On Error Resume Next
        If Not writer Is Nothing Then writer.Close()
        If Not reader Is Nothing Then reader.Close()
    End Function

    ''' <summary>
    ''' Reads KM.txt beside the executable: the KM= line sets LastKM, and the Uhrzeit= line is
    ''' parsed with de-DE into LastTime. Returns True only when the file existed and was read. A
    ''' missing file is created with KM=0 and the current time; LastKM and LastTime stay untouched
    ''' and the result is False.
    ''' </summary>
    Public Function KMDatenLesen() As Boolean
        On Error GoTo Fehler
        Dim sPfad As String
        Dim Zeile As String
        Dim ins() As Object
        Dim arMLZwei(2) As Object
        Dim writerKm As System.IO.StreamWriter
        Dim reader As System.IO.StreamReader
        Dim strBinPfad As String
        Dim oCultInf As Globalization.CultureInfo = New Globalization.CultureInfo("de-DE")
        sPfad = ""
        strBinPfad = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        sPfad = strBinPfad & "\KM.txt"
        If System.IO.File.Exists(sPfad) = True Then
            reader = New System.IO.StreamReader(sPfad)
            Do
                Zeile = reader.ReadLine()

                If IsNothing(Zeile) = True Then Exit Do
                ins = Split(Zeile, "=")
                ' Lines other than KM= and Uhrzeit= are ignored. A later line with the same key
                ' overwrites the earlier value.
                If ins(0) = "KM" Then
                    LastKM = ins(1)
                ElseIf ins(0) = "Uhrzeit" Then
                    LastTime = Date.Parse(ins(1), oCultInf)


                End If

            Loop
            reader.Close()
            KMDatenLesen = True
        Else
            writerKm = New System.IO.StreamWriter(sPfad, False, System.Text.Encoding.Default)
            writerKm.WriteLine("KM=" & 0)
            ' Uses the dd.MM.yyyy HH:mm:ss form that the de-DE parse above accepts on the next
            ' start.
            writerKm.WriteLine("Uhrzeit=" & Strings.Format(Now, "dd.MM.yyyy HH:mm:ss"))
            writerKm.Close()
        End If
        oCultInf = Nothing
        Exit Function
Fehler:
        DeaktIstAktiv = True
        MsgBox(Err.Description)
        DeaktIstAktiv = False
        On Error Resume Next
        If Not writerKm Is Nothing Then writerKm.Close()
        If Not reader Is Nothing Then reader.Close()
        oCultInf = Nothing
    End Function

    ''' <summary>
    ''' Reads Einstellungen.txt beside the executable, creating it through
    ''' clsEinstellungen.KontrollreihenfolgeSchreiben when it is missing. Rows tagged "Kontrolle" in
    ''' column 0 fill KontrolleintraegeKontrolle, and rows tagged "KontrolleAufstellen" fill
    ''' KontrolleintraegeAufstellen_Kontrolle, each in file order from index 0. Columns 1 to 4 hold
    ''' name, order, activation and label. Entries 0 to 10 of the array chosen by
    ''' BKontrolle_Aufstellen are then copied into Kontrolleintraege.
    ''' </summary>
    Public Sub KontrollreihenfolgeLesen(ByVal BKontrolle_Aufstellen As Boolean)
        On Error GoTo Fehler
        Dim sPfad As String
        Dim Zeile As String
        Dim strNachfolge() As String
        Dim AktuelleZeile As Integer
        Dim iOpNr As Integer
        Dim oEinstellungen As clsEinstellungen
        ReDim strNachfolge(6)
        oEinstellungen = New clsEinstellungen
        iOpNr = 0
        sPfad = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        sPfad = sPfad & "\Einstellungen.txt"
        If Dateivorhanden(sPfad) = False Then _
            oEinstellungen.KontrollreihenfolgeSchreiben()
        ' The file is read twice, once per row tag, and the target index starts at 0 each time.
        Dim oReader As System.IO.StreamReader = New System.IO.StreamReader(sPfad, System.Text.Encoding.Default)
        Do
            Zeile = oReader.ReadLine()

            If IsNothing(Zeile) = True Then Exit Do

            strNachfolge = Split(Zeile, vbTab)
            If strNachfolge(0) = "Kontrolle" Then

                With KontrolleintraegeKontrolle(iOpNr)
                    ' Column 3 holds "true" or "false" in the rows that
                    ' AufstellenKontrolleErgaenzen writes.
                    .KontrAktiviert = strNachfolge(3)
                    .KontrReihenfolge = strNachfolge(2)
                    .sBezeichnung = strNachfolge(4)
                    .sName = strNachfolge(1)
                End With
                iOpNr = iOpNr + 1
            End If
            AktuelleZeile = AktuelleZeile + 1
        Loop
        oReader.Close()
        ' The second pass resets both counters, so AktuelleZeile ends up as the file's total line
        ' count.
        iOpNr = 0
        AktuelleZeile = 0
        oReader = New System.IO.StreamReader(sPfad, System.Text.Encoding.Default)
        Do
            Zeile = oReader.ReadLine()

            If IsNothing(Zeile) = True Then Exit Do

            strNachfolge = Split(Zeile, vbTab)
            If strNachfolge(0) = "KontrolleAufstellen" Then
                With KontrolleintraegeAufstellen_Kontrolle(iOpNr)
                    .KontrAktiviert = strNachfolge(3)
                    .KontrReihenfolge = strNachfolge(2)
                    .sBezeichnung = strNachfolge(4)
                    .sName = strNachfolge(1)
                End With
                iOpNr = iOpNr + 1
            End If
            AktuelleZeile = AktuelleZeile + 1
        Loop
        oReader.Close()
        ' A file of exactly 9 lines gets entries 9 and 10 added in memory to both arrays: ch10 "2.
        ' Köder" and ch11 "3. Köder", both disabled. The file itself is not changed.
        If AktuelleZeile = 9 Then
            With KontrolleintraegeAufstellen_Kontrolle(AktuelleZeile)
                .KontrAktiviert = False
                .KontrReihenfolge = 9
                .sBezeichnung = "2. Köder"
                .sName = "ch10"
            End With
            With KontrolleintraegeKontrolle(AktuelleZeile)
                .KontrAktiviert = False
                .KontrReihenfolge = 9
                .sBezeichnung = "2. Köder"
                .sName = "ch10"
            End With
            AktuelleZeile = 10
            With KontrolleintraegeAufstellen_Kontrolle(AktuelleZeile)
                .KontrAktiviert = False
                .KontrReihenfolge = 10
                .sBezeichnung = "3. Köder"
                .sName = "ch11"
            End With
            With KontrolleintraegeKontrolle(AktuelleZeile)
                .KontrAktiviert = False
                .KontrReihenfolge = 10
                .sBezeichnung = "3. Köder"
                .sName = "ch11"
            End With

        End If

        If BKontrolle_Aufstellen = True Then

            AktuelleZeile = 0
            ' Copies indices 0 to 10, eleven entries in all, so both source arrays must hold at
            ' least that many.
            Do Until AktuelleZeile = 11
                Kontrolleintraege(AktuelleZeile).KontrAktiviert = KontrolleintraegeAufstellen_Kontrolle(AktuelleZeile).KontrAktiviert
                Kontrolleintraege(AktuelleZeile).KontrReihenfolge = KontrolleintraegeAufstellen_Kontrolle(AktuelleZeile).KontrReihenfolge
                Kontrolleintraege(AktuelleZeile).sBezeichnung = KontrolleintraegeAufstellen_Kontrolle(AktuelleZeile).sBezeichnung
                Kontrolleintraege(AktuelleZeile).sName = KontrolleintraegeAufstellen_Kontrolle(AktuelleZeile).sName
                AktuelleZeile = AktuelleZeile + 1
            Loop
        Else
            AktuelleZeile = 0
            Do Until AktuelleZeile = 11
                Kontrolleintraege(AktuelleZeile).KontrAktiviert = KontrolleintraegeKontrolle(AktuelleZeile).KontrAktiviert
                Kontrolleintraege(AktuelleZeile).KontrReihenfolge = KontrolleintraegeKontrolle(AktuelleZeile).KontrReihenfolge
                Kontrolleintraege(AktuelleZeile).sBezeichnung = KontrolleintraegeKontrolle(AktuelleZeile).sBezeichnung
                Kontrolleintraege(AktuelleZeile).sName = KontrolleintraegeKontrolle(AktuelleZeile).sName
                AktuelleZeile = AktuelleZeile + 1
            Loop
        End If
        oEinstellungen = Nothing
        Exit Sub
Fehler:
        DeaktIstAktiv = True
        MsgBox(Err.Description)
        DeaktIstAktiv = False
        oEinstellungen = Nothing
    End Sub

    ''' <summary>
    ''' When Einstellungen.txt has fewer than 12 lines, rewrites it with its old lines first,
    ''' followed by the eleven default KontrolleAufstellen rows. A file with 11 Kontrolle rows, for
    ''' example, grows to 22 lines, and KontrollreihenfolgeLesen can then fill both arrays. A
    ''' missing file is left alone.
    ''' </summary>
    Public Sub AufstellenKontrolleErgaenzen()
        On Error GoTo Fehler
        Dim sPfad As String

        Dim writer As System.IO.StreamWriter
        Dim reader As System.IO.StreamReader
        Dim i As Integer
        Dim AktuelleZeile As Integer
        Dim sReihen() As String
        ReDim sReihen(100)
        sPfad = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        sPfad = sPfad & "\Einstellungen.txt"

        If System.IO.File.Exists(sPfad) = True Then
            i = 0
            reader = New System.IO.StreamReader(sPfad, System.Text.Encoding.Default)
            Do
                ' Reading stops at the first empty line or at end of file, because the Nothing
                ' returned at end of file compares equal to "". Lines after a blank line are
                ' therefore neither counted nor written back. sReihen holds 101 lines, and more
                ' than that raises an error into Fehler.
                sReihen(i) = reader.ReadLine()
                If sReihen(i) = "" Then Exit Do
                i = i + 1
            Loop
            reader.Close()
            AktuelleZeile = i
            ' Twelve or more lines counts as already complete, and the file is left untouched.
            If AktuelleZeile < 12 Then
                System.IO.File.Delete(sPfad)
                DeaktIstAktiv = True
                Application.DoEvents()
                DeaktIstAktiv = False

                writer = New System.IO.StreamWriter(sPfad, False, System.Text.Encoding.Default)
                i = 0
                Do Until i = AktuelleZeile
                    writer.WriteLine(sReihen(i))
                    i = i + 1
                Loop
                ' Columns are tag, name, order, activation and label, the layout that
                ' KontrollreihenfolgeLesen reads back.
                writer.WriteLine("KontrolleAufstellen" & vbTab & "ch9" & vbTab & "0" & vbTab & "true" & vbTab & "Schädling")
                writer.WriteLine("KontrolleAufstellen" & vbTab & "ch1" & vbTab & "1" & vbTab & "true" & vbTab & "Köderwechsel")
                writer.WriteLine("KontrolleAufstellen" & vbTab & "ch10" & vbTab & "2" & vbTab & "true" & vbTab & "2. Köder")
                writer.WriteLine("KontrolleAufstellen" & vbTab & "ch6" & vbTab & "3" & vbTab & "true" & vbTab & "Fallenwechsel")
                writer.WriteLine("KontrolleAufstellen" & vbTab & "ch2" & vbTab & "4" & vbTab & "true" & vbTab & "Zustand Station")
                writer.WriteLine("KontrolleAufstellen" & vbTab & "ch3" & vbTab & "5" & vbTab & "true" & vbTab & "Mangel")
                writer.WriteLine("KontrolleAufstellen" & vbTab & "ch4" & vbTab & "6" & vbTab & "true" & vbTab & "Maßnahme")
                writer.WriteLine("KontrolleAufstellen" & vbTab & "ch7" & vbTab & "7" & vbTab & "true" & vbTab & "Koordinaten")
                writer.WriteLine("KontrolleAufstellen" & vbTab & "ch5" & vbTab & "8" & vbTab & "false" & vbTab & "Neuer Barcode")
                writer.WriteLine("KontrolleAufstellen" & vbTab & "ch8" & vbTab & "9" & vbTab & "false" & vbTab & "Platznummer")
                writer.WriteLine("KontrolleAufstellen" & vbTab & "ch11" & vbTab & "10" & vbTab & "false" & vbTab & "3. Köder")
                writer.Close()
            End If
        End If
        Exit Sub
Fehler:
        DeaktIstAktiv = True
        MsgBox(Err.Description)
        DeaktIstAktiv = False
        If Not writer Is Nothing Then writer.Close()
        If Not reader Is Nothing Then reader.Close()
    End Sub

    ''' <summary>
    ''' Fills STEinstellungen(0..27) from Sonst_Einst.txt beside the executable, one tab-separated
    ''' line per index holding control name, status and tab page index. Entries 15 and 18 hold an
    ''' integer iStatus; all others hold a Boolean chStatus. Without the file, every entry gets a
    ''' built-in default. A shorter file keeps what it has and fills the rest from the same
    ''' defaults, for indices 12 and up.
    ''' </summary>
    Public Sub EinstellungenLesen()
        On Error GoTo Fehler
        Dim sPfad As String
        Dim i As Integer
        Dim sReihen As String
        Dim sSteuerung() As String
        ReDim sSteuerung(2)
        Dim reader As System.IO.StreamReader

        sPfad = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        sPfad = sPfad & "\Sonst_Einst.txt"
        ' The array holds 28 entries, indices 0 to 27; letzteStatNummer reads entry 22 from it.
        ReDim STEinstellungen(27)
        If System.IO.File.Exists(sPfad) = False Then
            ' This default set applies when the file is absent. The same values for entries 12 to
            ' 27 appear again below for a short file.
            With STEinstellungen(0)
                .sNameSteuerelement = "chRaumKontrolle"
                .chStatus = True
                .iTabPageIndex = 2
            End With
            With STEinstellungen(1)
                .sNameSteuerelement = "chEbeneKontrolle"
                .chStatus = True
                .iTabPageIndex = 2
            End With
            With STEinstellungen(2)
                .sNameSteuerelement = "chGebaeudeKontrolle"
                .chStatus = True
                .iTabPageIndex = 2
            End With
            With STEinstellungen(3)
                .sNameSteuerelement = "chStandortKontrolle"
                .chStatus = True
                .iTabPageIndex = 2
            End With
            With STEinstellungen(4)
                .sNameSteuerelement = "chKoeder"
                .chStatus = True
                .iTabPageIndex = 1
            End With
            With STEinstellungen(5)
                .sNameSteuerelement = "chFalle"
                .chStatus = True
                .iTabPageIndex = 1
            End With
            With STEinstellungen(6)
                .sNameSteuerelement = "chKoederVerfall"
                .chStatus = True
                .iTabPageIndex = 2
            End With
            With STEinstellungen(7)
                .sNameSteuerelement = "chFalleVerfall"
                .chStatus = True
                .iTabPageIndex = 2
            End With

            With STEinstellungen(8)
                .sNameSteuerelement = "chBarTest"
                .chStatus = True
                .iTabPageIndex = 2
            End With
            With STEinstellungen(9)
                .sNameSteuerelement = "chUVKW"
                .chStatus = True
                .iTabPageIndex = 1
            End With
            With STEinstellungen(10)
                .sNameSteuerelement = "chUVFW"
                .chStatus = True
                .iTabPageIndex = 1
            End With
            With STEinstellungen(11)
                .sNameSteuerelement = "chUVFS"
                .chStatus = True
                .iTabPageIndex = 1
            End With

            With STEinstellungen(12)
                .sNameSteuerelement = "chBemerkung"
                .chStatus = True
                .iTabPageIndex = 1
            End With
            With STEinstellungen(13)
                .sNameSteuerelement = "chNummern"
                .chStatus = True
                .iTabPageIndex = 5
            End With
            With STEinstellungen(14)
                .sNameSteuerelement = "chNumSchaedling"
                .chStatus = True
                .iTabPageIndex = 5
            End With
            With STEinstellungen(15)
                .sNameSteuerelement = "opStandort"
                .iStatus = 0
                .iTabPageIndex = 5
            End With
            With STEinstellungen(16)
                .sNameSteuerelement = "chMaengel"
                .chStatus = False
                .iTabPageIndex = 6
            End With
            With STEinstellungen(17)
                .sNameSteuerelement = "chKM"
                .chStatus = False
                .iTabPageIndex = 6
            End With
            With STEinstellungen(18)
                .sNameSteuerelement = "chStandard"
                .iStatus = 1
                .iTabPageIndex = 6
            End With
            With STEinstellungen(19)
                .sNameSteuerelement = "chReihenfolgezwang"
                .chStatus = False
                .iTabPageIndex = 6
            End With
            With STEinstellungen(20)
                .sNameSteuerelement = "chBedarfKoeder"
                .chStatus = False
                .iTabPageIndex = 6
            End With

            With STEinstellungen(21)
                .sNameSteuerelement = "chCharge"
                .chStatus = False
                .iTabPageIndex = 6
            End With
            With STEinstellungen(22)
                .sNameSteuerelement = "chAufst_Kontr"
                .chStatus = False
                .iTabPageIndex = 2
            End With
            With STEinstellungen(23)
                .sNameSteuerelement = "chListeAusblenden"
                .chStatus = False
                .iTabPageIndex = 7
            End With
            With STEinstellungen(24)
                .sNameSteuerelement = "ckBefallKoederwechsel"
                .chStatus = False
                .iTabPageIndex = 7
            End With
            With STEinstellungen(25)
                .sNameSteuerelement = "chKeineDoppeltMeldung"
                .chStatus = False
                .iTabPageIndex = 7
            End With
            With STEinstellungen(26)
                .sNameSteuerelement = "chFertig"
                .chStatus = True
                .iTabPageIndex = 2
            End With
            With STEinstellungen(27)
                .sNameSteuerelement = "chFangAusblenden"
                .chStatus = False
                .iTabPageIndex = 7
            End With
        Else

            reader = New System.IO.StreamReader(sPfad, System.Text.Encoding.Default)

            ' i starts at 0 as a fresh local. At most 28 lines are read, and line n goes to entry
            ' n, so the line order must match the indices.
            Do Until i = 28

                sReihen = reader.ReadLine()

                If IsNothing(sReihen) = True Then Exit Do
                sSteuerung = Split(sReihen, vbTab)

                If i = 15 Or i = 18 Then
                    STEinstellungen(i).sNameSteuerelement = sSteuerung(0)
                    STEinstellungen(i).iStatus = sSteuerung(1)
                    STEinstellungen(i).iTabPageIndex = sSteuerung(2)
                Else
                    STEinstellungen(i).sNameSteuerelement = sSteuerung(0)
                    STEinstellungen(i).chStatus = sSteuerung(1)
                    STEinstellungen(i).iTabPageIndex = sSteuerung(2)
                End If

                i = i + 1

            Loop
            reader.Close()
            ' The nested checks give defaults to entries i through 27 only. With 20 lines read, i
            ' is 20, so entries 20 to 27 are set while 12 to 19 keep the file's values. Entry 12
            ' is the lowest entry that can be defaulted; for fewer than 12 lines, entries i to 11
            ' stay as ReDim left them.
            If i < 28 Then 'neue Einträge
                If i <> 27 Then
                    If i <> 26 Then
                        If i <> 25 Then
                            If i <> 24 Then
                                If i <> 23 Then
                                    If i <> 22 Then
                                        If i <> 21 Then
                                            If i <> 20 Then
                                                If i <> 19 Then
                                                    If i <> 18 Then
                                                        If i <> 17 Then
                                                            If i <> 16 Then
                                                            If i <> 15 Then
                                                                If i <> 14 Then
                                                                    If i <> 13 Then
                                                                        STEinstellungen(12).chStatus = True
                                                                        STEinstellungen(12).iTabPageIndex = 1
                                                                        STEinstellungen(12).sNameSteuerelement = "chBemerkung"
                                                                    End If

                                                                    STEinstellungen(13).chStatus = True
                                                                    STEinstellungen(13).iTabPageIndex = 5
                                                                    STEinstellungen(13).sNameSteuerelement = "chNummern"
                                                                End If

                                                                STEinstellungen(14).chStatus = True
                                                                STEinstellungen(14).iTabPageIndex = 5
                                                                STEinstellungen(14).sNameSteuerelement = "chNumSchaedling"
                                                            End If

                                                            STEinstellungen(15).iStatus = 0
                                                            STEinstellungen(15).iTabPageIndex = 5
                                                            STEinstellungen(15).sNameSteuerelement = "opStandort"
                                                            End If

                                                            STEinstellungen(16).chStatus = False
                                                            STEinstellungen(16).iTabPageIndex = 6
                                                            STEinstellungen(16).sNameSteuerelement = "chMaengel"
                                                        End If

                                                        STEinstellungen(17).chStatus = False
                                                        STEinstellungen(17).iTabPageIndex = 6
                                                        STEinstellungen(17).sNameSteuerelement = "chKM"
                                                    End If

                                                    STEinstellungen(18).iStatus = 1
                                                    STEinstellungen(18).iTabPageIndex = 6
                                                    STEinstellungen(18).sNameSteuerelement = "chStandard"
                                                End If

                                                STEinstellungen(19).chStatus = False
                                                STEinstellungen(19).iTabPageIndex = 6
                                                STEinstellungen(19).sNameSteuerelement = "chReihenfolgezwang"
                                            End If

                                            STEinstellungen(20).chStatus = False
                                            STEinstellungen(20).iTabPageIndex = 6
                                            STEinstellungen(20).sNameSteuerelement = "chBedarfKoeder"
                                        End If

                                        STEinstellungen(21).chStatus = False
                                        STEinstellungen(21).iTabPageIndex = 6
                                        STEinstellungen(21).sNameSteuerelement = "chCharge"
                                    End If

                                    STEinstellungen(22).chStatus = False
                                    STEinstellungen(22).iTabPageIndex = 2
                                    STEinstellungen(22).sNameSteuerelement = "chAufst_Kontr"
                                End If

                                STEinstellungen(23).chStatus = False
                                STEinstellungen(23).iTabPageIndex = 7
                                STEinstellungen(23).sNameSteuerelement = "chListeAusblenden"
                            End If

                            STEinstellungen(24).chStatus = False
                            STEinstellungen(24).iTabPageIndex = 7
                            STEinstellungen(24).sNameSteuerelement = "ckBefallKoederwechsel"
                        End If

                        STEinstellungen(25).chStatus = False
                        STEinstellungen(25).iTabPageIndex = 7
                        STEinstellungen(25).sNameSteuerelement = "chKeineDoppeltMeldung"
                    End If

                    STEinstellungen(26).chStatus = True
                    STEinstellungen(26).iTabPageIndex = 2
                    STEinstellungen(26).sNameSteuerelement = "chFertig"
                End If

                STEinstellungen(27).chStatus = False
                STEinstellungen(27).iTabPageIndex = 7
                STEinstellungen(27).sNameSteuerelement = "chFangAusblenden"

            End If

        End If


        Exit Sub
' A malformed line, such as one with fewer than three columns or a status that does not convert,
' ends reading here. Entries not yet read keep the ReDim defaults rather than the built-in ones.
Fehler:
        DeaktIstAktiv = True
        MsgBox(Err.Description)
        DeaktIstAktiv = False
        On Error Resume Next
        If Not reader Is Nothing Then reader.Close()

    End Sub

End Class
