''' <summary>
''' Exchanges data over WLAN between this device and a computer whose name or address is chosen in
''' cboIP, building every share path as \\&lt;cboIP.Text&gt;\&lt;share&gt;. One button press runs up
''' to three steps in a fixed order. First it uploads pictures, signatures and result files to
''' Scan_Erg, deleting each source only after DateienVergleichen confirms the copy. Then it
''' downloads the lists from Scan_List after backing up the local lists into DS_Listen. Last it
''' stages newer program files from Scan_Setup in a local Updates folder and installs them.
''' Connected checks the network and also stores the device name that export needs, and the computer
''' list is written back by EinstellungenSpeichern after each change to cboIP.
''' </summary>
Public Class frmStart

    ''' <summary>
    ''' Device name and first resolved address, filled in by Connected on the default form instance,
    ''' with each line ended by vbLf followed by vbCr.
    ''' </summary>
    Private erg1 As String
    ''' <summary>
    ''' Host name of this device, set only as a side effect of Connected; DatenExportieren appends
    ''' it to result file names, so Connected has to run before the result loop.
    ''' </summary>
    Private GeraeteName As String
    '##############################################################################################################
    '#
    '# Programm zum Austausch der Daten per WLAN. Im ipAdress muss die Ip-Adresse oder der Computername abgelegt sein,
    '# mit dem der Zugriff erfolgen soll.
    '# Bei Buttonclick werden die Daten ausgetauscht.
    '# Schritte:
    '#   -   Versand der Daten
    '#   -   Am Script exportDaten exportierten Daten loeschen.
    '##############################################################################################################

    Private Function DatenExportieren(ByRef iAnzDateien As Integer, ByRef ianzBilder As Integer, ByRef KeineVerbindung As Boolean, ByRef iAnzUnterschriften As Integer) As Boolean

        ' Uploads the folders Bilder, Unterschriften and Ergebnisse under SDatenpfad to Scan_Erg
        ' on the chosen computer. Each file that is copied, verified and deleted locally is added
        ' to the ByRef counters, so the caller must start them at zero. A failed or differing copy
        ' makes the result False, but the remaining files are still handled. KeineVerbindung is
        ' set only when there is no network or Scan_List cannot be listed, and in the second case
        ' the method returns the still True result.
        Dim objDateien As New clsDateien
        Dim sQuellpfad As String = ""

        ' Stellt eine Instanz der Business-Klasse Datei zur Verfügung

        Dim i As Integer = 0

        Dim sErgebnisDateien() As String
        Dim sBilder() As String
        Dim sUnterschriften() As String

        Dim sZielpfad As String = ""
        Dim Erfolg As Boolean

        Erfolg = True
        ' Besides testing the network, Connected sets GeraeteName, which the result-file loop
        ' below relies on.
        If Connected Then         ' True=Connect besteht

            ' Prüfen ob das Zielverzeichnis erreichbar ist. Wenn nicht, erfolgt eine Fehlermeldung.
            Try
                ' Reachability is probed by listing Scan_List on the chosen computer, and any
                ' exception counts as unreachable; the uploads then go to Scan_Erg on the same
                ' computer.
                Dim test As String() = System.IO.Directory.GetFiles("\\" & cboIP.Text & "\Scan_List")
            Catch e As Exception
                MsgBox("WLAN ist aktiv. Der Pfad \\" & cboIP.Text & "\Scan_List ist nicht erreichbar.")
                KeineVerbindung = True
                Return Erfolg
            End Try
            ' Lets the form repaint before the blocking copy loops start.
            Application.DoEvents()

            ' Ergebnisdateien kopieren
            i = 0

            ' An empty first entry from VorhandeneDateien is read as an empty folder, and the GoTo
            ' then skips straight to the signatures.
            sBilder = objDateien.VorhandeneDateien(SDatenpfad & "\Bilder")

            ' Wenn keine Dateien vorhanden, dann abbrechen
            If sBilder(0) = "" Then GoTo bildKopiert

            ' Hier die Dateien uebertragen
            Dim sBaustein As String = (cboIP.Text)
            ' Runs i from 0 up to UBound: for example three pictures give UBound 2, and the loop
            ' ends when i reaches 3. Each file is copied with overwrite, compared with its copy
            ' and only then deleted locally, so a file that fails stays on the device for the next
            ' exchange.
            Do While Not i = UBound(sBilder) + 1
                Try
                    sQuellpfad = SDatenpfad & "\Bilder\" & sBilder(i)
                    sZielpfad = "\\" & sBaustein & "\Scan_Erg\" & sBilder(i)
                    System.IO.File.Copy(sQuellpfad, sZielpfad, True)

                    If objDateien.DateienVergleichen(sQuellpfad, sZielpfad) = True Then        ' Daten löschen, da ok
                        System.IO.File.Delete(sQuellpfad)
                        ianzBilder = ianzBilder + 1
                    Else
                        MsgBox("Die kopierten Dateien sind nicht gleich.")
                        Erfolg = False
                    End If

                Catch IOex As System.IO.IOException
                    ' Only IOException is caught here; the loop still moves on to the next file,
                    ' and the overall result becomes False.
                    MsgBox(IOex.Message)
                    Erfolg = False
                End Try

                i = i + 1
            Loop
