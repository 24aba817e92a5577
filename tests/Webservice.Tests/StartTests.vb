''' <summary>
''' Sub Main's start: the connection and the mode from the command line (ConStringErmitteln),
''' "ohne" taking the connection from the registry (ZGDT\Daten), and a wrong connection. The mode
''' technik_liste_schreiben shows what arrived: field 2 the id, field 4 the first name and field 3
''' the last name of a row in techniker.
''' </summary>
Public Class StartTests

    Public Sub New()
        UpdateAusgefuehrt()
        Abfrage("DELETE FROM techniker WHERE idtechniker BETWEEN 9901 AND 9903")
    End Sub

    <Fact>
    Public Sub FelderDerKommandozeileErreichenDenModus()
        Dim sAusgabe As String = Starten(Verbindung & "ºtechnik_liste_schreibenº9901ºMüller¦SchmidtºMax")
        Assert.DoesNotContain("MessageBox:Show", sAusgabe)
        Assert.Equal("Max", Abfrage("SELECT vorname FROM techniker WHERE idtechniker = 9901"))
        Assert.Equal("Müller Schmidt", Abfrage("SELECT nachname FROM techniker WHERE idtechniker = 9901"))
    End Sub

    <Fact>
    Public Sub OhneNimmtDieVerbindungAusDerRegistry()
        Dim sNamen() As String = {"DBName", "IPAdresse", "Anmeldung", "Passwort", "Port"}
        Dim sWerte() As String = {"webservice", "127.0.0.1", "webservice", "webservice", "3306"}
        Dim sVorher(4) As String
        For i As Integer = 0 To 4
            sVorher(i) = GetSetting("ZGDT", "Daten", sNamen(i), "")
            SaveSetting("ZGDT", "Daten", sNamen(i), sWerte(i))
        Next
        Try
            Starten("ohneºtechnik_liste_schreibenº9902ºMeierºAnna")
            Assert.Equal("Meier", Abfrage("SELECT nachname FROM techniker WHERE idtechniker = 9902"))
        Finally
            For i As Integer = 0 To 4
                SaveSetting("ZGDT", "Daten", sNamen(i), sVorher(i))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub FalscheVerbindungZeigtZugangsdatenUndMeldung()
        Dim sAusgabe As String = Starten(Replace(Verbindung, "Pwd=webservice", "Pwd=falsch") & "ºtechnik_liste_schreibenº9903ºXºY", "", True)
        Assert.Contains("falsche Verbindungsdaten", sAusgabe)
        Assert.Null(Abfrage("SELECT idtechniker FROM techniker WHERE idtechniker = 9903"))
    End Sub

End Class
