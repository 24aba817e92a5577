' Lets the user pick one article for a measure from a tab-separated list file and hands the choice
' back. Load clears the result fields, fills the shared array ArtikelFuerMassnahmen and the list
' box in the same order, and shows sMassnahmeFuerMassn as the heading. Save copies the selected
' entry into the public _Back fields and, when IstKontrolle is set, into Kontrollerg. Closing
' resets the heading text and the control flag.
Imports System.IO

Public Class AuswahlMassn
#Region "Variablen"
    Public IDArtikelFuerMassn_Back As String
    Public sMassnahmeFuerMassn As String
    Public IstKontrolle As Boolean
    Public SEinheit_Back As String
    Public VorgMenge_Back As String
    Public sBezArtikel_Back As String

#End Region
#Region "Subs"
    ''' <summary>
    ''' Keeps only rows whose first field is numeric and whose seventh field is "Ja". Fields 0, 1, 3
    ''' and 4 become id, name, default amount and unit.
    ''' </summary>
    Private Sub ListeKoederFuellen()
        Dim VonListe() As Object
        Dim sZeile, DateiNameListe As String, i%
        Dim FeldHelfer, Datei As StreamReader
        Dim liElementHelfer$
        liElementHelfer = ""
        DateiNameListe = SDatenpfad & "\lst_koeder.txt"
        ' Starts with one empty slot so index 0 exists even if no row qualifies. The array grows
        ' only after the first hit, so array index always equals list position.
        ReDim ArtikelFuerMassnahmen(0)
        ArtikelFuerMassnahmen(0).idKOeder = ""
        lstArtikel.Items.Clear()
        i = 0
        ReDim VonListe(2)
        Datei = New StreamReader(DateiNameListe, System.Text.Encoding.Default)
        Do
            sZeile = Datei.ReadLine
            If IsNothing(sZeile) Then
                Exit Do
            End If
            VonListe = Split(sZeile, vbTab)
            If IsNumeric(VonListe(0)) Then
                If VonListe(6) = "Ja" Then
                    ' Skips ids already seen by searching "#id#" markers: once 12 is added, "#12#"
                    ' is present, while a later 1 still passes because "#1#" is not found.
                    If InStr(liElementHelfer, "#" & VonListe(0) & "#") = 0 Then
                        If i > 0 Then
                            ReDim Preserve ArtikelFuerMassnahmen(i)
                        End If
                        ArtikelFuerMassnahmen(i).idKOeder = VonListe(0)
                        ArtikelFuerMassnahmen(i).KoederBez = VonListe(1)
                        ArtikelFuerMassnahmen(i).Index = i
                        ArtikelFuerMassnahmen(i).sEinheit = VonListe(4)
                        ArtikelFuerMassnahmen(i).sVorgMenge = VonListe(3)
                        lstArtikel.Items.Insert(i, VonListe(1))
                        liElementHelfer = liElementHelfer & "#" & VonListe(0) & "#"
                        i += 1
                    End If
                End If
            End If
        Loop
        Datei.Close()
    End Sub
#End Region
#Region "Initialisierung"


    ''' <summary>
    ''' Both values are cleared on every close, so they must be set again before the form is shown
    ''' next time.
    ''' </summary>
    Private Sub AuswahlMassn_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        sMassnahmeFuerMassn = ""
        IstKontrolle = False
    End Sub

    Private Sub AuswahlMassn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IDArtikelFuerMassn_Back = ""
        SEinheit_Back = ""
        VorgMenge_Back = ""
        sBezArtikel_Back = ""
        Call ListeKoederFuellen()
        Me.lbUeberschrift.Text = sMassnahmeFuerMassn
    End Sub
#End Region
#Region "Steuerung"
    Private Sub cmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeichern.Click
        Dim DatenSchreiben As New clsSchreiben
        Dim inull As Integer
        ' A selection of -1 leaves the _Back fields empty, as Load reset them.
        inull = Me.lstArtikel.SelectedIndex
        If Not inull = -1 Then
            Me.IDArtikelFuerMassn_Back = ArtikelFuerMassnahmen(inull).idKOeder
            Me.SEinheit_Back = ArtikelFuerMassnahmen(inull).sEinheit
            Me.VorgMenge_Back = ArtikelFuerMassnahmen(inull).sVorgMenge
            Me.sBezArtikel_Back = ArtikelFuerMassnahmen(inull).KoederBez
            If IstKontrolle = True Then
                ' The default amount is not copied here.
                Kontrollerg.idArtikelFMassNahme = ArtikelFuerMassnahmen(inull).idKOeder
                Kontrollerg.sBezArtikelFuerMassnahme = ArtikelFuerMassnahmen(inull).KoederBez
                Kontrollerg.SeinheitFuerArtMassn = ArtikelFuerMassnahmen(inull).sEinheit
            End If
        End If

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region

End Class
