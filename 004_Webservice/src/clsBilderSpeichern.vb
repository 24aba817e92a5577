' Moves scanner files and list files between two folders beside the program and the MySQL tables
' scan_bilder and listen. DatenInsInternetSchreiben and Listenschreiben upload folder contents.
' The first moves each stored file into a Sicherungen subfolder, and the second first deletes the
' template's old list rows. Bilderlesen and Listenlesen write stored bytes back into the folders
' through PfadImOrdner and Schreiben, and Listenlesen then merges numbered partial lists with
' Listenzusammenfassen. All of them report by appending to one shared log text that is copied into
' a caller's TextBox, and by advancing a caller's ProgressBar.
#Region "Import"
Imports MySql.Data.MySqlClient
Imports Webservice.mdtools
Imports System.IO
Imports System.Reflection

#End Region

''' <summary>
''' Each instance keeps one log text, two progress counters and two working folders. The folders are
''' fixed in the constructor, so every upload and download of one instance reads and writes the same
''' two folders.
''' </summary>
Public Class clsBilderSpeichern
    ''' <summary>
    ''' Declared without a type, so it holds an Object. The constructor stores the program folder
    ''' here and builds both working paths from it.
    ''' </summary>
    Private SpFad_Temp
    ''' <summary>
    ''' Folder for scanner result files. It always ends with a backslash, so file names are appended
    ''' to it directly, as in SErgebnisPfad &amp; sDateiName.
    ''' </summary>
    Dim SErgebnisPfad As String
    ''' <summary>
    ''' Folder for list files. Like the result folder, it ends with a backslash, and its "temp"
    ''' subfolder is used by Listenzusammenfassen.
    ''' </summary>
    Dim sListenPfad As String
    ''' <summary>
    ''' Count of processed items in the running method. The upload loops stop raising it once it
    ''' reaches iMax, but the download loops do not check iMax.
    ''' </summary>
    Private iProgress As Integer
    ''' <summary>
    ''' Upper bound for iProgress. Listenschreiben and DatenInsInternetSchreiben set it to the file
    ''' count, Listenlesen to 20 and Bilderlesen to the number of waiting rows.
    ''' </summary>
    Private iMax As Integer

#Region "Property"

    ''' <summary>
    ''' Accumulated log text. Each method appends a line with vbCrLf and pushes the whole text into
    ''' the TextBox, so earlier messages stay visible until a method resets the text to "".
    ''' </summary>
    Private Fortschrittext As String

    ''' <summary>
    ''' Reads and writes the same field as Fortschrittext, so the paired assignments in the methods
    ''' always leave both names holding one value.
    ''' </summary>
    Public Property sFortschriftt() As String
        Get
            Return Fortschrittext
        End Get
        Set(ByVal value As String)
            Fortschrittext = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps iProgress. Bilderlesen and Listenlesen raise the counter through this property, while
    ''' the upload loops use the field directly.
    ''' </summary>
    Public Property ipProgress() As Integer
        Get
            Return iProgress
        End Get
        Set(ByVal value As Integer)
            iProgress = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps iMax. Setting it to 100 at the start of a method is replaced by the real file or row
    ''' count once that is known.
    ''' </summary>
    Public Property ipMax() As Integer
        Get
            Return iMax
        End Get
        Set(ByVal value As Integer)
            iMax = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Reads a whole file into the caller's array through the ByRef parameter. The file is opened
    ''' read-only, and both the reader and the stream are closed after reading.
    ''' </summary>
    Private Sub read(ByVal file As String, ByRef bytes() As Byte)
        Dim br As BinaryReader
        Dim fs As Stream
        fs = New FileStream(file, FileMode.Open, FileAccess.Read)
        br = New BinaryReader(fs)
        ' ReadBytes takes an Integer count, so the Long file length is converted implicitly. A
        ' file longer than the Integer range makes that conversion throw.
        bytes = br.ReadBytes(fs.Length)
        br.Close()
        fs.Close()
    End Sub

    ''' <summary>
    ''' Replaces all stored lists of one template with the files found in the list folder.
    ''' ListenLoeschen removes the old rows, then ListDateiSchreiben inserts each file in turn.
    ''' bFehler comes back True if any single upload failed or an exception ended the run.
    ''' idTechniker 0 leaves the technician column out of each insert.
    ''' </summary>
    Public Sub Listenschreiben(ByRef bFehler As Boolean, ByVal idVorlage As Long, ByVal LogTextBox As TextBox, ByVal progbar As ProgressBar, Optional ByVal idTechniker As Integer = 0)
        Dim iAnzahl As Integer = 0
        Dim sListenName As String
        Dim asplitstring() As String
        Dim asplitstringOrdner() As String
        Dim sOrdnerName As String = ""

        ' The bar starts with a scale of 100 until the file count is known. After the delete
        ' succeeds, Maximum becomes the file count plus one.
        ipMax = 100 'festlegen der minimalen und maximalen Wert
        progbar.Maximum = 100
        ipProgress = 0

        ' Clears the shared log, so the TextBox shows only this run's messages.
        sFortschriftt = ""
        LogTextBox.Text = sFortschriftt
        ' DoEvents lets the form repaint the cleared TextBox before the blocking file and database
        ' work starts.
        Application.DoEvents()

        bFehler = False 'Bool-Variable setzen für eventl. Probleme
        Try
            ' GetFiles throws if the list folder does not exist. That case ends in the Catch
            ' below as an unexpected error, before any list is deleted.
            Dim sDateien() As String = IO.Directory.GetFiles(sListenPfad, "*.*", SearchOption.TopDirectoryOnly) 'liest die Dateien in diesem Pfad
            ' All lists of the template are deleted before any file is uploaded. If an upload then
            ' fails, the deleted rows are not restored and the template keeps only the lists
            ' written so far.
            If ListenLoeschen(idVorlage) = True Then
                If Not IsNothing(sDateien) Then
                    Dim di As New System.IO.DirectoryInfo(sListenPfad)
                    ' Counts the files of the same folder a second time. The loop below iterates
                    ' sDateien, while this count sizes the bar and decides between the loop and
                    ' the "no data" message.
                    iAnzahl = di.GetFiles.Length 'Anzahl der Dateien im Ordner
                    iMax = iAnzahl

                    ' One step is added to the scale. For example, with 3 files Maximum is 4, the
                    ' loop raises Value to 3, and the final step sets it to 4.
                    progbar.Maximum = iAnzahl + 1 'Max. und Standardwert des Fortschrittsbalken festlegen
                    Application.DoEvents()
                    If iAnzahl > 0 Then
                        For Each sDatei As String In sDateien
                            ' The last segment after the system's separator is the file name.
                            asplitstringOrdner = Split(sDatei, IO.Path.DirectorySeparatorChar)
                            ' The bare file name becomes list_name in the listen table.
                            ' Listenlesen later writes each list back into the list folder under
                            ' that name.
                            sListenName = asplitstringOrdner(UBound(asplitstringOrdner))

                            ' The template id and the technician id are passed through unchanged.
                            ' A failed upload is logged, and the loop goes on with the next file.
                            If ListDateiSchreiben(sDatei, idVorlage, sListenName, idTechniker) = True Then
                                Fortschrittext = Fortschrittext & vbCrLf & _
                                                        "Die Liste " & sListenName & " wurde in die Internetdatenbank geschrieben."
                                sFortschriftt = Fortschrittext
                                LogTextBox.Text = sFortschriftt
                                Application.DoEvents()

                            Else
                                Fortschrittext = Fortschrittext & vbCrLf & _
                                    "####### Achtung! Fehler " & vbCrLf & _
                                    "Die Liste " & sListenName & " konnte nicht in die Datenbank geschrieben werden." & vbCrLf
                                sFortschriftt = Fortschrittext
                                LogTextBox.Text = sFortschriftt
                                Application.DoEvents()
                                ' Once set, bFehler stays True for the rest of the run. Later
                                ' successes do not clear it.
                                bFehler = True
                            End If

                            'Fortschrittsbalken erhöhen
                            If iProgress + 1 <= iMax Then
                                iProgress += 1
                                If progbar.Value + 1 < progbar.Maximum Then 'Sicherstellen das der Max. Wert nicht überschrieben wird
                                    progbar.Value += 1 'Hochzählen des bisherigen Wertes
                                    Application.DoEvents()
                                End If
                            End If
                        Next

                    Else
                        Application.DoEvents()
                        Fortschrittext = Fortschrittext & vbCrLf & _
                                                "Es wurden keine Daten gefunden."
                        sFortschriftt = Fortschrittext
                        LogTextBox.Text = sFortschriftt
                        Application.DoEvents()
                    End If

                Else
                    Fortschrittext = Fortschrittext & vbCrLf & _
                                        "Es wurden keine Daten gefunden."
                    sFortschriftt = Fortschrittext
                    LogTextBox.Text = sFortschriftt
                    Application.DoEvents()
                End If


                ' "Vorgang abgeschlossen" is written even after per-file failures. Callers learn
                ' about such failures only through bFehler.
                Fortschrittext = Fortschrittext & vbCrLf & _
                                    "Vorgang abgeschlossen"
                sFortschriftt = Fortschrittext
                LogTextBox.Text = sFortschriftt
                ' Setting Value to Maximum fills the bar no matter how many loop steps were
                ' counted.
                progbar.Value = progbar.Maximum
                Application.DoEvents()
            Else
                ' ListenLoeschen returns False when the connection does not open or the delete
                ' throws. In both cases no list is uploaded and bFehler stays False.
                Fortschrittext = Fortschrittext & vbCrLf & _
                                    "Listen konnten nicht gerlöscht werden. Der Vorgang wird abgebrochen."

                sFortschriftt = Fortschrittext
                LogTextBox.Text = sFortschriftt
                progbar.Value = progbar.Maximum
                Application.DoEvents()
            End If

        Catch ex As Exception
            ' Any exception ends the whole run. Files uploaded before it stay in the database, and
            ' the bar is not filled.
            Fortschrittext = Fortschrittext & vbCrLf & _
                            "####### Achtung! Fehler " & vbCrLf & _
                            "Unerwarteter Fehler. " & ex.Message & vbCrLf

            sFortschriftt = Fortschrittext
            LogTextBox.Text = sFortschriftt
            Application.DoEvents()
            bFehler = True
        End Try
    End Sub


    ''' <summary>
    ''' Uploads every file of the result folder into scan_bilder, and moves each file that was
    ''' stored, or that was already there, into the Sicherungen subfolder. Files that fail stay in
    ''' the result folder for a later run. Text files supply the scanner name, and the file name
    ''' parts separated by "__" supply the ids passed to ErgebnisDatenschreiben.
    ''' </summary>
    Public Sub DatenInsInternetSchreiben(ByRef bFehler As Boolean, ByVal LogTextBox As TextBox, ByVal progbar As ProgressBar)
        Dim iAnzahl As Integer = 0
        Dim sDateiName As String
        Dim asplitstring() As String
        Dim sCSVDateiName As String = ""
        Dim sScannerName As String = ""
        Dim sSicherungsordner As String
        Dim sDateitype As String = "" 'string für den dateityp
        Dim sinhaltZeilen() As String
        Dim sDat_UhrZ() As String
        Dim sDatenUhrzeit As String = ""
        Dim sFehler As String = ""


        Dim istr_AVN As String = ""
        Dim sStr_Fall As String = ""
        Dim sStr_Datei As String = ""

        Dim iVersNr As Integer = 0
        Dim iFallNr As Integer = 0
        Dim sMtar_inNr As String = ""
        Dim iPersNr As Integer = 0
        Dim bIsVorhanden As Boolean = False
        Dim sTxtDateiname As String = ""

        ' The placeholder scale of 100 is replaced by the file count plus one once the folder has
        ' been read.
        ipMax = 100 'festlegen der minimalen und maximalen Wert
        progbar.Maximum = 100
        progbar.Value = 0
        ipProgress = 0

        ' Clears the shared log. Unlike Listenschreiben, the TextBox is not updated here, so it
        ' keeps the old text until the first new message.
        sFortschriftt = ""
        Application.DoEvents()

        bFehler = False 'Bool-Variable setzen für eventl. Probleme
        Try
            ' The ordinal, case-insensitive sort fixes the processing order regardless of how the
            ' file system lists the entries. This order decides which text file's scanner name the
            ' following images receive.
            Dim sDatei() As String = IO.Directory.GetFiles(SErgebnisPfad, "*.*", SearchOption.TopDirectoryOnly).OrderBy(Function(x) x, StringComparer.OrdinalIgnoreCase).ToArray() 'liest die Dateien in diesem Pfad
            If Not IsNothing(sDatei) Then
                Dim di As New System.IO.DirectoryInfo(SErgebnisPfad)
                ' The count comes from a second read of the folder. It sizes the progress bar and
                ' selects between the loop and the "no data" message.
                iAnzahl = di.GetFiles.Length 'Anzahl der Dateien im Ordner
                iMax = iAnzahl

                progbar.Maximum = iAnzahl + 1 'Max. und Standardwert des Fortschrittsbalken festlegen
                Application.DoEvents()

                If iAnzahl > 0 Then
                    For Each tstrsicherungsdatei As String In sDatei
                        'Zurücksetzen der Variablen, Prüfung ob noch gefüllt
                        asplitstring = Split(tstrsicherungsdatei, IO.Path.DirectorySeparatorChar)
                        ' The full path, with the folder, is kept in tstrsicherungsdatei for
                        ' reading and moving. Only the bare name is parsed below.
                        sDateiName = asplitstring(UBound(asplitstring))

                        ' Every parsed field is cleared per file, so a name with fewer "__" parts
                        ' cannot inherit ids from the previous file.
                        sFehler = ""
                        istr_AVN = ""
                        sStr_Fall = ""
                        sMtar_inNr = ""
                        sTxtDateiname = ""
                        iVersNr = 0
                        iFallNr = 0
                        iPersNr = 0
                        sStr_Datei = ""

                        ' Checked before the extension, so a signature file ending in "txt" is
                        ' still treated as a signature, not as a data file.
                        If Microsoft.VisualBasic.Left(sDateiName, 4) = "Sign" Then
                            sDateitype = "Unterschrift"
                            ' Drops the first six characters. For example,
                            ' "Sign__E1__A__123__45.jpg" becomes "E1__A__123__45.jpg", and this
                            ' shortened name is stored as dateiname and parsed below.
                            sDateiName = Microsoft.VisualBasic.Right(sDateiName, Microsoft.VisualBasic.Len(sDateiName) - 6)
                        ElseIf Microsoft.VisualBasic.Right(sDateiName, 3) = "txt" Then
                            'falls es sich bei der Datei um eine Textdatei handelt
                            sDateitype = "Daten"
                            ' sScannerName is not reset per file. Images and signatures therefore
                            ' get the name from the text file before them in name order, or ""
                            ' if none came first. The ByRef values filled here are overwritten
                            ' below whenever the file name has enough "__" parts.
                            sScannerName = ScannerNameErmitteln(SErgebnisPfad & sDateiName, sStr_Fall, sMtar_inNr)
                            ' An empty result (no DS1 line with enough fields, or an unreadable
                            ' file) is stored as "unbekannt", so text rows never carry an empty
                            ' scanner name.
                            If sScannerName = "" Then
                                sScannerName = "unbekannt"
                            End If
                        Else
                            'sonst ist es ein Bild
                            sDateitype = "Bild"
                        End If

                        'Setzen der Textdateien
                        asplitstring = Split(sDateiName, "__")
                        ' Five or more parts. For example, "E1__A__123__45__ID678.jpg" gives
                        ' sFehler "E1", istr_AVN "A__123__45__ID678", sStr_Fall "45", sMtar_inNr
                        ' "123" and sTxtDateiname "678". Parts after the fifth are ignored.
                        If UBound(asplitstring) >= 4 Then
                            sFehler = asplitstring(0)
                            If Len(asplitstring(4)) > 4 Then
                                ' The ".jpg" check ignores case, and it is made only when the
                                ' fifth part is longer than four characters. "ID678.JPG" becomes
                                ' "ID678", while a bare ".jpg" stays as it is.
                                If Right(asplitstring(4), 4).ToLower = ".jpg" Then asplitstring(4) = Left(asplitstring(4), Len(asplitstring(4)) - 4)
                            End If

                            sinhaltZeilen = New String() {asplitstring(1), "__", asplitstring(2), "__", asplitstring(3), "__", asplitstring(4)}
                            istr_AVN = String.Concat(sinhaltZeilen)

                            sStr_Fall = asplitstring(3)
                            sMtar_inNr = asplitstring(2)
                            ' Only a fifth part that starts with "ID" and has something after it
                            ' yields a personnel number. "ID" alone or "XY678" leaves
                            ' sTxtDateiname empty.
                            If Len(asplitstring(4)) > 2 Then
                                If Left(asplitstring(4), 2) = "ID" Then
                                    sTxtDateiname = Right(asplitstring(4), Len(asplitstring(4)) - 2)
                                End If
                            End If

                        ElseIf UBound(asplitstring) >= 3 Then
                            ' Exactly four parts. For example, "E1__A__123__45.jpg" gives istr_AVN
                            ' "A__123__45.jpg" with the extension kept, sStr_Fall "45.jpg" and
                            ' sMtar_inNr "123". IsNumeric rejects "45.jpg", so iVersNr stays 0.
                            sFehler = asplitstring(0)
                            sinhaltZeilen = New String() {asplitstring(1), "__", asplitstring(2), "__", asplitstring(3)}
                            istr_AVN = String.Concat(sinhaltZeilen)
                            sStr_Fall = asplitstring(3)
                            sMtar_inNr = asplitstring(2)
                        ElseIf UBound(asplitstring) >= 2 Then
                            ' Exactly three parts: there is no case field, and istr_AVN joins the
                            ' second and third parts. A name with exactly one "__" matches no
                            ' branch and leaves every field empty.
                            sFehler = asplitstring(0)
                            istr_AVN = asplitstring(1) & "__" & asplitstring(2)
                            sMtar_inNr = asplitstring(2)
                        ElseIf UBound(asplitstring) = 0 Then
                            ' A name without "__" is kept whole as sFehler, minus a trailing
                            ' ".txt" in any case. For example, "Protokoll.TXT" gives "Protokoll".
                            sFehler = asplitstring(0)
                            If Len(sFehler) > 4 Then
                                If Right(sFehler, 4).ToLower = ".txt" Then sFehler = Left(sFehler, Len(sFehler) - 4)
                            End If
                        End If

                        If Not sStr_Fall = "" Then
                            If IsNumeric(sStr_Fall) Then
                                ' Implicit string-to-Integer conversion. IsNumeric screens out
                                ' text, but a number beyond the Integer range makes the conversion
                                ' throw, which ends the whole run in the outer Catch.
                                iVersNr = sStr_Fall
                            End If
                        End If

                        If Not sMtar_inNr = "" Then
                            If IsNumeric(sMtar_inNr) Then
                                iFallNr = sMtar_inNr
                            End If
                        End If


                        If Not sTxtDateiname = "" Then
                            If IsNumeric(sTxtDateiname) Then
                                iPersNr = sTxtDateiname
                            End If
                        End If

                        ' Arguments bind by position. iVersNr fills idvorlage, sStr_Datei receives
                        ' any error text, iFallNr fills idMitarbeiter, istr_AVN fills sidFuerBild,
                        ' iPersNr fills idFallegeb and sFehler fills sDatumUhrzeit. Zero ids and
                        ' empty strings are stored as NULL.
                        If ErgebnisDatenschreiben(tstrsicherungsdatei, sScannerName, sDateiName, sDateitype, iVersNr, sStr_Datei, iFallNr, istr_AVN, iPersNr, sFehler) = True Then

                            ' bIsVorhanden is never set to True in this method, so this message is
                            ' written for every file that returned True, including files that were
                            ' already stored.
                            If bIsVorhanden = False Then
                                Fortschrittext = Fortschrittext & vbCrLf & _
                                                            "Die Datei " & tstrsicherungsdatei & " wurde in die Internetdatenbank geschrieben."
                                sFortschriftt = Fortschrittext
                                LogTextBox.Text = sFortschriftt
                                Application.DoEvents()
                            End If

                            ' The target keeps the original file name from the full path, so a
                            ' signature keeps its "Sign" prefix in the backup even though the
                            ' shortened name went to the database.
                            sSicherungsordner = SErgebnisPfad & "\Sicherungen\" & Path.GetFileName(tstrsicherungsdatei)
                            ' Ordneranlegen returns True when the subfolder already exists. On
                            ' failure it shows a message box and this branch logs the error,
                            ' leaving the file in place.
                            If Ordneranlegen(SErgebnisPfad, "Sicherungen") = True Then

                                Try
                                    ' File.Move does not overwrite, so an older backup with the
                                    ' same name is deleted first. The new upload replaces it.
                                    If System.IO.File.Exists(sSicherungsordner) = True Then System.IO.File.Delete(sSicherungsordner)

                                    ' Moving the file out of the result folder is what keeps it
                                    ' from being uploaded again on the next run.
                                    System.IO.File.Move(tstrsicherungsdatei, sSicherungsordner) 'verschieben der Datei
                                    Fortschrittext = Fortschrittext & vbCrLf & _
                            "Die Datei " & tstrsicherungsdatei & " wurde in den Sicherungsordner verschoben."
                                    sFortschriftt = Fortschrittext
                                    LogTextBox.Text = sFortschriftt
                                    Application.DoEvents()
                                Catch
                                    Fortschrittext = Fortschrittext & vbCrLf & _
                                        "####### Achtung! Fehler " & vbCrLf & _
                                        "Die Datei " & tstrsicherungsdatei & " konnte nicht in den Sicherungsordner verschoben werden." & vbCrLf
                                    sFortschriftt = Fortschrittext
                                    LogTextBox.Text = sFortschriftt
                                    Application.DoEvents()
                                    bFehler = True
                                End Try

                            Else
                                ' The file was already written to the database but stays in the
                                ' result folder. The next run finds it again, and EintragVorhanden
                                ' then skips the insert.
                                Fortschrittext = Fortschrittext & vbCrLf & _
                             "####### Achtung! Fehler " & vbCrLf & _
                             "Der Ordner " & SErgebnisPfad & "\Sicherungen konnte nicht angelegt werden." & vbCrLf
                                sFortschriftt = Fortschrittext
                                LogTextBox.Text = sFortschriftt
                                Application.DoEvents()
                                bFehler = True
                            End If
                        Else
                            ' The file stays in the result folder, so a later run retries it.
                            Fortschrittext = Fortschrittext & vbCrLf & _
                                "####### Achtung! Fehler " & vbCrLf & _
                                "Die Datei " & tstrsicherungsdatei & " konnte nicht in die Datenbank geschrieben werden." & vbCrLf
                            sFortschriftt = Fortschrittext
                            LogTextBox.Text = sFortschriftt
                            Application.DoEvents()
                            bFehler = True
                        End If

                        'Fortschrittsbalken erhöhen
                        If iProgress + 1 <= iMax Then
                            iProgress += 1
                            If progbar.Value + 1 < progbar.Maximum Then 'Sicherstellen das der Max. Wert nicht überschrieben wird
                                progbar.Value += 1 'Hochzählen des bisherigen Wertes
                                Application.DoEvents()
                            End If
                        End If
                    Next


                Else
                    Application.DoEvents()
                    Fortschrittext = Fortschrittext & vbCrLf & _
                                                "Es wurden keine Daten gefunden."
                    sFortschriftt = Fortschrittext
                    LogTextBox.Text = sFortschriftt
                    Application.DoEvents()
                End If

            Else
                Fortschrittext = Fortschrittext & vbCrLf & _
                                        "Es wurden keine Daten gefunden."
                sFortschriftt = Fortschrittext
                LogTextBox.Text = sFortschriftt
                Application.DoEvents()
            End If

            ' Reached after the loop even when single files failed. bFehler tells the caller
            ' whether anything went wrong.
            Fortschrittext = Fortschrittext & vbCrLf & _
                                    "Vorgang abgeschlossen"
            sFortschriftt = Fortschrittext
            LogTextBox.Text = sFortschriftt
            progbar.Value = progbar.Maximum
            Application.DoEvents()
        Catch ex As Exception
            Fortschrittext = Fortschrittext & vbCrLf & _
                            "####### Achtung! Fehler " & vbCrLf & _
                            "Unerwarteter Fehler. " & ex.Message & vbCrLf

            sFortschriftt = Fortschrittext
            LogTextBox.Text = sFortschriftt
            Application.DoEvents()
            bFehler = True
        End Try
    End Sub


    ''' <summary>
    ''' Makes sure a subfolder exists and returns True when it exists or was created. On an
    ''' exception it shows a message box and returns False, the function's default value.
    ''' </summary>
    Public Function Ordneranlegen(ByVal sVorhOrdner As String, ByVal sOrdnerName As String) As Boolean
        Try
            ' Joins with "/". Windows path handling also accepts this separator, even after a base
            ' path that already ends with a backslash.
            If Directory.Exists(sVorhOrdner & "/" & sOrdnerName) = True Then Return True 'Falls der Ordner bereits existiert
            Directory.CreateDirectory(sVorhOrdner & "/" & sOrdnerName)
            Return True

            'Rückmeldung über den Erfolg der Funktion
        Catch ex As Exception
            MessageBox.Show("Der Ordner " & sVorhOrdner & "/" & sOrdnerName & " konnte nicht angelegt werden.")
            'Rückmeldung bei Fehler
        End Try
    End Function

    ''' <summary>
    ''' Scans a result text file for two tab-separated record lines. DS1 supplies the returned
    ''' scanner name from field 4, and DS0 supplies SidVorlage from field 5 and idMitarbeiter from
    ''' field 1. The scan stops as soon as both were found, or at the end of the file.
    ''' </summary>
    Private Function ScannerNameErmitteln(ByVal sTextDatei As String, ByRef SidVorlage As String, ByRef idMitarbeiter As String) As String
        Dim sr As StreamReader
        Dim strInhalt As String

        Dim tstrScanname As String = "" 'interne variable, Status
        Dim sZeilen As String
        Dim saufspaltungMandant
        Dim saufspaltungVorlage
        ' SidVorlage is cleared here, so it comes back empty when no DS0 line is found.
        ' idMitarbeiter is not cleared and keeps the caller's value in that case.
        SidVorlage = ""


        Try
            ' An empty path returns "" at once, without opening anything.
            If sTextDatei <> "" Then 'Falls die Textdatei vorangemeldet ist
                ' Encoding.Default reads the file in the system's ANSI code page, the same
                ' encoding used by the other text helpers in this class.
                sr = New System.IO.StreamReader(sTextDatei, System.Text.Encoding.Default) 'Datei als Textdatei öffnen

                Do 'solange wiederholen bis Ende der Datei erreicht ist
                    sZeilen = sr.ReadLine() 'liest die Zeilen der Textdatei
                    strInhalt = Trim(sZeilen) 'falls Leerzeichen vorangemeldet sind
                    If strInhalt <> "" Then 'Falls die Zeile einen Inhalt hat
                        ' The prefix is tested on the untrimmed line, so a line with leading
                        ' blanks is skipped even though Trim made it count as non-empty. For
                        ' example, "DS1" tab a tab b tab c tab ScanA has "ScanA" at index 4.
                        If Left(sZeilen, 3) = "DS1" Then 'Falls der Text in der Datenzeile mit "DS1" beginnt
                            saufspaltungMandant = Split(sZeilen, vbTab) 'Verteilung der Werte in Variablen, da dort erst die Mandantenvorlage steht
                            ' Fields are counted from zero, so at least five tab-separated fields
                            ' are needed. Shorter DS1 lines are ignored, and the scan goes on.
                            If UBound(saufspaltungMandant) >= 4 Then 'Festmachen der Verteilung an der Stelle 4 (über 5 kommt keine Variable mehr), um kein Überlauf zu bekommen
                                tstrScanname = saufspaltungMandant(4)

                                'Immer wenn der Scanname und die Vorlage gefunden wurden, wird die Schleife beendet
                                If SidVorlage <> "" Then Exit Do
                            End If
                        ElseIf Left(sZeilen, 3) = "DS0" Then
                            saufspaltungVorlage = Split(sZeilen, vbTab) 'Verteilung der Werte in Variablen, da dort erst die Mandantenvorlage steht
                            ' At least six fields are needed. A later matching DS0 line overwrites
                            ' earlier values until the scanner name is also known.
                            If UBound(saufspaltungVorlage) >= 5 Then
                                SidVorlage = saufspaltungVorlage(5)
                                idMitarbeiter = saufspaltungVorlage(1)
                                'Immer wenn der Scanname und die Vorlage gefunden wurden, wird die Schleife beendet
                                If tstrScanname <> "" Then Exit Do
                            End If

                        End If
                    End If
                    ' ReadLine returns Nothing at the end of the file. Trim turns that into "",
                    ' which skips the checks above, and this line then ends the loop.
                    If sZeilen Is Nothing Then Exit Do
                Loop

                ' Reached only when no exception occurred. After an exception the Catch closes the
                ' reader instead.
                sr.Close() 'Dateiverbindung schließen

            Else
                tstrScanname = ""
                SidVorlage = ""
            End If

        Catch ex As Exception
            tstrScanname = ""
            ' Reports the error in a message box and returns "". The caller then stores
            ' "unbekannt" as the scanner name.
            MsgBox(Err.Description)
            Try
                sr.Close() 'Textdatei schließen
            Catch
            End Try
        End Try


        Return tstrScanname
    End Function


