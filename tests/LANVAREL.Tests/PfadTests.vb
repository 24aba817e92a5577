''' <summary>
''' The day's result file under Mono, as in the README's start: the stand-in lists in the data
''' folder .\DRAVATRO_ERG of the current folder, the backup folder from INI.txt (DS=). Records go
''' through clsSchreiben as frmStart writes them; "Ergebnisse neu einlesen" reads them back.
''' </summary>
Public Class PfadTests
    Implements IDisposable

    Private ReadOnly d As String = Path.Combine(Path.GetTempPath(), "lvp_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly sAltCwd As String = Directory.GetCurrentDirectory()
    Private ReadOnly sErg As String = Path.Combine(d, "DRAVATRO_ERG", "Ergebnisse")
    Private ReadOnly sDS As String = Path.Combine(d, "DRAVATRO_ERG", "DS")

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(sErg, "Kontrolle"))
        Directory.CreateDirectory(sDS)
        Directory.SetCurrentDirectory(d)
        SDatenpfad = ".\DRAVATRO_ERG"
        sDSPfad = ".\DRAVATRO_ERG\DS"
        For Each s As String In Directory.GetFiles(Path.Combine(sAltCwd, "../../../../../stubs/DRAVATRO_ERG"))
            File.Copy(s, Path.Combine(d, "DRAVATRO_ERG", Path.GetFileName(s)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(sAltCwd)
        StVorhandeneDaten = Nothing
        SStationen = Nothing
        Directory.Delete(d, True)
    End Sub

    ' A control record (DS2) of station 912345 in room 1000, project 100, site 10, saved ("Ja").
    Private Shared Function DS2(ByVal sBarcode As String) As String
        Dim f(46) As String
        For i As Integer = 0 To 46
            f(i) = Chr(186)
        Next
        f(0) = "DS2" : f(1) = "1" : f(2) = "1000" : f(3) = "100" : f(4) = "0" : f(5) = sBarcode : f(6) = "10"
        f(7) = Format(Now, "dd.MM.yyyy HH:mm:ss") : f(8) = "8888" : f(16) = "1" : f(20) = "Ja"
        Return Join(f, vbTab)
    End Function

    ' First start of the day: the file is made and the record waits for the restart; the next
    ' start finds that file among Ergebnisse (GetFiles), appends, and copies the whole file to the
    ' backup folder under the same name. "Ergebnisse neu einlesen" then knows both stations.
    <Fact>
    Public Sub ErgebnisSchreibenSichernUndNeuEinlesen()
        ' The site step (project 100, site 10) lists its stations.
        Dim f As New frmStart
        GetType(frmStart).GetField("Start_IDStandort", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, "10")
        GetType(frmStart).GetField("Start_idProjekt", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, "100")
        GetType(frmStart).GetMethod("ListeStationen", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {SDatenpfad & "\WM_fallegeb.txt", 10L, "100", 0, False})
        Dim neu As Boolean = False
        Assert.False(New clsSchreiben().DS_Schreiben(DS2("912345"), neu))
        Assert.True(neu)
        Assert.True(New clsSchreiben().DS_Schreiben(DS2("912345"), neu))
        Assert.True(New clsSchreiben().DS_Schreiben(DS2("912346"), neu))

        Dim sTag As String = Directory.GetFiles(sErg)(0)
        Assert.Matches("^\d{4}_\d\d_\d\d_\d\d_\d\d_\d\d\.txt$", Path.GetFileName(sTag))
        Assert.Equal(2, File.ReadAllLines(sTag).Length)
        Assert.Equal(File.ReadAllText(sTag), File.ReadAllText(Path.Combine(sDS, Path.GetFileName(sTag))))

        GetType(frmStart).GetMethod("mnuNeuEinlesen_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
        Assert.Equal({"912345", "912346"}, StVorhandeneDaten.Select(Function(v) v.sBarcode))
        f.Dispose()
    End Sub

    ' At the start, backups older than AnzDS days are deleted by the date in their name; AnzDS
    ' comes from the INI.txt that the device's registration wrote (read at the next start).
    <Fact>
    Public Sub AlteSicherungenWerdenGeloescht()
        Dim sIni As String = Path.Combine(Path.GetDirectoryName(GetType(frmStart).Assembly.Location), "INI.txt")
        File.Delete(sIni)
        Dim b As Input_Box = LANVAREL.My.MyProject.Forms.Input_Box
        Dim h As EventHandler = Sub(o, e)
                                    If b.Visible Then b.txtMeldung.Text = "WM01" : b.cmdOK.PerformClick()
                                End Sub
        AddHandler System.Windows.Forms.Application.Idle, h
        Try
            Call New clsSchreiben().IniDatenLesen()
        Finally
            RemoveHandler System.Windows.Forms.Application.Idle, h
        End Try
        pAnzDS = 0
        Call New clsSchreiben().IniDatenLesen()
        File.Delete(sIni)
        sDSPfad = ".\DRAVATRO_ERG\DS"
        Dim sAlt As String = Path.Combine(sDS, "2001_02_03_04_05_06.txt")
        Dim sNeu As String = Path.Combine(sDS, Format(Now, "yyyy_MM_dd_HH_mm_ss") & ".txt")
        File.WriteAllText(sAlt, "")
        File.WriteAllText(sNeu, "")
        Call New clsEinstellungen().UEberzaehligeDateienLoeschen()
        Assert.False(File.Exists(sAlt))
        Assert.True(File.Exists(sNeu))
    End Sub

End Class
