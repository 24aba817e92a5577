''' <summary>
''' The list readers of frmStart (ListeProjekt, ListeRaum, ListeEbene, ListeFalle,
''' ListeKoederEingeschraenkt), each through the step of the program that calls it, on list files
''' written here. The form's own private steps are called by reflection, as its buttons would.
''' </summary>
Public Class ListenTests
    Implements IDisposable

    Private ReadOnly d As String
    Private ReadOnly sAlterPfad As String = SDatenpfad

    Public Sub New()
        d = Path.Combine(Path.GetTempPath(), "lv_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        SDatenpfad = d
        STEinstellungen = New SonstEinst(30) {}
        RaumD = Nothing
        ProjektD = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SDatenpfad = sAlterPfad
        Directory.Delete(d, True)
    End Sub

    Private Sub Datei(ByVal sName As String, ByVal ParamArray Zeilen() As String)
        File.WriteAllText(Path.Combine(d, sName), String.Join(vbCrLf, Zeilen))
    End Sub

    Private Shared Sub Rufe(ByVal f As frmStart, ByVal sName As String, ByVal ParamArray args() As Object)
        GetType(frmStart).GetMethod(sName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Sub

    Private Shared Sub Setze(ByVal f As frmStart, ByVal sName As String, ByVal Wert As Object)
        GetType(frmStart).GetField(sName, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, Wert)
    End Sub

    Private Shared Function Eintraege(ByVal f As frmStart) As String
        Return String.Join("|", f.lstauswahl.Items.Cast(Of Object).Select(Function(o) o.ToString))
    End Function

    ' Choosing a project: typing filters the list, and the chosen entry takes its own ProjektD
    ' row (read-all flag, sites of that project).
    <Fact>
    Public Sub ProjektwahlFiltertUndWaehlt()
        Datei("lst_projekt.txt", "100" & vbTab & "Stadtwerke Nord" & vbTab & "False", "200" & vbTab & "Baeckerei Sued" & vbTab & "True")
        Datei("lst_standort.txt", "10" & vbTab & "Klaerwerk" & vbTab & "100" & vbTab & "1", "20" & vbTab & "Backstube" & vbTab & "200" & vbTab & "1")
        Dim f As New frmStart
        f.lbUeberschrift.Text = "Projekt"
        f.txtHinweis.Text = "xyz"
        Assert.Equal(0, f.lstauswahl.Items.Count)
        Assert.Null(ProjektD)
        f.txtHinweis.Text = "sued"
        Assert.Equal("Baeckerei Sued", Eintraege(f))
        Assert.Equal("Projekte", f.lstauswahl.Tag)
        f.lstauswahl.SelectedIndex = 0
        Rufe(f, "IndexAendernVerarbeiten")
        Assert.True(f.GesProjektEinlesen)
        Assert.Equal("Standort", f.lbUeberschrift.Text)
        Assert.Equal("Backstube", Eintraege(f))

        Datei("lst_projekt.txt")
        f.lbUeberschrift.Text = "Projekt"
        f.txtHinweis.Text = "a"
        Assert.Equal(0, f.lstauswahl.Items.Count)
        f.Dispose()
    End Sub

    ' Setting up: menu "Aufstellen" lists the rooms of the site and project; the chosen room, a
    ' bait for the pest and a trap for that bait go into AufstellenErg.
    <Fact>
    Public Sub AufstellenRaumKoederFalle()
        Datei("lst_raum.txt",
              "1000" & vbTab & "Pumpenhaus" & vbTab & "100" & vbTab & "12345" & vbTab & "10" & vbTab & "50" & vbTab & "60" & vbTab & "EG",
              "1001" & vbTab & "Lager" & vbTab & "100" & vbTab & "" & vbTab & "10" & vbTab & "50" & vbTab & "61" & vbTab & "Keller",
              "1002" & vbTab & "Buero" & vbTab & "100" & vbTab & "" & vbTab & "11" & vbTab & "51" & vbTab & "62" & vbTab & "EG",
              "2000" & vbTab & "Mehllager" & vbTab & "200" & vbTab & "" & vbTab & "10" & vbTab & "52" & vbTab & "63" & vbTab & "EG")
        Datei("WM_Schaedling.txt", "7001" & vbTab & "Ratte" & vbTab & "1" & vbTab & "1", "7002" & vbTab & "Maus" & vbTab & "2" & vbTab & "2")
        Datei("lst_koeder.txt",
              "300" & vbTab & "Rattenkoeder" & vbTab & "7001" & vbTab & "2" & vbTab & "Stk" & vbTab & "" & vbTab & "Nein",
              "301" & vbTab & "Mauskoeder" & vbTab & "7002" & vbTab & "1" & vbTab & "Stk" & vbTab & "" & vbTab & "Nein",
              "302" & vbTab & "Giftblock" & vbTab & "7002" & vbTab & "3" & vbTab & "Stk" & vbTab & "" & vbTab & "Ja")
        Datei("lst_falle.txt", "400" & vbTab & "Koederbox" & vbTab & "300", "401" & vbTab & "Koederbox" & vbTab & "302", "402" & vbTab & "Tunnel" & vbTab & "302")
        STEinstellungen(4).chStatus = True
        STEinstellungen(5).chStatus = True
        Dim f As New frmStart
        Setze(f, "Start_IDStandort", "10")
        Setze(f, "Start_idProjekt", "100")
        Rufe(f, "MenueAuswahl", "Grund")
        f.lstauswahl.SelectedIndex = 1
        Rufe(f, "IndexAendernVerarbeiten")
        Assert.Equal("Raum", f.lbUeberschrift.Text)
        Assert.Equal("Pumpenhaus|Lager", Eintraege(f))
        f.lstauswahl.SelectedIndex = 1
        Rufe(f, "IndexAendernVerarbeiten")
        Assert.Equal("1001", AufstellenErg.IDRaum)
        Dim sGeb As String = "", sEbene As String = ""
        Call New clsSchreiben().GebaeudeEbeneVonRaum("1001", "100", sGeb, sEbene, "10")
        Assert.Equal("50|61", sGeb & "|" & sEbene)

        Rufe(f, "ListeSchaedling", SDatenpfad & "\WM_Schaedling.txt", False)
        f.lstauswahl.SelectedIndex = 1
        Rufe(f, "IndexAendernVerarbeiten")
        Assert.Equal("Köder", f.lbUeberschrift.Text)
        Assert.Equal("Mauskoeder|Giftblock", Eintraege(f))
        f.lstauswahl.SelectedIndex = 1
        Rufe(f, "IndexAendernVerarbeiten")
        Assert.Equal("302", AufstellenErg.IDKoeder)
        Assert.Equal("Falle", f.lbUeberschrift.Text)
        Assert.Equal("Koederbox|Tunnel", Eintraege(f))
        f.lstauswahl.SelectedIndex = 1
        Rufe(f, "IndexAendernVerarbeiten")
        Assert.Equal("402", AufstellenErg.IDFalle)

        ' A site without rooms and an empty room file give an empty room list.
        Setze(f, "Start_IDStandort", "99")
        Rufe(f, "MenueAuswahl", "Grund")
        f.lstauswahl.SelectedIndex = 1
        Rufe(f, "IndexAendernVerarbeiten")
        Assert.Equal(0, f.lstauswahl.Items.Count)
        Assert.Null(RaumD)
        Datei("lst_raum.txt")
        Setze(f, "Start_IDStandort", "10")
        Rufe(f, "MenueAuswahl", "Grund")
        f.lstauswahl.SelectedIndex = 1
        Rufe(f, "IndexAendernVerarbeiten")
        Assert.Equal(0, f.lstauswahl.Items.Count)
        f.Dispose()
    End Sub

    ' Without a loaded room list, clsSchreiben reads building and level through frmStart.ListeRaum.
    <Fact>
    Public Sub GebaeudeEbeneLaedtRaumliste()
        Datei("lst_raum.txt", "1002" & vbTab & "Buero" & vbTab & "100" & vbTab & "" & vbTab & "11" & vbTab & "51" & vbTab & "62" & vbTab & "EG")
        Dim sGeb As String = "", sEbene As String = ""
        Call New clsSchreiben().GebaeudeEbeneVonRaum("1002", "100", sGeb, sEbene, "11")
        Assert.Equal("51|62", sGeb & "|" & sEbene)
    End Sub

    ' A control's first bait: "Nein", "Ja (station bait)", then the baits of the station's pest;
    ' "Alle" lists every bait once; the chosen bait and its default amount go into Kontrollerg.
    <Fact>
    Public Sub KoederwahlInDerKontrolle()
        Datei("lst_koeder.txt",
              "300" & vbTab & "Rattenkoeder" & vbTab & "7001" & vbTab & "2" & vbTab & "Stk" & vbTab & "" & vbTab & "Nein",
              "300" & vbTab & "Rattenkoeder" & vbTab & "7002" & vbTab & "2" & vbTab & "Stk" & vbTab & "" & vbTab & "Nein",
              "302" & vbTab & "Giftblock" & vbTab & "7001" & vbTab & "3" & vbTab & "g" & vbTab & "" & vbTab & "Ja",
              "301" & vbTab & "Mauskoeder" & vbTab & "7002" & vbTab & "1" & vbTab & "Stk" & vbTab & "" & vbTab & "Nein")
        ReDim SStationen(0)
        SStationen(0).IDZielOrg = "7001"
        SStationen(0).sKoederBez = "Rattenkoeder"
        SStationen(0).IdKoeder1 = "300"
        IndexLetzter_Kontrolleintrag = 0
        Kontrolleintraege = New kontrollEintra(10) {}
        Kontrolleintraege(0).sName = "ch1"
        Kontrolleintraege(0).KontrAktiviert = True
        Kontrollerg.BarcodeGefunden = True
        Kontrollerg.idKoeder = Chr(186)
        Dim f As New frmStart
        Setze(f, "SWelcheKette", "Kontrolle")
        Rufe(f, "Kontrolle", 0)
        Assert.Equal("Köderwechsel", f.lbUeberschrift.Text)
        Assert.Equal("Nein|Ja (Rattenkoeder)|Rattenkoeder|Giftblock", Eintraege(f))
        Assert.Equal(1, f.lstauswahl.SelectedIndex)

        Rufe(f, "cmdAlle_Click", f.cmdAlle, EventArgs.Empty)
        Assert.Equal("Nein|Ja (Rattenkoeder)|Rattenkoeder|Giftblock|Mauskoeder", Eintraege(f))
        f.lstauswahl.SelectedIndex = 3
        Rufe(f, "IndexAendernVerarbeiten")
        Assert.Equal("302", Kontrollerg.idKoeder)
        Assert.Equal("3", Kontrollerg.AnzKoeder1)

        ' A pest without baits and an empty bait file leave the two answers only.
        SStationen(0).IDZielOrg = "7003"
        Kontrollerg.idKoeder = Chr(186)
        Rufe(f, "Kontrolle", 0)
        Assert.Equal("Nein|Ja (Rattenkoeder)", Eintraege(f))
        Datei("lst_koeder.txt")
        SStationen(0).IDZielOrg = "7001"
        Rufe(f, "Kontrolle", 0)
        Assert.Equal("Nein|Ja (Rattenkoeder)", Eintraege(f))
        f.Dispose()
    End Sub

    ' Back from a measure in a single order: the areas (levels) of the site, each once; RaumD
    ' holds a room of each.
    <Fact>
    Public Sub BereichslisteImEinzelauftrag()
        Datei("lst_Raum.txt",
              "1000" & vbTab & "Pumpenhaus" & vbTab & "100" & vbTab & "" & vbTab & "10" & vbTab & "50" & vbTab & "60" & vbTab & "EG",
              "1001" & vbTab & "Lager" & vbTab & "100" & vbTab & "" & vbTab & "10" & vbTab & "50" & vbTab & "61" & vbTab & "Keller",
              "1003" & vbTab & "Halle" & vbTab & "100" & vbTab & "" & vbTab & "10" & vbTab & "50" & vbTab & "60" & vbTab & "EG",
              "1002" & vbTab & "Buero" & vbTab & "100" & vbTab & "" & vbTab & "11" & vbTab & "51" & vbTab & "62" & vbTab & "OG")
        Dim f As New frmStart
        Setze(f, "Start_IDStandort", "10")
        Setze(f, "Start_idProjekt", "100")
        f.ISTEinzAuftrag = True
        f.lbUeberschrift.Text = "Maßnahme"
        Rufe(f, "ZurueckNavigieren")
        Assert.Equal("Bereich", f.lbUeberschrift.Text)
        Assert.Equal("EG|Keller", Eintraege(f))
        Assert.Equal("1001", RaumD(1).IDRAUM)

        Setze(f, "Start_IDStandort", "99")
        f.lbUeberschrift.Text = "Maßnahme"
        Rufe(f, "ZurueckNavigieren")
        Assert.Equal(0, f.lstauswahl.Items.Count)
        Datei("lst_Raum.txt")
        Setze(f, "Start_IDStandort", "10")
        f.lbUeberschrift.Text = "Maßnahme"
        Rufe(f, "ZurueckNavigieren")
        Assert.Equal(0, f.lstauswahl.Items.Count)
        f.Dispose()
    End Sub

End Class