#Region "Daten scan_Bilder in Datenbank"

    ''' <summary>
    ''' Stores one result file in scan_bilder unless a row with the same scanner name, file name,
    ''' size and type already exists. The function returns True both after an insert and after such
    ''' a skip, and False when the connection does not open or any step throws. Error text goes to
    ''' SFehler, and each new row starts with status "n".
    ''' </summary>
    Public Function ErgebnisDatenschreiben(ByVal sPfad As String, ByVal sScannerName As String, ByVal sDateiName As String, ByVal styp As String, ByVal idvorlage As Integer, ByRef SFehler As String, Optional ByVal idMitarbeiter As Integer = 0, Optional ByVal sidFuerBild As String = "", Optional ByVal idFallegeb As Integer = 0, Optional ByVal sDatumUhrzeit As String = "") As Boolean
        Dim sCom As String = ""
        Dim MysqlCommand As New MySqlCommand
        Dim sr As System.IO.FileStream 'direkter Leser für Dateien
        Dim iSize As UInt32
        Dim bBinaryData() As Byte
        Dim bIsvorhanden As Boolean = False
        Dim sPruefFehler As String = ""

        ' Defaults the result to False, so every exit before the success assignment reports a
        ' failure.
        ErgebnisDatenschreiben = False

        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
                Try
                    ' FileLen gives the size used for the duplicate check. The same size is later
                    ' stored in file_size, so re-uploading an unchanged file is recognised.
                    iSize = FileLen(sPfad)
                    ' If the check itself fails, EintragVorhanden returns False and its message
                    ' stays in sPruefFehler, which is not passed on, so the file is inserted as if
                    ' new.
                    If EintragVorhanden(sScannerName, sDateiName, iSize, styp, sPruefFehler) = False Then
                        sr = New FileStream(sPfad, FileMode.Open, FileAccess.Read)
                        iSize = sr.Length
                        ' ReDim takes an upper bound, so the array holds iSize bytes.
                        ReDim bBinaryData(iSize - 1)
                        sr.Read(bBinaryData, 0, iSize)
                        sr.Close()

                        Dim mysqlCommand1 As New MySqlCommand
                        Dim sstringCommand = " insert into scan_bilder ( scanner_name ,dateiname, ddatum, bin_daten, file_size, typ, status, " & _
                                            " IdVorlage, sIDFuerBild, idMitarbeiter, idFallegeb, AufnDatumBild) " & _
                                            " Values (?sscanner_Name , ?sdateiname , ?dBild_Datum, ?bBild_daten, ?filesize, ?sTyp, ?status, " & _
                                            "?idVorl,?SIDBild,?idMit, ?IdFalleG , ?AufnDat)" 'Abfragestring für die Einfügung

                        ' The command runs on the connection that cMYSqlVerb holds.
                        ' EintragVorhanden, called just before, uses the same connection.
                        mysqlCommand1.Connection = cMYSqlVerb.cmysqlConn 'Verbindung aktivieren
                        mysqlCommand1.CommandText = sstringCommand 'Übergabe des Strings in das Command
                        ' Allows 150 seconds, since the whole file goes into bin_daten in a single
                        ' statement.
                        mysqlCommand1.CommandTimeout = 150 'Commandtimeout für die Verbindung

                        'Übergabeparameter zuweisen
                        mysqlCommand1.Parameters.AddWithValue("?sscanner_Name", sScannerName)
                        mysqlCommand1.Parameters.AddWithValue("?sdateiname", sDateiName)
                        ' ddatum records the upload time on this machine, not the file's own date.
                        mysqlCommand1.Parameters.AddWithValue("?dBild_Datum", Now())
                        mysqlCommand1.Parameters.AddWithValue("?bBild_daten", bBinaryData)
                        mysqlCommand1.Parameters.AddWithValue("?filesize", iSize)
                        mysqlCommand1.Parameters.AddWithValue("?sTyp", styp)
                        ' Status "n" marks the row as waiting. Bilderlesen selects only such rows
                        ' and sets them to "e" after writing them to disk.
                        mysqlCommand1.Parameters.AddWithValue("?status", "n")

                        mysqlCommand1.Parameters.AddWithValue("?idVorl", idvorlage)
                        ' Empty strings and zero ids become NULL instead of "" or 0, for each of
                        ' the four optional columns.
                        If sidFuerBild <> "" Then
                            mysqlCommand1.Parameters.AddWithValue("?SIDBild", sidFuerBild)
                        Else
                            mysqlCommand1.Parameters.AddWithValue("?SIDBild", DBNull.Value)
                        End If

                        If idFallegeb <> 0 Then
                            mysqlCommand1.Parameters.AddWithValue("?IdFalleG", idFallegeb)
                        Else
                            mysqlCommand1.Parameters.AddWithValue("?IdFalleG", DBNull.Value)
                        End If

                        If idMitarbeiter <> 0 Then
                            mysqlCommand1.Parameters.AddWithValue("?idMit", idMitarbeiter)
                        Else
                            mysqlCommand1.Parameters.AddWithValue("?idMit", DBNull.Value)
                        End If
                        If sDatumUhrzeit <> "" Then
                            mysqlCommand1.Parameters.AddWithValue("?AufnDat", sDatumUhrzeit)
                        Else
                            mysqlCommand1.Parameters.AddWithValue("?AufnDat", DBNull.Value)
                        End If

                        mysqlCommand1.ExecuteNonQuery()
                    End If


                    ' Reached after an insert and also after a skipped duplicate, so the caller
                    ' moves the file to the backup folder in both cases.
                    ErgebnisDatenschreiben = True
                    'rückgabe Funktionswert

                Catch ex As Exception
                    ' An error inside the open connection still lets the close below run. The
                    ' result stays False.
                    SFehler = ex.Message
                End Try

                'Datenbankverbindung wieder schließen
                cMYSqlVerb.MySQLDBSchliessen()
            End If

        Catch ex As Exception
            ' Catches errors of opening the connection itself. The close is skipped on this path.
            SFehler = ex.Message
        End Try

    End Function

