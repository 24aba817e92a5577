Imports Scan_Komm

Public Class DateienTests
    Inherits Umgebung

    <Fact>
    Public Sub GleicheDateienHabenGleichenHash()
        Datei("a.txt", "abc")
        Datei("b.txt", "abc")
        Datei("c.txt", "abd")
        Dim c As New clsDateien
        Assert.True(c.DateienVergleichen("a.txt", "b.txt"))
        Assert.False(c.DateienVergleichen("a.txt", "c.txt"))
    End Sub

    <Fact>
    Public Sub VorhandeneDateien_LeerVollFehlend()
        Dim c As New clsDateien
        Directory.CreateDirectory(Path.Combine(Ordner, "DRAVATRO_ERG/Bilder"))
        Dim leer = c.VorhandeneDateien("DRAVATRO_ERG\Bilder")
        Assert.Equal(1, leer.Length)
        Assert.True(leer(0) = "")

        Datei("DRAVATRO_ERG/Bilder/a.jpg")
        Datei("DRAVATRO_ERG/Bilder/b.jpg")
        Assert.Equal({"a.jpg", "b.jpg"}, c.VorhandeneDateien("DRAVATRO_ERG\Bilder").OrderBy(Function(n) n))

        Assert.Throws(Of DirectoryNotFoundException)(Function() c.VorhandeneDateien("DRAVATRO_ERG\Fehlt"))
    End Sub

    <Fact>
    Public Sub Computerliste_LesenUndSchreiben()
        Dim c As New clsDateien
        Dim gelesen As String = ""
        c.SComputerLesen(gelesen)
        Assert.Equal("", gelesen)

        c.SComputerSchreiben({"PC1", "PC2", "PC3"}, "PC2")
        Assert.Equal({"PC2", "PC1", "PC3"}, File.ReadAllLines(Path.Combine(Ordner, "DRAVATRO_ERG/DRAVATRO/computer.txt")))
        c.SComputerLesen(gelesen)
        Assert.Equal("PC2;PC1;PC3", gelesen)
    End Sub

End Class