bildKopiert:

            ' Unterschriften kopieren
            i = 0

            ' Signatures follow the same copy, verify and delete steps as pictures and land in the
            ' same Scan_Erg folder under their unchanged names.
            sUnterschriften = objDateien.VorhandeneDateien(SDatenpfad & "\Unterschriften")

            ' Wenn keine Dateien vorhanden, dann abbrechen
            If sUnterschriften(0) = "" Then GoTo unterschriftKopiert

            ' Hier die Dateien uebertragen
            sBaustein = (cboIP.Text)
            Do While Not i = UBound(sUnterschriften) + 1
                Try
                    sQuellpfad = SDatenpfad & "\Unterschriften\" & sUnterschriften(i)
                    sZielpfad = "\\" & sBaustein & "\Scan_Erg\" & sUnterschriften(i)
                    System.IO.File.Copy(sQuellpfad, sZielpfad, True)

                    If objDateien.DateienVergleichen(sQuellpfad, sZielpfad) = True Then        ' Daten löschen, da ok
                        System.IO.File.Delete(sQuellpfad)
                        iAnzUnterschriften = iAnzUnterschriften + 1
                    Else
                        MsgBox("Die kopierten Dateien sind nicht gleich.")
                        Erfolg = False
                    End If

                Catch IOex As System.IO.IOException
                    MsgBox(IOex.Message)
                    Erfolg = False
                End Try

                i = i + 1
            Loop
unterschriftKopiert:


            '###########################################################################

            i = 0

            '###########################################################################

            sErgebnisDateien = objDateien.VorhandeneDateien(SDatenpfad & "\Ergebnisse")

            ' Wenn keine Dateien vorhanden, dann abbrechen
            If sErgebnisDateien(0) = "" Then GoTo datenKopiert

            ' Hier die Dateien uebertragen
            sBaustein = (cboIP.Text)
            Dim sDateiname As String = ""
            Do While Not i = UBound(sErgebnisDateien) + 1
                Try
                    sQuellpfad = SDatenpfad & "\Ergebnisse\" & sErgebnisDateien(i)

                    ' Hier noch durch den Computername ersetzen
                    sDateiname = Microsoft.VisualBasic.Left(sErgebnisDateien(i), Len(sErgebnisDateien(i)) - 4)
                    ' Builds the target name by dropping the last four characters of the source
                    ' name and appending the device name plus .txt. For example, Erg.txt on a
                    ' device named HH01 becomes ErgHH01.txt, so results from several devices stay
                    ' apart in Scan_Erg.
                    sDateiname = sDateiname & GeraeteName & ".txt"

                    sZielpfad = "\\" & sBaustein & "\Scan_Erg\" & sDateiname
                    System.IO.File.Copy(sQuellpfad, sZielpfad, True)

                    ' The comparison uses the renamed target, so the local name and the Scan_Erg
                    ' name differ here.
                    If objDateien.DateienVergleichen(sQuellpfad, sZielpfad) = True Then        ' Daten löschen, da ok
                        System.IO.File.Delete(sQuellpfad)
                        iAnzDateien = iAnzDateien + 1
                    Else
                        MsgBox("Die kopierten Dateien sind nicht gleich.")
                        Erfolg = False
                    End If

                Catch IOex As System.IO.IOException
                    MsgBox(IOex.Message)
                    Erfolg = False
                End Try

                i = i + 1
            Loop
