Imports System.Windows.Forms

''' <summary>
''' The start of 003: Sub Main with frmUhrzeit and frmStart as the program joins them. INI.txt and
''' Sonst_Einst.txt are written beside LANVAREL.exe (the test's folder), the lists into the data folder.
''' </summary>
Public Class StartTests
    Implements IDisposable

    Private ReadOnly d As String
    Private ReadOnly sExe As String = Path.GetDirectoryName(GetType(frmStart).Assembly.Location)
    Private ReadOnly sAltCwd As String = Directory.GetCurrentDirectory()
    Private ReadOnly Meldungen As New List(Of String)

    Public Sub New()
        d = Path.Combine(Path.GetTempPath(), "lvs_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(d, "DRAVATRO_ERG", "DS"))
        Directory.CreateDirectory(Path.Combine(d, "DRAVATRO_ERG", "DRAVATRO"))
        Directory.CreateDirectory(Path.Combine(d, "DRAVATRO_ERG", "Updates"))
        Directory.SetCurrentDirectory(d)
        SDatenpfad = ".\DRAVATRO_ERG"
        Ini(d & "/DRAVATRO_ERG/DS")
        File.WriteAllText(Path.Combine(d, "DRAVATRO_ERG", "lst_mitarbeiter.txt"), "1" & vbTab & "Mueller, Hans" & vbLf & "2" & vbTab & "Schmidt, Anna" & vbTab & "" & vbTab & "7" & vbLf)
        ' Sonst_Einst.txt: the program's defaults, but entry 22 (take over trap and baits) on.
        Dim s As String = ""
        For i As Integer = 0 To 27
            s &= "ch" & i & vbTab & If(i = 15 Or i = 18, "0", If(i = 22, "True", "False")) & vbTab & "1" & vbLf
        Next
        File.WriteAllText(Path.Combine(sExe, "Sonst_Einst.txt"), s)
    End Sub

    Private Sub Ini(ByVal sDS As String)
        File.WriteAllText(Path.Combine(sExe, "INI.txt"), "Name=WM01" & vbLf & "SyncPfad=" & d & vbLf & "DS=" & sDS & vbLf & "AnzDS=30" & vbLf & "GeraeteArt=WM ohne Scanner" & vbLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(sAltCwd)
        Kontrollerg = Nothing
        AufstellenErg = Nothing
        For Each n As String In {"INI.txt", "Sonst_Einst.txt", "Einstellungen.txt"}
            File.Delete(Path.Combine(sExe, n))
        Next
        Directory.Delete(d, True)
    End Sub

    ''' <summary>Runs Sub Main; each idle turn answers a message box (its text goes to Meldungen), else
    ''' clicks the given button of frmUhrzeit, else reads and closes frmStart at its first step.
    ''' Returns frmStart's heading and list, or "" when it never showed. After 30 s it throws.</summary>
    Private Function MainLaufen(ByVal sKnopf As String) As String
        Dim sGesehen As String = ""
        Dim h As EventHandler = Sub(o, e)
                                    Dim fs = Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList
                                    Dim m As Form = fs.FirstOrDefault(Function(x) x.GetType.Name = "MessageBoxForm")
                                    If m IsNot Nothing Then
                                        Meldungen.Add(CStr(m.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m)))
                                        m.Controls.OfType(Of Button).First.PerformClick()
                                        Exit Sub
                                    End If
                                    For Each fo As Form In fs
                                        If TypeOf fo Is frmUhrzeit Then
                                            CType(fo.Controls.Find(sKnopf, True)(0), Button).PerformClick()
                                            Exit For
                                        ElseIf TypeOf fo Is frmStart AndAlso CType(fo, frmStart).lbUeberschrift.Text <> "" Then
                                            Dim f As frmStart = CType(fo, frmStart)
                                            sGesehen = f.lbUeberschrift.Text & ":" & String.Join("|", f.lstauswahl.Items.Cast(Of Object))
                                            fo.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        Dim t As New Timer With {.Interval = 30000}
        AddHandler t.Tick, Sub(o, e)
                               t.Stop()
                               Throw New TimeoutException("Sub Main endet nicht.")
                           End Sub
        AddHandler Application.Idle, h
        UhrzeitOK = False
        t.Start()
        Try
            mdVariable.Main()
        Finally
            t.Dispose()
            RemoveHandler Application.Idle, h
        End Try
        Return sGesehen
    End Function

    ' OK in frmUhrzeit: the helper program is copied, the start is logged, the height scales by the
    ' screen's height / 320, and frmStart runs with the employee list (with its template ids); the
    ' step order is written, and the run's state is reset (with entry 22 on, trap and baits count
    ' as taken over).
    <Fact>
    Public Sub MainZeigtNachOKDieMitarbeiter()
        File.WriteAllText(Path.Combine(d, "DRAVATRO_ERG", "Updates", "Scan_Komm.exe"), "neu")
        Kontrollerg.FalleUebernommen = False
        Assert.Equal("Mitarbeiter:Mueller, Hans|Schmidt, Anna", MainLaufen("cmdOK"))
        Assert.Equal(Screen.PrimaryScreen.Bounds.Height / 320, AufloesungHoehe)
        Assert.Equal("7", MitarbeiterD(1).IdVorlage)
        Assert.Equal(22, File.ReadAllLines(Path.Combine(sExe, "Einstellungen.txt")).Length)
        Assert.True(Kontrollerg.FalleUebernommen)
        Assert.Equal("neu", File.ReadAllText(Path.Combine(d, "DRAVATRO_ERG", "DRAVATRO", "Scan_Komm.exe")))
        Assert.Contains("Programm wurde gestartet", File.ReadAllText(Path.Combine(d, "DRAVATRO_ERG", "Datum.txt")))
    End Sub

    ' "Datum/Uhrzeit stimmt nicht" ends the program without frmStart.
    <Fact>
    Public Sub MainEndetBeiFalscherUhrzeit()
        Assert.Equal("", MainLaufen("Button1"))
        Assert.Contains("abgebrochen", File.ReadAllText(Path.Combine(d, "DRAVATRO_ERG", "Datum.txt")))
    End Sub

    ' Without the employee list the start says that the lists are missing and ends the program:
    ' Main returns, with no other message.
    <Fact>
    Public Sub MainEndetOhneListen()
        File.WriteAllText(Path.Combine(d, "DRAVATRO_ERG", "Updates", "Scan_Komm.exe"), "neu")
        File.Delete(Path.Combine(d, "DRAVATRO_ERG", "lst_mitarbeiter.txt"))
        Assert.Equal("", MainLaufen("cmdOK"))
        Assert.Equal({"Die Anwendung kann nicht gestartet werden. Die Listen aus dem Programm DRAVATRO-Monitor sind noch nicht vorhanden."}, Meldungen)
    End Sub

End Class
