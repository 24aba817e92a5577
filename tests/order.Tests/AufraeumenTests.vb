Imports System.Windows.Forms

' The clean-up of 002_order: backups in the folder tbPfade names, import backups and log files
' beside the exe, with the limits from tbParameter of the main database.
<Collection("order")>
Public Class AufraeumenTests
    Implements IDisposable

    Private ReadOnly Lokal As String = Path.Combine(ExeOrdner, "Lokal.mdb")
    Private ReadOnly Erg As String = Path.Combine(ExeOrdner, "Scanner_Ergebnisse")
    Private ReadOnly Ordner As String = NeuerOrdner()
    Private ReadOnly Sich As String = Path.Combine(Ordner, "Sicherung")
    Private ReadOnly Haupt As String = Path.Combine(Ordner, "DRAVATRO.mdb")

    Public Sub New()
        Directory.CreateDirectory(Sich)
        Directory.CreateDirectory(Path.Combine(Erg, "Sicherungen"))
        Directory.CreateDirectory(Path.Combine(Erg, "Log_Dateien"))
        DbAnlegen(Lokal, "Lokal.sql", "tbPfade", "Sicherung", Sich, "Datenbank", Haupt)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Lokal)
        Directory.Delete(Erg, True)
        Directory.Delete(Ordner, True)
    End Sub

    Private Function Importdatei(ByVal unterordner As String, ByVal monateAlt As Integer) As String
        Dim f As String = Path.Combine(Erg, unterordner, Format(Now.AddMonths(-monateAlt), "yyyy_MM_dd") & "_x.txt")
        File.WriteAllText(f, "")
        Return f
    End Function

    <Fact>
    Public Sub StartMitJaRaeumtAufUndSchliesst()
        DbAnlegen(Haupt, "DRAVATRO.sql", "tbParameter", "AnzSicherung", "2", "AnzImport", "3")
        Sicherung(Sich, 500, "DRAVATRO.mdb")
        Sicherung(Sich, 400, "DRAVATRO.mdb", "Lokal.mdb")
        Sicherung(Sich, 300, "DRAVATRO.mdb", "Lokal.mdb")
        Sicherung(Sich, 200, "DRAVATRO.mdb", "Lokal.mdb")
        Sicherung(Sich, 5, "DRAVATRO.mdb", "Lokal.mdb")
        Dim vorher = Sicherungen(Sich)
        Dim altImport = Importdatei("Sicherungen", 6)
        Dim neuImport = Importdatei("Sicherungen", 1)
        Dim altLog = Importdatei("Log_Dateien", 12)
        Dim neuLog = Importdatei("Log_Dateien", 0)
        ' A name without the date parts stays.
        Dim fremd As String = Path.Combine(Erg, "Sicherungen", "Protokoll.txt")
        File.WriteAllText(fremd, "")

        Dim f As New order.frmStart
        Dim texte = Meldungen(Sub()
                                  f.Show()
                                  ' As the argument "Ja" sets it in frmStart_Load.
                                  GetType(order.frmStart).GetField("Sofort", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, True)
                                  f.Timer1.Enabled = True
                                  Dim bis As Date = Now.AddSeconds(30)
                                  While Not f.IsDisposed AndAlso Now < bis
                                      Application.DoEvents()
                                      Threading.Thread.Sleep(20)
                                  End While
                              End Sub)

        Assert.True(f.IsDisposed)
        Assert.Empty(texte)
        ' The two oldest complete backups go; the incomplete one and the rest stay.
        Assert.Equal({vorher(0), vorher(3), vorher(4)}, Sicherungen(Sich))
        Assert.False(File.Exists(altImport))
        Assert.True(File.Exists(neuImport))
        Assert.False(File.Exists(altLog))
        Assert.True(File.Exists(neuLog))
        Assert.True(File.Exists(fremd))
    End Sub

    <Fact>
    Public Sub StartKnopfMeldetFehlendePfade()
        Dim f As New order.frmStart
        f.Show()
        Directory.Delete(Sich)
        Dim texte = Meldungen(Sub() f.cmdStart.PerformClick())
        Directory.CreateDirectory(Sich)
        DbAnlegen(Lokal, "Lokal.sql", "tbPfade", "Sicherung", Sich)
        texte.AddRange(Meldungen(Sub() f.cmdStart.PerformClick()))
        f.Close()
        Assert.Equal({"Der Pfad für die Datensicherung des DRAVATRO-Monitors konnte nicht ermittelt werden.",
                      "Der Pfad der Hauptdatenbank konnte nicht ermittelt werden."}, texte)
    End Sub

    <Fact>
    Public Sub StartKnopfMeldetAnzahlen()
        DbAnlegen(Haupt, "DRAVATRO.sql", "tbParameter", "AnzSicherung", "1")
        Sicherung(Sich, 400, "DRAVATRO.mdb", "Lokal.mdb")
        Sicherung(Sich, 300, "DRAVATRO.mdb", "Lokal.mdb")
        Importdatei("Log_Dateien", 30)
        Dim f As New order.frmStart
        f.Show()
        Dim texte = Meldungen(Sub() f.cmdStart.PerformClick())
        f.Close()
        Assert.Equal({"Es wurden 1 Datensicherungen der Datenbank entfernt." & vbLf & vbCr & "Es wurden 1 Log-Dateien entfernt."}, texte)
    End Sub

    <Fact>
    Public Sub OhneParameterGeltenDieVorgaben()
        DbAnlegen(Haupt, "DRAVATRO.sql", "tbParameter")
        order.DatenPfad = Haupt
        Dim db As New order.clsDB
        Assert.Equal(10, db.AnzahlDatensicherungen())
        Assert.Equal(24, db.AnzahlImportMonate())
    End Sub

    Private Function Loeschen(ByVal anz As Integer) As Integer
        Dim n As Integer = 0
        order.DSPfad = Sich
        order.VorgabeAnzDS = anz
        Call New order.clsVerz().VerzeichnisseEinlesen(Sich)
        Call New order.clsDB().DS_Loeschen(n)
        Return n
    End Function

    <Fact>
    Public Sub SicherungenBisZurGrenzeJungeUndUnvollstaendigeBleiben()
        Sicherung(Sich, 400, "DRAVATRO.mdb", "Lokal.mdb")
        Sicherung(Sich, 300, "DRAVATRO.mdb", "Lokal.mdb")
        Assert.Equal(0, Loeschen(2))
        Assert.Equal(2, Sicherungen(Sich).Length)

        Sicherung(Sich, 350, "DRAVATRO.mdb")
        Sicherung(Sich, 10, "DRAVATRO.mdb", "Lokal.mdb")
        Sicherung(Sich, 1, "DRAVATRO.mdb", "Lokal.mdb")
        Dim vorher = Sicherungen(Sich)
        ' Limit 1: the two old complete ones go, then the oldest left is younger than 31 days.
        Assert.Equal(2, Loeschen(1))
        Assert.Equal({vorher(1), vorher(3), vorher(4)}, Sicherungen(Sich))
    End Sub

    <Fact>
    Public Sub DateinamenOhneDatumWerdenUebersprungen()
        order.VorgabeAnzMonateImport = 3
        Dim alt = Importdatei("Log_Dateien", 12)
        Dim falsch As String = Path.Combine(Erg, "Log_Dateien", "2019_13_45_x.txt")
        File.WriteAllText(falsch, "")
        Dim v As New order.clsVerz
        Dim n As Integer = 0
        Assert.True(v.DateienEinlesenImportSicherung("Log_Dateien"))
        v.DateienLoeschen(n)
        Assert.Equal(1, n)
        Assert.False(File.Exists(alt))
        Assert.True(File.Exists(falsch))
    End Sub
End Class
