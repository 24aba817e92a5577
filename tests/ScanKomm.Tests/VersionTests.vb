Imports Scan_Komm

Public Class VersionTests
    Inherits Umgebung

    <Fact>
    Public Sub VersionAufScanner_VorhandeneUndFehlendeDateien()
        Dim build As String = "x", kamerapfad As String = "x", kamera As String = "x", blue As String = "x"
        Dim v As New clsVersion
        v.VersionAufScannerErmitteln(build, kamerapfad, kamera, blue)
        Assert.Equal({"", "", "", ""}, {build, kamerapfad, kamera, blue})

        Datei("DRAVATRO_ERG/Version.txt", "1234 \Kamera\CameraNet.exe" & vbCrLf & "99")
        Datei("DRAVATRO_ERG/Version_Kamera.txt", "7")
        Datei("DRAVATRO_ERG/Blue.txt", "")
        v.VersionAufScannerErmitteln(build, kamerapfad, kamera, blue)
        Assert.Equal({"1234", "\Kamera\CameraNet.exe", "7", ""}, {build, kamerapfad, kamera, blue})
    End Sub

    <Fact>
    Public Sub VersionAufRechner_ZeilenOhneTabUndDoppelteSchluessel()
        Dim lanvarel As String = "x", kamera As String = "x", blue As String = "x", wlan As String = "x"
        Dim v As New clsVersion
        v.VersionAufRechner("fehlt.txt", lanvarel, kamera, blue, wlan)
        Assert.Equal({"", "", "", ""}, {lanvarel, kamera, blue, wlan})

        Datei("version_update.txt", String.Join(vbCrLf, "LANVAREL" & vbTab & "5", "ohne Tab", "", "Kamera" & vbTab & "2",
                                                 "Unbekannt" & vbTab & "9", "LANVAREL" & vbTab & "6", "WLAN" & vbTab & "03"))
        v.VersionAufRechner("version_update.txt", lanvarel, kamera, blue, wlan)
        Assert.Equal({"6", "2", "", "03"}, {lanvarel, kamera, blue, wlan})
    End Sub

End Class
