Imports System.Windows.Forms

''' <summary>
''' The other screens of 003, each opened the way frmStart opens it (its own button or menu, or the
''' site choice), on lists written here. Each dialog is driven by a step queued for its type and run
''' when it shows; a message box is answered with OK/Ja and its text kept.
''' </summary>
Public Class MaskenTests
    Implements IDisposable

    Private ReadOnly d As String
    Private ReadOnly sExe As String = Path.GetDirectoryName(GetType(frmStart).Assembly.Location)
    Private ReadOnly sAltCwd As String = Directory.GetCurrentDirectory()
    Private ReadOnly sTag As String
    Private ReadOnly Schritte As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly Meldungen As New List(Of String)
    Private bImSchritt As Boolean
    Private fStart As frmStart
    Private ReadOnly Gesehen As New List(Of Form)

    ' Sonst_Einst.txt's 28 entries: control name and tab page, as frmEinstKontrolle saves them.
    Private Shared ReadOnly Namen() As String = {"chRaumKontrolle 2", "chEbeneKontrolle 2", "chGebaeudeKontrolle 2",
        "chStandortKontrolle 2", "chKoeder 1", "chFalle 1", "chKoederVerfall 2", "chFalleVerfall 2", "chBarTest 2",
        "chUVKW 1", "chUVFW 1", "chUVFS 1", "chBemerkung 1", "chNummern 5", "chNumSchaedling 5", "opStandort 5",
        "chMaengel 6", "chKM 6", "opStandard 6", "chReihenfolgezwang 6", "chBedarfKoeder 6", "chCharge 6",
        "chAufst_Kontr 2", "chListeAusblenden 7", "ckBefallKoederwechsel 7", "chKeineDoppeltMeldung 7", "chFertig 2",
        "chFangAusblenden 7"}

    Public Sub New()
        d = Path.Combine(Path.GetTempPath(), "lvm_" & Guid.NewGuid.ToString("N"))
        For Each s As String In {"DS", "DRAVATRO", "Updates", "Ergebnisse\Kontrolle"}
            Directory.CreateDirectory(Path.Combine(d, "DRAVATRO_ERG", s.Replace("\", "/")))
        Next
        Directory.SetCurrentDirectory(d)
        SDatenpfad = ".\DRAVATRO_ERG"
        File.WriteAllText(Path.Combine(sExe, "INI.txt"), "Name=WM01" & vbLf & "SyncPfad=" & d & vbLf & "DS=" & d & "/DRAVATRO_ERG/DS" & vbLf & "AnzDS=30" & vbLf & "GeraeteArt=WM ohne Scanner" & vbLf)
        File.Delete(Path.Combine(sExe, "Einstellungen.txt"))
        Sonst("1111111111111110001000000010")
        sTag = Path.Combine(d, "DRAVATRO_ERG", "Ergebnisse", "2024_01_02_03_04_05.txt")
        File.WriteAllText(sTag, "")
        Liste("lst_mitarbeiter.txt", "1|Mueller, Hans")
        Liste("lst_standort.txt", "10|Klaerwerk|100|1")
        Liste("lst_raum.txt", "1000|Pumpenhaus|100|12345|10|50|60|EG", "1001|Lager|100||10|50|61|Keller")
        Dim sSt As String = "|Erdgeschoss|Koederbox|Halle A|{1}|Rattenkoeder||||Pumpenhaus|{2}|10|{3}|Koederstation||100|Stadtwerke Nord|Klaerwerk|||300|||0"
        Liste("WM_fallegeb.txt", "5001|60|50|1000|12345" & String.Format(sSt, 0, 1, "Ratte", 7001),
              "5002|60|50|1000|12346" & String.Format(sSt, 0, 2, "Ratte", 7001),
              "5003|61|50|1001|12347" & String.Format(sSt, 0, 3, "Maus", 7002))
        Liste("WM_fallegeb_inakt.txt", "5009|60|50|1000|12399" & String.Format(sSt, 0, 9, "Ratte", 7001))
        Liste("WM_Mangel.txt", "900|100|||Tuer schliesst nicht|1|0|01.01.2025|10",
              "901|100|||Gitter erneuern|0|1|02.01.2025|10",
              "902|100|1000|5001|Koeder nachlegen|0|0|03.01.2025|10|300|Rattenkoeder|2|Stk")
        Liste("WM_Schaedling.txt", "7001|Ratte|1|1", "7002|Maus|2|2")
        Liste("lst_koeder.txt", "300|Rattenkoeder|7001|2|Stk||Nein", "310|Gel|7002|0,5|kg||Ja", "320|Spray|7002|1|Dose||Ja")
        AddHandler Application.Idle, AddressOf Leerlauf
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Leerlauf
        ' The dialogs go with frmStart, their owner (Mono would finalize them after it).
        Gesehen.Reverse()
        For Each fo As Form In Gesehen
            Wegraeumen(fo)
        Next
        If fStart IsNot Nothing Then Wegraeumen(fStart)
        Directory.SetCurrentDirectory(sAltCwd)
        Kontrollerg = Nothing
        AufstellenErg = Nothing
        SStationen = Nothing
        sStationenInaktiv = Nothing
        MaengelMassnDE = Nothing
        IndexLetzter_Kontrolleintrag = 1000000
        Einschraenk_IdZielort = ""
        Start_sIDFuerBild = Nothing
        DSNichtOk = ""
        For Each n As String In {"INI.txt", "Sonst_Einst.txt", "Einstellungen.txt", "ID.txt"}
            File.Delete(Path.Combine(sExe, n))
        Next
        Directory.Delete(d, True)
    End Sub

    Private Shared Sub Wegraeumen(ByVal fo As Form)
        For Each o As Form In fo.OwnedForms
            Wegraeumen(o)
        Next
        fo.Dispose()
    End Sub

    Private Sub Liste(ByVal sName As String, ByVal ParamArray Zeilen() As String)
        File.WriteAllText(Path.Combine(d, "DRAVATRO_ERG", sName), Replace(String.Join(vbCrLf, Zeilen), "|", vbTab) & vbCrLf)
    End Sub

    ''' <summary>Sonst_Einst.txt from one digit per entry (1 = True; entries 15 and 18 as the digit).</summary>
    Private Sub Sonst(ByVal sWerte As String)
        Dim s As String = ""
        For i As Integer = 0 To 27
            Dim w As String = Mid(sWerte, i + 1, 1)
            s &= Split(Namen(i))(0) & vbTab & If(i = 15 Or i = 18, w, If(w = "1", "True", "False")) & vbTab & Split(Namen(i))(1) & vbLf
        Next
        File.WriteAllText(Path.Combine(sExe, "Sonst_Einst.txt"), s)
    End Sub

    Private Function Records(ByVal sArt As String) As String()
        Return File.ReadAllLines(sTag).Where(Function(z) z.StartsWith(sArt & vbTab)).ToArray()
    End Function

    ''' <summary>Queues what to do in the next dialog of type T once it shows.</summary>
    Private Sub Im(Of T As Form)(ByVal a As Action(Of T))
        Schritte.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(fo) a(CType(fo, T))))
    End Sub

    Private Sub Leerlauf(ByVal sender As Object, ByVal e As EventArgs)
        For Each fo As Form In Application.OpenForms.Cast(Of Form).ToList()
            If fo.Visible AndAlso fo.GetType.Name = "MessageBoxForm" Then
                Dim fi As FieldInfo = fo.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Meldungen.Add(If(fi Is Nothing, fo.Text, CStr(fi.GetValue(fo))))
                Dim b As Button = fo.Controls.OfType(Of Button).FirstOrDefault(Function(k) k.Text = "OK" Or k.Text = "Ja" Or k.Text = "&Ja" Or k.Text = "Yes" Or k.Text = "&Yes")
                If b Is Nothing Then fo.Close() Else b.PerformClick()
                Return
            End If
        Next
        For Each fo As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Schritte.Count > 0 AndAlso fo.Visible AndAlso Schritte(0).Key.IsInstanceOfType(fo) Then
                Dim a As Action(Of Form) = Schritte(0).Value
                Schritte.RemoveAt(0)
                Gesehen.Add(fo)
                Dim bVorher As Boolean = bImSchritt
                bImSchritt = True
                a(fo)
                bImSchritt = bVorher
                Return
            ElseIf Not bImSchritt AndAlso fo.Visible AndAlso fo.Modal AndAlso Schritte.Count = 0 Then
                Meldungen.Add("unerwartet: " & fo.Name)
                fo.Close()
                Return
            End If
        Next
    End Sub

    Private Shared Sub Rufe(ByVal f As frmStart, ByVal sName As String, ByVal ParamArray args() As Object)
        GetType(frmStart).GetMethod(sName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Sub

    Private Shared Sub Setze(ByVal f As frmStart, ByVal sName As String, ByVal Wert As Object)
        GetType(frmStart).GetField(sName, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, Wert)
    End Sub

    ''' <summary>frmStart as the program runs it (the default instance) at the employee list.</summary>
    Private Function Start() As frmStart
        Dim f As frmStart = Global.LANVAREL.My.MyProject.Forms.frmStart
        fStart = f
        f.Show()
        Application.DoEvents()
        Setze(f, "IdMitarbeiter", "1")
        Setze(f, "Start_idProjekt", "100")
        Return f
    End Function

    ''' <summary>The site of the project is chosen in the list, as the technician does (ticking
    ''' "Einschränkungen" there when asked).</summary>
    Private Sub StandortWaehlen(ByVal f As frmStart, Optional ByVal bEinschraenken As Boolean = False)
        f.lbUeberschrift.Text = "Standort"
        IndexLetzter_Kontrolleintrag = 0 ' as the project choice leaves it
        Rufe(f, "ListeStandort", SDatenpfad & "\lst_standort.txt", "100")
        f.lstauswahl.Tag = "Standort"
        f.chEinschraenken.Checked = bEinschraenken
        f.lstauswahl.SelectedIndex = 0
        Rufe(f, "IndexAendernVerarbeiten")
    End Sub

    ''' <summary>The stations of site 10 loaded, the first one scanned last.</summary>
    Private Sub Stationen(ByVal f As frmStart)
        Setze(f, "Start_IDStandort", "10")
        Rufe(f, "ListeStationen", SDatenpfad & "\WM_fallegeb.txt", 10L, "100", 0, False)
        Rufe(f, "ListeStationenInaktiv", SDatenpfad & "\WM_fallegeb_inakt.txt", 10L, "100", 0, False)
        IndexLetzter_Kontrolleintrag = 0
        ' The buttons of a logged-in site.
        For Each b As Button In {f.cmdErgebnis, f.cmdKontrolle, f.cmdInfo, f.cmdNachfolger, f.cmdCamera}
            b.Enabled = True
        Next
    End Sub

    ' Settings opened by the start when the backup folder is missing: the tabs show what was read;
    ' closing refuses a missing camera or backup folder, then writes INI.txt, the settings files,
    ' Version.txt and DS9, and the start goes on to the employees.
    <Fact>
    Public Sub EinstellungenSchreiben()
        Sonst("1111111111111110101000000010")
        File.WriteAllText(Path.Combine(sExe, "INI.txt"), "Name=WM01" & vbLf & "SyncPfad=" & d & vbLf & "DS=" & d & "/fehlt" & vbLf & "AnzDS=30" & vbLf & "GeraeteArt=WM ohne Scanner" & vbLf)
        Dim sGesehen As String = ""
        Dim bOffen As Boolean
        Im(Of frmEinstKontrolle)(Sub(fo)
                                     sGesehen = String.Join("|", fo.chMaengel.Checked, fo.chKM.Checked, fo.txtName.Text, fo.cboGeraetArt.SelectedItem, fo.txtDSPfad.Text)
                                     fo.txtSync.Text = d & "/fehlt"
                                     fo.Close()
                                     fo.txtSync.Text = d
                                     fo.Close()
                                     bOffen = fo.Visible
                                     fo.txtDSPfad.Text = d & "/DRAVATRO_ERG/DS"
                                     fo.txtName.Text = "WM02"
                                     fo.Close()
                                 End Sub)
        Assert.Equal("Mueller, Hans", Start().lstauswahl.Items(0))
        Assert.Empty(Schritte)
        Assert.Equal("True|False|WM01|WM ohne Scanner|" & d & "/fehlt", sGesehen)
        Assert.True(bOffen)
        Assert.Equal({"Die Anwendung konnte nicht gestartet werden. Bitte kontrollieren Sie zunächst die Einstellungen der Pfade.",
                      "Der Kamerapfad wurde nicht gefunden.", "Der Datensicherungspfad wurde nicht gefunden."}, Meldungen.ToArray())
        Dim sIni As String = File.ReadAllText(Path.Combine(sExe, "INI.txt"))
        Assert.Contains("Name=WM02", sIni)
        Assert.Contains("DS=" & d & "/DRAVATRO_ERG/DS" & Environment.NewLine, sIni)
        Assert.Equal("WM02", GeraeteName)
        Assert.Equal("104 " & d & "\CameraNet.exe", File.ReadAllText(Path.Combine(d, "DRAVATRO_ERG", "Version.txt")).Trim())
        Assert.StartsWith("DS9" & vbTab & "104" & vbTab, Records("DS9").Last())
        Assert.Equal(28, File.ReadAllLines(Path.Combine(sExe, "Sonst_Einst.txt")).Length)
        Assert.Equal(22, File.ReadAllLines(Path.Combine(sExe, "Einstellungen.txt")).Length)
    End Sub

    ' Round trip: all 28 entries of Sonst_Einst.txt (none at its default from 12 on) and both
    ' blocks of Einstellungen.txt come back unchanged after the dialog is opened and closed. An
    ' older file of 16 entries keeps its entries 12 to 15.
    <Fact>
    Public Sub EinstellungenHinUndZurueck()
        Dim sWerte As String = "1010101010100012100111111101"
        Sonst(sWerte)
        Dim sSonst As String = File.ReadAllText(Path.Combine(sExe, "Sonst_Einst.txt"))
        File.WriteAllLines(Path.Combine(sExe, "Sonst_Einst.txt"), sSonst.Split(vbLf).Take(16))
        Call New clsSchreiben().EinstellungenLesen()
        Assert.Equal("False|False|True|2", String.Join("|", {CStr(STEinstellungen(12).chStatus), CStr(STEinstellungen(13).chStatus), CStr(STEinstellungen(14).chStatus), CStr(STEinstellungen(15).iStatus)}))
        File.WriteAllText(Path.Combine(sExe, "Sonst_Einst.txt"), sSonst)
        Dim sK() As String = {"ch11", "ch10", "ch9", "ch8", "ch7", "ch6", "ch5", "ch4", "ch3", "ch2", "ch1"}
        Dim sA() As String = {"ch9", "ch1", "ch6", "ch2", "ch3", "ch4", "ch7", "ch8", "ch10", "ch11", "ch5"}
        Dim sAktivA() As Boolean = {True, True, True, False, True, False, True, False, True, False, False}
        Dim z As New List(Of String)
        For i As Integer = 0 To 10
            z.Add("Kontrolle" & vbTab & sK(i) & vbTab & i & vbTab & (i Mod 3 <> 1).ToString & vbTab & "x")
        Next
        For i As Integer = 0 To 10
            z.Add("KontrolleAufstellen" & vbTab & sA(i) & vbTab & i & vbTab & sAktivA(i).ToString & vbTab & "y")
        Next
        File.WriteAllLines(Path.Combine(sExe, "Einstellungen.txt"), z)
        Dim f As frmStart = Start()
        Assert.Equal("Einstellungen", f.mnuBack.Text)
        Im(Of frmEinstKontrolle)(Sub(fo) fo.Close())
        f.mnuBack.PerformClick()
        Assert.Empty(Schritte)
        Assert.Equal(sSonst, File.ReadAllText(Path.Combine(sExe, "Sonst_Einst.txt")).Replace(Environment.NewLine, vbLf))
        Dim sNeu() As String = File.ReadAllLines(Path.Combine(sExe, "Einstellungen.txt"))
        Assert.Equal(z.Select(Function(s) s.Substring(0, s.LastIndexOf(vbTab))), sNeu.Select(Function(s) s.Substring(0, s.LastIndexOf(vbTab))))
        Assert.Empty(Meldungen)
    End Sub

    ' The settings show a step and a setting that are on as ticked boxes; a click switches each
    ' off, and the closed dialog keeps them off.
    <Fact>
    Public Sub EinstellungenKaestchenSchalten()
        Sonst("1111111111111110001100000010")
        Dim f As frmStart = Start()
        Dim sVorher As String = ""
        Im(Of frmEinstKontrolle)(Sub(fo)
                                     sVorher = fo.ch2.CheckState.ToString & "|" & fo.chReihenfolgezwang.CheckState.ToString
                                     For Each c As CheckBox In {fo.ch2, fo.chReihenfolgezwang}
                                         GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
                                     Next
                                     fo.Close()
                                 End Sub)
        f.mnuBack.PerformClick()
        Assert.Equal("Checked|Checked", sVorher)
        Assert.False(Kontrolleintraege.Single(Function(k) k.sName = "ch2").KontrAktiviert)
        Assert.False(STEinstellungen(19).chStatus)
    End Sub

    ' "Erg.": the day is re-read and counted, for the site and (menu) for the whole project.
    <Fact>
    Public Sub ErgebnisZaehlt()
        Dim sDS2 As String = "DS2|1|{0}|100|0|9{1}|{2}|02.01.2024 10:00:00|{3}|º|º|{4}|1|º|Nein|º|{5}|7001|º|º|Ja||||||2|º||º||||||||||||||||||"
        File.WriteAllText(sTag, Replace(String.Join(vbCrLf,
            String.Format(sDS2, 1000, 12345, 10, 6001, 300, 1),
            String.Format(sDS2, 1000, 12346, 10, 8888, "Nein", 2),
            String.Format(sDS2, 2000, 22222, 11, 7777, 300, 7)), "|", vbTab) & vbCrLf)
        Dim f As frmStart = Start()
        Stationen(f)
        f.cmdErgebnis.Text = "Erg."
        Dim sStandort, sProjekt As String
        Im(Of frmErgebnis)(Sub(fo)
                               sStandort = String.Join(",", fo.txtVorh.Text, fo.txtKontr.Text, fo.txtNeu.Text, fo.txtBef.Text, fo.txtOhne.Text, fo.lstKoeder.Items(0))
                               fo.MenuItem1.PerformClick()
                               sProjekt = String.Join(",", fo.txtKontr.Text, fo.txtBef.Text, fo.txtOhne.Text, fo.lstKoeder.Items(0))
                               fo.Close()
                           End Sub)
        f.cmdErgebnis.PerformClick()
        Assert.Empty(Schritte)
        Assert.Equal("3,2,0,1,0,2 Stk Rattenkoeder", sStandort)
        Assert.Equal("3,1,1,4 Stk Rattenkoeder", sProjekt)
    End Sub

    ' "Kontr.": the room's missing stations; "Übernehmen" hands one back as scanned. With the
    ' site complete, the site view says so and enables the signature button.
    <Fact>
    Public Sub FehlendeUebernehmenUndKomplett()
        Dim f As frmStart = Start()
        f.lbUeberschrift.Text = "Barcode"
        Stationen(f)
        SStationen(0).Datenvorhanden = True
        f.cmdKontrolle.Text = "Kontr."
        Dim sListe As String = ""
        Dim sGesehen As String = ""
        Im(Of frmFehlende)(Sub(fo)
                               sListe = String.Join("|", fo.lstFehlendes.Items.Cast(Of Object))
                               fo.lstFehlendes.SelectedIndex = 0
                               fo.cmdUebernehmenK.PerformClick()
                               sGesehen = gsUebernehmenBArcode
                           End Sub)
        f.cmdKontrolle.PerformClick()
        Assert.Equal("12346/2/Ratte/Pumpenhaus (Erdgeschoss)", sListe)
        Assert.Equal("912346", sGesehen)

        For i As Integer = 0 To UBound(SStationen)
            SStationen(i).Datenvorhanden = True
        Next
        IndexLetzter_Kontrolleintrag = 0
        f.cmdKontrolle.Text = "Kontr."
        f.cmdKomm.Enabled = False
        Im(Of frmFehlende)(Sub(fo)
                               fo.rbStandort.Checked = True
                               fo.Close()
                           End Sub)
        f.cmdKontrolle.PerformClick()
        Assert.Empty(Schritte)
        Assert.Contains("Alle Stationen des Standortes wurden kontrolliert.", Meldungen)
        Assert.True(f.cmdKomm.Enabled)
    End Sub

    ' "i": the station, the next one, a changed remark saved as DS7; "Übernehmen" returns its
    ' barcode. "Nachf." shows the next station, and "Inaktive suchen" opens frmInfo_inakt.
    <Fact>
    Public Sub InfoBlaetternSpeichernUebernehmen()
        Dim f As frmStart = Start()
        f.lbUeberschrift.Text = "Barcode"
        Stationen(f)
        Dim sTitel As New List(Of String)
        Im(Of frmInfo)(Sub(fo)
                           sTitel.Add(fo.lbUeberschrift.Text)
                           fo.cmdweiter.PerformClick()
                           sTitel.Add(fo.lbUeberschrift.Text)
                           fo.txtInfo3.Text = "Gitter lose"
                           fo.cmdSpeichern.PerformClick()
                           fo.cmdUebernehmen.PerformClick()
                           sTitel.Add(gsUebernehmenBArcode)
                       End Sub)
        f.cmdInfo.PerformClick()
        Assert.Equal({"Akt. Station: 1 / 12345", "Akt. Station: 2 / 12346", "912346"}, sTitel.ToArray())
        Assert.Equal("DS7" & vbTab & "5002" & vbTab & "Gitter lose", Records("DS7").Single())

        IndexLetzter_Kontrolleintrag = 0
        Im(Of frmInfo)(Sub(fo)
                           sTitel.Add(fo.lbUeberschrift.Text)
                           fo.MenuItem1.PerformClick()
                       End Sub)
        Im(Of frmInfo_inakt)(Sub(fo)
                                 sTitel.Add(fo.lbUeberschrift.Text)
                                 fo.Close()
                             End Sub)
        f.cmdNachfolger.Enabled = True
        f.cmdNachfolger.PerformClick()
        Assert.Empty(Schritte)
        Assert.Equal({"Akt. Station: 2 / 12346", "Akt. Station: 9 / 12399"}, sTitel.Skip(3).ToArray())
    End Sub

    ' The site choice with "Einschränkungen" ticked: the chosen pest limits the stations loaded.
    <Fact>
    Public Sub EinschraenkungFiltertStationen()
        Dim f As frmStart = Start()
        Dim sBoxen As String = ""
        Im(Of Einschränkungen)(Sub(fo)
                                   sBoxen = fo.chZielorg1.Text & "|" & fo.chZielorg2.Text & "|" & fo.chZielorg3.Visible
                                   fo.chZielorg2.Checked = True
                                   fo.cmdweiter.PerformClick()
                               End Sub)
        StandortWaehlen(f, True)
        Assert.Empty(Schritte)
        Assert.Equal("Ratte|Maus|False", sBoxen)
        Assert.Equal("#7002#", Einschraenk_IdZielort)
        Assert.Equal({"12347"}, SStationen.Select(Function(s) s.sBarcode).ToArray())
        Assert.Single(Records("DS1"))
    End Sub

    ' The site choice with defects on: the site's open defect and measure; "Erledigt" and
    ' "Genehmigt" write DS21, the article comes from AuswahlMassn, and no station is marked done.
    <Fact>
    Public Sub MaengelDesStandorts()
        Sonst("1111111111111110101000000010")
        Dim f As frmStart = Start()
        Dim sTitel As New List(Of String)
        Dim sArtikel As String = ""
        Im(Of frmMangel)(Sub(fo)
                             sTitel.Add(fo.lbTitel.Text & ":" & fo.txtBez.Text)
                             fo.cmdErledigt.PerformClick()
                             sTitel.Add(fo.lbTitel.Text & ":" & fo.txtBez.Text)
                             fo.cmdGenehm.PerformClick()
                             fo.btnArtikel_Bez.PerformClick()
                             sArtikel = fo.btnArtikel_Bez.Text & "|" & fo.txtMenge.Text & "|" & fo.lbArtikel.Text
                             fo.cmdAbrrechen.PerformClick()
                         End Sub)
        Im(Of AuswahlMassn)(Sub(fo)
                                sTitel.Add(String.Join("|", fo.lstArtikel.Items.Cast(Of Object)))
                                fo.lstArtikel.SelectedIndex = 1
                                fo.cmdSpeichern.PerformClick()
                            End Sub)
        StandortWaehlen(f)
        Assert.Empty(Schritte)
        Assert.Equal({"Mangel (2 Einträge):Tuer schliesst nicht", "Maßnahme (1 Eintrag):Gitter erneuern", "Gel|Spray"}, sTitel.ToArray())
        Assert.Equal("Spray|1|Dose", sArtikel)
        Dim sDS21() As String = Records("DS21")
        Assert.Equal(2, sDS21.Length)
        Assert.Equal({"DS21", "900", "Keine Angabe", "Ja", "1"}, Split(sDS21(0), vbTab).Where(Function(s, i) i <> 2 And i < 6).ToArray())
        Assert.Equal({"DS21", "901", "Ja", "Keine Angabe", "1"}, Split(sDS21(1), vbTab).Where(Function(s, i) i <> 2).ToArray())
        Assert.Equal("320", MaengelMassnDE.Single(Function(m) m.idAufgabe = "901").idKOeder)
        Assert.DoesNotContain(SStationen, Function(s) s.IstErledigt_Einzelauftrag)
    End Sub

    ' After a restart the day's DS21 records are re-read: the measure approved and then done
    ' stays done, and the site offers only the open defect.
    <Fact>
    Public Sub MassnahmeBleibtNachNeustartErledigt()
        Sonst("1111111111111110101000000010")
        File.WriteAllText(sTag, Replace("DS21|901|02.01.2024 10:00:00|Ja|Keine Angabe|1" & vbCrLf & "DS21|901|02.01.2024 10:05:00|Keine Angabe|Ja|1|1|||320" & vbCrLf, "|", vbTab))
        Dim f As frmStart = Start()
        Dim sTitel As String = ""
        Im(Of frmMangel)(Sub(fo)
                             sTitel = fo.lbTitel.Text & ":" & fo.txtBez.Text
                             fo.cmdAbrrechen.PerformClick()
                         End Sub)
        StandortWaehlen(f)
        Assert.Equal("Mangel (1 Eintrag):Tuer schliesst nicht", sTitel)
    End Sub

    ' "Sign": the strokes drawn with the button down are saved as
    ' DRAVATRO_ERG\Unterschriften\Sign_<date>_<id>.jpg.
    <Fact>
    Public Sub UnterschriftSpeichern()
        Dim f As frmStart = Start()
        Kontrollerg.idGebaeude = "50"
        Kontrollerg.idMassnahme = Chr(186)
        f.cmdKomm.Enabled = True
        Im(Of frmSign)(Sub(fo)
                           Dim m As MethodInfo = GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance)
                           GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fo.PictureBox1, {New MouseEventArgs(MouseButtons.Left, 1, 20, 50, 0)})
                           For x As Integer = 30 To 120 Step 10
                               m.Invoke(fo.PictureBox1, {New MouseEventArgs(MouseButtons.Left, 0, x, 50, 0)})
                           Next
                           GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fo.PictureBox1, {New MouseEventArgs(MouseButtons.Left, 1, 120, 50, 0)})
                           m.Invoke(fo.PictureBox1, {New MouseEventArgs(MouseButtons.None, 0, 120, 150, 0)})
                           fo.cmdSpeichern.PerformClick()
                       End Sub)
        f.cmdKomm.PerformClick()
        Assert.Empty(Schritte)
        Dim sBild As String = Directory.GetFiles(Path.Combine(d, "DRAVATRO_ERG", "Unterschriften")).Single()
        Assert.Matches("Sign_\d{4}_\d\d_\d\d_\d\d_\d\d_\d\d_50\.jpg$", sBild)
        Using b As New System.Drawing.Bitmap(sBild)
            Assert.True(b.GetPixel(70, 50).GetBrightness() < 0.5)
            Assert.True(b.GetPixel(70, 100).GetBrightness() > 0.5)
            Assert.True(b.GetPixel(120, 120).GetBrightness() > 0.5)
        End Using
    End Sub

    ' "WLAN Datenaustausch": before a station is scanned it asks for one and 003 stays; then the
    ' last station is noted, DRAVATRO_ERG\DRAVATRO\Scan_Komm.exe is started (here a managed
    ' stand-in that leaves a file, as Mono runs 001's build) and 003 ends.
    <Fact>
    Public Sub WLANStartetScanKommUndEndet()
        Dim sMarke As String = Path.Combine(d, "gestartet.txt")
        Dim n As New AssemblyName("Scan_Komm")
        Dim ab As Emit.AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(n, Emit.AssemblyBuilderAccess.Save, Path.Combine(d, "DRAVATRO_ERG", "DRAVATRO"))
        Dim tb As Emit.TypeBuilder = ab.DefineDynamicModule("Scan_Komm", "Scan_Komm.exe").DefineType("Programm", TypeAttributes.Public)
        Dim m As Emit.MethodBuilder = tb.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static, Nothing, Type.EmptyTypes)
        Dim il As Emit.ILGenerator = m.GetILGenerator()
        il.Emit(Emit.OpCodes.Ldstr, sMarke)
        il.Emit(Emit.OpCodes.Ldstr, "ja")
        il.Emit(Emit.OpCodes.Call, GetType(File).GetMethod("WriteAllText", {GetType(String), GetType(String)}))
        il.Emit(Emit.OpCodes.Ret)
        tb.CreateType()
        ab.SetEntryPoint(m, Emit.PEFileKinds.ConsoleApplication)
        ab.Save("Scan_Komm.exe")
        File.WriteAllText(Path.Combine(d, "DRAVATRO_ERG", "Updates", "Scan_Komm.exe"), "neu")
        Dim f As frmStart = Start()
        IndexLetzter_Kontrolleintrag = 1000000
        f.mnuWLAN.PerformClick()
        Assert.Contains("Bitte scannen Sie zunächst eine Station", Meldungen)
        Assert.True(f.Visible)
        Stationen(f)
        Dim bOffen As Boolean
        f.BeginInvoke(New MethodInvoker(Sub()
                                            f.mnuWLAN.PerformClick()
                                            bOffen = f.Visible
                                            If bOffen Then f.Close()
                                        End Sub))
        Application.Run(f)
        Assert.False(bOffen)
        For i As Integer = 1 To 100
            If File.Exists(sMarke) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("ja", File.ReadAllText(sMarke))
        Assert.Equal("5001", File.ReadAllText(Path.Combine(d, "DRAVATRO_ERG", "ID_Aktuell.txt")).Trim())
    End Sub

    ' Bluetooth and the camera ("Bild") start programs that aren't here: the code's own message.
    ' "Version" shows the version.
    <Fact>
    Public Sub FehlendeProgrammeUndVersion()
        Dim f As frmStart = Start()
        Stationen(f)
        Dim sVersion As String = ""
        Im(Of frmVersion)(Sub(fo)
                              sVersion = fo.lbVersion.Text
                              fo.cmdOK.PerformClick()
                          End Sub)
        f.MenuItem1.PerformClick()
        Assert.Equal("Version: 1.95 (Build: 104)", sVersion)
        f.mnuBluetooth.PerformClick()
        f.cmdCamera.PerformClick()
        Assert.Equal(2, Meldungen.Where(Function(s) s.EndsWith("Bitte kontrollieren Sie den Pfad für die Kamera in den Einstellungen.")).Count)
        Assert.False(Bluetooth_Lief)
        Assert.Equal("5001", File.ReadAllText(Path.Combine(d, "DRAVATRO_ERG", "ID_Aktuell.txt")).Trim())
    End Sub

End Class
