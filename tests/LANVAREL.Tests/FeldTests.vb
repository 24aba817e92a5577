Imports System.Windows.Forms

''' <summary>
''' The field jobs of frmStart, from the login to the end of the day, on the stand-in lists of
''' stubs/DRAVATRO_ERG. The form is the program's default instance, shown as Sub Main shows it;
''' the technician's input goes through its controls (list choice and Enter, text and Enter, menu
''' items). Message boxes and dialogs are answered by an idle handler; each test checks the record
''' that lands in the day's result file.
''' </summary>
Public Class FeldTests
    Implements IDisposable

    Private ReadOnly d As String
    Private ReadOnly sExe As String = Path.GetDirectoryName(GetType(frmStart).Assembly.Location)
    Private ReadOnly sAltCwd As String = Directory.GetCurrentDirectory()
    Private ReadOnly sErg As String
    Private f As frmStart
    ''' <summary>Texts of the message boxes shown, in order.</summary>
    Private ReadOnly Meldungen As New List(Of String)
    ''' <summary>Answers to the next message boxes (button texts); none: the first button.</summary>
    Private ReadOnly Antworten As New Queue(Of String)
    ''' <summary>Work done on the next dialog form that shows (other than a message box).</summary>
    Private Dialog As Action(Of Form)

    Public Sub New()
        d = Path.Combine(Path.GetTempPath(), "lvf_" & Guid.NewGuid.ToString("N"))
        Dim sStubs As String = Path.Combine(sAltCwd, "..", "..", "..", "..", "..", "stubs")
        Directory.CreateDirectory(Path.Combine(d, "DRAVATRO_ERG", "Ergebnisse", "Kontrolle"))
        Directory.CreateDirectory(Path.Combine(d, "DRAVATRO_ERG", "DS"))
        For Each s As String In Directory.GetFiles(Path.Combine(sStubs, "DRAVATRO_ERG"))
            File.Copy(s, Path.Combine(d, "DRAVATRO_ERG", Path.GetFileName(s)))
        Next
        sErg = Path.Combine(d, "DRAVATRO_ERG", "Ergebnisse", "2025_01_02_08_00_00.txt")
        File.WriteAllText(sErg, "")
        File.WriteAllText(Path.Combine(sExe, "INI.txt"), "Name=WM01" & vbLf & "SyncPfad=" & d & vbLf & "DS=" & d & "/DRAVATRO_ERG/DS" & vbLf & "AnzDS=30" & vbLf & "GeraeteArt=WM ohne Scanner" & vbLf)
        File.Copy(Path.Combine(sStubs, "LANVAREL", "Sonst_Einst.txt"), Path.Combine(sExe, "Sonst_Einst.txt"), True)
        File.Delete(Path.Combine(sExe, "Einstellungen.txt"))
        Directory.SetCurrentDirectory(d)
        SDatenpfad = ".\DRAVATRO_ERG"
        AddHandler Application.Idle, AddressOf Leerlauf
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If f IsNot Nothing AndAlso Not f.IsDisposed Then f.Dispose()
        RemoveHandler Application.Idle, AddressOf Leerlauf
        Directory.SetCurrentDirectory(sAltCwd)
        For Each n As String In {"INI.txt", "Sonst_Einst.txt", "Einstellungen.txt", "ID.txt", "KM.txt"}
            File.Delete(Path.Combine(sExe, n))
        Next
        Directory.Delete(d, True)
    End Sub

    ''' <summary>Answers message boxes and hands other dialogs to Dialog (none: noted and closed).</summary>
    Private Sub Leerlauf(ByVal sender As Object, ByVal e As EventArgs)
        For Each fo As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not fo.Visible OrElse fo Is f Then Continue For
            If fo.GetType.Name = "MessageBoxForm" Then
                Meldungen.Add(CStr(fo.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(fo)))
                Dim sKnopf As String = If(Antworten.Count > 0, Antworten.Dequeue, "")
                Dim k = fo.Controls.OfType(Of Button).Where(Function(b) sKnopf = "" OrElse b.Text = sKnopf).OrderBy(Function(b) b.Left).First
                k.PerformClick()
            ElseIf Dialog IsNot Nothing Then
                Dim a As Action(Of Form) = Dialog
                Dialog = Nothing
                a(fo)
            Else
                Meldungen.Add("[" & fo.GetType.Name & "]")
                fo.Close()
            End If
            Exit For
        Next
    End Sub

    ''' <summary>Sets entry n of Sonst_Einst.txt before the start.</summary>
    Private Sub Einstellung(ByVal n As Integer, ByVal sWert As String)
        Dim sDatei As String = Path.Combine(sExe, "Sonst_Einst.txt")
        Dim z() As String = File.ReadAllLines(sDatei)
        Dim t() As String = z(n).Split(vbTab)
        z(n) = t(0) & vbTab & sWert & vbTab & t(2)
        File.WriteAllLines(sDatei, z)
    End Sub

    Private Sub Starten()
        f = LANVAREL.My.MyProject.Forms.frmStart
        f.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Presses the key on the control: KeyDown, its character, then KeyUp unless KeyDown took the key.</summary>
    Private Shared Sub Taste(ByVal c As Control, ByVal k As Keys)
        Dim e As New KeyEventArgs(k)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyPressEventArgs(ChrW(k))})
        If Not e.Handled Then GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyEventArgs(k)})
        Application.DoEvents()
    End Sub

    ''' <summary>Chooses the list entry and presses Enter on the list.</summary>
    Private Sub Waehle(ByVal sEintrag As String)
        Dim i As Integer = f.lstauswahl.Items.IndexOf(sEintrag)
        Assert.True(i >= 0, sEintrag & " fehlt in " & Liste())
        f.lstauswahl.SelectedIndex = i
        Taste(f.lstauswahl, Keys.Enter)
    End Sub

    ''' <summary>Types the text into txtHinweis and presses Enter there.</summary>
    Private Sub Tippe(ByVal sText As String)
        f.txtHinweis.Text = sText
        Taste(f.txtHinweis, Keys.Enter)
    End Sub

    ''' <summary>The menu item "Überspringen" / "Neu starten" (a private field of frmStart).</summary>
    Private Function Weiter() As MenuItem
        Return CType(GetType(frmStart).GetProperty("mnuWeiter", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), MenuItem)
    End Function

    Private Function Liste() As String
        Return f.lbUeberschrift.Text & ":" & String.Join("|", f.lstauswahl.Items.Cast(Of Object))
    End Function

    ''' <summary>The records of the day's file that start with the type.</summary>
    Private Function Saetze(ByVal sTyp As String) As String()
        Return File.ReadAllLines(sErg).Where(Function(z) z.StartsWith(sTyp & vbTab)).ToArray
    End Function

    ''' <summary>Employee Mueller, project Stadtwerke Nord, site Klaerwerk: the menu.</summary>
    Private Sub Anmelden()
        Starten()
        Waehle("Mueller, Hans")
        Waehle("Stadtwerke Nord")
        Waehle("Klaerwerk")
    End Sub

    ''' <summary>Releases the key over the control as Windows Forms delivers it: through the form's
    ''' key preview (frmStart_KeyUp), then to the control.</summary>
    Private Shared Sub Loslassen(ByVal c As Control, ByVal k As Keys)
        Dim m() As Object = {Message.Create(c.Handle, &H101, New IntPtr(k), IntPtr.Zero)}
        GetType(Control).GetMethod("ProcessKeyMessage", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, m)
        Application.DoEvents()
    End Sub

    ''' <summary>Enter as the message loop delivers it: the character is queued before the key-down
    ''' runs (so a DoEvents of the step takes it), the key-up comes afterwards over cLos, the
    ''' control that has the focus by then.</summary>
    Private Shared Sub Enter(ByVal c As Control, ByVal cLos As Control)
        c.BeginInvoke(New Action(Sub() GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyPressEventArgs(ChrW(13))})))
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {New KeyEventArgs(Keys.Enter)})
        Application.DoEvents()
        Loslassen(cLos, Keys.Enter)
    End Sub

    ' A new day: the first Enter on an employee makes the day's file and asks for a restart. The
    ' key-up of the Enter that closes that message writes nothing; the next Enter writes DS0 for
    ' the employee chosen.
    <Fact>
    Public Sub AnmeldungAmNeuenTag()
        File.Delete(sErg)
        Starten()
        Waehle("Schmidt, Anna")
        Assert.Equal("Daten konnten nicht geschrieben werden. Starten Sie die Anwendung neu.", String.Join("|", Meldungen))
        Loslassen(f.lstauswahl, Keys.Enter)
        Dim sTag As String = Directory.GetFiles(Path.Combine(d, "DRAVATRO_ERG", "Ergebnisse"), "*.txt").Single
        Assert.DoesNotContain("DS0", File.ReadAllText(sTag))
        Assert.Equal("Mitarbeiter", f.lbUeberschrift.Text)
        Waehle("Schmidt, Anna")
        Assert.Equal("DS0" & vbTab & "2", String.Join(vbTab, File.ReadAllLines(sTag)(0).Split(vbTab).Take(2)))
    End Sub

    ' Enter on a list that takes its step on the key-down (bait change, measure): the key-up that
    ' follows leaves the next step alone, be it a list or a text step.
    <Fact>
    Public Sub EnterNimmtEinenSchritt()
        Anmelden()
        Waehle("Kontrolle")
        Tippe("912345")
        Waehle("Fang")
        f.lstauswahl.SelectedIndex = f.lstauswahl.Items.IndexOf("Rattenkoeder")
        Enter(f.lstauswahl, f.lstauswahl)
        Assert.Equal("Fallenzustand", f.lbUeberschrift.Text)
        Waehle("beschaedigt")
        Waehle("Tuer offen")
        Assert.Equal("Maßnahme", f.lbUeberschrift.Text)
        Enter(f.lstauswahl, f.txtHinweis)
        Assert.Equal("Barcodetausch", f.lbUeberschrift.Text)
    End Sub

    ' Login: the employee writes DS0, the site DS1 (project, time, site, device); then the menu,
    ' which the key-up of the Enter that closes the site's message leaves alone.
    <Fact>
    Public Sub Anmeldung()
        Anmelden()
        Dim ds0() As String = Saetze("DS0")(0).Split(vbTab)
        Assert.Equal("1", ds0(1))
        Dim ds1() As String = Saetze("DS1")(0).Split(vbTab)
        Assert.Equal("100|10|WM01", ds1(1) & "|" & ds1(3) & "|" & ds1(4))
        Assert.Contains("deaktiviert", String.Join("|", Meldungen))
        Loslassen(f.lstauswahl, Keys.Enter)
        Assert.Equal("Menü", f.lbUeberschrift.Text)
    End Sub

    ' Control: DS20, then the station's barcode (prefix digit and barcode) leads through the
    ' steps in the order of Einstellungen.txt; Speichern writes DS2.
    <Fact>
    Public Sub Kontrolle()
        Anmelden()
        Waehle("Kontrolle")
        Assert.Equal("DS20" & vbTab & "Kontrolle", Saetze("DS20")(0))
        Tippe("912345")
        Waehle("Fang")
        Assert.Equal("Köderwechsel:Nein|Ja (Rattenkoeder)|Rattenkoeder", Liste())
        Waehle("Rattenkoeder")
        Waehle("beschaedigt")
        Waehle("Tuer offen")
        Assert.Equal("Maßnahme", f.lbUeberschrift.Text)
        Waehle("Koeder nachgelegt")
        Assert.Equal("Barcodetausch", f.lbUeberschrift.Text)
        Tippe("955555")
        Waehle("Ja (Koederbox)")
        Assert.Equal("Koordinaten", f.lbUeberschrift.Text)
        Tippe("N51E7")
        Tippe("4")
        Waehle("Maus")
        Assert.Equal("Speichern", f.lbUeberschrift.Text)
        Waehle("Ja")
        Dim z() As String = Saetze("DS2")(0).Split(vbTab)
        Assert.Equal("1|1000|100|912345|10|6002|300|2|955555|Ja|N51E7|4|7002|2|500|Ja|2", String.Join("|", {z(1), z(2), z(3), z(5), z(6), z(8), z(11), z(12), z(13), z(14), z(15), z(16), z(17), z(18), z(19), z(20), z(26)}))
        Assert.Equal("Barcode", f.lbUeberschrift.Text)
    End Sub

    ' Single order: "00" on a site that allows it, an area (Enter), the address (frmAdresse), then
    ' measure and defect with OK; the address takes the strong infestation, which the measure
    ' sets to "0"; DS2 carries the address.
    <Fact>
    Public Sub Einzelauftrag()
        Anmelden()
        Waehle("Kontrolle")
        Tippe("00")
        Assert.Equal("Bereich:Erdgeschoss|Keller", Liste())
        Dialog = Sub(fo)
                     Dim a As frmAdresse = CType(fo, frmAdresse)
                     a.txtName.Text = "Meier" : a.txtStrasse.Text = "Hauptstr. 1" : a.txtPLZ.Text = "53111" : a.txtOrt.Text = "Bonn"
                     a.cmdOK.PerformClick()
                 End Sub
        Waehle("Erdgeschoss")
        Assert.Equal("Maßnahme:Koeder nachgelegt", Liste())
        Assert.Equal("6004", Kontrollerg.sBEfall)
        f.cmdOK.PerformClick()
        Assert.Equal("Mangel", f.lbUeberschrift.Text)
        f.lstauswahl.SelectedIndex = 1
        f.cmdOK.PerformClick()
        Assert.Equal("Speichern", f.lbUeberschrift.Text)
        ' The save opens frmSign (the customer's signature; its own screen, tested elsewhere).
        Dialog = Sub(fo) fo.Close()
        Assert.Null(Record.Exception(Sub() f.cmdOK.PerformClick()))
        Dim z() As String = Saetze("DS2")(0).Split(vbTab)
        Assert.Equal("1000|00|0|2|500|Meier|Hauptstr. 1|53111|Bonn", String.Join("|", {z(2), z(5), z(8), z(18), z(19), z(35), z(36), z(37), z(38)}))
    End Sub

    ' A UV lamp (a "Fangfalle" station): "UV" on the infestation step, the counts per pest,
    ' tube and tray; DS5 carries the counts.
    <Fact>
    Public Sub UVLampe()
        Anmelden()
        Waehle("Kontrolle")
        Tippe("912347")
        Assert.Equal("UV", f.cmdAlle.Text)
        f.cmdAlle.PerformClick()
        Assert.Equal("Ratte", f.lbUeberschrift.Text)
        Tippe("3")
        ' The second count (empty: "0") through the button "Weiter".
        Assert.Equal("Weiter", f.cmdAlle.Text)
        f.txtHinweis.Text = ""
        f.cmdAlle.PerformClick()
        Tippe("5")
        Assert.Equal("Röhrenwechsel", f.lbUeberschrift.Text)
        Waehle("Roehre gewechselt")
        Waehle("Ja")
        ' Then the control's steps as set, each taken as offered, and Speichern.
        Do Until f.lbUeberschrift.Text = "Speichern"
            If f.lstauswahl.Visible Then Taste(f.lstauswahl, Keys.Enter) Else Tippe(f.txtHinweis.Text)
        Loop
        Waehle("Ja")
        Dim z() As String = Saetze("DS5")(0).Split(vbTab)
        Assert.Equal("1|912347|3|0|5|501|Ja", String.Join("|", {z(1), z(2), z(3), z(4), z(5), z(12), z(14)}))
        Assert.Equal("912347", Saetze("DS2")(0).Split(vbTab)(5))
    End Sub

    ' Set-up: room, barcode, pest, bait, trap, station number (the next free one offered),
    ' coordinates, remark, Speichern: DS3.
    <Fact>
    Public Sub Aufstellen()
        Anmelden()
        Waehle("Aufstellen")
        Assert.Equal("Raum:Pumpenhaus|Lager", Liste())
        Waehle("Pumpenhaus")
        Assert.Equal("Barcode", f.lbUeberschrift.Text)
        Tippe("912399")
        Waehle("Ratte")
        Assert.Equal("Köder:Rattenkoeder", Liste())
        Waehle("Rattenkoeder")
        Assert.Equal("Falle:Koederbox", Liste())
        Waehle("Koederbox")
        Assert.Equal("Stationsnr.", f.lbUeberschrift.Text)
        Assert.Equal("3", f.txtHinweis.Text)
        Tippe("7")
        Tippe("N50E8")
        Assert.Equal("Bemerkung", f.lbUeberschrift.Text)
        Tippe("")
        Waehle("Ja")
        Dim z() As String = Saetze("DS3")(0).Split(vbTab)
        Assert.Equal("1|100|1000|912399|7|N50E8|7001|300|400|Ja|10|2", String.Join("|", {z(1), z(2), z(3), z(4), z(6), z(7), z(8), z(9), z(10), z(11), z(12), z(14)}))
        Assert.Equal("Barcode", f.lbUeberschrift.Text)
    End Sub

    ' Site remark: menu "Standortbemerkung", the text and OK write DS22 (project, site, text).
    <Fact>
    Public Sub Standortbemerkung()
        Anmelden()
        Waehle("Standortbemerkung")
        Assert.Equal("Standort-Bem.", f.lbUeberschrift.Text)
        f.txtBemerkung.Text = "Tor zu"
        f.cmdOK.PerformClick()
        Dim z() As String = Saetze("DS22")(0).Split(vbTab)
        Assert.Equal("100|10|Tor zu", z(1) & "|" & z(2) & "|" & z(3))
        Assert.Equal("Menü", f.lbUeberschrift.Text)
        ' Next time the saved remark shows; cleared, DS22 carries project, site and no text.
        Waehle("Standortbemerkung")
        Assert.Equal("Tor zu", f.txtBemerkung.Text)
        f.txtBemerkung.Text = ""
        f.cmdOK.PerformClick()
        z = Saetze("DS22")(1).Split(vbTab)
        Assert.Equal("100|10|", z(1) & "|" & z(2) & "|" & z(3))
        Waehle("Standortbemerkung")
        Assert.Equal("", f.txtBemerkung.Text)
    End Sub

    ' The day with km (setting 17): login with km (DS0, DS1), pause from the menu (DS25), site
    ' logoff with km (DS23, back to the projects), "Ende" with km (DS24, the program ends).
    <Fact>
    Public Sub TagMitKm()
        Einstellung(17, "True")
        Starten()
        f.txtKM.Text = "1000"
        Waehle("Mueller, Hans")
        Waehle("Stadtwerke Nord")
        f.txtKM.Text = "1001"
        Waehle("Klaerwerk")
        Assert.Equal("1000", Saetze("DS0")(0).Split(vbTab)(3))
        Assert.Equal("1001", Saetze("DS1")(0).Split(vbTab)(5))
        Dim z() As String
        f.cmdKontrolle.PerformClick()
        Assert.Equal("Pause", f.lbUeberschrift.Text)
        f.cboPausendauer.Text = "45"
        f.cmdOK.PerformClick()
        z = Saetze("DS25")(0).Split(vbTab)
        Assert.Equal("1|45", z(1) & "|" & z(3))
        Assert.Equal("Menü", f.lbUeberschrift.Text)
        ' The site still has stations without data: the question is answered Yes.
        Antworten.Enqueue("Yes")
        Waehle("Standort abmelden")
        Assert.Equal("Stdort abm.", f.lbUeberschrift.Text)
        f.txtKM.Text = "1002"
        f.cmdOK.PerformClick()
        z = Saetze("DS23")(0).Split(vbTab)
        Assert.Equal("100|10|1002|Nein|1", String.Join("|", {z(1), z(2), z(4), z(5), z(6)}))
        Assert.Equal("Projekt", f.lbUeberschrift.Text)
        f.cmdErgebnis.PerformClick()
        Assert.Equal("Arbeitsende", f.lbUeberschrift.Text)
        f.txtKM.Text = "1003"
        f.cmdOK.PerformClick()
        z = Saetze("DS24")(0).Split(vbTab)
        Assert.Equal("1|1003|Nein", String.Join("|", {z(1), z(3), z(4)}))
        Assert.True(f.IsDisposed)
    End Sub

    ' Batch numbers (setting 21): frmChargen opens after the site with the site's baits, "Alle
    ' Köder" lists every bait; bait and batch give DS26.
    <Fact>
    Public Sub Chargen()
        Einstellung(21, "True")
        Dim sKoeder As String = ""
        Dialog = Sub(fo)
                     Dim c As frmChargen = CType(fo, frmChargen)
                     sKoeder = String.Join("|", c.cboKoeder.Items.Cast(Of Object))
                     c.opAlle.Checked = True
                     c.cboKoeder.SelectedIndex = 1
                     c.txtChargennr.Text = "CH-17"
                     c.cmdSpeichern.PerformClick()
                 End Sub
        Anmelden()
        Assert.Equal("Rattenkoeder", sKoeder)
        Dim z() As String = Saetze("DS26")(0).Split(vbTab)
        Assert.Equal("100|10|CH-17|301", z(1) & "|" & z(2) & "|" & z(3) & "|" & z(5))
        Assert.Contains("Chargen festlegen", f.lstauswahl.Items.Cast(Of String))
    End Sub

    ' A text that starts with a letter searches the station numbers and opens frmInfo, where
    ' "Weitersuchen" shows the next hit; a number that no station carries gives the code's
    ' message; neither writes a record.
    <Fact>
    Public Sub SucheUndUnbekannterBarcode()
        ' Stations 912346 and 912347 get the numbers 12 and 13: "S1" finds station 1 exactly,
        ' then 12 and 13.
        Dim sListe As String = Path.Combine(d, "DRAVATRO_ERG", "WM_fallegeb.txt")
        Dim z() As String = File.ReadAllLines(sListe, Text.Encoding.Default)
        For i As Integer = 0 To z.Length - 1
            Dim s() As String = z(i).Split(vbTab)
            If s(4) = "12346" Or s(4) = "12347" Then s(8) = "1" & s(8) : z(i) = String.Join(vbTab, s)
        Next
        File.WriteAllLines(sListe, z, Text.Encoding.Default)
        Anmelden()
        Waehle("Kontrolle")
        Meldungen.Clear()
        Tippe("S2")
        Assert.Equal("[frmInfo]", String.Join("|", Meldungen))
        Assert.Equal("Barcode", f.lbUeberschrift.Text)
        Meldungen.Clear()
        Tippe("999999")
        Assert.Equal("Der Barcode wurde nicht gefunden", String.Join("|", Meldungen))
        Assert.Equal("Barcode", f.lbUeberschrift.Text)
        Dim sGezeigt As New List(Of String)
        Dialog = Sub(fo)
                     Dim i As frmInfo = CType(fo, frmInfo)
                     sGezeigt.Add(i.lbUeberschrift.Text)
                     i.cmdweiter.PerformClick()
                     sGezeigt.Add(i.lbUeberschrift.Text)
                     i.Close()
                 End Sub
        Tippe("S1")
        Assert.Equal({"Akt. Station: 1 / 12345", "Akt. Station: 12 / 12346"}, sGezeigt)
        Assert.Empty(Saetze("DS2"))
    End Sub

    ' The prefix digit is dropped and leading zeros after it are ignored (typed, then OK).
    <Fact>
    Public Sub BarcodePraefix()
        Anmelden()
        Waehle("Kontrolle")
        f.txtHinweis.Text = "90012345"
        f.cmdOK.PerformClick()
        Assert.Equal("Befall", f.lbUeberschrift.Text)
        Assert.Equal("90012345", Kontrollerg.sBarcode)
    End Sub

    ' "Überspringen" leaves a step as it is; "Zurück" goes back a step.
    <Fact>
    Public Sub UeberspringenUndZurueck()
        Anmelden()
        Waehle("Kontrolle")
        Tippe("912345")
        Waehle("Fang")
        Waehle("Rattenkoeder")
        Assert.Equal("Fallenzustand", f.lbUeberschrift.Text)
        f.mnuBack.PerformClick()
        Assert.Equal("Köderwechsel", f.lbUeberschrift.Text)
        Waehle("Nein")
        Assert.Equal("Fallenzustand", f.lbUeberschrift.Text)
        Assert.Equal("Überspringen", Weiter.Text)
        Weiter.PerformClick()
        Assert.Equal("Mangel", f.lbUeberschrift.Text)
        Do Until f.lbUeberschrift.Text = "Speichern"
            Weiter.PerformClick()
        Loop
        Waehle("Ja")
        Dim z() As String = Saetze("DS2")(0).Split(vbTab)
        Assert.Equal("Nein|º|º", z(11) & "|" & z(12) & "|" & z(18))
    End Sub

    ' What a step requires: a barcode of two characters, a count up to 9999, a new barcode of three
    ' characters, a set-up barcode of two; each gives the code's message and writes nothing.
    <Fact>
    Public Sub Pflichtangaben()
        Anmelden()
        Waehle("Kontrolle")
        Meldungen.Clear()
        Tippe("9")
        Assert.StartsWith("Wenn der Barcode nicht gescannt werden kann", Meldungen(0))
        Tippe("912347")
        Tippe("10000")
        Assert.Equal("Der Eintrag darf die Zahl 9999 nicht übersteigen.", Meldungen(1))
        Assert.Equal("Befall", f.lbUeberschrift.Text)
        Assert.NotEqual("10000", Kontrollerg.sBEfall)
        Waehle("Fang")
        Do Until f.lbUeberschrift.Text = "Barcodetausch"
            Weiter.PerformClick()
        Loop
        Tippe("95")
        Assert.Equal("Der Barcode muss mindestens 3 Zeichen haben.", Meldungen(2))
        Assert.Equal("Barcodetausch", f.lbUeberschrift.Text)
        Assert.Empty(Saetze("DS2"))
        f.mnuBack.PerformClick()
        Do Until f.lbUeberschrift.Text = "Menü"
            f.mnuBack.PerformClick()
        Loop
        Waehle("Aufstellen")
        Waehle("Pumpenhaus")
        Tippe("9")
        Assert.Equal("Der Barcode ist zu kurz.", Meldungen(3))
        Assert.Equal("Barcode", f.lbUeberschrift.Text)
    End Sub

    ' The steps follow Einstellungen.txt: here the station number first, then the bait, the
    ' others off.
    <Fact>
    Public Sub ReihenfolgeAusEinstellungen()
        Dim z As New List(Of String) From {"Kontrolle" & vbTab & "ch8" & vbTab & "0" & vbTab & "true" & vbTab & "Platznummer",
                                           "Kontrolle" & vbTab & "ch1" & vbTab & "1" & vbTab & "true" & vbTab & "Köderwechsel"}
        For Each c As String In {"ch2", "ch3", "ch4", "ch5", "ch6", "ch7", "ch9", "ch10", "ch11"}
            z.Add("Kontrolle" & vbTab & c & vbTab & z.Count & vbTab & "false" & vbTab & c)
        Next
        For i As Integer = 1 To 11
            z.Add("KontrolleAufstellen" & vbTab & "ch" & i & vbTab & (i - 1) & vbTab & "true" & vbTab & "ch" & i)
        Next
        File.WriteAllLines(Path.Combine(sExe, "Einstellungen.txt"), z)
        Anmelden()
        Waehle("Kontrolle")
        Tippe("912345")
        Waehle("Fang")
        Assert.Equal("Stationsnr.", f.lbUeberschrift.Text)
        Tippe("5")
        Assert.Equal("Köderwechsel", f.lbUeberschrift.Text)
        Waehle("Nein")
        Assert.Equal("Speichern", f.lbUeberschrift.Text)
    End Sub

    ' A later start on the same day re-reads the day (VorhandeneDatenwiedereinlesen): a
    ' controlled station counts as scanned, and the site's last remark shows again.
    <Fact>
    Public Sub TagWiedereinlesen()
        Anmelden()
        Waehle("Standortbemerkung")
        f.txtBemerkung.Text = "Tor zu"
        f.cmdOK.PerformClick()
        Waehle("Kontrolle")
        Tippe("912345")
        Waehle("Kein Befall")
        Waehle("Ja")
        f.Dispose()
        Anmelden()
        Waehle("Standortbemerkung")
        Assert.Equal("Tor zu", f.txtBemerkung.Text)
        f.txtBemerkung.Text = ""
        f.cmdOK.PerformClick()
        Waehle("Kontrolle")
        Meldungen.Clear()
        Antworten.Enqueue("Yes")
        Tippe("912345")
        Assert.Equal("Der Barcode wurde bereits gescannt. Abbrechen?", String.Join("|", Meldungen))
        Assert.Equal("Barcode", f.lbUeberschrift.Text)
        f.Dispose()
        Anmelden()
        Waehle("Standortbemerkung")
        Assert.Equal("", f.txtBemerkung.Text)
    End Sub

End Class
