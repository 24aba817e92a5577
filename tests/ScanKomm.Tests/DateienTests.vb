Public Class DateienTests

    <Fact>
    Public Sub GleicheDateienHabenGleichenHash()
        Dim d As String = Path.Combine(Path.GetTempPath(), "sk_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        File.WriteAllText(Path.Combine(d, "a.txt"), "abc")
        File.WriteAllText(Path.Combine(d, "b.txt"), "abc")
        File.WriteAllText(Path.Combine(d, "c.txt"), "abd")
        Dim c As New Scan_Komm.clsDateien
        Assert.True(c.DateienVergleichen(Path.Combine(d, "a.txt"), Path.Combine(d, "b.txt")))
        Assert.False(c.DateienVergleichen(Path.Combine(d, "a.txt"), Path.Combine(d, "c.txt")))
        Directory.Delete(d, True)
    End Sub

End Class
