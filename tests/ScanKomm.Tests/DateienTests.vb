Imports Scan_Komm

Public Class DateienTests
    Inherits Umgebung

    <Fact>
    Public Sub VerschiedeneDateienUndFehlenderOrdner()
        Datei("a.txt", "abc")
        Datei("c.txt", "abd")
        Dim c As New clsDateien
        Assert.False(c.DateienVergleichen("a.txt", "c.txt"))
        Assert.Throws(Of DirectoryNotFoundException)(Function() c.VorhandeneDateien("DRAVATRO_ERG\Fehlt"))
    End Sub

End Class