#End Region

    ''' <summary>
    '''  Funktion zum schreiben der Bild_Daten in der Datenbank
    ''' </summary>
    ''' <param name="sPfad">Pfad der Datei</param>
    ''' <param name="sScannerName">Scannername</param>
    ''' <param name="sDateiName">Name der Datei</param>
    ''' <param name="styp">Typ der Datei</param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Function Bildschreiben(ByVal sPfad As String, ByVal sScannerName As String, ByVal sDateiName As String, ByVal styp As String, ByVal LogTextBox As TextBox, ByVal progbar As ProgressBar, ByRef GabsSchon As Boolean) As Boolean
        ' Stores one image in scan_bilder with only the basic columns, unless EintragVorhanden
        ' finds a matching row. GabsSchon tells the caller which case happened, and both cases
        ' return True. Database errors show a message box and return False, leaving GabsSchon
        ' unchanged.
        Dim sCom As String = ""
        Dim MysqlCommand As New MySqlCommand
        Dim sr As System.IO.FileStream 'direkter Leser für Dateien
        Dim iSize As UInt32
        Dim bBinaryData() As Byte
        Dim bIsvorhanden As Boolean = False
        Dim Sfehler As String = ""

        Bildschreiben = False

        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
                Try
                    ' The file is read before the duplicate check, so a missing or locked file
                    ' ends in the inner Catch without querying the database.
                    sr = New FileStream(sPfad, FileMode.Open, FileAccess.Read)
                    iSize = sr.Length
                    ReDim bBinaryData(iSize)
                    sr.Read(bBinaryData, 0, iSize)
                    sr.Close()
                    ' The size passed to the check is the stream length read just before, matching
                    ' the file_size a previous upload stored.
                    If EintragVorhanden(sScannerName, sDateiName, iSize, styp, Sfehler) = True Then
                        'Fortschrittsbalken erhöhen
                        Fortschrittext = Fortschrittext & vbCrLf & _
                                             "Hinweis: " & vbCrLf & _
                                             "Die Datei " & sDateiName & " war bereits vorhanden." & vbCrLf
                        sFortschriftt = Fortschrittext
                        LogTextBox.Text = sFortschriftt
                        Application.DoEvents()
                        ' An existing entry counts as success, and the note in the log marks it as
                        ' already present.
                        Bildschreiben = True
                        GabsSchon = True
                    Else

                        Dim mysqlCommand1 As New MySqlCommand
                        ' No template, person, case or date columns are filled here. Those stay at
                        ' their database defaults.
                        Dim sstringCommand = " insert into scan_bilder ( scanner_name ,dateiname, ddatum, bin_daten, file_size, typ, status)  Values (?sscanner_Name , ?sdateiname , ?dBild_Datum, ?bBild_daten, ?filesize, ?sTyp, ?status)" 'Abfragestring für die Einfügung

                        mysqlCommand1.Connection = cMYSqlVerb.cmysqlConn 'Verbindung aktivieren
                        mysqlCommand1.CommandText = sstringCommand 'Übergabe des Strings in das Command

                        'Übergabeparameter zuweisen
                        mysqlCommand1.Parameters.AddWithValue("?sscanner_Name", sScannerName)
                        mysqlCommand1.Parameters.AddWithValue("?sdateiname", sDateiName)
                        mysqlCommand1.Parameters.AddWithValue("?dBild_Datum", Now())
                        mysqlCommand1.Parameters.AddWithValue("?bBild_daten", bBinaryData)
                        mysqlCommand1.Parameters.AddWithValue("?filesize", iSize)
                        mysqlCommand1.Parameters.AddWithValue("?sTyp", styp)
                        mysqlCommand1.Parameters.AddWithValue("?status", "n")
                        mysqlCommand1.ExecuteNonQuery()

                        Bildschreiben = True
                        GabsSchon = False
                    End If

                Catch ex As Exception
                    ' Shows the error in a message box instead of the log. The connection is still
                    ' closed below.
                    MessageBox.Show(ex.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                'Datenbankverbindung wieder schließen
                cMYSqlVerb.MySQLDBSchliessen()
            End If

        Catch ex As Exception
            ' Only failures outside the inner Try reach this point, such as opening the
            ' connection. They are written to the shared log.
            Fortschrittext = Fortschrittext & vbCrLf & _
                            "####### Achtung! Fehler " & vbCrLf & _
                            "Unerwarteter Fehler. " & ex.Message & vbCrLf

            sFortschriftt = Fortschrittext
            LogTextBox.Text = sFortschriftt
            Application.DoEvents()
            Bildschreiben = False
        End Try

    End Function

    ''' <summary>
    ''' Returns True when scan_bilder already holds a row that matches on all four of scanner name,
    ''' file name, size and type. When the connection does not open or the query throws, it returns
    ''' False, and a failed query also fills sFehler, so callers cannot tell "not found" from "not
    ''' checked" by the result alone.
    ''' </summary>
    Public Function EintragVorhanden(ByVal sScannerName As String, ByVal sDateiName As String, ByVal FileSize As UInt32, ByVal styp As String, ByRef sFehler As String) As Boolean
        Dim checkCommand As MySqlCommand
        Dim sstringcommand As String = ""
        Dim CheckTestCommand As MySqlCommand
        Dim chectread As MySqlDataReader
        EintragVorhanden = False
        Try
            ' Callers have normally opened the connection already. This call is repeated here so
            ' the check can also run on its own.
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
                Application.DoEvents()
                'Zuweisen der Verbindung mit dem Command
                checkCommand = New MySqlCommand
                CheckTestCommand = New MySqlCommand
                'string mit abfragebefehl
                sstringcommand = " Select scanner_name from scan_bilder " & _
                                 " where scanner_name = ?sscanner_Name" & _
                                 " and dateiname = ?sdateiname" & _
                                 " and file_size = ?filesize" & _
                                 " and typ = ?sTyp;"
                CheckTestCommand.Connection = mdTools.cMYSqlVerb.cmysqlConn
                CheckTestCommand.CommandText = sstringcommand
                CheckTestCommand.Parameters.AddWithValue("?sscanner_Name", sScannerName)
                CheckTestCommand.Parameters.AddWithValue("?sdateiname", sDateiName)
                CheckTestCommand.Parameters.AddWithValue("?filesize", FileSize)
                CheckTestCommand.Parameters.AddWithValue("?sTyp", styp)

                ' HasRows is enough, since only existence matters. The selected scanner_name value
                ' is never read.
                chectread = CheckTestCommand.ExecuteReader

                If chectread.HasRows = True Then
                    EintragVorhanden = True
                Else
                    EintragVorhanden = False
                End If

                ' The reader must be closed before the same connection can run the following
                ' insert.
                chectread.Close()
            End If
            ' A successful check, or a connection that did not open, leaves sFehler empty.
            sFehler = ""
        Catch ex As Exception
            sFehler = "Es konnte nicht geprüft werden, ob der zu exportierende Eintrag bereits vorhanden ist."
        End Try

    End Function


    '<summary>
    'Methode ListenLöschen, löscht alle Listen der Vorlage in der Tabelle Listen
    '</summary>
    '<param name="IDVorlage"> Id der Vorlage </param>
    '<remark></remark>
    Public Function ListenLoeschen(ByVal IdVorlage As Integer) As Boolean
        ' Deletes every listen row of the template in one statement. It returns True once the
        ' delete has run, even if no row matched, and returns False after showing the error in a
        ' message box or when the connection does not open. The connection is left open
        ' afterwards.
        Dim sStringCommand As String

        ListenLoeschen = False

        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
                Dim MySQLCommand As New MySqlCommand
                MySQLCommand.Connection = cMYSqlVerb.cmysqlConn

                ' The id is an Integer, so it is concatenated into the SQL text as digits. No
                ' parameter is used.
                sStringCommand = "Delete from listen " & _
                                 " where idVorlage = " & IdVorlage

                MySQLCommand.CommandText = sStringCommand
                MySQLCommand.ExecuteNonQuery()

                ' Returns directly, so the connection opened above is not closed here.
                ' Listenschreiben's later uploads open and close it again.
                Return True
            End If

        Catch ex As Exception
            ListenLoeschen = False
            MsgBox(ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Inserts one list file as a new listen row with its bytes, template id, upload time, size and
    ''' the program's version text. It returns False without a message when the connection does not
    ''' open, and with a message box when the read or the insert fails. The connection is closed in
    ''' both of those outcomes, except when it did not open.
    ''' </summary>
    Public Function ListDateiSchreiben(ByVal sPfad As String, ByVal idVorlage As Long, ByVal sDateiName As String, ByVal idTechniker As Integer) As Boolean
        Dim MySqlCommand As New MySqlCommand
        Dim sr As System.IO.FileStream 'direkter Leser für Dateien
        Dim iSize As UInt32
        Dim bBinaryData() As Byte

        ListDateiSchreiben = False
        ' Without a connection, the function returns False at once and the file is not read.
        If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
            Try
                Dim Command As New MySqlCommand
                Dim stringCommand As String

                Command.Connection = cMYSqlVerb.cmysqlConn

                sr = New FileStream(sPfad, FileMode.Open, FileAccess.Read)
                iSize = sr.Length
                ' The upper bound is size minus one, so the array holds exactly the file's bytes.
                ' For an empty file the bound is -1, which gives an empty array.
                ReDim bBinaryData(iSize - 1)
                sr.Read(bBinaryData, 0, iSize)
                sr.Close()

                ' Two statement forms, because id_techniker is written only for a non-zero
                ' technician. With 0 the column gets the database default.
                If idTechniker = 0 Then
                    stringCommand = " insert into listen ( list_name ,list_inhalt, idVorlage, upload_datum, file_size, version) " & _
                                    " Values (?slist_name , ?blist_inhalt , ?lnid_Vorlage, ?dupload_datum, ?filesize, ?sVersion)" 'Abfragestring für die Einfügung
                Else
                    stringCommand = " insert into listen ( id_techniker, list_name ,list_inhalt, idVorlage, upload_datum, file_size, version) " & _
                                    " Values (?id_techniker, ?slist_name , ?blist_inhalt , ?lnid_Vorlage, ?dupload_datum, ?filesize, ?sVersion)" 'Abfragestring für die Einfügung
                End If

                Command.CommandText = stringCommand 'Übergabe des Strings in das Command

                'Übergabeparameter zuweisen
                If idTechniker <> 0 Then Command.Parameters.AddWithValue("?id_techniker", idTechniker)
                Command.Parameters.AddWithValue("?slist_name", sDateiName)
                ' An empty version text is stored as NULL, so rows without a version can be told
                ' apart from rows with one.
                If sBuildLANVAREL = "" Then
                    Command.Parameters.AddWithValue("?sVersion", DBNull.Value)
                Else
                    Command.Parameters.AddWithValue("?sVersion", sBuildLANVAREL)
                End If

                Command.Parameters.AddWithValue("?blist_inhalt", bBinaryData)
                Command.Parameters.AddWithValue("?lnid_Vorlage", idVorlage)
                Command.Parameters.AddWithValue("?dupload_datum", Now())
                Command.Parameters.AddWithValue("?filesize", iSize)

                ' 450 seconds, three times the image insert's timeout.
                Command.CommandTimeout = 450
                Command.ExecuteNonQuery()
                ListDateiSchreiben = True
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error) 'Falls ein unerwarteteter Fehler auftritt
                ListDateiSchreiben = False
            End Try

            Try
                ' The close is wrapped separately, so a failing close cannot turn a successful
                ' insert into a False result.
                cMYSqlVerb.MySQLDBSchliessen() 'Schließen der Datenbankverbindung
            Catch ex As Exception
            End Try

        End If

    End Function

#Region "Daten Listen erstellen"

    ''' <summary>
    ''' Einlesen der Listen
    ''' </summary>
    Public Sub Listenlesen(ByVal Id_Vorlage As Long, ByRef bfehler As Boolean, ByVal progbar As Windows.Forms.ProgressBar, ByVal LogTextBox As Windows.Forms.TextBox, ByVal sZusatzfilter As String)
        ' Downloads list rows from listen and writes each into the list folder under its stored
        ' name, then merges partial lists with Listenzusammenfassen. A template id selects its
        ' rows, a zero id uses sZusatzfilter, and with neither all rows are read. If a template
        ' has no rows, the user can switch to all lists.
        Dim filecontent() As Byte
        Dim iSize As UInt32 = 0
        Dim Isize2 As UInt32 = 0
        Dim iAnzahl As Integer
        Dim sfile As String = ""
        Dim sFileName As String = ""
        Dim istring As String = ""
        Dim VorlageID As Long = Id_Vorlage
        Dim sendung As String = ""
        Dim sFileendung As String = ""

        iProgress = 0
        iMax = 0

        progbar.Maximum = 100
        progbar.Value = 0
        Application.DoEvents()

        Fortschrittext = ""
        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
                ' The row count is not queried, so the bar is sized for 20 lists. With more lists
                ' the bar stops at 20 until the final fill, while ipProgress keeps counting.
                iAnzahl = 20

                ipMax = iAnzahl
                progbar.Maximum = iAnzahl + 1
                Application.DoEvents()

                Dim sstringCommand As String
                Dim mysqlCommand As New MySqlCommand
                Dim mysqlCommand2 As New MySqlCommand
                ' The loop runs at most twice. It runs a second time only when the template query
                ' was empty and the user chose the full lists, which sets VorlageID to 0.
                Do
                    If VorlageID <> 0 Then
                        sstringCommand = " SELECT  `id_listen`, `list_name`, `list_inhalt`, `id_techniker`, `upload_datum`, `file_size` " & _
                                         " FROM `listen` " & _
                                         " where idVorlage = " & VorlageID & "; "
                    ElseIf sZusatzfilter <> "" Then
                        ' sZusatzfilter is inserted unchanged after "Where", so the caller must
                        ' pass a complete SQL condition. It is used only when no template id is
                        ' given.
                        sstringCommand = " SELECT  `id_listen`, `list_name`, `list_inhalt`, `id_techniker`, `upload_datum`, `file_size` " & _
                                         " FROM `listen` " & _
                                         "Where " & sZusatzfilter
                    Else
                        sstringCommand = " SELECT  `id_listen`, `list_name`, `list_inhalt`, `id_techniker`, `upload_datum`, `file_size` " & _
                                         " FROM `listen` "
                    End If


                    'befehl
                    mysqlCommand2.Connection = cMYSqlVerb.cmysqlConn 'zuweisen der verbindung
                    mysqlCommand2.CommandText = sstringCommand 'abfrage zuweisen

                    ' The reader keeps the connection busy until it is closed, which happens
                    ' before Listenzusammenfassen and before a possible second query.
                    Dim ReadReader As MySqlDataReader = mysqlCommand2.ExecuteReader 'abfrage senden und reader als variable für datensätze zuweisen

                    If ReadReader.HasRows Then 'falls daten in der abfrage gefunden wurden
                        ' sNameVorlage is shared state outside this class. It only chooses the
                        ' wording of the start message, and it is cleared when switching to the
                        ' full lists.
                        If sNameVorlage = "" Then
                            Fortschrittext = Fortschrittext & vbCrLf & _
                                                               "Herunterladen der vollständigen Listen beginnt."
                            sFortschriftt = Fortschrittext
                            LogTextBox.Text = sFortschriftt
                            Application.DoEvents()
                        Else
                            Fortschrittext = Fortschrittext & vbCrLf & _
                                                                "Listen herunterladen für die Vorlage  " & sNameVorlage & " beginnt."
                            sFortschriftt = Fortschrittext
                            LogTextBox.Text = sFortschriftt
                            Application.DoEvents()
                        End If


                        While ReadReader.Read ' solange daten zu lesen sind
                            filecontent = ReadReader.Item("list_inhalt")
                            sfile = ReadReader.Item("list_name")
                            iSize = ReadReader.Item("file_size")
                            ' The stored name is appended to the list folder, so the folder check
                            ' below decides whether the name stays inside it.
                            sendung = sListenPfad & sfile
                            ' AndAlso skips the write when the target lies outside the list
                            ' folder. For example, a name like "..\x.txt" is logged as not created
                            ' and sets bfehler.
                            If PfadImOrdner(sListenPfad, sendung) AndAlso Schreiben(sendung, filecontent) = True Then
                                Fortschrittext = Fortschrittext & vbCrLf & _
                                "Die Liste " & sfile & " wurde importiert."
                                sFortschriftt = Fortschrittext
                                LogTextBox.Text = sFortschriftt
                                Application.DoEvents()
                            Else
                                Fortschrittext = Fortschrittext & vbCrLf & _
                                "####### Achtung! Fehler " & vbCrLf & _
                                "Die Liste " & sfile & " konnte nicht erstellt werden." & vbCrLf
                                sFortschriftt = Fortschrittext
                                LogTextBox.Text = sFortschriftt
                                Application.DoEvents()
                                bfehler = True
                            End If
                            'Fortschrittsbalken erhöhen
                            ipProgress += 1
                            ' The bar stays one step below Maximum so the closing assignment can
                            ' fill it.
                            If progbar.Value + 1 < progbar.Maximum Then 'Sicherstellen das der Max. Wert nicht überschrieben wird
                                progbar.Value += 1 'Hochzählen des bisherigen Wertes
                                Application.DoEvents()
                            End If
                        End While
                        ReadReader.Close()
                        ' The merge runs once after all rows are written. Its failure is logged
                        ' but does not set bfehler.
                        If Listenzusammenfassen() = True Then

                        Else
                            Fortschrittext = Fortschrittext & vbCrLf & _
                                                      "####### Achtung! Fehler " & vbCrLf & _
                                                      "Die Listen konnten nicht zusammengefasst werden."
                            sFortschriftt = Fortschrittext
                            LogTextBox.Text = sFortschriftt
                            Application.DoEvents()
                        End If
                        ' Leaves the loop after the rows have been processed, so a filled result
                        ' never triggers the second query.
                        Exit Do
                    Else
                        ReadReader.Close()
                        ' An empty result for a template offers the full lists. An empty result
                        ' without a template id ends the loop with an error line.
                        If VorlageID <> 0 Then
                            Fortschrittext = Fortschrittext & vbCrLf & _
                                                    "####### Achtung! Fehler " & vbCrLf & _
                                                    "Es wurden für den gewählten Techniker keine Listen in der Datenbank gefunden."
                            sFortschriftt = Fortschrittext
                            LogTextBox.Text = sFortschriftt
                            Application.DoEvents()

                            ' Yes is the default button. Choosing it clears the template id and
                            ' name, so the next pass selects by sZusatzfilter or reads all rows.
                            If MessageBox.Show("Für den gewählten Mitarbeiter " & sNameVorlage & " konnten keine Listen gefunden werden. Möchten Sie die vollständigen Listen herunterladen?", "Listen laden", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                                VorlageID = 0
                                sNameVorlage = ""
                                Fortschrittext = Fortschrittext & vbCrLf & _
                                                        "Es wurden vollständige Listen angefordert."
                                sFortschriftt = Fortschrittext
                                LogTextBox.Text = sFortschriftt
                                Application.DoEvents()
                            Else
                                Exit Do
                            End If

                        Else
                            Fortschrittext = Fortschrittext & vbCrLf & _
                                                    "####### Achtung! Fehler " & vbCrLf & _
                                                    "Es wurden keine Listen in der Datenbank gefunden."
                            sFortschriftt = Fortschrittext
                            LogTextBox.Text = sFortschriftt
                            Application.DoEvents()
                            Exit Do
                        End If
                    End If
                Loop

                ' The connection is closed once after the loop, whichever branch ended it.
                cMYSqlVerb.MySQLDBSchliessen()
                mysqlCommand2 = Nothing
                Fortschrittext = Fortschrittext & vbCrLf & _
                "Vorgang beendet" & vbCrLf
                sFortschriftt = Fortschrittext
                LogTextBox.Text = sFortschriftt
                progbar.Value = progbar.Maximum
                Application.DoEvents()
            Else
                ' Without a connection, nothing is downloaded. bfehler is set and the bar is left
                ' where it was.
                Fortschrittext = Fortschrittext & vbCrLf & _
            "####### Achtung! Fehler " & vbCrLf & _
            "Die Verbindung zur Datenbank konnte nicht geöffnet werden." & vbCrLf
                sFortschriftt = Fortschrittext
                LogTextBox.Text = sFortschriftt
                Application.DoEvents()
                bfehler = True
            End If
        Catch ex As Exception
            Fortschrittext = Fortschrittext & vbCrLf & _
                      "####### Achtung! Fehler " & vbCrLf & _
                      "Unerwarteter Fehler. " & ex.Message & vbCrLf

            sFortschriftt = Fortschrittext
            LogTextBox.Text = sFortschriftt
            Application.DoEvents()
            bfehler = True
            ' The connection is also closed on errors, so the next method can open it again.
            cMYSqlVerb.MySQLDBSchliessen()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only the characters that IsNumeric accepts one by one and converts them to a number.
    ''' For example, "WM_fallegeb12.txt" gives 12, "lst_raum.txt" gives 0 and "a1b2" gives 12. Too
    ''' many digits for an Integer make CInt throw.
    ''' </summary>
    Public Function BuchstabenEntfernen(ByVal sQuell As String) As Integer
        Dim bEntfernt As Boolean
        ' After each removal the scan restarts from the first character, because the string has
        ' shortened. The loop ends after a full pass without a removal.
        Do
            bEntfernt = False
            For iZaehler3 As Integer = 1 To Len(sQuell)
                Dim sqZeichen As String = Mid(sQuell, iZaehler3, 1)
                If IsNumeric(sqZeichen) = False Then
                    ' Joins the text before and after the removed position. For example, position
                    ' 2 in "a1b" gives "a" & "b".
                    sQuell = Left(sQuell, iZaehler3 - 1) & Right(sQuell, Len(sQuell) - iZaehler3)
                    bEntfernt = True
                    Exit For
                End If
            Next
        Loop While bEntfernt

        ' A name without digits leaves an empty string, and 0 is returned instead of calling CInt
        ' on it.
        If sQuell <> "" Then
            Return CInt(sQuell)
        Else
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Funktion zum zusammenfassen der Teillisten
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Listenzusammenfassen() As Boolean
        ' Merges numbered partial files in the list folder into one file per kind. The kinds are
        ' inactive lists ("inakt"), WM_fallegeb and lst_raum. The number in each file name sets
        ' its position in the merged text. A kind is rewritten only when its merged text is
        ' non-empty. The new files are written to a temp subfolder first, and only when all writes
        ' succeed are the old files deleted and replaced.
        Dim iAnzahl As Integer = 0
        Dim iZaehler1 As Int16
        Dim sListenName As String
        Dim asplitstring() As String
        Dim sList() As String
        Dim sAktuellInhalt() As String
        Dim sOldInhalt() As String
        Dim str_InAktuell As String = ""
        Dim sFallegebinhalt() As String
        Dim str_Fallegeb As String = ""
        Dim sRaumInhalt() As String
        Dim str_Raum As String = ""
        Dim iNEUNummer As Int16 = 0

        Try
            ' Starts as True. Any failed read or write sets it to False, and that False blocks the
            ' replacement step below.
            Listenzusammenfassen = True
            ' TopDirectoryOnly skips the temp subfolder, so merged files from a previous run are
            ' not read as parts.
            sList = IO.Directory.GetFiles(sListenPfad, "*.*", SearchOption.TopDirectoryOnly)

            If Not IsNothing(sList) Then
                Dim di As New System.IO.DirectoryInfo(sListenPfad)
                iAnzahl = di.GetFiles.Length 'Anzahl der Dateien im Ordner
                iMax = iAnzahl

                Application.DoEvents()
                If iAnzahl > 0 Then
                    For Each strDateiListe As String In sList
                        iZaehler1 = 0
                        asplitstring = Split(strDateiListe, IO.Path.DirectorySeparatorChar)
                        sListenName = asplitstring(UBound(asplitstring))

                        ' Checked first, so a name like "WM_fallegeb_inakt3.txt" counts as an
                        ' inactive part, not as a WM_fallegeb part.
                        If InStr(sListenName.ToLower, "inakt") > 0 Then
                            ' The digits in the whole name form the index. A name whose number is
                            ' beyond the Int16 range throws on this assignment, and the outer
                            ' Catch handles it.
                            iNEUNummer = BuchstabenEntfernen(sListenName)

                            ' The array grows to the highest index seen, and ReDim Preserve keeps
                            ' texts already read. Two files that give the same number share a
                            ' slot, and the later one in folder order replaces the earlier text.
                            If IsNothing(sOldInhalt) Then
                                ReDim sOldInhalt(iNEUNummer)
                            ElseIf UBound(sOldInhalt) < iNEUNummer Then
                                ReDim Preserve sOldInhalt(iNEUNummer)
                            End If

                            ' One unreadable part stops the collection. The Exit For leaves the
                            ' other kinds partly collected, and the False result blocks the
                            ' replacement.
                            If Dateilesen(strDateiListe, sOldInhalt(iNEUNummer)) = False Then
                                Listenzusammenfassen = False
                                Exit For
                            End If

                        ElseIf InStr(sListenName.ToLower, "wm_fallegeb") > 0 Then
                            ' WM_fallegeb parts use the same numbering, and the unnumbered
                            ' WM_fallegeb.txt lands in slot 0.
                            iNEUNummer = BuchstabenEntfernen(sListenName)

                            If IsNothing(sFallegebinhalt) Then
                                ReDim sFallegebinhalt(iNEUNummer)
                            ElseIf UBound(sFallegebinhalt) < iNEUNummer Then
                                ReDim Preserve sFallegebinhalt(iNEUNummer)
                            End If

                            If Dateilesen(strDateiListe, sFallegebinhalt(iNEUNummer)) = False Then
                                Listenzusammenfassen = False
                                Exit For
                            End If

                        ElseIf InStr(sListenName.ToLower, "lst_raum") > 0 Then

                            ' lst_raum parts are numbered the same way, and the unnumbered
                            ' lst_raum.txt lands in slot 0.
                            iNEUNummer = BuchstabenEntfernen(sListenName)

                            If IsNothing(sRaumInhalt) Then
                                ReDim sRaumInhalt(iNEUNummer)
                            ElseIf UBound(sRaumInhalt) < iNEUNummer Then
                                ReDim Preserve sRaumInhalt(iNEUNummer)
                            End If

                            If Dateilesen(strDateiListe, sRaumInhalt(iNEUNummer)) = False Then
                                Listenzusammenfassen = False
                                Exit For
                            End If
                        End If

                    Next

                End If

            End If

            iZaehler1 = 0

            If IsNothing(sOldInhalt) = False Then
                ' An array with only slot 0 means that only an unnumbered file exists. The merged
                ' text stays "", and that file is left untouched.
                If UBound(sOldInhalt) <> 0 Then
                    While iZaehler1 <= UBound(sOldInhalt)
                        If iZaehler1 > 0 Then
                            ' Slots are joined in index order with line breaks. A missing number
                            ' leaves Nothing in its slot, which adds an empty line. For example,
                            ' parts 0, 1 and 3 give text0, text1, an empty line, then text3.
                            str_InAktuell = str_InAktuell & Environment.NewLine & sOldInhalt(iZaehler1)
                        Else
                            str_InAktuell = sOldInhalt(iZaehler1)
                        End If
                        iZaehler1 = iZaehler1 + 1
                    End While
                Else
                    str_InAktuell = ""
                End If
            End If

            iZaehler1 = 0

            ' Unlike the inactive lists, this kind is merged only when slot 0 holds text. For
            ' example, only WM_fallegeb1.txt and WM_fallegeb2.txt leave slot 0 empty, so nothing
            ' is merged.
            If IsNothing(sFallegebinhalt) = False AndAlso IsNothing(sFallegebinhalt(0)) = False Then
                If UBound(sFallegebinhalt) <> 0 Then
                    While iZaehler1 <= UBound(sFallegebinhalt)
                        If iZaehler1 > 0 Then
                            str_Fallegeb = str_Fallegeb & Environment.NewLine & sFallegebinhalt(iZaehler1)
                        Else
                            str_Fallegeb = sFallegebinhalt(iZaehler1)
                        End If
                        iZaehler1 = iZaehler1 + 1
                    End While
                Else
                    str_Fallegeb = ""
                End If
            End If


            iZaehler1 = 0
            ' Same rule as for WM_fallegeb: without an unnumbered lst_raum file in slot 0, the
            ' parts are left as they are.
            If IsNothing(sRaumInhalt) = False AndAlso IsNothing(sRaumInhalt(0)) = False Then
                If UBound(sRaumInhalt) <> 0 Then
                    While iZaehler1 <= UBound(sRaumInhalt)
                        If iZaehler1 > 0 Then
                            str_Raum = str_Raum & Environment.NewLine & sRaumInhalt(iZaehler1)
                        Else
                            str_Raum = sRaumInhalt(iZaehler1)
                        End If
                        iZaehler1 = iZaehler1 + 1
                    End While
                Else
                    str_Raum = ""
                End If
            End If


            ' The temp subfolder inside the list folder takes the merged files before any original
            ' is deleted.
            sListenName = sListenPfad & "temp"
            If Not System.IO.Directory.Exists(sListenName) Then System.IO.Directory.CreateDirectory(sListenName)
            If str_InAktuell <> "" Then
                ' The fixed target names are the ones copied back into the list folder below.
                If Dateischreiben(sListenName & "\WM_fallegeb_inakt.txt", str_InAktuell) = False Then Listenzusammenfassen = False
            End If

            If str_Raum <> "" Then
                If Dateischreiben(sListenName & "\lst_raum.txt", str_Raum) = False Then Listenzusammenfassen = False
            End If

            If str_Fallegeb <> "" Then
                If Dateischreiben(sListenName & "\WM_fallegeb.txt", str_Fallegeb) = False Then Listenzusammenfassen = False
            End If

            If Listenzusammenfassen = True Then
                ' Deletes the old files of each kind with new content. "fallegeb" also matches
                ' every WM_fallegeb part, while "inakt" names were already taken by the first
                ' test. Kinds without merged text keep all their files.
                sList = IO.Directory.GetFiles(sListenPfad, "*.*", SearchOption.TopDirectoryOnly)
                If Not IsNothing(sList) Then
                    For Each xdatei As String In sList
                        asplitstring = Split(xdatei, IO.Path.DirectorySeparatorChar)
                        sListenName = asplitstring(UBound(asplitstring))
                        If InStr(sListenName.ToLower, "inakt") > 0 Then
                            If str_InAktuell <> "" Then 'falls es einen neuen inhalt gibt wird die alte datei gelöscht
                                System.IO.File.Delete(xdatei)
                            End If
                        ElseIf InStr(sListenName.ToLower, "fallegeb") > 0 Then
                            If str_Fallegeb <> "" Then 'falls es einen neuen inhalt gibt wird die alte datei gelöscht
                                System.IO.File.Delete(xdatei)
                            End If
                        ElseIf InStr(sListenName.ToLower, "lst_raum") > 0 Then
                            If str_Raum <> "" Then 'falls es einen neuen inhalt gibt wird die alte datei gelöscht
                                System.IO.File.Delete(xdatei)
                            End If
                        End If
                    Next

                End If

                ' File.Copy does not overwrite. The delete loop above removed the old file of the
                ' same name first, since that name matches its own kind.
                If str_Fallegeb <> "" Then
                    System.IO.File.Copy(sListenPfad & "temp\WM_fallegeb.txt", sListenPfad & "WM_fallegeb.txt")
                End If

                If str_Raum <> "" Then
                    System.IO.File.Copy(sListenPfad & "temp\lst_raum.txt", sListenPfad & "lst_raum.txt")
                End If

                If str_InAktuell <> "" Then
                    System.IO.File.Copy(sListenPfad & "temp\WM_fallegeb_inakt.txt", sListenPfad & "WM_fallegeb_inakt.txt")

                End If
                ' The temp files are removed after copying, but the temp folder stays for the next
                ' run.
                sList = IO.Directory.GetFiles(sListenPfad & "temp\", "*.*", SearchOption.TopDirectoryOnly)
                For Each xdatei As String In sList
                    System.IO.File.Delete(xdatei)
                Next

            End If


        Catch ex As Exception
            ' Steps that ran before the exception are not undone, and the error is shown in a
            ' message box.
            Listenzusammenfassen = False
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes the text as the whole new file content in the system ANSI encoding. It returns False
    ''' on any error, and callers check that result.
    ''' </summary>
    Private Function Dateischreiben(ByVal sDatei As String, ByVal sText As String) As Boolean
        Dim sw As StreamWriter

        Try
            ' False as the second argument overwrites an existing file instead of appending.
            sw = New System.IO.StreamWriter(sDatei, False, System.Text.Encoding.Default) 'Dateiverbindung öffnen

            sw.Write(sText) 'text in die datei übernehmen
            sw.Close() 'Verbindung schließen
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole file into the ByRef text in the system ANSI encoding. It returns False on
    ''' any error, and then the text is left unchanged.
    ''' </summary>
    Private Function Dateilesen(ByVal sDatei As String, ByRef sText As String) As Boolean
        Dim seReader As StreamReader

        Try
            seReader = New System.IO.StreamReader(sDatei, System.Text.Encoding.Default) 'Datei öffnen

            sText = seReader.ReadToEnd 'Text einlesen
            seReader.Close() 'Datei schließen

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region


#Region "Bilder lesen"
    ''' <summary>
    ''' Downloads every scan_bilder row with status "n" into the result folder and marks the written
    ''' rows with status "e" in one update afterwards. Rows that could not be written keep "n" and
    ''' are retried on the next run. bFehler is set for write failures and for a connection that
    ''' does not open, but not when only the status update fails.
    ''' </summary>
    Public Sub Bilderlesen(ByRef bFehler As Boolean, ByVal progbar As Windows.Forms.ProgressBar, ByVal LogTextBox As Windows.Forms.TextBox)
        Dim filecontent() As Byte
        Dim iSize As UInt32 = 0
        Dim Isize2 As UInt32 = 0
        Dim iAnzahl As Integer
        Dim sfile As String = ""
        Dim sFileName As String = ""
        Dim istring As String = ""
        Dim Bild_ID As Long
        Dim sendung As String = ""
        Dim sid2 As String = ""
        Dim sFileendung As String = ""
        Dim sscanname As String = ""

        iProgress = 0 'Wert der Schrittweite Fortschrittsbalken
        iMax = 0 'maximale Anzahl des Progressbars
        Fortschrittext = ""
        progbar.Maximum = 100
        progbar.Value = 0
        Application.DoEvents()

        Try
            If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then
                ' The row count only sets ipMax. The bar itself keeps the fixed scale below.
                iAnzahl = cAusfuehren.AnzahlDsErmitteln("Select count(id_Scan_Bilder) " & _
                                            "FROM scan_bilder " & _
                                            "where status = 'n';")

                'Max. und Standardwert des Fortschrittsbalken festlegen
                ipMax = iAnzahl
                ' The scale stays 100, so with more than 99 rows the bar stops at 99 until the
                ' final fill, which sets it to 100.
                progbar.Maximum = 100
                Application.DoEvents()

                Dim sstringCommand As String
                Dim sstringCommand2 As String
                Dim mysqlCommand As New MySqlCommand
                Dim mysqlCommand2 As New MySqlCommand
                ' Selecting only status "n" is what keeps already exported images from being
                ' written again.
                sstringCommand = "Select id_Scan_Bilder,  dateiname, bin_daten, file_size, scanner_name from scan_bilder where status = 'n'"

                'vorbereitung der Verbindung
                mysqlCommand2.Connection = cMYSqlVerb.cmysqlConn
                mysqlCommand2.CommandText = sstringCommand 'abfrage eintragen

                Dim ReadReader As MySqlDataReader = mysqlCommand2.ExecuteReader 'datenbank abfragen

                ' falls Daten für den Import gefunden werden wird er ausgeführt
                If ReadReader.HasRows Then
                    While ReadReader.Read ' solange Daten zu lesen sind
                        filecontent = ReadReader.Item("bin_daten")
                        sfile = ReadReader.Item("dateiname")
                        iSize = ReadReader.Item("file_size")
                        Bild_ID = ReadReader.Item("id_Scan_Bilder")
                        sscanname = ReadReader.Item("scanner_name")
                        sendung = SErgebnisPfad & sfile

                        sFileendung = Microsoft.VisualBasic.Right(sendung, 4)
                        sFileName = Microsoft.VisualBasic.Left(sendung, Len(sendung) - 4)
                        ' The scanner name is placed before the last four characters. For example,
                        ' "bild.jpg" from scanner "S1" becomes "bild_S1.jpg". A longer extension
                        ' is split at four characters all the same.
                        sendung = sFileName & "_" & sscanname & sFileendung

                        ' The folder check runs on the renamed path, so a stored name that leads
                        ' out of the result folder is not written, and its row keeps status "n".
                        If PfadImOrdner(SErgebnisPfad, sendung) AndAlso Schreiben(sendung, filecontent) = True Then 'daten aus der datenbank in eine datei umwandeln

                            ' Only ids of files written to disk are collected. For example, rows
                            ' 12, 15 and 20 give "12,15,20".
                            If sid2 = "" Then
                                sid2 = Bild_ID
                            Else
                                sid2 = sid2 & "," & Bild_ID
                            End If

                            Fortschrittext = Fortschrittext & vbCrLf & _
                                                "Die Datei " & sfile & " wurde importiert."
                            sFortschriftt = Fortschrittext
                            LogTextBox.Text = sFortschriftt
                            Application.DoEvents()
                        Else
                            Fortschrittext = Fortschrittext & vbCrLf & _
                                "####### Achtung! Fehler " & vbCrLf & _
                                "Die Datei " & sfile & " konnte nicht erstellt werden. Die Daten bleiben zunächst in der Datenbank." & vbCrLf
                            sFortschriftt = Fortschrittext
                            LogTextBox.Text = sFortschriftt
                            Application.DoEvents()
                            ' The row stays at status "n", as the log text says, so it is picked
                            ' up again later.
                            bFehler = True
                        End If
                        'Fortschrittsbalken erhöhen
                        ipProgress = ipProgress + 1
                        ' The bar stops one step below Maximum so that the closing assignment can
                        ' fill it.
                        If progbar.Value + 1 < progbar.Maximum Then 'Sicherstellen das der Max. Wert nicht überschrieben wird
                            progbar.Value += 1 'Hochzählen des bisherigen Wertes
                            Application.DoEvents()
                        End If
                    End While

                Else
                    Fortschrittext = Fortschrittext & vbCrLf & _
                                                "Es wurden keine Daten für den Import gefunden."
                    sFortschriftt = Fortschrittext
                    LogTextBox.Text = sFortschriftt
                    Application.DoEvents()
                End If
                ' The reader must be closed before the update can use the same connection.
                ReadReader.Close()
                mysqlCommand2 = Nothing


                ' Wenn Daten gefunden wurden werden sie in die Datenbank eingetragen und der Status geändert
                If sid2 <> "" Then
                    ' The update runs only if this call reports an open connection. Otherwise the
                    ' written files stay marked "n" and are exported again on the next run.
                    If cMYSqlVerb.mySQLVerbOeffnen(connectionString, False) = True Then

                        Try
                            ' The ids are numbers collected by this method, joined into the IN
                            ' list. For example, "12,15,20" gives IN (12,15,20).
                            sstringCommand2 = "UPDATE scan_bilder SET status = 'e' WHERE scan_bilder.id_Scan_Bilder in (" & sid2 & ") ;"
                            mysqlCommand.Connection = cMYSqlVerb.cmysqlConn
                            mysqlCommand.CommandText = sstringCommand2
                            mysqlCommand.ExecuteNonQuery()


                        Catch ex As Exception
                            Fortschrittext = Fortschrittext & vbCrLf & _
                            "####### Achtung! Fehler " & vbCrLf & _
                            "Der Status konnte nicht geändert werden. " & ex.Message
                            sFortschriftt = Fortschrittext
                            LogTextBox.Text = sFortschriftt
                            Application.DoEvents()
                        End Try
                    Else
                        ' The files are already on disk, but their rows keep status "n". Repeating
                        ' the run writes them again, replacing the files.
                        Fortschrittext = Fortschrittext & vbCrLf & _
                                             "####### Achtung! Fehler " & vbCrLf & _
                                             "Die Verbindung zum Server ist abgebrochen, bevor der Status in der Datenbank geändert werden konnte. Widerholen Sie den Vorgang."
                        sFortschriftt = Fortschrittext
                        LogTextBox.Text = sFortschriftt
                        Application.DoEvents()

                    End If
                End If

                ' The connection is closed once, after both the read and the update.
                cMYSqlVerb.MySQLDBSchliessen()

            Else
                Fortschrittext = Fortschrittext & vbCrLf & _
                                        "####### Achtung! Fehler " & vbCrLf & _
                                        "Die Verbindung zur Datenbank konnte nicht geöffnet werden." & vbCrLf
                sFortschriftt = Fortschrittext
                LogTextBox.Text = sFortschriftt
                Application.DoEvents()
                bFehler = True
            End If
            'Schließen des Fortschrittes
            Fortschrittext = Fortschrittext & vbCrLf & _
                        "Vorgang beendet" & vbCrLf
            sFortschriftt = Fortschrittext
            LogTextBox.Text = sFortschriftt
            progbar.Value = progbar.Maximum 'Fortschritt vollständig

            Application.DoEvents()
        Catch ex As Exception
            Fortschrittext = Fortschrittext & vbCrLf & _
                    "####### Achtung! Fehler " & vbCrLf & _
                    "Unerwarteter Fehler. " & ex.Message & vbCrLf

            sFortschriftt = Fortschrittext
            LogTextBox.Text = sFortschriftt
            Application.DoEvents()
            bFehler = True
        End Try

    End Sub
#End Region



    ''' <summary>
    ''' Prüft, ob die Datei innerhalb des angegebenen Ordners liegt
    ''' </summary>
    Private Function PfadImOrdner(ByVal sOrdner As String, ByVal sDatei As String) As Boolean
        ' Returns True only when the file path resolves to a location strictly inside the folder.
        ' An empty folder means the current directory. Any path that makes GetFullPath throw also
        ' gives False.
        Try
            Dim sBasis As String = Path.GetFullPath(If(String.IsNullOrEmpty(sOrdner), ".", sOrdner))
            ' The trailing separator keeps a sibling folder with a longer name from passing. For
            ' example, "C:\a\Scanner_Listen2\x" does not start with "C:\a\Scanner_Listen\".
            If Not sBasis.EndsWith(Path.DirectorySeparatorChar.ToString()) Then sBasis &= Path.DirectorySeparatorChar
            Dim sZiel As String = Path.GetFullPath(sDatei)
            ' The length test rejects the folder itself as a target. The comparison ignores case,
            ' matching Windows path rules.
            Return sZiel.StartsWith(sBasis, StringComparison.OrdinalIgnoreCase) AndAlso sZiel.Length > sBasis.Length
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Funktion zum Schreiben der Datei
    ''' </summary>
    Private Function Schreiben(ByVal sfile As String, ByVal bytes() As Byte) As Boolean
        ' Writes the byte array as the file's full content and returns False on any error. Callers
        ' only log that result.
        Dim bw As BinaryWriter
        Dim fs As Stream

        Try
            Try
                ' Errors while deleting are ignored. If the old file survives, OpenOrCreate opens
                ' it, and the seek to the end appends the bytes after its content.
                If System.IO.File.Exists(sfile) Then
                    System.IO.File.Delete(sfile)
                End If
            Catch ex As Exception
            End Try

            fs = New FileStream(sfile, FileMode.OpenOrCreate, FileAccess.Write)
            bw = New BinaryWriter(fs)
            ' After a successful delete the new file is empty, so seeking to the end writes from
            ' position 0.
            bw.BaseStream.Seek(0, SeekOrigin.End)
            bw.Write(bytes)

            bw.Close()
            fs.Close()

            Return True 'Positive Rückmeldung der Funktion

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Funktion zum Entfernen von überzähligen Zeilen an einer Textdatei
    ''' </summary>
    Public Function UeberzaehligeZeichenEntfernen(ByVal sDatei As String) As Boolean
        ' Removes trailing Chr(0) characters from a text file and saves it again in the system
        ' ANSI encoding. A text shorter than two characters is left as it is, and the function
        ' returns True. Read or write errors return False.
        Dim sr As StreamReader
        Dim sAktInhalt As String
        Dim sw As StreamWriter
        Dim sLetztezeichen As String
        Dim iZeichen As Integer

        Try
            sr = New System.IO.StreamReader(sDatei, System.Text.Encoding.Default)

            Dim sdateiname As String = ""
            sdateiname = sr.ReadToEnd
            sr.Close()

            ' Files of length 0 or 1 are neither checked nor rewritten.
            If Len(sdateiname) >= 2 Then
                iZeichen = 0

                ' Drops trailing Chr(0) characters one at a time. If the text consists only of
                ' zero characters, it shrinks to empty, Asc("") throws, and the function returns
                ' False.
                While iZeichen = 0
                    sLetztezeichen = Microsoft.VisualBasic.Right(sdateiname, 1)
                    iZeichen = Asc(sLetztezeichen)

                    If iZeichen = 0 Then
                        sdateiname = Left(sdateiname, Len(sdateiname) - 1)
                    End If
                End While
                ' The file is rewritten even when no zero character was removed, which leaves the
                ' content the same.
                sw = New System.IO.StreamWriter(sDatei, False, System.Text.Encoding.Default)
                sw.Write(sdateiname)
                sw.Close()
                UeberzaehligeZeichenEntfernen = True
            Else
                sdateiname = ""
                UeberzaehligeZeichenEntfernen = True
            End If


        Catch ex As Exception
            UeberzaehligeZeichenEntfernen = False
        End Try

    End Function

    ''' <summary>
    ''' Derives both working folders from the folder of the running assembly. The result and list
    ''' folders become "Scanner_Ergebnisse\" and "Scanner_Listen\" beneath it. The counters and the
    ''' log start empty.
    ''' </summary>
    Public Sub New()
        ' Location gives a plain file path, and GetDirectoryName cuts the assembly's own file name
        ' off it.
        SpFad_Temp = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) 'Pfad in dem sich das Programm befindet
        SErgebnisPfad = "" 'Pfad der Sicherungsdateien
        sListenPfad = ""
        iProgress = 0
        iMax = 0
        Fortschrittext = ""

        ' Removes a "file:\" prefix if the path has one, so the folders are built on a plain file
        ' system path.
        If Left(SpFad_Temp, 6) = "file:\" Then 'Falls der Pfad mit "file:\" beginnt
            SpFad_Temp = Microsoft.VisualBasic.Right(SpFad_Temp, Len(SpFad_Temp) - 6) 'Entfernen von "file:\" am Pfadnamen, falls vorhanden
        End If

        ' Both paths end with a backslash, which every method relies on when appending bare file
        ' names.
        SErgebnisPfad = SpFad_Temp & "\Scanner_Ergebnisse\" 'Festlegen des Sicherungspfades
        sListenPfad = SpFad_Temp & "\Scanner_Listen\" 'Festlegen des Listenpfades

    End Sub

End Class