datenKopiert:
        Else
            ' Without a network nothing is copied, and the counters stay as they were passed in.
            Erfolg = False
            MsgBox("Keine Verbindung zum Netzwerk.", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            KeineVerbindung = True
        End If

        Return Erfolg

    End Function
    Public Shared ReadOnly Property Connected() As Boolean '  Für das Erkennen einer WLAN Verbindung
        Get
            Try
                Dim ipName As String = Net.Dns.GetHostName()
                My.Forms.frmStart.erg1 = "Gerätename: " & ipName & vbLf & vbCr
                My.Forms.frmStart.GeraeteName = ipName

                Dim ipHostEntry As Net.IPHostEntry = Net.Dns.GetHostEntry(ipName)
                Dim tmpIpAddress As String = ipHostEntry.AddressList(0).ToString()
                My.Forms.frmStart.erg1 = My.Forms.frmStart.erg1 & tmpIpAddress & vbLf & vbCr
                Return (tmpIpAddress <> Net.IPAddress.Parse("127.0.0.1").ToString())

            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Fills cboIP with the resolved name of hostString followed by the saved computer names, saves
    ''' the list back and selects the first entry. If the saved names cannot be read, only a message
    ''' appears and the host entry stays. If hostString cannot be resolved, the list is left
    ''' untouched, because Clear comes after GetHostEntry.
    ''' </summary>
    Public Sub GetIpAddressList(ByVal hostString As String)

        Dim objVersion As clsDateien
        Dim sSplit() As String
        Dim sComputerName As String = ""
        Dim i As Integer = 0
        objVersion = New clsDateien

        Try
            Dim ipHostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(hostString)
            cboIP.Items.Clear()

            If ipHostEntry.HostName <> "0.0.0.0" Then cboIP.Items.Add(ipHostEntry.HostName)

            '---Häufiger genutzte Computer aufnehmen

            Try

                ' SComputerLesen fills sComputerName through its ByRef argument with names
                ' separated by semicolons.
                objVersion.SComputerLesen(sComputerName)


                If sComputerName <> "" Then
                    sSplit = Split(sComputerName, ";")
                    Do While Not i = UBound(sSplit) + 1         ' Ein Eintrag ist das Gerät auf dem das Programm läuft.
                        ' The host name was already added above, so it is skipped here: saved
                        ' names PC1;PC2 on host PC1 add only PC2. Duplicates among the saved names
                        ' are not filtered.
                        If StrComp(sSplit(i), ipHostEntry.HostName) <> 0 Then
                            cboIP.Items.Add(sSplit(i))
                        End If
                        i = i + 1
                    Loop
                End If

                ' Writing back at once keeps the stored list in step with the box, including the
                ' host entry added above.
                EinstellungenSpeichern()

            Catch ex As Exception
                MsgBox("Die Liste der Computer konnte nicht geladen werden.")
            End Try

            ' Den erste User auswählen

            If cboIP.Items.Count <> 0 Then
                ' Index 0 is the resolved host whenever it was added, so that host becomes the
                ' default target.
                cboIP.SelectedIndex = 0
            End If
        Catch se As Net.Sockets.SocketException
            MsgBox("SocketException Source " & se.ToString() & " / " & se.Message)
        Catch ae As ArgumentNullException
            MsgBox("ArgumentNullException Source " & ae.ToString() & " / " & ae.Message)
        Catch ex As Exception
            MsgBox(" Source " & ex.ToString() & " / " & ex.Message)
        End Try
        objVersion = Nothing
    End Sub

    ''' <summary>
    ''' Probes every address from .0 to .254 in the range of the first three parts of IPAdresse for
    ''' a Scan_erg share, and writes each hit to the debug output; for example a.b.c.d scans a.b.c.0
    ''' through a.b.c.254. IPAdresse needs at least three dot-separated parts, and errors for single
    ''' addresses are ignored so the scan goes on.
    ''' </summary>
    Private Sub test(ByVal IPAdresse As String)

        Dim i As Integer
        Dim j As Integer

        Dim ipaddress As String = ""
        Dim hostIPAddress As String() = New String(0) {}
        j = 0

        Dim objSplit As String() = Split(IPAdresse, ".")

        Dim ipBekannt As Boolean = True

        ipBekannt = System.IO.Directory.Exists("\\station-a.example\Scan_erg")

        ipaddress = objSplit(0) & "." & objSplit(1) & "." & objSplit(2)
        For i = 0 To 254
            Dim tmp As String = ""
            tmp = ipaddress & "." & i

            Try
                ipBekannt = System.IO.Directory.Exists("\\" & tmp & "\Scan_erg")

                If ipBekannt = True Then
                    System.Diagnostics.Debug.Write(tmp)
                End If
            Catch EX As Exception
            End Try
        Next i

    End Sub
    ''' <summary>
    ''' Reduces a UNC path to its server part: \\srv\Scan_List splits on the backslash into empty,
    ''' empty, srv and Scan_List, and becomes \\srv. Any other input is passed on unchanged. The
    ''' result is 0 when mdVariable.IsDestinationReachable returns 1, and -1 otherwise.
    ''' </summary>
    Public Function Ping(ByVal IpAdresse As String) As Single
        Dim IsReachable As Long                         ' 1 = pingable
        Dim cRemote As String                           ' Computername variable
        Dim QOC As mdVariable.QOCINFO                   ' quality of connection
        Dim objSplit As String()
        Dim start As Single

        ' Hier wird der Servernamen / Pfadname aus der Eingabe  abgespalten.
        If Microsoft.VisualBasic.Left(IpAdresse, 2) = "\\" Then
            objSplit = Split(IpAdresse, "\")
            If objSplit(2) <> "" Then cRemote = "\\" & objSplit(2)
        Else
            cRemote = IpAdresse
        End If

        QOC.dwSize = Len(QOC.ToString)
        start = 1000000                                       'is arbitrarily high.
        IsReachable = mdVariable.IsDestinationReachable(cRemote, QOC)
        If IsReachable = 1 Then
            Return start - start
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Runs a reverse lookup for hostIPAddress and writes the host name, each alias and each
    ''' address to the debug output; lookup errors are not caught here and reach the caller.
    ''' </summary>
    Private Function CompNameSuchen(ByVal hostIPAddress As System.Net.IPAddress) As String

        Dim CompName As String = ""

        Dim i As Integer

        Dim ipHostEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(hostIPAddress)
        Dim ipAddress As System.Net.IPAddress() = ipHostEntry.AddressList
        Dim aliases As String() = ipHostEntry.Aliases

        ' Ergebnis ausgeben
        System.Diagnostics.Debug.Write("Host name : " + ipHostEntry.HostName)
        System.Diagnostics.Debug.Write("\nAliases :")
        For i = 0 To aliases.Length - 1
            System.Diagnostics.Debug.Write(aliases(i))
        Next
        For i = 0 To ipAddress.Length - 1
            System.Diagnostics.Debug.Write(ipAddress(i))
        Next

        Return CompName
    End Function
    ''' <summary>
    ''' Saving on close also keeps a name that was typed into cboIP without the box ever losing
    ''' focus.
    ''' </summary>
    Private Sub frmStart_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        EinstellungenSpeichern()
    End Sub


    ''' <summary>
    ''' Sets the status label colours and asks OrdnerAnlegen for the DS_Listen and Updates folders
    ''' used by list import and updates, then loads the computer list for this host. A failed folder
    ''' request only shows a message, and loading continues.
    ''' </summary>
    Private Sub frmStart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sComputername As String = Net.Dns.GetHostName()
        Dim objDateien As New clsDateien


        lbKD.BackColor = Color.LightGray
        lbOK.BackColor = Color.LightGreen
        lbFehler.BackColor = Color.Pink
        Application.DoEvents()

        If objDateien.OrdnerAnlegen("DRAVATRO_ERG", "DS_Listen") = False Then
            MsgBox("Fehler beim Anlegen des Ordners: DRAVATRO_ERG\DS_Listen")
        End If

        If objDateien.OrdnerAnlegen("DRAVATRO_ERG", "Updates") = False Then
            MsgBox("Fehler beim Anlegen des Ordners: DRAVATRO_ERG\Updates")
        End If

        GetIpAddressList(sComputername)
        objDateien = Nothing                                          ' objekt freigeben
        ' The build number shown here is the same 02 that UpdatesKopieren uses as this program's
        ' own version, so the two must be changed together.
        lbVersion.Text = "Version: 01, Build: 02"

    End Sub

    ''' <summary>
    ''' Adds a name entered by the user unless it is already listed. The check ignores case through
    ''' CompareMethod.Text, so pc1 is rejected when PC1 exists. An empty input, which InputBox also
    ''' returns on Cancel, adds nothing, and the list is saved in every case.
    ''' </summary>
    Private Sub cmdHinzu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHinzu.Click
        Dim i As Integer = 0
        Dim Eintrag As String

        Eintrag = InputBox("Geben Sie den Namen des neuen Eintrags an (Computername)")

        If Not Eintrag = "" Then
            Dim test As Boolean = False

            ' Prüfen, ob der Name schon vorhanden ist.
            Do While Not i = cboIP.Items.Count
                If StrComp(cboIP.Items(i).ToString(), Eintrag.ToString(), CompareMethod.Text) = 0 Then
                    test = True
                End If
                i = i + 1
            Loop

            If test = False Then
                cboIP.Items.Add(Eintrag)
                ' Selects the new entry so the next exchange targets it.
                cboIP.SelectedIndex = cboIP.Items.Count - 1
            End If

        End If

        EinstellungenSpeichern()

    End Sub

    ''' <summary>
    ''' Stores all cboIP entries, plus the current text as the default, through SComputerSchreiben.
    ''' With exactly one entry the text is forced to that entry. With empty text nothing is written,
    ''' and with text but no entries doSpeichern stays False, so nothing is written either.
    ''' </summary>
    Private Sub EinstellungenSpeichern()
        ' Den letzten Eintrag als Vorgabe eintragen.

        If cboIP.Items.Count = 1 Then                 ' Bei 1 Eintrag diesen in cboip immer eintragen.
            cboIP.Text = cboIP.Items(0).ToString()
        End If

        If Not cboIP.Text = "" Then

            ' IPAdressen aufnehmen
            Dim sComputerName As String()
            Dim i As Integer = 0
            Dim doSpeichern As Boolean
            Dim objVersion As clsDateien
            objVersion = New clsDateien


            Do While Not i = cboIP.Items.Count
                ' ReDim Preserve grows the array by one slot per entry, so three entries end with
                ' indexes 0 to 2.
                ReDim Preserve sComputerName(i)
                sComputerName(i) = cboIP.Items(i).ToString
                doSpeichern = True
                i = i + 1
            Loop

            If doSpeichern = True Then objVersion.SComputerSchreiben(sComputerName, cboIP.Text)

        End If
    End Sub

    ''' <summary>
    ''' Removes the selected entry after confirmation and selects the first one that remains; the
    ''' save also runs after Cancel, which then just rewrites the unchanged list.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If MsgBox("Möchten Sie den Eintrag aus der Liste entfernen?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            Dim i As Integer = 0

            If Not cboIP.SelectedIndex = -1 Then                                    ' Nur wenn ein Eintrag selktiert worden ist
                cboIP.Items.RemoveAt(cboIP.SelectedIndex)
            End If

            If Not cboIP.Items.Count = 0 Then                                           ' Wenn Liste nicht leer, erstes Element auswählen
                cboIP.SelectedIndex = 0
            End If

        End If

        EinstellungenSpeichern()
    End Sub


    ''' <summary>
    ''' Handles cmdStart and runs the exchange in a fixed order: export if chErgebnisse is checked,
    ''' then list import if chList is checked, then updates. KeineVerbindung is shared by all the
    ''' steps, so a missing connection found by one step skips every later step.
    ''' </summary>
    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        Dim iAnzDateien As Integer
        Dim iAnzBilder As Integer
        Dim iAnzUnterschriften As Integer
        Dim KeineVerbindung As Boolean

        chList.BackColor = Color.White
        chErgebnisse.BackColor = Color.White
        lbUpdate.BackColor = Color.White
        lbErg.Text = ""
        Application.DoEvents()

        If chErgebnisse.Checked = True Then
            If DatenExportieren(iAnzDateien, iAnzBilder, KeineVerbindung, iAnzUnterschriften) = True Then

                ' Gray means the export worked but found nothing, green that at least one file was
                ' moved, and pink that some copy failed.
                If iAnzDateien = 0 And iAnzBilder = 0 And iAnzUnterschriften = 0 Then
                    chErgebnisse.BackColor = Color.LightGray
                Else
                    chErgebnisse.BackColor = Color.LightGreen
                End If
                ' Shows the counts as results / pictures / signatures, for example 2 / 5 / 1.
                lbErg.Text = iAnzDateien & " / " & iAnzBilder & " / " & iAnzUnterschriften

            Else
                chErgebnisse.BackColor = Color.Pink
            End If
            Application.DoEvents()
        End If

        chList.BackColor = Color.White                                  ' Den Hintergrund wieder löschen
        If KeineVerbindung = False Then
            If chList.Checked = True Then
                If DatenImportieren(KeineVerbindung) = True Then
                    chList.BackColor = Color.LightGreen
                    Application.DoEvents()
                End If
            End If

            ' Checked again because DatenImportieren can set KeineVerbindung, either when
            ' Scan_List cannot be listed or when the backup of the lists fails.
            If KeineVerbindung = False Then
                If UpdatesKopieren() = False Then
                    MsgBox("Achtung! Fehler beim Durchführen der Programmupdates")
                    Application.DoEvents()
                    lbUpdate.BackColor = Color.Pink
                Else
                    lbUpdate.BackColor = Color.LightGreen
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Downloads every file from Scan_List on the chosen computer into the local list folder, after
    ''' first backing up the current lists with DS_Listen_erstellen. At the first copy that differs
    ''' from its source, the bad copy is deleted, the loop stops and DS_ListenWiederherstellen
    ''' restores the backup. An IOException only marks the run as failed and the loop goes on.
    ''' Returns False when the share probe fails, when there is no network, or after any error; an
    ''' empty share returns True.
    ''' </summary>
    Private Function DatenImportieren(ByRef KeineVErbindung As Boolean) As Boolean
        '##################################################################
        '#
        '# Hier die im Ordner Listen liegenden Tabellen auf den Scaner.
        '#
        '##################################################################
        Dim objDateien As New clsDateien
        Dim sListen() As String
        Dim i As Integer = 0
        Dim Fehler As Boolean = False                           ' Wenn Datei vom Server auf Gerät nicht kopiert
        Dim Daten As String
        Dim Gesamterg As Boolean
        Dim sQuelle As String = "\\" & cboIP.Text & "\Scan_List"
        Dim sZiel() As String
        Dim sZielname As String                 ' Speichern einer Datei im Zielverzeichnis
        ' Zu importierenden Daten kopieren
        If Connected Then         ' True=Connect besteht
            Try
                Dim test As String() = System.IO.Directory.GetFiles("\\" & cboIP.Text & "\Scan_List")
            Catch e As Exception
                MsgBox("WLAN ist aktiv. Der Pfad \\" & cboIP.Text & "\Scan_List ist nicht erreichbar.")
                KeineVErbindung = True
                Exit Function
            End Try

            Gesamterg = True

            ' ##################  vorhandene Dateien in Arry sListen schreiben
            sZiel = objDateien.VorhandeneDateien(sQuelle)

            ' The backup has to exist before any list is overwritten, because the restore below
            ' copies from it. If the backup fails, no list is touched and the caller treats the
            ' failure like a lost connection.
            If DS_Listen_erstellen() = True Then                          ' Datensicherung der Listen

                ProgressBar1.Value = 0
                ' Maximum is UBound, so n files give a Maximum of n-1. The guard in the loop holds
                ' Value at that limit: with 3 files, Value reaches 2 and the third step is
                ' skipped.
                ProgressBar1.Maximum = UBound(sZiel)

                ' Wenn keine Dateien vorhanden, dann abbrechen
                If sZiel(0) = "" Then
                    MsgBox("Keine Listen vorhanden", MsgBoxStyle.Information)
                    GoTo Datenkop
                End If

                ' Hier die Dateien uebertragen
                Do While Not i = UBound(sZiel) + 1
                    Try
                        sZielname = sQuelle & "\" & sZiel(i)            ' Zielverzeichnis auf dem Scanner anpassung
                        Daten = "DRAVATRO_ERG\" & sZiel(i)                   ' Quellverzeichnis auf dem Server
                        ' Copies from the share path held in sZielname to the local path held in
                        ' Daten, overwriting the local list.
                        System.IO.File.Copy(sZielname, Daten, True)

                        If objDateien.DateienVergleichen(sZielname, Daten) = False Then
                            System.IO.File.Delete(Daten)            ' Hier nur die fehlerhaft kopierte Datei löschen
                            Fehler = True
                            Exit Do                                 ' Aus der Schleife austreten
                        Else
                            If ProgressBar1.Maximum >= ProgressBar1.Value + 1 Then
                                ProgressBar1.Value = ProgressBar1.Value + 1
                            End If
                        End If

                    Catch IOex As System.IO.IOException
                        MsgBox(IOex.Message)
                        Fehler = True
                        Gesamterg = False
                    End Try

                    i = i + 1
                Loop
rueck:
                ' Fehler auf den Scanner kopieren
                If Fehler = True Then
                    ' The restore runs only after a differing copy or an IOException.
                    DS_ListenWiederherstellen()
                    Gesamterg = False
                End If
            Else
                KeineVErbindung = True
            End If

Datenkop:
            objDateien = Nothing

        Else                            ' Wenn keine WLAN Verbindung besteht
            MsgBox("Keine Verbindung zum Netzwerk.")
        End If
        ' This reset runs on every path except the failed share probe, which leaves through Exit
        ' Function.
        ProgressBar1.Value = 0
        Return Gesamterg
    End Function

    ''' <summary>
    ''' Copies every file from the DS_Listen backup back into the local list folder, overwriting the
    ''' current lists, and stops at the first copy that differs from its backup. Returns True when
    ''' the restore succeeds. When the backup is empty it only shows a message, and the result stays
    ''' False because it is never assigned on that path.
    ''' </summary>
    Private Function DS_ListenWiederherstellen() As Boolean
        Dim objDateien As New clsDateien
        Dim sZiellisten As String = "DRAVATRO_ERG\DS_Listen"
        Dim i As Integer = 0
        Dim sZielname As String
        Dim sQuelle As String
        Dim Fehler As Boolean = False
        Dim sListen() As String

        '###############################################################
        '#
        '#  Funktion zum Wiederherstellen einer fehlerhaften Übertragung
        '#  der Dateien auf die Kamera
        '#
        '#
        '###############################################################
        sListen = objDateien.VorhandeneDateien(sZiellisten)

        ' Wenn keine Dateien vorhanden, dann abbrechen
        If sListen(0) = "" Then
            MsgBox("Keine Listen vorhanden", MsgBoxStyle.Information)
            GoTo Datenkop                                   ' Aus der Funktion verschwinde
        End If

        Do While Not i = UBound(sListen) + 1
            Try
                sQuelle = sZiellisten & "\" & sListen(i)                     ' Zielverzeichnis auf dem Scanner anpassung
                sZielname = "DRAVATRO_ERG\" & sListen(i)                            ' Quellverzeichnis auf dem Server
                System.IO.File.Copy(sQuelle, sZielname, True)

                If objDateien.DateienVergleichen(sQuelle, sZielname) = False Then
                    System.IO.File.Delete(sZielname)                        ' Fehlerhaft
                    Fehler = True                                           ' Fehler ausgelöst
                    Exit Do
                End If

            Catch IOex As System.IO.IOException
                MsgBox(IOex.Message)
                Fehler = True
            End Try

            i = i + 1
        Loop

        DS_ListenWiederherstellen = True

        If Fehler = True Then
            MsgBox("Die Listen konnten nicht wiederhergestellt werden.")
            DS_ListenWiederherstellen = False
        End If
Datenkop:
        objDateien = Nothing
    End Function


    ''' <summary>
    ''' Backs up every file of the local list folder into its DS_Listen subfolder, overwriting
    ''' earlier backups. An empty list folder counts as success. A differing copy is deleted and
    ''' stops the loop, and that or an IOException makes the result False after a message.
    ''' </summary>
    Private Function DS_Listen_erstellen() As Boolean
        Dim objDateien As New clsDateien
        Dim sListen() As String
        Dim i As Integer = 0
        Dim Fehler As Boolean = False                           ' Wenn Datei vom Server auf Gerät nicht kopiert
        Dim Ziel As String
        Dim sZiel As String = "DRAVATRO_ERG"
        Dim sZielname As String = "DRAVATRO_ERG\DS_Listen"


        ProgressBar1.Value = 0
        sListen = objDateien.VorhandeneDateien(sZiel)
        ' Same progress rule as in DatenImportieren: n files allow Value to reach n-1.
        ProgressBar1.Maximum = UBound(sListen)


        ' Wenn keine Dateien vorhanden, dann abbrechen
        If sListen(0) = "" Then
            DS_Listen_erstellen = True
            GoTo DatenSicher
        End If

        ' Hier die Dateien übertragen
        Do While Not i = UBound(sListen) + 1
            Try
                Ziel = sZiel & "\" & sListen(i)                   ' Quellverzeichnis auf dem Server
                sZielname = "DRAVATRO_ERG\DS_Listen\" & sListen(i)      ' Zielverzeichnis auf dem Scanner anpassung
                System.IO.File.Copy(Ziel, sZielname, True)

                If objDateien.DateienVergleichen(Ziel, sZielname) = False Then
                    System.IO.File.Delete(sZielname)                        ' Fehlerhaft
                    Fehler = True                                           ' Fehler ausgelöst
                    Exit Do
                Else
                    If ProgressBar1.Maximum >= ProgressBar1.Value + 1 Then
                        ProgressBar1.Value = ProgressBar1.Value + 1
                    End If
                End If

            Catch IOex As System.IO.IOException
                MsgBox(IOex.Message)
                Fehler = True
            End Try

            i = i + 1
        Loop

        DS_Listen_erstellen = True
        ' Fehler auf den Server kopieren
        If Fehler = True Then
            MsgBox("Die Datensicherung der Listen konnte nicht erstellt werden.")
            DS_Listen_erstellen = False
        End If

DatenSicher:
        objDateien = Nothing
        ProgressBar1.Value = 0
    End Function

    ''' <summary>
    ''' Works in two phases. First, each component whose version on the computer is newer than the
    ''' one on this device is copied from Scan_Setup into the local Updates folder. Then the staged
    ''' files are copied over the installed programs. Installed versions come from
    ''' VersionAufScannerErmitteln, and offered versions come from version_update.txt on the share
    ''' through VersionAufRechner. Any failed copy makes the result False, but the remaining
    ''' components are still handled.
    ''' </summary>
    Private Function UpdatesKopieren() As Boolean

        '###############################################################
        ' Prüfen, ob Updates zur Verfügung stehen
        '###############################################################
        Dim Pfad As String
        Dim objVersion As clsVersion
        Dim Weiter As Boolean = True
        Dim Datei_Version As String = ""
        Dim Datei_PfadCam As String = ""
        Dim Datei_PfadBlue As String = ""
        Dim Datei_NeuCam As String = ""
        Dim Datei_NeuBlue As String = ""
        Dim Datei_Scan_Komm As String = "02"
        Dim Neu_Version As String = ""
        Dim Neu_Cam As String = ""
        Dim Neu_Blue As String = ""
        Dim Neu_Scan_Komm As String = ""
        Pfad = "\\" & cboIP.Text & "\Scan_Setup"
        Dim sAkt As String = "\version_update.txt"
        Dim Verz = False
        Dim CopyLANVAREL As Boolean = False   ' Kopieren des Programms LANVAREL
        Dim CopyCam As Boolean = False
        Dim CopyBlue As Boolean = False
        Dim CopyScan_Komm As Boolean = False ' Kopieren des Scan_Komm Programms

        objVersion = New clsVersion
        objVersion.VersionAufScannerErmitteln(Datei_Version, Datei_PfadCam, Datei_NeuCam, Datei_PfadBlue)


        objVersion.VersionAufRechner(Pfad & sAkt, Neu_Version, Neu_Cam, Neu_Blue, Neu_Scan_Komm)

        ' An empty offered version means the share lists none, so this component is skipped.
        If Not Neu_Version = "" Then
            ' Soll das Programm LANVAREL von der Schnellstation aus aktualisiert werden ?
            ' Prüfen ob Scanversion kleiner als die Version auf dem Rechner
            ' Sind die Versionstexte Numerisch

            ' Es wird geprüft, ob die Versionnummer größer ist als die des Scanners
            If IsNumeric(Datei_Version) And IsNumeric(Neu_Version) Then
                ' Both versions are compared as integers: installed 3 and offered 5 stage
                ' W_DRAVATRO.exe, while an equal or higher installed version stages nothing.
                If CInt(Datei_Version) < CInt(Neu_Version) Then
                    Verz = System.IO.File.Exists(Pfad & "\W_DRAVATRO.exe")
                    If Verz = True Then
                        ' Kopierversuch starten
                        Try
                            System.IO.File.Copy(Pfad & "\W_DRAVATRO.exe", SDatenpfad & "\Updates\LANVAREL.exe", True)
                            CopyLANVAREL = True
                        Catch ex1 As System.Exception
                            Weiter = False
                        End Try
                    End If
                End If
            Else
                ' When either version is not numeric, staging happens only if nothing is
                ' installed, and then from W_SB.exe. A non-numeric but non-empty installed version
                ' stages nothing.
                If Datei_Version = "" Then
                    Verz = System.IO.File.Exists(Pfad & "\W_SB.exe")
                    If Verz = True Then
                        Try
                            System.IO.File.Copy(Pfad & "\W_SB.exe", SDatenpfad & "\Updates\LANVAREL.exe", True)
                            CopyLANVAREL = True
                        Catch ex1 As System.Exception
                            Weiter = False
                        End Try
                    End If
                End If
            End If
        End If
        ' The Bluetooth program is compared only when a version for it was read from the device;
        ' its staged file sets CopyCam, which drives the install of that same file further down.
        If Not Datei_PfadBlue = "" Then
            If IsNumeric(Datei_PfadBlue) And IsNumeric(Neu_Blue) Then
                If CInt(Datei_PfadBlue) < CInt(Neu_Blue) Then

                    Verz = System.IO.File.Exists(Pfad & "\TELTEZA_Blue.exe")
                    If Verz = True Then
                        Try
                            System.IO.File.Copy(Pfad & "\TELTEZA_Blue.exe", SDatenpfad & "\Updates\TELTEZA_Blue.exe", True)
                            CopyCam = True
                        Catch ex1 As System.Exception
                            Weiter = False
                        End Try
                    End If
                End If
            Else
                If Datei_PfadBlue = "" Then
                    Verz = System.IO.File.Exists(Pfad & "\TELTEZA_Blue.exe")
                    If Verz = True Then
                        Try
                            System.IO.File.Copy(Pfad & "\TELTEZA_Blue.exe", SDatenpfad & "\Updates\TELTEZA_Blue.exe", True)
                            CopyCam = True
                        Catch ex1 As System.Exception
                            Weiter = False
                        End Try
                    End If
                End If
            End If
        End If
        ' The camera program is considered whenever the share offers a version for it; its staged
        ' file sets CopyBlue, which drives the camera install below.
        If Not Neu_Cam = "" Then
            If IsNumeric(Datei_NeuCam) And IsNumeric(Neu_Cam) Then
                If CInt(Datei_NeuCam) < CInt(Neu_Cam) Then
                    Verz = System.IO.File.Exists(Pfad & "\CameraNet.exe")
                    If Verz = True Then
                        Try
                            System.IO.File.Copy(Pfad & "\CameraNet.exe", SDatenpfad & "\Updates\CameraNet.exe", True)
                            CopyBlue = True
                        Catch ex1 As System.Exception
                            Weiter = False
                        End Try
                    End If
                End If
            Else
                If Datei_NeuCam = "" Then
                    Verz = System.IO.File.Exists(Pfad & "\CameraNet.exe")
                    If Verz = True Then
                        Try
                            System.IO.File.Copy(Pfad & "\CameraNet.exe", SDatenpfad & "\Updates\CameraNet.exe", True)
                            CopyBlue = True
                        Catch ex1 As System.Exception
                            Weiter = False
                        End Try
                    End If
                End If
            End If
        End If
        ' Hier die Prüfung, ob die Datei Scan_Komm aktualisiert werden muss.
        If Not Neu_Scan_Komm = "" Then
            ' Datei_Scan_Komm is fixed at 02 and compared as an integer, so an offered 3 stages
            ' Scan_Komm.exe while 02 or 2 stage nothing.
            If IsNumeric(Datei_Scan_Komm) And IsNumeric(Neu_Scan_Komm) Then
                ' Es wird geprüft, ob die Versionnummer größer ist als die des Scanners
                If CInt(Datei_Scan_Komm) < CInt(Neu_Scan_Komm) Then    ' Wenn Scan_komm.exe an Version vom Rechner
                    Verz = System.IO.File.Exists(Pfad & "\Scan_Komm.exe")
                    If Verz = True Then
                        ' Kopierversuch starten
                        Try
                            System.IO.File.Copy(Pfad & "\Scan_Komm.exe", SDatenpfad & "\Updates\Scan_Komm.exe", True)
                            CopyScan_Komm = True
                        Catch ex1 As System.Exception
                            Weiter = False
                        End Try
                    End If
                End If
            Else
                If Datei_Scan_Komm = "" Then
                    Verz = System.IO.File.Exists(Pfad & "\Scan_Komm.exe")
                    If Verz = True Then
                        Try
                            System.IO.File.Copy(Pfad & "\Scan_Komm.exe", SDatenpfad & "\Updates\Scan_Komm.exe", True)
                            CopyScan_Komm = True
                        Catch ex1 As System.Exception
                            Weiter = False
                        End Try
                    End If
                End If
            End If
        End If

        objVersion = Nothing

        ' #################################################################
        ' Datei LANVAREL.exe kopieren
        ' nur starten, wenn neue Version zur Verfügung steht
        If CopyLANVAREL = True Then
            Try
                ' Overwriting fails while the target program is running, which is why the message
                ' asks the user to close it; the staged copy stays in Updates for the next
                ' exchange.
                System.IO.File.Copy(SDatenpfad & "\Updates\LANVAREL.exe", SDatenpfad & "\DRAVATRO\LANVAREL.exe", True)
            Catch ex2 As System.Exception
                MsgBox("Bitte schließen Sie das Programm LANVAREL vollständig und wiederholen den Datenaustausch anschließend.")
                Weiter = False
            End Try
        End If
        ' ************************************************
        ' Bluetooth Kamera kopieren
        ' nur starten, wenn neue Version zur Verfügung steht
        If CopyBlue = True Then
            ' The install path comes from the device's version data, and a default under
            ' SDatenpfad is used when none was read.
            If Datei_PfadCam = "" Then
                Datei_PfadCam = SDatenpfad & "\M3SkyCamera\CameraNet.exe"
            End If
            Try
                System.IO.File.Copy(SDatenpfad & "\Updates\CameraNet.exe", Datei_PfadCam, True)

            Catch ex2 As System.Exception
                MsgBox("Bitte schließen Sie die Kamera vollständig und wiederholen den Datenaustausch anschließend.")
                Weiter = False
            End Try
        End If

        ' ##################################################
        ' Bluetooth Programm kopieren
        ' nur starten, wenn neue Version zur Verfügung steht
        If CopyCam = True Then
                ' A failed overwrite is retried once, after deleting the installed file first. The
                ' close-program message appears after any first failure, but the result turns
                ' False only if the retry also fails, and in that case the first error is shown.
                Try
                    ' TemporärKopieren
                    If System.IO.File.Exists(SDatenpfad & "\Updates\TELTEZA_Blue.exe") Then
                        System.IO.File.Copy(SDatenpfad & "\Updates\TELTEZA_Blue.exe", SDatenpfad & "\DRAVATRO\TELTEZA_Blue.exe", True)

                    End If

                Catch ex As System.Exception
                    Try
                        System.IO.File.Delete(SDatenpfad & "\DRAVATRO\TELTEZA_Blue.exe")
                        System.IO.File.Copy(SDatenpfad & "\Updates\TELTEZA_Blue.exe", SDatenpfad & "\DRAVATRO\TELTEZA_Blue.exe", True)
                    Catch ex1 As System.Exception
                        MsgBox(ex.Message)
                        Weiter = False
                    End Try

                    MsgBox("Bitte schließen Sie das Bluetooth Programm vollständig und wiederholen den Datenaustausch anschließend.")
                End Try
        End If
Systra:

        Return Weiter
    End Function


    Private Sub frmStart_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Up Then

        End If

        If e.KeyCode = Keys.Down Then

        End If

        If e.KeyCode = Keys.Left Then

        End If

        If e.KeyCode = Keys.Right Then

        End If

        If e.KeyCode = Keys.Enter Then
        End If

    End Sub

    ''' <summary>
    ''' Saves the list each time cboIP passes validation on losing focus, so a typed name becomes
    ''' the stored default.
    ''' </summary>
    Private Sub cboIP_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIP.Validated
        EinstellungenSpeichern()
    End Sub

    Private Sub cboIP_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIP.SelectedIndexChanged

    End Sub
End Class
