' The Jet stand-in (stubs/OleDb) as 002's clsDB uses it, on a Lokal.mdb made from the shipped schema.
<Collection("order")>
Public Class OleDbTests
    Implements IDisposable

    Private ReadOnly Lokal As String = Path.Combine(ExeOrdner, "Lokal.mdb")

    Public Sub Dispose() Implements IDisposable.Dispose
        If File.Exists(Lokal) Then File.Delete(Lokal)
    End Sub

    <Fact>
    Public Sub ParameterAbfrageFindetZeileOderKeine()
        DbAnlegen(Lokal, "Lokal.sql", "tbPfade", "Sicherung", "/daten/sich", "Datenbank", "/daten/DRAVATRO.mdb")
        Dim db As New order.clsDB
        Assert.Equal("/daten/DRAVATRO.mdb", db.PfadAusLokal("Datenbank"))
        Assert.Equal("/daten/sich", db.PfadAusLokal("Sicherung"))
        Assert.Equal("", db.PfadAusLokal("Gibtsnicht"))
    End Sub

    <Fact>
    Public Sub FehlendeDatenbankZeigtMeldungUndLegtNichtsAn()
        Dim p As String = "x"
        Dim texte = Meldungen(Sub() p = New order.clsDB().PfadAusLokal("Sicherung"))
        Assert.Equal("", p)
        Assert.Single(texte)
        Assert.Contains("Lokal.mdb", texte(0))
        Assert.False(File.Exists(Lokal))
    End Sub
End Class
