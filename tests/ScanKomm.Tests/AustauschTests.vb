Imports Scan_Komm

''' <summary>One test per job of the data exchange, through frmStart as the program starts it.</summary>
Public Class AustauschTests
    Inherits Umgebung

    Private Function Starten() As frmStart
        Dim f As frmStart = Global.Scan_Komm.My.MyProject.Forms.frmStart
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Sub Beenden(f As frmStart)
        f.Close()
        Global.Scan_Komm.My.MyProject.Forms.frmStart = Nothing
    End Sub

    ''' <summary>Starts with the PC chosen and its shares present, only the given parts checked.</summary>
    Private Function StartenMitPC(ergebnisse As Boolean, listen As Boolean) As frmStart
        Datei("DRAVATRO_ERG/DRAVATRO/computer.txt", PC)
        For Each s In {"Scan_List", "Scan_Erg", "Scan_Setup", "DRAVATRO_ERG/Bilder", "DRAVATRO_ERG/Unterschriften", "DRAVATRO_ERG/Ergebnisse"}
            Directory.CreateDirectory(Path.Combine(Ordner, s))
        Next
        Dim f = Starten()
        f.cboIP.SelectedItem = PC
        f.chErgebnisse.Checked = ergebnisse
        f.chList.Checked = listen
        Return f
    End Function

    <Fact>
    Public Sub Start_LiestComputerUndLegtOrdnerAn()
        Datei("DRAVATRO_ERG/DRAVATRO/computer.txt", "PC_A" & vbCrLf & "PC_B")
        Dim f = Starten()
        Assert.Equal({Net.Dns.GetHostName(), "PC_A", "PC_B"}, f.cboIP.Items.Cast(Of String).ToArray())
        Assert.True(Directory.Exists(Path.Combine(Ordner, "DRAVATRO_ERG/DS_Listen")))
        Assert.True(Directory.Exists(Path.Combine(Ordner, "DRAVATRO_ERG/Updates")))
    End Sub

    <Fact>
    Public Sub ComputerHinzufuegenUndEntfernen()
        Datei("DRAVATRO_ERG/DRAVATRO/computer.txt", "PC_A")
        Dim f = Starten()
        Using d As New Dialoge("PC_C", "pc_c", "")
            f.cmdHinzu.PerformClick()
            Assert.Equal("PC_C", f.cboIP.Text)
            Assert.StartsWith("PC_C" & Environment.NewLine, Lesen("DRAVATRO_ERG/DRAVATRO/computer.txt"))
            f.cmdHinzu.PerformClick()
            f.cmdHinzu.PerformClick()
            Assert.Equal(3, f.cboIP.Items.Count)
            f.cboIP.SelectedItem = "PC_A"
            f.btnDelete.PerformClick()
            Assert.Equal({"Möchten Sie den Eintrag aus der Liste entfernen?"}, d.Texte)
        End Using
        Beenden(f)
        f = Starten()
        Assert.Equal({Net.Dns.GetHostName(), "PC_C"}, f.cboIP.Items.Cast(Of String).ToArray())
    End Sub

    <Fact>
    Public Sub ErgebnisExport()
        Dim f = StartenMitPC(True, False)
        f.cmdStart.PerformClick()
        Assert.Equal("0 / 0 / 0", f.lbErg.Text)
        Assert.Equal(Color.LightGray, f.chErgebnisse.BackColor)

        Datei("DRAVATRO_ERG/Bilder/b1.jpg", "1")
        Datei("DRAVATRO_ERG/Bilder/b2.jpg", "2")
        Datei("DRAVATRO_ERG/Unterschriften/Sign_1.jpg", "s")
        Datei("DRAVATRO_ERG/Ergebnisse/Erg_1.txt", "DS0")
        f.cmdStart.PerformClick()
        Assert.Equal("1 / 2 / 1", f.lbErg.Text)
        Assert.Equal(Color.LightGreen, f.chErgebnisse.BackColor)
        Assert.Equal(Color.LightGreen, f.lbUpdate.BackColor)
        Assert.Equal("DS0", Lesen("Scan_Erg/Erg_1" & Net.Dns.GetHostName() & ".txt"))
        Assert.Equal("2", Lesen("Scan_Erg/b2.jpg"))
        Assert.Equal("s", Lesen("Scan_Erg/Sign_1.jpg"))
        Assert.Equal({"computer.txt"}, Directory.GetFiles(Path.Combine(Ordner, "DRAVATRO_ERG"), "*", SearchOption.AllDirectories).Select(Function(n) Path.GetFileName(n)))
    End Sub

    <Fact>
    Public Sub ListenImport_SichertUndKopiert()
        Datei("DRAVATRO_ERG/lst_a.txt", "alt")
        Datei("Scan_List/lst_a.txt", "neu")
        Datei("Scan_List/lst_b.txt", "b")
        Dim f = StartenMitPC(False, True)
        f.cmdStart.PerformClick()
        Assert.Equal(Color.LightGreen, f.chList.BackColor)
        Assert.Equal("alt", Lesen("DRAVATRO_ERG/DS_Listen/lst_a.txt"))
        Assert.Equal("neu", Lesen("DRAVATRO_ERG/lst_a.txt"))
        Assert.Equal("b", Lesen("DRAVATRO_ERG/lst_b.txt"))
    End Sub

    <Fact>
    Public Sub ListenImport_FehlerStelltSicherungWiederHer()
        Datei("DRAVATRO_ERG/lst_a.txt", "alt")
        Datei("Scan_List/lst_a.txt", "neu")
        Datei("Scan_List/lst_b.txt", "b")
        Dim f = StartenMitPC(False, True)
        Using gesperrt As New FileStream(Path.Combine(Ordner, "Scan_List/lst_b.txt"), FileMode.Open, FileAccess.ReadWrite, FileShare.None),
              d As New Dialoge()
            f.cmdStart.PerformClick()
            Assert.Single(d.Texte)
        End Using
        Assert.Equal(Color.White, f.chList.BackColor)
        Assert.Equal("alt", Lesen("DRAVATRO_ERG/lst_a.txt"))
    End Sub

    <Fact>
    Public Sub Updates_NeuereProgrammeKommenAnIhrenPlatz()
        Datei("DRAVATRO_ERG/Version.txt", "3")
        Datei("DRAVATRO_ERG/Version_Kamera.txt", "1")
        Datei("DRAVATRO_ERG/Blue.txt", "1")
        Directory.CreateDirectory(Path.Combine(Ordner, "DRAVATRO_ERG/M3SkyCamera"))
        Datei("Scan_Setup/version_update.txt", "LANVAREL" & vbTab & "5" & vbCrLf & "Kamera" & vbTab & "2" & vbCrLf & "Blue" & vbTab & "2" & vbCrLf & "WLAN" & vbTab & "03")
        Datei("Scan_Setup/W_DRAVATRO.exe", "L5")
        Datei("Scan_Setup/CameraNet.exe", "K2")
        Datei("Scan_Setup/TELTEZA_Blue.exe", "B2")
        Datei("Scan_Setup/Scan_Komm.exe", "S3")
        Dim f = StartenMitPC(False, False)
        f.cmdStart.PerformClick()
        Assert.Equal(Color.LightGreen, f.lbUpdate.BackColor)
        Assert.Equal("L5", Lesen("DRAVATRO_ERG/DRAVATRO/LANVAREL.exe"))
        Assert.Equal("K2", Lesen("DRAVATRO_ERG/M3SkyCamera/CameraNet.exe"))
        Assert.Equal("B2", Lesen("DRAVATRO_ERG/DRAVATRO/TELTEZA_Blue.exe"))
        Assert.Equal("S3", Lesen("DRAVATRO_ERG/Updates/Scan_Komm.exe"))
    End Sub

    <Fact>
    Public Sub FreigabeNichtErreichbar_StopptAustausch()
        Datei("DRAVATRO_ERG/DRAVATRO/computer.txt", PC)
        Datei("DRAVATRO_ERG/lst_a.txt", "alt")
        Dim f = Starten()
        f.cboIP.SelectedItem = PC
        Using d As New Dialoge()
            f.cmdStart.PerformClick()
            Assert.Equal({"WLAN ist aktiv. Der Pfad \\" & PC & "\Scan_List ist nicht erreichbar."}, d.Texte)
        End Using
        Assert.Equal(Color.White, f.lbUpdate.BackColor)
        Assert.Equal(Color.White, f.chList.BackColor)
        Assert.Empty(Directory.GetFiles(Path.Combine(Ordner, "DRAVATRO_ERG/DS_Listen")))
    End Sub
End Class
