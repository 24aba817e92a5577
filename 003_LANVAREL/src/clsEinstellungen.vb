' Reads program state from shared module-level variables and writes it as plain-text settings
' files in the folder holding the executable: Einstellungen.txt, INI.txt, Sonst_Einst.txt and
' ID.txt. KontrollreihenfolgeSchreiben keeps the two eleven-entry inspection-point lists
' (Kontrolle and KontrolleAufstellen) as tab-separated lines, iniDateiSchreiben writes key=value
' lines and copies the same values into globals, and SonstigeEinstellungenSPeichern dumps the
' STEinstellungen array. UEberzaehligeDateienLoeschen uses the sDSPfad and pAnzDS globals set by
' iniDateiSchreiben to delete dated files from that folder. NaechsteNummer keeps a persistent
' running counter, and the remaining functions read or copy between the in-memory inspection-point
' arrays.
Option Explicit On

Imports System.IO
Imports System.Text

Public Class clsEinstellungen

    ''' <summary>
    ''' Each line written has five tab-separated fields: section, checkbox name, order, activated
    ''' flag and label. If the file already exists it is rebuilt from the in-memory arrays;
    ''' otherwise both sections are written with built-in defaults.
    ''' </summary>
    Public Sub KontrollreihenfolgeSchreiben()                            ' Datei: Kontrolle    

        '#########################################################################
        'aufgerufen von:        SCh_Einstellungen.Button1_Click 
        '                       frmMain.frmMain_Load
        'ruft auf:              
        '
        'letzte Änderung:       06.04.10
        'Beschreibung:          neue Einstellungen (aus Änderingen, oder aus frmMain.frmMain_Load)
        '                       werden in Datei "Einstellungen.txt" geschrieben
        '#########################################################################

        On Error GoTo Fehler

        Dim i As Integer = 0
        Dim sSubPfad As String

        ' Location is the executable's path, so all settings files live beside it.
        sSubPfad = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        sSubPfad = sSubPfad & "\Einstellungen.txt"

        Dim fstrW As System.IO.StreamWriter
        ' An existing file means the arrays were loaded earlier, so their current values are
        ' saved; a missing file gets the fixed default layout in the Else branch.
        If System.IO.File.Exists(sSubPfad) = True Then
            System.IO.File.Delete(sSubPfad)
            ' DeaktIstAktiv is True only while Application.DoEvents processes pending messages, so
            ' any code that reads the flag during that pump sees it set.
            DeaktIstAktiv = True
            Application.DoEvents()
            DeaktIstAktiv = False

            fstrW = New System.IO.StreamWriter(sSubPfad, False, System.Text.Encoding.Default)
            Dim a As Integer
            ' Indices 0 to 10 are written, so KontrolleintraegeKontrolle must hold at least 11
            ' entries or the Fehler handler runs.
            While Not i = 11                                                '' da 11 standardkontrollpunkte   
                a = i
                ' Boolean.ToString writes "True"/"False" with a capital letter, whereas the
                ' default lines below write "true"/"false".
                fstrW.WriteLine("Kontrolle" & vbTab & KontrolleintraegeKontrolle(a).sName & vbTab & KontrolleintraegeKontrolle(a).KontrReihenfolge.ToString & vbTab & KontrolleintraegeKontrolle(a).KontrAktiviert.ToString & vbTab & KontrolleintraegeKontrolle(a).sBezeichnung)
                Debug.Write("Kontrolle" & vbTab & KontrolleintraegeKontrolle(i).sName & vbTab & KontrolleintraegeKontrolle(i).KontrReihenfolge.ToString & vbTab & KontrolleintraegeKontrolle(i).KontrAktiviert.ToString & vbTab & KontrolleintraegeKontrolle(i).sBezeichnung)
                i += 1
            End While

            ' An empty name in the first KontrolleAufstellen entry is taken to mean that list was
            ' never filled, so the default order is written instead.
            If KontrolleintraegeAufstellen_Kontrolle(0).sName = "" Then
                fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch9" & vbTab & "0" & vbTab & "true" & vbTab & "Schädling")
                fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch1" & vbTab & "1" & vbTab & "true" & vbTab & "Köderwechsel")
                fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch10" & vbTab & "2" & vbTab & "true" & vbTab & "2. Köder")
                fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch6" & vbTab & "3" & vbTab & "true" & vbTab & "Fallenwechsel")
                fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch2" & vbTab & "4" & vbTab & "true" & vbTab & "Zustand Station")
                fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch3" & vbTab & "5" & vbTab & "true" & vbTab & "Mangel")
                fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch4" & vbTab & "6" & vbTab & "true" & vbTab & "Maßnahme")
                fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch7" & vbTab & "7" & vbTab & "true" & vbTab & "Koordinaten")
                fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch5" & vbTab & "8" & vbTab & "false" & vbTab & "Neuer Barcode")
                fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch8" & vbTab & "9" & vbTab & "false" & vbTab & "Platznummer")
                fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch11" & vbTab & "10" & vbTab & "false" & vbTab & "3. Köder")
            Else
                i = 0
                Dim b As Integer
                ' Same 11-entry walk as above, this time over
                ' KontrolleintraegeAufstellen_Kontrolle.
                While Not i = 11                            ' da 11 Standardkontrollpunkte
                    b = i
                    fstrW.WriteLine("KontrolleAufstellen" & vbTab & KontrolleintraegeAufstellen_Kontrolle(b).sName & vbTab & KontrolleintraegeAufstellen_Kontrolle(b).KontrReihenfolge.ToString & vbTab & KontrolleintraegeAufstellen_Kontrolle(b).KontrAktiviert.ToString & vbTab & KontrolleintraegeAufstellen_Kontrolle(b).sBezeichnung)
                    Debug.Write("KontrolleAufstellen" & vbTab & KontrolleintraegeKontrolle(i).sName & vbTab & KontrolleintraegeKontrolle(i).KontrReihenfolge.ToString & vbTab & KontrolleintraegeKontrolle(i).KontrAktiviert.ToString & vbTab & KontrolleintraegeKontrolle(i).sBezeichnung)
                    i += 1
                End While
            End If
            fstrW.Close()
        Else
            ' First run: both sections get fixed defaults. The Kontrolle list keeps ch1 to ch11 in
            ' order, while KontrolleAufstellen starts with ch9 and switches off ch5, ch8 and ch11.
            fstrW = New System.IO.StreamWriter(sSubPfad, False, System.Text.Encoding.Default)
            fstrW.WriteLine("Kontrolle" & vbTab & "ch1" & vbTab & "0" & vbTab & "true" & vbTab & "Köderwechsel")
            fstrW.WriteLine("Kontrolle" & vbTab & "ch2" & vbTab & "1" & vbTab & "true" & vbTab & "Zustand Station")
            fstrW.WriteLine("Kontrolle" & vbTab & "ch3" & vbTab & "2" & vbTab & "true" & vbTab & "Mangel")
            fstrW.WriteLine("Kontrolle" & vbTab & "ch4" & vbTab & "3" & vbTab & "true" & vbTab & "Maßnahme")
            fstrW.WriteLine("Kontrolle" & vbTab & "ch5" & vbTab & "4" & vbTab & "true" & vbTab & "Neuer Barcode")
            fstrW.WriteLine("Kontrolle" & vbTab & "ch6" & vbTab & "5" & vbTab & "true" & vbTab & "Fallenwechsel")
            fstrW.WriteLine("Kontrolle" & vbTab & "ch7" & vbTab & "6" & vbTab & "true" & vbTab & "Koordinaten")
            fstrW.WriteLine("Kontrolle" & vbTab & "ch8" & vbTab & "7" & vbTab & "true" & vbTab & "Platznummer")
            fstrW.WriteLine("Kontrolle" & vbTab & "ch9" & vbTab & "8" & vbTab & "true" & vbTab & "Schädling")
            fstrW.WriteLine("Kontrolle" & vbTab & "ch10" & vbTab & "9" & vbTab & "false" & vbTab & "2. Köder")
            fstrW.WriteLine("Kontrolle" & vbTab & "ch11" & vbTab & "10" & vbTab & "false" & vbTab & "3. Köder")
            fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch9" & vbTab & "0" & vbTab & "true" & vbTab & "Schädling")
            fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch1" & vbTab & "1" & vbTab & "true" & vbTab & "Köderwechsel")
            fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch10" & vbTab & "2" & vbTab & "true" & vbTab & "2. Köder")
            fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch6" & vbTab & "3" & vbTab & "true" & vbTab & "Fallenwechsel")
            fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch2" & vbTab & "4" & vbTab & "true" & vbTab & "Zustand Station")
            fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch3" & vbTab & "5" & vbTab & "true" & vbTab & "Mangel")
            fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch4" & vbTab & "6" & vbTab & "true" & vbTab & "Maßnahme")
            fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch7" & vbTab & "7" & vbTab & "true" & vbTab & "Koordinaten")
            fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch5" & vbTab & "8" & vbTab & "false" & vbTab & "Neuer Barcode")
            fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch8" & vbTab & "9" & vbTab & "false" & vbTab & "Platznummer")
            fstrW.WriteLine("KontrolleAufstellen" & vbTab & "ch11" & vbTab & "10" & vbTab & "false" & vbTab & "3. Köder")

            fstrW.Close()
        End If

        Exit Sub

' Any runtime error above lands here; the message is shown while DeaktIstAktiv is set.
Fehler:
        DeaktIstAktiv = True
        MsgBox(Err.Description)
        DeaktIstAktiv = False
        ' fstrW is still Nothing if the error came before the writer was created, hence the check.
        If Not fstrW Is Nothing Then fstrW.Close()
    End Sub

    ''' <summary>
    ''' Linear search of Kontrolleintraege by sName that returns the KontrAktiviert flag of the
    ''' first match. If no entry matches, the function falls off the end and returns the default
    ''' False. An empty array has UBound -1, so the loop does not run.
    ''' </summary>
    Public Function CheckStatErmitteln(ByVal sName As String) As Boolean
        '#########################################################################
        'aufgerufen von:        frmMain.KontrollpunkteZuweisen
        'ruft auf:              
        '
        'letzte Änderung:       17.02.09
        'Beschreibung:          
        '#########################################################################

        Dim i As Integer = 0
        ' UBound + 1 equals the element count, so every index from 0 to UBound is visited.
        While Not i = UBound(Kontrolleintraege) + 1
            If Kontrolleintraege(i).sName = sName Then
                Return Kontrolleintraege(i).KontrAktiviert
            End If
            i += 1
        End While


    End Function

    ''' <summary>
    ''' Each value is written as a key=value line and also copied into its global, so the running
    ''' program uses the new settings without rereading the file. The function never assigns a
    ''' return value.
    ''' </summary>
    Public Function iniDateiSchreiben(ByVal sName As String, ByVal sSyncPfad As String, ByVal SDSP As String, ByVal AnzDS As Integer, ByVal sGeraeteart As String) As Boolean
        'aufgerufen von:    SCH_Inieinstellen.Button1_click
        '                   
        '#########################################################################
        'aufgerufen von:        SCh_INIEinstellen.Btn_Speichern_click
        'ruft auf:              
        '
        'letzte Änderung:       06.04.10
        'Beschreibung:          neue Einstellungen (aus Änderingen, oder aus frmMain.frmMain_Load)
        '                       werden in Datei "INI.txt" geschrieben
        '################################################################################

        Dim sSubPfad As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        sSubPfad = sSubPfad & "\INI.txt"

        If System.IO.File.Exists(sSubPfad) = True Then
            System.IO.File.Delete(sSubPfad)
        End If

        ' There is no error handler, so an exception from the writer passes to the caller.
        Dim fstrW As New System.IO.StreamWriter(sSubPfad, False, System.Text.Encoding.Default)
        fstrW.WriteLine("Name=" & sName)
        GeraeteName = sName
        fstrW.WriteLine("SyncPfad=" & sSyncPfad)
        SKameraPfad = sSyncPfad
        fstrW.WriteLine("DS=" & SDSP)
        ' sDSPfad and pAnzDS set here are the folder and the day count that
        ' UEberzaehligeDateienLoeschen works with.
        sDSPfad = SDSP
        fstrW.WriteLine("AnzDS=" & AnzDS)
        pAnzDS = AnzDS
        fstrW.WriteLine("GeraeteArt=" & sGeraeteart)
        WelchesGeraet = sGeraeteart

        fstrW.Close()
    End Function

    ''' <summary>
    ''' Writes one line per STEinstellungen element: control name, status and tab page index,
    ''' separated by tabs.
    ''' </summary>
    Public Sub SonstigeEinstellungenSPeichern()                             ' Datei: Sonst_Einst    
        '#########################################################################
        'aufgerufen von:        SCh_Einstellungen.Button1_Click
        'ruft auf:              
        '
        'letzte Änderung:       07.04.10
        'Beschreibung:          neue Einstellungen (aus Änderingen, oder aus frmMain.frmMain_Load)
        '                       werden in Datei "Sonst_Einst.txt" geschrieben
        '#########################################################################

        On Error GoTo Fehler
        Dim di As System.IO.DirectoryInfo
        Dim i As Integer = 0
        Dim sSubPfad As String

        ' Löschen der Datei,
        ' falls existent
        ' und neu beschreiben.
        sSubPfad = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        sSubPfad = sSubPfad & "\Sonst_Einst.txt"

        di = New System.IO.DirectoryInfo(sSubPfad)
        If di.Exists Then
            System.IO.File.Delete(sSubPfad)
        End If

        DeaktIstAktiv = True
        Application.DoEvents()
        DeaktIstAktiv = False

        Dim fstrW As New System.IO.StreamWriter(sSubPfad, False, System.Text.Encoding.Default)
        ' Runs from 0 to UBound, so every element is written in array order.
        While Not i = UBound(STEinstellungen) + 1
            ' Entries 15 and 18 store their state in iStatus; all others use chStatus.
            If i = 15 Or i = 18 Then
                fstrW.WriteLine(STEinstellungen(i).sNameSteuerelement & vbTab & _
                STEinstellungen(i).iStatus & vbTab & _
                STEinstellungen(i).iTabPageIndex)                               'füge die grundeinstellungen ein. 
            Else
                fstrW.WriteLine(STEinstellungen(i).sNameSteuerelement & vbTab & _
                STEinstellungen(i).chStatus & vbTab & _
                STEinstellungen(i).iTabPageIndex)                               'füge die grundeinstellungen ein.
            End If
            i += 1
        End While

        fstrW.Close()

        di = Nothing
        Exit Sub

' As in KontrollreihenfolgeSchreiben, errors are shown with DeaktIstAktiv set, and the writer is
' closed only if it was opened.
Fehler:
        DeaktIstAktiv = True
        MsgBox(Err.Description)
        DeaktIstAktiv = False
        If Not fstrW Is Nothing Then fstrW.Close()
    End Sub

    Public Function UEberzaehligeDateienLoeschen() As Boolean
        '########################################################################################
        ' Löscht die Dateien im DS-Ordner, deren Datum im Dateinamen älter als pAnzDS Tage ist.
        ' aufgerufen von: SCh_Einstellungen.Senden_per_Sync_und_UEDSloeschen / SCh_INI_Einstellungen.Btn_Speichern_click
        ' Übergabeparameter: keine
        'Letzte Änderung: 28.01.16
        '########################################################################################

        On Error GoTo Fehler

        Dim Ordner() As String
        Dim dDatei As String = ""
        Dim cultNew As New System.Globalization.CultureInfo("de-DE")
        Dim da As Date
        Dim DSD() As String
        Dim dS As String
        Dim iDateideklaration As Integer
        Dim dDateiEndung As String
        Dim dStrTag As String
        Dim dStrMonat As String
        Dim dStrJahr As String

        ' Only files directly in sDSPfad are examined; subfolders are not searched.
        Ordner = Directory.GetFiles(sDSPfad)
        For iDateideklaration = 0 To Ordner.Length - 1
            dDatei = Ordner(iDateideklaration)

            ' GetFileName already strips the folder, so the split yields one element, the bare
            ' file name.
            DSD = Split(System.IO.Path.GetFileName(dDatei), "\")
            dDateiEndung = DSD(UBound(DSD))

            ' Names shorter than 10 characters cannot contain the date pattern and are left alone.
            If Len(dDateiEndung) >= 10 Then
                dS = Left(dDateiEndung, 10)

                ' The name is read as yyyy?MM?dd. For "2016_01_28.txt", the first four characters
                ' give "2016", Mid(6,2) gives "01" and Mid(9,2) gives "28", which are joined into
                ' "28.01.2016".
                dStrTag = Left(dDateiEndung, 4)
                dStrMonat = Mid(dDateiEndung, 6, 2)
                dStrJahr = Mid(dDateiEndung, 9, 2)
                dS = dStrJahr & "." & dStrMonat & "." & dStrTag

                ' Parsing with de-DE culture reads day.month.year. Names that do not parse are
                ' skipped and kept.
                If Date.TryParse(dS, cultNew, System.Globalization.DateTimeStyles.None, da) = True Then
                    ' A file is deleted once its date plus pAnzDS days is earlier than now. With
                    ' pAnzDS = 7 and the date 28.01.2016, that happens once Now passes 04.02.2016
                    ' 00:00.
                    If DateAdd(DateInterval.Day, pAnzDS, da) < Now Then
                        System.IO.File.Delete(dDatei)
                    End If
                End If
            End If
        Next

        cultNew = Nothing
        Exit Function
Fehler:
        DeaktIstAktiv = True
        MsgBox(Err.Description)
        DeaktIstAktiv = False
        Exit Function
    End Function

    ''' <summary>
    ''' Persistent counter stored as a single number on the first line of ID.txt. Each call returns
    ''' the next value and writes it back, so the sequence continues after a restart.
    ''' </summary>
    Public Function NaechsteNummer() As String
        '#########################################################################
        'aufgerufen von:        SCh_iniEinstellungen.Btn_Speichern_Click()
        '                       frmMain.FrMSpeichern & frmMain.frmMain_load
        'ruft auf:              
        '
        'letzte Änderung:       24.06.09
        'Beschreibung:          Funktion bietet nächste fortlaufende Nummer,
        '                       'zuvor öffnen, lesen & addieren & speichern.
        '#########################################################################

        Dim sZeile As String = ""
        Dim nID As Long = 0
        Dim sSubPfad As String

        sSubPfad = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        sSubPfad = sSubPfad & "\ID.txt"

        ' With no file, the counter starts at 1 and that value is returned straight away.
        If System.IO.File.Exists(sSubPfad) = False Then
            Dim fstrW As New System.IO.StreamWriter(sSubPfad, False)      'ID.txt
            fstrW.WriteLine("1")                                        ' eine Zeile neu
            fstrW.Close()
            Return "1"
        Else
            Dim fstr As New System.IO.StreamReader(sSubPfad, System.Text.Encoding.Default)
            sZeile = fstr.ReadLine()                                    ' liest die Zahl aus der ersten Zeile

            fstr.Close()
            ' CLng throws for a first line that is not numeric, and with no error handler that
            ' exception reaches the caller.
            nID = CLng(sZeile) + 1
            sZeile = CStr(nID)
            ' Overwriting (append False) leaves only the new number in the file.
            Dim fstrW As New System.IO.StreamWriter(sSubPfad, False)      'ID.txt
            fstrW.WriteLine(sZeile)
            fstrW.Close()

            Return sZeile
        End If
    End Function

    ''' <summary>
    ''' Copies all four fields of the first 11 entries from one of the two stored lists into
    ''' Kontrolleintraege, the list that CheckStatErmitteln searches. The untyped parameter is
    ''' compared with True to pick the source list.
    ''' </summary>
    Private Function EinstellungenAnpassen(ByVal BKontrolle_Aufstellen) As Boolean
        'Kontrollreihenfolge muss vorher über Menü: neu definiert werden
        Dim i As Integer
        If BKontrolle_Aufstellen = True Then
            i = 0
            ' Exactly indices 0 to 10 are copied, so all three arrays need at least 11 elements.
            While i <> 11
                Kontrolleintraege(i).KontrAktiviert = KontrolleintraegeAufstellen_Kontrolle(i).KontrAktiviert
                Kontrolleintraege(i).KontrReihenfolge = KontrolleintraegeAufstellen_Kontrolle(i).KontrReihenfolge
                Kontrolleintraege(i).sBezeichnung = KontrolleintraegeAufstellen_Kontrolle(i).sBezeichnung
                Kontrolleintraege(i).sName = KontrolleintraegeAufstellen_Kontrolle(i).sName
                i += 1
            End While
        Else
            ' Otherwise the Kontrolle list becomes the active one.
            i = 0
            While i <> 11
                Kontrolleintraege(i).KontrAktiviert = KontrolleintraegeKontrolle(i).KontrAktiviert
                Kontrolleintraege(i).KontrReihenfolge = KontrolleintraegeKontrolle(i).KontrReihenfolge
                Kontrolleintraege(i).sBezeichnung = KontrolleintraegeKontrolle(i).sBezeichnung
                Kontrolleintraege(i).sName = KontrolleintraegeKontrolle(i).sName
                i += 1
            End While
        End If
    End Function
End Class
