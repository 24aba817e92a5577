''' <summary>
''' The list readers of frmStart that the field jobs (FeldTests) leave out: the project choice by
''' typed text, and ListeRaum as clsSchreiben calls it, on list files written here. The form's own
''' private steps are called by reflection, as its buttons would.
''' </summary>
Public Class ListenTests
    Implements IDisposable

    Private ReadOnly d As String
    Private ReadOnly sAlterPfad As String = SDatenpfad

    Public Sub New()
        d = Path.Combine(Path.GetTempPath(), "lv_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        SDatenpfad = d
        STEinstellungen = New SonstEinst(30) {}
        RaumD = Nothing
        ProjektD = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SDatenpfad = sAlterPfad
        Directory.Delete(d, True)
    End Sub

    Private Sub Datei(ByVal sName As String, ByVal ParamArray Zeilen() As String)
        File.WriteAllText(Path.Combine(d, sName), String.Join(vbCrLf, Zeilen))
    End Sub

    Private Shared Sub Rufe(ByVal f As frmStart, ByVal sName As String, ByVal ParamArray args() As Object)
        GetType(frmStart).GetMethod(sName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Sub

    Private Shared Function Eintraege(ByVal f As frmStart) As String
        Return String.Join("|", f.lstauswahl.Items.Cast(Of Object).Select(Function(o) o.ToString))
    End Function

    ' Choosing a project: typing filters the list, and the chosen entry takes its own ProjektD
    ' row (read-all flag, sites of that project).
    <Fact>
    Public Sub ProjektwahlFiltertUndWaehlt()
        Datei("lst_projekt.txt", "100" & vbTab & "Stadtwerke Nord" & vbTab & "False", "200" & vbTab & "Baeckerei Sued" & vbTab & "True")
        Datei("lst_standort.txt", "10" & vbTab & "Klaerwerk" & vbTab & "100" & vbTab & "1", "20" & vbTab & "Backstube" & vbTab & "200" & vbTab & "1")
        Dim f As New frmStart
        f.lbUeberschrift.Text = "Projekt"
        f.txtHinweis.Text = "xyz"
        Assert.Equal(0, f.lstauswahl.Items.Count)
        Assert.Null(ProjektD)
        f.txtHinweis.Text = "sued"
        Assert.Equal("Baeckerei Sued", Eintraege(f))
        Assert.Equal("Projekte", f.lstauswahl.Tag)
        f.lstauswahl.SelectedIndex = 0
        Rufe(f, "IndexAendernVerarbeiten")
        Assert.True(f.GesProjektEinlesen)
        Assert.Equal("Standort", f.lbUeberschrift.Text)
        Assert.Equal("Backstube", Eintraege(f))

        Datei("lst_projekt.txt")
        f.lbUeberschrift.Text = "Projekt"
        f.txtHinweis.Text = "a"
        Assert.Equal(0, f.lstauswahl.Items.Count)
        f.Dispose()
    End Sub

    ' Without a loaded room list, clsSchreiben reads building and level through frmStart.ListeRaum.
    <Fact>
    Public Sub GebaeudeEbeneLaedtRaumliste()
        Datei("lst_raum.txt", "1002" & vbTab & "Buero" & vbTab & "100" & vbTab & "" & vbTab & "11" & vbTab & "51" & vbTab & "62" & vbTab & "EG")
        Dim sGeb As String = "", sEbene As String = ""
        Call New clsSchreiben().GebaeudeEbeneVonRaum("1002", "100", sGeb, sEbene, "11")
        Assert.Equal("51|62", sGeb & "|" & sEbene)
    End Sub

End Class
