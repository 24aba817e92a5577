Imports System.Reflection
Imports System.Windows.Forms
Imports Webservice

''' <summary>
''' The user administration, the update, the access data and the report upload in the process:
''' the connection of the README's start stands in mdConnection.connectionString as Sub Main
''' leaves it, the forms' default instances are shown and their buttons and menu entries clicked,
''' and each message box is answered by a timer. Checked are
''' the rows of the local MariaDB, the files beside Webservice.exe (Internet, Portal of the KTLWEB
''' stand-in) and the registry. Test logins start with "vt_".
''' </summary>
Public Class VerwaltungTests
    Implements IDisposable

    ' The exe's folder as frmStart finds it (a shadow copy under xunit); the stand-in's portal folder.
    Private ReadOnly Internet As String = Path.Combine(Path.GetDirectoryName(GetType(frmStart).Assembly.Location), "Internet")
    Private ReadOnly Portal As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Portal")

    Public Sub New()
        UpdateAusgefuehrt()
        mdConnection.connectionString = Verbindung
        mdConnection.sUploadDaten = Nothing
        mdTools.SBNAme = "webservice"
        mdTools.autoSchliessen = False
        mdTools.Autostart = False
        Directory.CreateDirectory(Portal)
        Directory.CreateDirectory(Path.Combine(Internet, "Sicherungen"))
        Aufraeumen()
        For Each s As String In {"Internet_Upload.txt", "Internet_UploadIG.txt"}
            File.Delete(Path.Combine(Internet, s))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            Meldungen(Sub() f.Close())
            f.Dispose()
        Next
        Aufraeumen()
    End Sub

    Private Sub Aufraeumen()
        Abfrage("DELETE FROM upload_file WHERE U_ID IN (SELECT U_ID FROM user WHERE user LIKE 'vt\_%' OR user = 'administrator') OR f_key LIKE 'VT%'")
        Abfrage("DELETE FROM user_zuordnung WHERE anm_zuordnung LIKE 'vt\_%' OR anm_zuordnung = 'administrator'")
        Abfrage("DELETE FROM user WHERE user LIKE 'vt\_%' OR user = 'administrator'")
        For Each s As String In Directory.GetFiles(Portal)
            File.Delete(s)
        Next
    End Sub

#Region "Hilfen"
    ''' <summary>
    ''' Runs a job; every message box it shows is recorded and answered with its first button (OK,
    ''' Ja), or with its last (Abbrechen, Nein) where nein(text) says so; questions "Änderungen
    ''' speichern?" are answered No.
    ''' </summary>
    Private Function Meldungen(ByVal job As Action, Optional ByVal nein As Func(Of String, Boolean) = Nothing) As List(Of String)
        Dim texte As New List(Of String)
        Dim erledigt As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType.Name = "MessageBoxForm" AndAlso f.Visible AndAlso erledigt.Add(f) Then
                                       Dim s As String = CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                                       texte.Add(s)
                                       Dim k As List(Of Button) = f.Controls.OfType(Of Button).OrderBy(Function(b) b.Left).ToList()
                                       If s.StartsWith("Änderungen") OrElse (nein IsNot Nothing AndAlso nein(s)) Then k.Last.PerformClick() Else k.First.PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            job()
            Application.DoEvents()
        Finally
            t.Dispose()
        End Try
        Return texte
    End Function

    Private Sub Warten(ByVal bis As Func(Of Boolean), ByVal iSekunden As Integer)
        Dim t As Date = Now.AddSeconds(iSekunden)
        While Not bis() And Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

    Private Function Md5(ByVal s As String) As String
        Return CStr(Abfrage("SELECT MD5(@p0)", s))
    End Function

    Private Function Zahl(ByVal sSQL As String, ByVal ParamArray werte() As Object) As Integer
        Return CInt(Abfrage(sSQL, werte))
    End Function

    Private Function Benutzer(ByVal sName As String, Optional ByVal iMonate As Integer = 36) As Integer
        Abfrage("INSERT INTO user (unternehmen, user, pass, del_month) VALUES (@p0, @p1, MD5('x'), @p2)", "Firma " & sName, sName, iMonate)
        Return Zahl("SELECT U_ID FROM user WHERE user = @p0", sName)
    End Function

    ''' <summary>An upload_file row as the upload writes it; with bDatei its document in the portal.</summary>
    Private Sub Dokument(ByVal iUser As Integer, ByVal sKey As String, ByVal sName As String, ByVal dDatum As Date?, Optional ByVal bDatei As Boolean = True)
        Abfrage("INSERT INTO upload_file (U_ID, standort, datum, file_type, file_name, file_upload, f_key, IdProjekt) VALUES (@p0, 'Halle 1', @p1, 'Mai', @p2, NOW(), @p3, 1)",
                iUser, dDatum, sName, sKey)
        If bDatei Then File.WriteAllText(Path.Combine(Portal, sKey), sName)
    End Sub

    Private Function Verwaltung() As frm_usercontrol
        Dim f As frm_usercontrol = Global.Webservice.My.MyProject.Forms.frm_usercontrol
        Meldungen(Sub() f.Show())
        Return f
    End Function

    Private Sub Waehlen(ByVal f As frm_usercontrol, ByVal sName As String)
        Dim it As ListViewItem = f.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(2).Text = sName)
        Meldungen(Sub()
                      it.Focused = True
                      it.Selected = True
                  End Sub)
    End Sub

    Private Function Knoten(ByVal f As frm_usercontrol, ByVal sText As String) As TreeNode
        Dim alle As New List(Of TreeNode)
        Dim stapel As New Stack(Of TreeNode)(f.treeDaten.Nodes.Cast(Of TreeNode))
        While stapel.Count > 0
            Dim n As TreeNode = stapel.Pop()
            alle.Add(n)
            For Each k As TreeNode In n.Nodes
                stapel.Push(k)
            Next
        End While
        Return alle.FirstOrDefault(Function(n) n.Text = sText)
    End Function

    Private Function Xdo(ByVal sArgumente As String) As String
        Dim psi As New ProcessStartInfo("xdotool", sArgumente)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        Using p As Process = Process.Start(psi)
            Dim s As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return s.Trim()
        End Using
    End Function

    Private Function Upload(ByVal sDatei As String, ByVal ParamArray zeilen() As String) As String
        Dim pdf As String = Path.Combine(Internet, "vt_bericht.pdf")
        File.WriteAllText(pdf, "%PDF-1.4 vt")
        File.WriteAllLines(Path.Combine(Internet, sDatei), zeilen.Select(Function(z) Replace(z, "PDF", pdf)))
        Return pdf
    End Function

    Private Function Hochladen() As List(Of String)
        Dim f As frmStart = Global.Webservice.My.MyProject.Forms.frmStart
        Return Meldungen(Sub()
                             f.Show()
                             f.Button1.PerformClick()
                             f.Close()
                             f.Dispose()
                         End Sub)
    End Function
#End Region

#Region "Jobs"
    <Fact>
    Public Sub ZugangsdatenSpeichernPruefenUndSpeichernInDerRegistry()
        Dim sNamen() As String = {"DBName", "IPAdresse", "Anmeldung", "Passwort", "Port"}
        Dim sVorher = sNamen.Select(Function(n) GetSetting("ZGDT", "Daten", n, "")).ToArray()
        Try
            For Each n As String In sNamen
                SaveSetting("ZGDT", "Daten", n, "")
            Next
            Dim f As frmZugangsdaten = Global.Webservice.My.MyProject.Forms.frmZugangsdaten
            Meldungen(Sub() f.Show())
            Assert.Equal("3306", f.txtPort.Text)
            f.txtDBName.Text = "webservice" : f.txtIDPadresse.Text = "127.0.0.1" : f.txtAnmeldung.Text = "webservice"
            f.txtPasswort.Text = "falsch"
            Assert.Contains("Das Testen der Verbindung ist fehlgeschlagen. Die Daten wurden nicht gespeichert.", Meldungen(Sub() f.cmdSpeichern.PerformClick()))
            Assert.Equal("", GetSetting("ZGDT", "Daten", "DBName", ""))
            f.txtPasswort.Text = "webservice"
            Assert.Empty(Meldungen(Sub() f.cmdSpeichern.PerformClick()))
            Assert.Equal("127.0.0.1", GetSetting("ZGDT", "Daten", "IPAdresse", ""))
            Assert.Equal(New clsTELTEZA_VS().Eigen_VS_VErschl("webservice", False), GetSetting("ZGDT", "Daten", "Passwort", ""))
            f.Close() : f.Dispose()
            f = Global.Webservice.My.MyProject.Forms.frmZugangsdaten
            Meldungen(Sub() f.Show())
            Assert.Equal({"webservice", "127.0.0.1", "webservice", "webservice", "3306"}, {f.txtDBName.Text, f.txtIDPadresse.Text, f.txtAnmeldung.Text, f.txtPasswort.Text, f.txtPort.Text})
        Finally
            For i As Integer = 0 To 4
                SaveSetting("ZGDT", "Daten", sNamen(i), sVorher(i))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub UpdateLegtTabellenAnUndLaeuftErneutOhneFehler()
        Abfrage("DROP TABLE IF EXISTS user_zuordnung")
        Dim f As frmUpdate = Global.Webservice.My.MyProject.Forms.frmUpdate
        Dim texte = Meldungen(Sub()
                                  f.Show()
                                  Warten(Function() f.chEnde.Checked Or f.txtFehler.Text <> "", 30)
                              End Sub)
        Assert.Empty(texte)
        Assert.True(f.chStart.Checked And f.chTabellen.Checked And f.chAenderungen.Checked And f.chEnde.Checked, f.txtFehler.Text)
        Assert.Equal(1, Zahl("SELECT COUNT(*) FROM information_schema.columns WHERE table_schema = 'webservice' AND table_name = 'user_zuordnung' AND column_name = 'Ist_Master'"))
        Assert.Equal(1, Zahl("SELECT COUNT(*) FROM information_schema.columns WHERE table_schema = 'webservice' AND table_name = 'upload_file' AND column_name = 'StartDok'"))
        Assert.Empty(Meldungen(Sub() f.NeuStartenToolStripMenuItem.PerformClick()))
        Assert.True(f.chEnde.Checked, f.txtFehler.Text)
        Assert.Equal("", f.txtFehler.Text)
    End Sub

    <Fact>
    Public Sub AuswahlZeigtDatenDokumenteUndUnteranmeldungen()
        Dim iAnna As Integer = Benutzer("vt_anna")
        Benutzer("vt_bert")
        Abfrage("INSERT INTO user_zuordnung (U_ID_zuordnung, anm_zuordnung, passwort_zuordnung) VALUES (@p0, 'vt_anna_2', MD5('x'))", iAnna)
        Dokument(iAnna, "VTK1.pdf", "Bericht Mai", #5/1/2024#)
        Dim f = Verwaltung()
        Assert.Contains("vt_bert", f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
        Waehlen(f, "vt_anna")
        Assert.Equal({"Firma vt_anna", "vt_anna", CStr(iAnna), "36"}, {f.txtKunde.Text, f.txtAnmeldung.Text, f.txtUserID.Text, f.txtLoeschen.Text})
        Assert.True(f.panZuordnung.Visible)
        Assert.Equal({"vt_anna_2"}, f.lstZuordnung.Items.Cast(Of String).ToArray())
        Meldungen(Sub() f.SSTab_data.SelectedIndex = 1)
        Assert.Equal("Halle 1", f.treeDaten.Nodes(0).Text)
        Assert.Equal("Berichte", f.treeDaten.Nodes(0).Nodes(0).Text)
        Assert.NotNull(Knoten(f, "Bericht Mai"))
        f.cmdExpand.PerformClick()
        Assert.True(Knoten(f, "Mai").IsExpanded)
        f.cmdKnotenSchliessen.PerformClick()
        Assert.False(f.treeDaten.Nodes(0).IsExpanded)
    End Sub

    <Fact>
    Public Sub OeffnenUebernimmtNurDasPasswortDerEigenenZeile()
        Dim iAnna As Integer = Benutzer("vt_anna")
        Abfrage("INSERT INTO user_zuordnung (U_ID_zuordnung, anm_zuordnung, passwort_zuordnung, Ist_Master) VALUES (@p0, 'vt_anna', MD5('x'), 1), (@p0, 'vt_anna_2', MD5('sub'), 0)", iAnna)
        Verwaltung()
        Assert.Equal(Md5("x"), Abfrage("SELECT pass FROM user WHERE U_ID = @p0", iAnna))
    End Sub

    <Fact>
    Public Sub ListenZeigenAuchKeineZeilen()
        Abfrage("DELETE FROM user")
        Dim iAnna As Integer = Benutzer("vt_anna")
        Benutzer("vt_bert")
        Abfrage("INSERT INTO user_zuordnung (U_ID_zuordnung, anm_zuordnung, passwort_zuordnung) VALUES (@p0, 'vt_anna_2', MD5('x'))", iAnna)
        Dim f = Verwaltung()
        Waehlen(f, "vt_anna")
        Waehlen(f, "vt_bert")
        Assert.Empty(f.lstZuordnung.Items)
        f.txtPassw_Zuordnung1.Text = "zz1" : f.txtPassw_Zuordnung2.Text = "zz1"
        Assert.DoesNotContain("Das Passwort wurde geändert.", Meldungen(Sub() f.cmdZuordnung_Speichern.PerformClick()))
        Abfrage("DELETE FROM user WHERE U_ID = @p0", iAnna)
        Waehlen(f, "vt_bert")
        Meldungen(Sub() f.cmdBenutzerLoeschen.PerformClick())
        Assert.Empty(f.ListView1.Items)
    End Sub

    <Fact>
    Public Sub SpeichernAendertUndRegistriertBenutzer()
        Dim iAnna As Integer = Benutzer("vt_anna")
        Dim f = Verwaltung()
        Waehlen(f, "vt_anna")
        f.txtKunde.Text = "VT Anna AG"
        f.txtLoeschen.Text = "12"
        Assert.Contains("Die Änderungen wurden gespeichert.", Meldungen(Sub() f.cmd_edit_email.PerformClick()))
        Assert.Equal("VT Anna AG", Abfrage("SELECT unternehmen FROM user WHERE U_ID = @p0", iAnna))
        Assert.Equal(12, Zahl("SELECT del_month FROM user WHERE U_ID = @p0", iAnna))
        Assert.Equal(1, Zahl("SELECT COUNT(*) FROM user_zuordnung WHERE U_ID_zuordnung = @p0 AND Ist_Master = 1", iAnna))

        Meldungen(Sub() f.cmd_user_neu.PerformClick())
        Assert.Equal("", f.txtUserID.Text)
        Assert.Equal("Speichern", f.cmdPWSpeichern.Text)
        f.txtKunde.Text = "VT Neu" : f.txtAnmeldung.Text = "vt_neu" : f.txtLoeschen.Text = "24"
        f.txtPasswort1.Text = "geheim1" : f.txtPasswort2.Text = "geheim1"
        Meldungen(Sub() f.cmdPWSpeichern.PerformClick())
        Assert.Equal(Md5("geheim1"), Abfrage("SELECT pass FROM user WHERE user = 'vt_neu' AND unternehmen = 'VT Neu' AND del_month = 24"))
        Assert.Contains("vt_neu", f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
    End Sub

    <Fact>
    Public Sub PasswortSpeichernSchreibtMd5()
        Dim iBert As Integer = Benutzer("vt_bert")
        Dim f = Verwaltung()
        Waehlen(f, "vt_bert")
        f.txtPasswort1.Text = "neu123" : f.txtPasswort2.Text = "neu123"
        Assert.Contains("Das Passwort wurde geändert.", Meldungen(Sub() f.cmdPWSpeichern.PerformClick()))
        Assert.Equal(Md5("neu123"), Abfrage("SELECT pass FROM user WHERE U_ID = @p0", iBert))
        Assert.Equal(Md5("neu123"), Abfrage("SELECT passwort_zuordnung FROM user_zuordnung WHERE U_ID_zuordnung = @p0 AND Ist_Master = 1", iBert))
    End Sub

    <Fact>
    Public Sub AdministratorPasswortGiltFuerAlleUndDieUnteranmeldungen()
        Dim iAnna As Integer = Benutzer("vt_anna")
        Abfrage("INSERT INTO user_zuordnung (U_ID_zuordnung, anm_zuordnung, passwort_zuordnung) VALUES (@p0, 'vt_anna_2', MD5('x'))", iAnna)
        Dim f = Verwaltung()
        Assert.True(f.cmdAdmin.Enabled)
        f.txtPasswort1.Text = "chef42" : f.txtPasswort2.Text = "chef42"
        Meldungen(Sub() f.cmdAdmin.PerformClick())
        Assert.Equal(Md5("chef42"), Abfrage("SELECT pass FROM user WHERE user = 'administrator'"))
        Assert.Equal(Md5("chef42"), Abfrage("SELECT pass_admin FROM user WHERE U_ID = @p0", iAnna))
        Assert.Equal(Md5("chef42"), Abfrage("SELECT pass_admin FROM user_zuordnung WHERE anm_zuordnung = 'vt_anna_2'"))
        Assert.False(f.cmdAdmin.Enabled)
    End Sub

    <Fact>
    Public Sub BenutzerLoeschenMitUnteranmeldungenUndDokumenten()
        Dim iAnna As Integer = Benutzer("vt_anna")
        Abfrage("INSERT INTO user_zuordnung (U_ID_zuordnung, anm_zuordnung, passwort_zuordnung) VALUES (@p0, 'vt_anna_2', MD5('x'))", iAnna)
        Dokument(iAnna, "VTK1.pdf", "Bericht Mai", #5/1/2024#)
        ' Asked about the administrator's documents, the user cancels: the administrator password
        ' stays.
        Abfrage("UPDATE user SET pass_admin = MD5('chef42') WHERE U_ID = @p0", iAnna)
        Dokument(Benutzer("administrator"), "VTK0.pdf", "Bericht April", #4/1/2024#)
        Dim f = Verwaltung()
        Waehlen(f, "administrator")
        Meldungen(Sub() f.cmdBenutzerLoeschen.PerformClick(), Function(s) s.StartsWith("Für den User"))
        Assert.Equal(Md5("chef42"), Abfrage("SELECT pass_admin FROM user WHERE U_ID = @p0", iAnna))
        Waehlen(f, "vt_anna")
        ' Asked about the documents, the user first cancels: nothing is deleted.
        Dim texte = Meldungen(Sub() f.cmdBenutzerLoeschen.PerformClick(), Function(s) s.StartsWith("Für den User"))
        Assert.Equal(1, Zahl("SELECT COUNT(*) FROM upload_file WHERE U_ID = @p0", iAnna))
        Assert.Equal(1, Zahl("SELECT COUNT(*) FROM user WHERE U_ID = @p0", iAnna))
        Waehlen(f, "vt_anna")
        texte = Meldungen(Sub() f.cmdBenutzerLoeschen.PerformClick())
        Assert.Contains(texte, Function(s) s.StartsWith("Für den User sind noch Daten vorhanden."))
        Assert.Equal(0, Zahl("SELECT COUNT(*) FROM user WHERE U_ID = @p0", iAnna))
        Assert.Equal(0, Zahl("SELECT COUNT(*) FROM upload_file WHERE U_ID = @p0", iAnna))
        Assert.Equal(0, Zahl("SELECT COUNT(*) FROM user_zuordnung WHERE U_ID_zuordnung = @p0", iAnna))
    End Sub

    <Fact>
    Public Sub UnteranmeldungNeuSpeichernAendernLoeschen()
        Dim iAnna As Integer = Benutzer("vt_anna")
        Dim f = Verwaltung()
        Waehlen(f, "vt_anna")
        f.cmdZuordnung_Neu.PerformClick()
        f.txtAnm_Zuordnung.Text = "vt_anna_3" : f.txtPassw_Zuordnung1.Text = "zz1" : f.txtPassw_Zuordnung2.Text = "zz1"
        Assert.Contains("Der neue Benutzer wurde gespeichert.", Meldungen(Sub() f.cmdZuordnung_Speichern.PerformClick()))
        Assert.Equal(Md5("zz1"), Abfrage("SELECT passwort_zuordnung FROM user_zuordnung WHERE U_ID_zuordnung = @p0 AND anm_zuordnung = 'vt_anna_3' AND Ist_Master = 0", iAnna))
        f.lstZuordnung.SelectedItem = "vt_anna_3"
        f.txtPassw_Zuordnung1.Text = "zz2" : f.txtPassw_Zuordnung2.Text = "zz2"
        Assert.Contains("Das Passwort wurde geändert.", Meldungen(Sub() f.cmdZuordnung_Speichern.PerformClick()))
        Assert.Equal(Md5("zz2"), Abfrage("SELECT passwort_zuordnung FROM user_zuordnung WHERE anm_zuordnung = 'vt_anna_3'"))
        f.lstZuordnung.SelectedItem = "vt_anna_3"
        Assert.Contains("Der Benutzer wurde gelöscht.", Meldungen(Sub() f.cmdBenutzerZuordnungLoeschen.PerformClick()))
        Assert.Equal(0, Zahl("SELECT COUNT(*) FROM user_zuordnung WHERE anm_zuordnung = 'vt_anna_3'"))
    End Sub

    <Fact>
    Public Sub EintragLoeschenEntferntZeileUndPortaldatei()
        Dim iAnna As Integer = Benutzer("vt_anna")
        Dokument(iAnna, "VTK1.pdf", "Bericht Mai", #5/1/2024#)
        Dokument(iAnna, "VTK2.pdf", "Bericht Juni", #6/1/2024#)
        Dim f = Verwaltung()
        Waehlen(f, "vt_anna")
        Meldungen(Sub() f.SSTab_data.SelectedIndex = 1)
        f.treeDaten.SelectedNode = Knoten(f, "Bericht Mai")
        Assert.Contains("Möchten Sie die Datei Bericht Mai löschen?", Meldungen(Sub() f.cmdDelete.PerformClick()))
        Assert.Equal(0, Zahl("SELECT COUNT(*) FROM upload_file WHERE f_key = 'VTK1.pdf'"))
        Assert.False(File.Exists(Path.Combine(Portal, "VTK1.pdf")))
        Assert.True(File.Exists(Path.Combine(Portal, "VTK2.pdf")))
        Assert.Null(Knoten(f, "Bericht Mai"))
        Assert.NotNull(Knoten(f, "Bericht Juni"))
    End Sub

    <Fact>
    Public Sub ExtrasPruefenUndRaeumenDasPortalAuf()
        Dim iAnna As Integer = Benutzer("vt_anna", 1)
        Dokument(iAnna, "VTALT.pdf", "Alt", Today.AddDays(-40))
        Dokument(iAnna, "VTNEU.pdf", "Neu", Today)
        Dokument(iAnna, "VTOHNE.pdf", "Ohne", Nothing, False)
        File.WriteAllText(Path.Combine(Portal, "VTWAISE.pdf"), "")
        Dim f = Verwaltung()
        Dim Stand As Func(Of String) = Function() String.Join(",", Zahl("SELECT COUNT(*) FROM upload_file WHERE f_key LIKE 'VT%'"), Directory.GetFiles(Portal).Length)

        Dim texte = Meldungen(Sub() f.DatenImINternetÜberprüfenToolStripMenuItem.PerformClick())
        Assert.Contains(texte, Function(s) s.StartsWith("Es existieren") And s.EndsWith("älter als nötig sind."))
        Assert.Contains(texte, Function(s) s.EndsWith("für die kein Eintrag in der Datenbank existiert."))
        Assert.Contains(texte, Function(s) s.EndsWith("Einträge in der Datenbank gibt es keine Dokumente."))
        Assert.Equal("3,3", Stand())

        Meldungen(Sub() f.AlteDatenLöschenToolStripMenuItem.PerformClick())
        Assert.Equal(0, Zahl("SELECT COUNT(*) FROM upload_file WHERE f_key = 'VTALT.pdf'"))
        Assert.False(File.Exists(Path.Combine(Portal, "VTALT.pdf")))
        Assert.Equal("2,2", Stand())

        Meldungen(Sub() f.DateienOhneDatenbankeintragLöschenToolStripMenuItem.PerformClick())
        Assert.False(File.Exists(Path.Combine(Portal, "VTWAISE.pdf")))
        Assert.Equal("2,1", Stand())

        Meldungen(Sub() f.DatenbankeinträgeOhneDateienLöschenToolStripMenuItem.PerformClick())
        Assert.Equal(0, Zahl("SELECT COUNT(*) FROM upload_file WHERE f_key = 'VTOHNE.pdf'"))
        Assert.Equal("1,1", Stand())
    End Sub

    <Fact>
    Public Sub AlleDokumenteMitDemselbenNamenLoeschen()
        Dim iAnna As Integer = Benutzer("vt_anna")
        Dim iBert As Integer = Benutzer("vt_bert")
        Dokument(iAnna, "VTP1.pdf", "Preisliste", Nothing)
        Dokument(iBert, "VTP2.pdf", "Preisliste", Nothing)
        Dokument(iBert, "VTP3.pdf", "Bericht Mai", #5/1/2024#)
        Dim f = Verwaltung()
        Waehlen(f, "vt_anna")
        Meldungen(Sub() f.SSTab_data.SelectedIndex = 1)
        f.treeDaten.SelectedNode = Knoten(f, "Preisliste")
        Assert.Contains("Die Dateien wurden gelöscht.", Meldungen(Sub() f.AlleDoksLoeschen.PerformClick()))
        Assert.Equal(0, Zahl("SELECT COUNT(*) FROM upload_file WHERE file_name = 'Preisliste' AND f_key LIKE 'VT%'"))
        Assert.Equal({"VTP3.pdf"}, Directory.GetFiles(Portal).Select(Function(s) Path.GetFileName(s)).ToArray())
    End Sub

    <Fact>
    Public Sub BeendenBeendetDasProgramm()
        ' Datei > "Beenden" ends the process (End): the program is started as in the README and
        ' the menu is opened with Alt+D.
        Dim psi As New ProcessStartInfo("mono", "Webservice.exe """ & Verbindung & """")
        psi.UseShellExecute = False
        psi.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
        Using p As Process = Process.Start(psi)
            Dim sFenster As String = ""
            Warten(Function()
                       sFenster = Xdo("search --name ^Benutzerverwaltung")
                       Return sFenster <> "" Or p.HasExited
                   End Function, 60)
            Threading.Thread.Sleep(1000)
            sFenster = sFenster.Split(ControlChars.Lf)(0)
            Xdo("key --window " & sFenster & " alt+d")
            Threading.Thread.Sleep(500)
            Xdo("key --window " & sFenster & " b")
            Dim bEnde As Boolean = p.WaitForExit(15000)
            If Not bEnde Then p.Kill()
            Assert.True(bEnde)
        End Using
    End Sub

    <Fact>
    Public Sub UploadFuehrtZusammenLaedtHochUndSichert()
        Dim iAnna As Integer = Benutzer("vt_anna")
        Dim iBert As Integer = Benutzer("vt_bert")
        Upload("Internet_UploadIG.txt", "vt_bert;Halle 2;02.05.2024;Bericht Bert;PDF;1;0;0;0;")
        Upload("Internet_Upload.txt", "vt_anna;Halle 1;01.05.2024;Bericht Mai;PDF;1;0;0;0;")
        Dim f As frmStart = Global.Webservice.My.MyProject.Forms.frmStart
        Meldungen(Sub() f.Show())
        Assert.Equal(2, f.lstBErichte.Items.Count)
        Assert.False(File.Exists(Path.Combine(Internet, "Internet_Upload.txt")))
        Dim vorher As Integer = Directory.GetFiles(Path.Combine(Internet, "Sicherungen")).Length
        Assert.Contains("Vorgang abgeschlossen", Meldungen(Sub() f.Button1.PerformClick()))
        Dim sKey As String = CStr(Abfrage("SELECT f_key FROM upload_file WHERE U_ID = @p0 AND standort = 'Halle 1' AND file_name = 'Bericht Mai' AND datum = '2024-05-01'", iAnna))
        Assert.Equal("%PDF-1.4 vt", File.ReadAllText(Path.Combine(Portal, sKey)))
        Assert.Equal(1, Zahl("SELECT COUNT(*) FROM upload_file WHERE U_ID = @p0", iBert))
        Assert.False(File.Exists(Path.Combine(Internet, "Internet_UploadIG.txt")))
        Assert.False(File.Exists(Path.Combine(Internet, "Internet_Upload.txt")))
        Assert.Equal(vorher + 1, Directory.GetFiles(Path.Combine(Internet, "Sicherungen")).Length)
    End Sub

    <Fact>
    Public Sub UploadMitJaLaedtHochUndSchliesst()
        Dim iAnna As Integer = Benutzer("vt_anna")
        Upload("Internet_Upload.txt", "vt_anna;Halle 1;01.05.2024;Bericht Mai;PDF;1;0;0;0;")
        Assert.DoesNotContain("MessageBox:Show", Starten(Verbindung & "ºerg_ins_internetºJa"))
        Assert.Equal(1, Zahl("SELECT COUNT(*) FROM upload_file WHERE U_ID = @p0", iAnna))
    End Sub

    <Fact>
    Public Sub UploadDatenLoeschen()
        Upload("Internet_Upload.txt", "vt_anna;Halle 1;01.05.2024;Bericht Mai;PDF;1;0;0;0;")
        Dim f As frmStart = Global.Webservice.My.MyProject.Forms.frmStart
        Meldungen(Sub() f.Show())
        Assert.Contains("Die Daten wurden gelöscht.", Meldungen(Sub() f.UploadDatenLöschenToolStripMenuItem.PerformClick()))
        Assert.Equal(0, f.lstBErichte.Items.Count)
        Meldungen(Sub() f.Close())
        Assert.False(File.Exists(Path.Combine(Internet, "Internet_UploadIG.txt")))
        Assert.False(File.Exists(Path.Combine(Internet, "Internet_Upload.txt")))
    End Sub
#End Region

#Region "Regeln"
    <Fact>
    Public Sub VergebenerBenutzernameWirdAbgewiesen()
        Benutzer("vt_anna")
        Benutzer("vt_bert")
        Dim f = Verwaltung()
        Meldungen(Sub() f.cmd_user_neu.PerformClick())
        f.txtKunde.Text = "Andere" : f.txtAnmeldung.Text = "vt_anna"
        f.txtPasswort1.Text = "pw1" : f.txtPasswort2.Text = "pw1"
        Assert.Contains("Der Benutzername vt_anna existiert bereits", Meldungen(Sub() f.cmdPWSpeichern.PerformClick()))
        Assert.Equal(1, Zahl("SELECT COUNT(*) FROM user WHERE user = 'vt_anna'"))
        Waehlen(f, "vt_bert")
        f.txtAnmeldung.Text = "vt_anna"
        Assert.Contains("Der Benutzername vt_anna existiert bereits", Meldungen(Sub() f.cmd_edit_email.PerformClick()))
        Assert.Equal(1, Zahl("SELECT COUNT(*) FROM user WHERE user = 'vt_bert'"))
    End Sub

    <Fact>
    Public Sub PasswortPruefung()
        Dim f = Verwaltung()
        Meldungen(Sub() f.cmd_user_neu.PerformClick())
        f.txtKunde.Text = "VT" : f.txtAnmeldung.Text = "vt_neu"
        f.txtPasswort1.Text = "pw1" : f.txtPasswort2.Text = "pw2"
        Assert.Contains("Die Passworteingaben stimmen nicht überein", Meldungen(Sub() f.cmdPWSpeichern.PerformClick()))
        f.txtPasswort2.Text = ""
        Assert.Contains("Das Feld für die Passworteingabe als auch der Passwortwiederholung muss ausgefüllt sein", Meldungen(Sub() f.cmdPWSpeichern.PerformClick()))
        Assert.Equal(0, Zahl("SELECT COUNT(*) FROM user WHERE user = 'vt_neu'"))
        ' Umlauts are refused as they are typed, "admin" when the field is left.
        Dim taste As New KeyPressEventArgs("ä"c)
        Dim texte = Meldungen(Sub() GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.txtPasswort2, {taste}))
        Assert.True(taste.Handled)
        Assert.Contains("Das Passwort darf keine Umlaute und kein 'ß' enthanlten.", texte)
        f.txtPasswort1.Text = "admin"
        Dim pruefung As New System.ComponentModel.CancelEventArgs
        texte = Meldungen(Sub() GetType(Control).GetMethod("OnValidating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.txtPasswort1, {pruefung}))
        Assert.True(pruefung.Cancel)
        Assert.Contains("Das Passwort admin oder administrator ist aus Sicherheitsgründen nicht erlaubt.", texte)
    End Sub

    <Fact>
    Public Sub UploadBehaeltFehlgeschlageneFuerDenNaechstenLauf()
        Benutzer("vt_anna")
        Upload("Internet_Upload.txt", "vt_anna;Halle 1;01.05.2024;Bericht Mai;PDF;1;0;0;0;", "vt_spaet;Halle 3;03.05.2024;Bericht Spaet;PDF;1;0;0;0;")
        ' A second click in the same session keeps the failed entry once.
        Dim f As frmStart = Global.Webservice.My.MyProject.Forms.frmStart
        Dim texte = Meldungen(Sub()
                                  f.Show()
                                  f.Button1.PerformClick()
                                  f.Button1.PerformClick()
                                  f.Close()
                                  f.Dispose()
                              End Sub)
        Assert.Contains("Die nicht verarbeiteten Daten wurden für die nächste Verarbeitung gespeichert.", texte)
        Assert.Equal({"vt_spaet;Halle 3;03.05.2024;Bericht Spaet;" & Path.Combine(Internet, "vt_bericht.pdf") & ";1;0;0;0;"}, File.ReadAllLines(Path.Combine(Internet, "Internet_Upload.txt")))
        Dim iSpaet As Integer = Benutzer("vt_spaet")
        mdConnection.sUploadDaten = Nothing
        texte = Hochladen()
        Assert.DoesNotContain("Die nicht verarbeiteten Daten wurden für die nächste Verarbeitung gespeichert.", texte)
        Assert.Equal(1, Zahl("SELECT COUNT(*) FROM upload_file WHERE U_ID = @p0 AND file_name = 'Bericht Spaet'", iSpaet))
        Assert.False(File.Exists(Path.Combine(Internet, "Internet_Upload.txt")))
    End Sub
#End Region

End Class
