Imports System.Windows.Forms
Imports Mono.Data.Sqlite

''' <summary>
''' The scanner results and lists to and from the database (modes erg_in_db, liste_in_db,
''' erg_aus_db, liste_aus_db), the modes without a form, DB_Abgleich and "Fehlende
''' Standortinformationen" on an Access .mdb made from 004_Webservice/db/access.sql, and the forms
''' frmAnmeldung and frmtech_auswahl. Modes run as Webservice.exe processes (Sub Main); frmlesen,
''' which stays open, and the forms for a caller run in this process. Ids 98xx and names "scantest"
''' mark the rows of these tests.
''' </summary>
Public Class ScannerTests
    Private ReadOnly sOrdner As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly sErg As String = Path.Combine(sOrdner, "Scanner_Ergebnisse")
    Private ReadOnly sListen As String = Path.Combine(sOrdner, "Scanner_Listen")
    Private ReadOnly sMdb As String = Path.Combine(sOrdner, "scantest.mdb")

    Public Sub New()
        UpdateAusgefuehrt()
        For Each d As String In {sErg, sListen}
            If Directory.Exists(d) Then Directory.Delete(d, True)
            Directory.CreateDirectory(d)
        Next
        Abfrage("DELETE FROM scan_bilder WHERE scanner_name LIKE 'ScanTest%' OR status = 'n'")
        Abfrage("DELETE FROM listen WHERE idVorlage BETWEEN 9800 AND 9899 OR id_techniker BETWEEN 9800 AND 9899")
        Abfrage("DELETE FROM vorlagen WHERE idvorlage BETWEEN 9800 AND 9899")
        Abfrage("DELETE FROM upload_file WHERE IDStandort BETWEEN 9800 AND 9899")
        Abfrage("DELETE FROM user WHERE user LIKE 'scantest%'")
        mdConnection.connectionString = Verbindung
    End Sub

    Private Sub Ergebnisdatei(ByVal sName As String, ByVal sInhalt As String)
        File.WriteAllText(Path.Combine(sErg, sName), sInhalt)
    End Sub

    Private Const Ergebnis As String = "DS0" & vbTab & "12" & vbTab & "a" & vbTab & "b" & vbTab & "c" & vbTab & "9801" & vbCrLf &
                                      "DS1" & vbTab & "x" & vbTab & "y" & vbTab & "z" & vbTab & "ScanTest" & vbCrLf

    ''' <summary>Shows the form, lets it run until bFertig holds (at most 30 s), closes it.</summary>
    Private Sub Laufen(ByVal f As Form, ByVal bFertig As Func(Of Boolean))
        f.Show()
        Dim t As Date = Now.AddSeconds(30)
        While Not bFertig() And Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        f.Close()
    End Sub

    Private Sub Lesen(ByVal bListe As Boolean, ByVal idVorlage As Integer)
        mdTools.Liste = bListe
        mdTools.id_Vorlage = idVorlage
        mdTools.sNameVorlage = ""
        Dim f As New frmlesen
        Laufen(f, Function() f.txtlog.Text.Contains("Vorgang beendet"))
    End Sub

    ''' <summary>Runs Webservice.exe until it shows a message; gives back the output.</summary>
    Private Function BisZurMeldung(ByVal sFelder As String) As String
        Dim psi As New ProcessStartInfo("mono", "--trace=M:System.Windows.Forms.MessageBox:Show Webservice.exe """ & sFelder & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.WorkingDirectory = sOrdner
        Dim sb As New Text.StringBuilder
        Using p As Process = Process.Start(psi)
            AddHandler p.OutputDataReceived, Sub(s, e)
                                                 SyncLock sb
                                                     sb.AppendLine(e.Data)
                                                 End SyncLock
                                             End Sub
            p.BeginOutputReadLine()
            Dim t As Date = Now.AddSeconds(60)
            Do While Now < t And Not p.HasExited
                Threading.Thread.Sleep(300)
                SyncLock sb
                    If sb.ToString.Contains("MessageBox:Show") Then Exit Do
                End SyncLock
            Loop
            Threading.Thread.Sleep(500)
            If Not p.HasExited Then p.Kill()
            p.WaitForExit()
        End Using
        SyncLock sb
            Return sb.ToString
        End SyncLock
    End Function

    Private Sub Mdb(ByVal ParamArray sSql() As String)
        If File.Exists(sMdb) Then File.Delete(sMdb)
        Using c As New SqliteConnection("Data Source=" & sMdb)
            c.Open()
            Dim s As String = File.ReadAllText(Path.Combine(sOrdner, "../../../../../004_Webservice/db/access.sql"))
            For Each s2 As String In {s}.Concat(sSql)
                Dim cmd As SqliteCommand = c.CreateCommand()
                cmd.CommandText = s2
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    Private Function MdbWert(ByVal s As String) As Object
        Using c As New SqliteConnection("Data Source=" & sMdb)
            c.Open()
            Dim cmd As SqliteCommand = c.CreateCommand()
            cmd.CommandText = s
            Return cmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub ErgInDbSpeichertUndSichertDieDatei()
        Ergebnisdatei("scantest1.txt", Ergebnis)
        ' A picture and a signature of the same name keep a backup each.
        Ergebnisdatei("scantest1.jpg", "Bild")
        Ergebnisdatei("Sign__scantest1.jpg", "Unterschrift")
        Starten(Verbindung & "ºerg_in_db", "Ja")
        Assert.Equal(1L, Abfrage("SELECT count(*) FROM scan_bilder WHERE scanner_name = 'ScanTest' AND dateiname = 'scantest1.txt' AND status = 'n' AND typ = 'Daten' AND idVorlage = 9801"))
        Assert.False(File.Exists(Path.Combine(sErg, "scantest1.txt")))
        Assert.Equal(Ergebnis, File.ReadAllText(Path.Combine(sErg, "Sicherungen", "scantest1.txt")))
        Assert.Equal("Bild", File.ReadAllText(Path.Combine(sErg, "Sicherungen", "scantest1.jpg")))
        Assert.Equal("Unterschrift", File.ReadAllText(Path.Combine(sErg, "Sicherungen", "Sign__scantest1.jpg")))
    End Sub

    <Fact>
    Public Sub ErgebnisWirdNichtZweimalGespeichert()
        Ergebnisdatei("scantest1.txt", Ergebnis)
        Starten(Verbindung & "ºerg_in_db", "Ja")
        Ergebnisdatei("scantest1.txt", Ergebnis)
        Starten(Verbindung & "ºerg_in_db", "Ja")
        Assert.Equal(1L, Abfrage("SELECT count(*) FROM scan_bilder WHERE scanner_name = 'ScanTest'"))
        Assert.False(File.Exists(Path.Combine(sErg, "scantest1.txt")))
    End Sub

    <Fact>
    Public Sub BilderBekommenDenScannerDerTextdateiDavor()
        For Each sScanner As String In {"a", "b"}
            Ergebnisdatei(sScanner & ".txt", Replace(Ergebnis, "ScanTest", "ScanTest" & sScanner))
            For i As Integer = 1 To 3
                Ergebnisdatei(sScanner & i & ".jpg", sScanner)
            Next
        Next
        Starten(Verbindung & "ºerg_in_db", "Ja")
        Assert.Equal(3L, Abfrage("SELECT count(*) FROM scan_bilder WHERE typ = 'Bild' AND dateiname LIKE 'a_.jpg' AND scanner_name = 'ScanTesta'"))
        Assert.Equal(3L, Abfrage("SELECT count(*) FROM scan_bilder WHERE typ = 'Bild' AND dateiname LIKE 'b_.jpg' AND scanner_name = 'ScanTestb'"))
    End Sub

    <Fact>
    Public Sub ErgAusDbGibtDieGespeichertenDateienZurueck()
        ' The handheld writes its text in the ANSI code page (&HE4 is "ä").
        Dim bText() As Byte = Text.Encoding.ASCII.GetBytes(Ergebnis & "DS2" & vbTab & "M").Concat({CByte(&HE4), CByte(13), CByte(10)}).ToArray()
        Dim bBild() As Byte = {&HFF, &HD8, &HFF, &HE0, 0, 16, &H4A, &H46, &HFF, &HD9}
        File.WriteAllBytes(Path.Combine(sErg, "scantest2.txt"), bText)
        File.WriteAllBytes(Path.Combine(sErg, "scantest3.jpg"), bBild)
        Starten(Verbindung & "ºerg_in_db", "Ja")
        Lesen(False, 0)
        Assert.Equal(bText, File.ReadAllBytes(Path.Combine(sErg, "scantest2_ScanTest.txt")))
        Assert.Equal(bBild, File.ReadAllBytes(Path.Combine(sErg, "scantest3_ScanTest.jpg")))
        Assert.Equal(2L, Abfrage("SELECT count(*) FROM scan_bilder WHERE scanner_name = 'ScanTest' AND status = 'e'"))
    End Sub

    <Fact>
    Public Sub ListeInDbErsetztDieListenDerVorlage()
        Abfrage("INSERT INTO listen (list_name, list_inhalt, id_techniker, upload_datum, file_size, idVorlage) VALUES ('lst_alt.txt', 'x', 9801, NOW(), 1, 9801)")
        ' Without the list folder the run reports an error and the template keeps its lists.
        Directory.Delete(sListen)
        Assert.Contains("Fehler aufgetreten", BisZurMeldung(Verbindung & "ºliste_in_dbº9801ºscantestº1.2.3"))
        Assert.Equal(1L, Abfrage("SELECT count(*) FROM listen WHERE idVorlage = 9801 AND list_name = 'lst_alt.txt'"))
        Directory.CreateDirectory(sListen)
        File.WriteAllText(Path.Combine(sListen, "lst_projekt.txt"), "P1" & vbCrLf)
        Starten(Verbindung & "ºliste_in_dbº9801ºscantestº1.2.3", "Ja")
        Assert.Equal(1L, Abfrage("SELECT count(*) FROM listen WHERE idVorlage = 9801"))
        Assert.Equal(1L, Abfrage("SELECT count(*) FROM listen WHERE idVorlage = 9801 AND list_name = 'lst_projekt.txt' AND id_techniker = 9801 AND version = '1.2.3' AND list_inhalt = @p0", "P1" & vbCrLf))
    End Sub

    <Fact>
    Public Sub ListeAusDbSchreibtDieListenUndFasstTeileZusammen()
        For Each s() As String In {({"lst_projekt.txt", "P"}), ({"lst_raum2.txt", "R2"}), ({"lst_raum.txt", "R0"}), ({"lst_raum1.txt", "R1"}),
                                   ({"WM_fallegeb1.txt", "F1"}), ({"WM_fallegeb_inakt.txt", "I0"}), ({"WM_fallegeb.txt", "F0"}), ({"WM_fallegeb_inakt1.txt", "I1"})}
            Abfrage("INSERT INTO listen (list_name, list_inhalt, id_techniker, upload_datum, file_size, idVorlage) VALUES (@p0, @p1, 0, NOW(), @p2, 9802)", s(0), Text.Encoding.ASCII.GetBytes(s(1)), s(1).Length)
        Next
        Lesen(True, 9802)
        Assert.Equal("P", File.ReadAllText(Path.Combine(sListen, "lst_projekt.txt")))
        Assert.Equal("R0" & Environment.NewLine & "R1" & Environment.NewLine & "R2", File.ReadAllText(Path.Combine(sListen, "lst_raum.txt")))
        Assert.Equal("F0" & Environment.NewLine & "F1", File.ReadAllText(Path.Combine(sListen, "WM_fallegeb.txt")))
        Assert.Equal("I0" & Environment.NewLine & "I1", File.ReadAllText(Path.Combine(sListen, "WM_fallegeb_inakt.txt")))
        Assert.Equal({"WM_fallegeb.txt", "WM_fallegeb_inakt.txt", "lst_projekt.txt", "lst_raum.txt"}, Directory.GetFiles(sListen).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray())
    End Sub

    <Fact>
    Public Sub LoeschenTechLoeschtDieListenDesTechnikers()
        For Each id As Integer In {9811, 9812}
            Abfrage("INSERT INTO listen (list_name, list_inhalt, id_techniker, upload_datum, file_size, idVorlage) VALUES ('lst_a.txt', 'x', @p0, NOW(), 1, @p0)", id)
        Next
        Starten(Verbindung & "ºloeschenTechº9811")
        Assert.Equal(0L, Abfrage("SELECT count(*) FROM listen WHERE id_techniker = 9811"))
        Assert.Equal(1L, Abfrage("SELECT count(*) FROM listen WHERE id_techniker = 9812"))
    End Sub

    <Fact>
    Public Sub ListenLoeschenUndTechlisteLoeschenLeerenIhreTabelle()
        Abfrage("INSERT INTO listen (list_name, list_inhalt, id_techniker, upload_datum, file_size, idVorlage) VALUES ('lst_a.txt', 'x', 9813, NOW(), 1, 9813)")
        Abfrage("REPLACE INTO techniker (idtechniker, nachname) VALUES (9813, 'scantest')")
        Starten(Verbindung & "ºListen_Loeschen")
        Assert.Equal(0L, Abfrage("SELECT count(*) FROM listen"))
        Assert.Equal(1L, Abfrage("SELECT count(*) FROM techniker WHERE idtechniker = 9813"))
        Starten(Verbindung & "ºtechliste_Loeschen")
        Assert.Equal(0L, Abfrage("SELECT count(*) FROM techniker"))
    End Sub

    <Fact>
    Public Sub FehlerDerModiZeigtSeineMeldung()
        Dim sFremd As String = Replace(Verbindung, "Database=webservice", "Database=information_schema")
        For Each sModus As String In {"loeschenTechº9811", "Listen_Loeschen", "techliste_Loeschen"}
            Dim sMeldung As String = BisZurMeldung(sFremd & "º" & sModus).Split(ControlChars.Lf).FirstOrDefault(Function(z) z.Contains("MessageBox:Show"))
            Assert.Contains("information_schema", sMeldung)
        Next
    End Sub

    <Fact>
    Public Sub TechVorlageWirdAngelegtGeaendertUndGeloescht()
        Starten(Verbindung & "ºtechVorlage_Verarbeitenº9821ºscantest_vºgeheimº0ºVorlage¦A")
        Assert.Equal(1L, Abfrage("SELECT count(*) FROM vorlagen WHERE idvorlage = 9821 AND Anmeldename = 'scantest_v' AND Passwort = 'geheim' AND idtechniker IS NULL AND Vorlagenname = 'Vorlage A'"))
        Starten(Verbindung & "ºtechVorlage_Verarbeitenº9821ºscantest_wºº7ºVorlage¦B")
        Assert.Equal(1L, Abfrage("SELECT count(*) FROM vorlagen WHERE idvorlage = 9821 AND Anmeldename = 'scantest_w' AND Passwort IS NULL AND idtechniker = 7 AND Vorlagenname = 'Vorlage B'"))
        Abfrage("INSERT INTO listen (list_name, list_inhalt, id_techniker, upload_datum, file_size, idVorlage) VALUES ('lst_a.txt', 'x', 7, NOW(), 1, 9821)")
        Starten(Verbindung & "ºTechvorlagenLoeschenºscantest_w")
        Assert.Equal(0L, Abfrage("SELECT count(*) FROM vorlagen WHERE idvorlage = 9821"))
        Assert.Equal(0L, Abfrage("SELECT count(*) FROM listen WHERE idVorlage = 9821"))
    End Sub

    Private Sub Checkliste(ByVal idStandort As Integer, ByVal dDatum As Date, ByVal idProjekt As Integer)
        Abfrage("INSERT INTO upload_file (U_ID, standort, datum, file_name, f_key, IDStandort, IdProjekt) VALUES (0, 'scantest', @p0, 'Checkliste.pdf', 'scantest', @p1, @p2)", dDatum, idStandort, idProjekt)
    End Sub

    <Fact>
    Public Sub DbAbgleichSchreibtDiePruefdatenInsMdb()
        Mdb()
        Checkliste(9831, #1/15/2020#, 3)
        Starten(Verbindung & "ºDB_Abgleichº" & sMdb & "º12")
        Assert.Equal(1L, MdbWert("SELECT count(*) FROM tbInternetDaten WHERE idStandort = 9831 AND idProjekt = 3"))
        Assert.Equal(#1/15/2020#, CDate(MdbWert("SELECT KontrollDatum FROM tbInternetDaten WHERE idStandort = 9831")))
    End Sub

    <Fact>
    Public Sub DbAbgleichDoppeltNichtsUndNimmtNurDieLetztenMonate()
        Mdb()
        Checkliste(9832, Today.AddMonths(-1), 4)
        Starten(Verbindung & "ºDB_Abgleichº" & sMdb & "º12")
        Checkliste(9833, Today.AddMonths(-2), 5)
        Checkliste(9834, Today.AddMonths(-20), 6)
        Starten(Verbindung & "ºDB_Abgleichº" & sMdb & "º12")
        Assert.Equal(1L, MdbWert("SELECT count(*) FROM tbInternetDaten WHERE idStandort = 9832"))
        Assert.Equal(1L, MdbWert("SELECT count(*) FROM tbInternetDaten WHERE idStandort = 9833"))
        Assert.Equal(0L, MdbWert("SELECT count(*) FROM tbInternetDaten WHERE idStandort = 9834"))
    End Sub

    <Fact>
    Public Sub FehlendeStandortinformationenAusDemMdb()
        Mdb("INSERT INTO tbAdresse VALUES (9841, 'ScanTest_Std', 1)", "INSERT INTO tbAdresse VALUES (9842, 'scantest_ohne', NULL)")
        Abfrage("INSERT INTO user (user) VALUES ('scantest_std'), ('scantest_ohne')")
        Checkliste(9841, Today, 1)
        mdTools.psAccessPfad = sMdb
        Dim f As New frm_usercontrol
        f.Show()
        f.FehlendeToolStripMenuItem.PerformClick()
        f.Close()
        Dim uid As Object = Abfrage("SELECT U_ID FROM user WHERE user = 'scantest_std'")
        Assert.Equal(9841, Abfrage("SELECT ID_Adresse FROM user WHERE user = 'scantest_std'"))
        Assert.Equal(uid, Abfrage("SELECT U_ID_Standort FROM upload_file WHERE IDStandort = 9841"))
        Assert.IsType(Of DBNull)(Abfrage("SELECT ID_Adresse FROM user WHERE user = 'scantest_ohne'"))
    End Sub

    <Fact>
    Public Sub AnmeldungSetztDieVorlageNurMitRichtigemPasswort()
        Abfrage("INSERT INTO vorlagen (idvorlage, Anmeldename, Passwort, Vorlagenname) VALUES (9851, 'scantest_anm', 'geheim', 'Vorlage S')")
        mdTools.id_Vorlage = 0
        Dim f As New frmAnmeldung
        f.Show()
        f.txtAnmeldename.Text = "scantest_anm"
        f.txtPasswort.Text = "falsch"
        f.cmdSpeichern.PerformClick()
        Assert.True(f.Visible)
        Assert.Equal(0, mdTools.id_Vorlage)
        f.txtPasswort.Text = "geheim"
        f.cmdSpeichern.PerformClick()
        Assert.False(f.Visible)
        Assert.Equal(9851, mdTools.id_Vorlage)
        Assert.Equal("Vorlage S", mdTools.sNameVorlage)
        Assert.Equal("scantest_anm", mdTools.sAnmeldename)
    End Sub

    <Fact>
    Public Sub TechAuswahlLiestDieListenDerGewaehltenVorlage()
        Abfrage("INSERT INTO vorlagen (idvorlage, Anmeldename, Vorlagenname) VALUES (9861, 'scantest_aus', 'scantest Auswahl')")
        Abfrage("INSERT INTO listen (list_name, list_inhalt, id_techniker, upload_datum, file_size, idVorlage) VALUES ('lst_projekt.txt', 'A', 0, NOW(), 1, 9861)")
        mdTools.Liste = False
        Dim f As New frmtech_auswahl
        f.Show()
        f.cboTechniker.SelectedIndex = f.cboTechniker.Items.IndexOf("scantest Auswahl")
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each l As frmlesen In Application.OpenForms.OfType(Of frmlesen).ToList()
                                   If l.txtlog.Text.Contains("Vorgang beendet") Then l.Close()
                               Next
                           End Sub
        t.Start()
        f.cmdWeiterID.PerformClick()
        t.Dispose()
        f.Close()
        Assert.Equal(9861, mdTools.id_Vorlage)
        Assert.Equal("A", File.ReadAllText(Path.Combine(sListen, "lst_projekt.txt")))
    End Sub

End Class
