''' <summary>
''' Totals the results of an inspection run, either for one site or for the whole project, and shows
''' them on a form. Loading calls clsSchreiben.VorhandeneDatenwiedereinlesen and then walks the
''' shared arrays StVorhandeneDaten and stNeueDaten. Bait quantities are summed per bait id into
''' ErgebnisKoeder, and traps are counted per name into ErgebnisFalle. Counts of controlled, new,
''' infested and no-data entries go into private fields, which are shown in text boxes that ignore
''' keyboard input, while the grouped totals fill lstKoeder and lstFallen. Lok_IDStandort and
''' LOK_IDProjekt must be set before the form loads, because every filter compares against them.
''' </summary>
Public Class frmErgebnis

    ''' <summary>
    ''' These four counters are filled only by ErgebnisseErmitteln and are reset on each DatenLaden.
    ''' Lok_AnzBefall counts entries with Befall = 1, LOK_OhneDaten counts Befall = 2, Lok_AnzKontr
    ''' counts every matching existing entry, and LOK_AnzNeu counts matching new entries.
    ''' </summary>
    Private Lok_AnzBefall As Integer
    Private LOK_AnzNeu As Integer
    Private LOK_OhneDaten As Integer
    Private Lok_AnzKontr As Integer
    ''' <summary>
    ''' Filter keys set by the caller: the site id is compared against both arrays, the project id
    ''' only against StVorhandeneDaten.
    ''' </summary>
    Public Lok_IDStandort As String
    Public LOK_IDProjekt As String
    Private Sub Ergebnis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' For a whole-project read, the totals cover all sites and both menu items are disabled,
        ' so the view cannot be narrowed to one site; otherwise only the current site is shown.
        If frmStart.GesProjektEinlesen Then
            DatenLaden(False)
            MenuItem1.Enabled = False
            MenuItem2.Enabled = False
        Else
            DatenLaden(True)
        End If
    End Sub

    Private Sub DatenLaden(ByVal NurStandort As Boolean) ' Befall und KoederTabelle laden, Material ermittteln
        Dim i As Integer = 0
        Dim objSchreiben As clsSchreiben = New clsSchreiben ' datei klasse

        ' Both result arrays must start empty, because the add methods only append or increase;
        ' without this reset, every reload from the menu would add the same quantities again.
        ErgebnisKoeder = Nothing
        ErgebnisFalle = Nothing
        Lok_AnzBefall = 0
        LOK_AnzNeu = 0
        LOK_OhneDaten = 0
        Lok_AnzKontr = 0
        Cursor.Current = Cursors.WaitCursor
        ' Any value this call leaves in Lok_AnzKontr is overwritten by the reset that follows, so
        ' the shown counters come only from ErgebnisseErmitteln.
        objSchreiben.VorhandeneDatenwiedereinlesen(Lok_IDStandort, LOK_IDProjekt, Lok_AnzKontr)
        Lok_AnzBefall = 0
        LOK_AnzNeu = 0
        LOK_OhneDaten = 0
        Lok_AnzKontr = 0

        ErgebnisseErmitteln(NurStandort)

        ' txtVorh shows the shared AnzStandortGesamt, not a value counted in this form.
        txtVorh.Text = AnzStandortGesamt
        txtKontr.Text = Lok_AnzKontr
        txtNeu.Text = LOK_AnzNeu
        txtOhne.Text = LOK_OhneDaten
        txtBef.Text = Lok_AnzBefall

        i = 0
            lstKoeder.Items.Clear()
            If Not IsNothing(ErgebnisKoeder) Then
                ' Indexes 0 through UBound are visited, and entries with a zero total are skipped.
                ' A line is quantity, unit and name, e.g. 2.5, "kg" and "X" give "2.5 kg X".
                Do While Not i = UBound(ErgebnisKoeder) + 1
                    If Not ErgebnisKoeder(i).AnzahlKoeder = 0 Then
                        lstKoeder.Items.Add(ErgebnisKoeder(i).AnzahlKoeder & " " & ErgebnisKoeder(i).SEinheit & " " & ErgebnisKoeder(i).KoederBEz)
                    End If
                    i = i + 1
                Loop
            End If
        i = 0
        lstFallen.Items.Clear()
        If Not IsNothing(ErgebnisFalle) Then
            Do While Not i = UBound(ErgebnisFalle) + 1
                If Not ErgebnisFalle(i).AnzahhlFalle = 0 Then
                    ' Trap totals are always whole counts, so the fixed unit "St." is used instead
                    ' of a looked-up unit.
                    lstFallen.Items.Add(ErgebnisFalle(i).AnzahhlFalle & " St. " & ErgebnisFalle(i).FalleBEz)
                End If
                i = i + 1
            Loop
        End If
        Cursor.Current = Cursors.Default
        objSchreiben = Nothing
    End Sub
    ''' <summary>
    ''' With bNurStandort False, the Or makes the site comparison irrelevant, so all sites are
    ''' counted; the project filter applies to existing entries in both cases.
    ''' </summary>
    Private Sub ErgebnisseErmitteln(ByVal bNurStandort As Boolean)
        Dim i As Integer = 0
        Dim clssch As clsSchreiben = New clsSchreiben
        If Not IsNothing(StVorhandeneDaten) Then
            Do While Not i = UBound(StVorhandeneDaten) + 1
                ' Die Daten müssen grundsätzlich nur einmal eingelesen werden in einer WO Tour ( Nacht, Abend, Vormittag)
                ' daher prüfen ob den Standort in StvorhandeneDaten hat
                If StVorhandeneDaten(i).IDStandort = Lok_IDStandort Or Not bNurStandort Then
                    'GE im Projekt eingelesen   
                    If StVorhandeneDaten(i).IDProjekt = LOK_IDProjekt Then
                        ' An existing entry can carry up to three bait changes, and each one is
                        ' added only if its own flag is set.
                        If StVorhandeneDaten(i).KOederWechsel1 Then
                            KoederHinzufuegen(StVorhandeneDaten(i).strKoeder1, StVorhandeneDaten(i).idKOeder1, StVorhandeneDaten(i).AnzKoeder1)
                        End If

                        If StVorhandeneDaten(i).KOederWechsel2 Then
                            KoederHinzufuegen(StVorhandeneDaten(i).strKoeder2, StVorhandeneDaten(i).idKOeder2, StVorhandeneDaten(i).AnzKoeder2)
                        End If
                        If StVorhandeneDaten(i).KOederWechsel3 Then
                            KoederHinzufuegen(StVorhandeneDaten(i).strKoeder3, StVorhandeneDaten(i).idKOeder3, StVorhandeneDaten(i).AnzKoeder3)
                        End If
                        'ohne Köderwechsel aber evtl. Massnahme
                        If Not StVorhandeneDaten(i).IdKoederMassnahme = "" Then
                            'nachschlagen Bezeichnung aus der Datei
                            Dim strKoederBez As String = clssch.KoederSuchenAusDatei _
                            (StVorhandeneDaten(i).IdKoederMassnahme, "1")

                            KoederHinzufuegen(strKoederBez, StVorhandeneDaten(i).IdKoederMassnahme, StVorhandeneDaten(i).AnzMassnahme)
                        End If

                        ' Each existing entry with a trap change adds one trap under its name.
                        If StVorhandeneDaten(i).Fallenwechsel Then
                            FallenHinzufuegen(StVorhandeneDaten(i).strFalle)
                        End If


                        ' Befall values other than 1 and 2 change neither counter, but the entry
                        ' still counts as controlled below.
                        If StVorhandeneDaten(i).Befall = 1 Then
                            Lok_AnzBefall = Lok_AnzBefall + 1
                        ElseIf StVorhandeneDaten(i).Befall = 2 Then
                            LOK_OhneDaten = LOK_OhneDaten + 1

                        End If

                        ' Every existing entry matching the project is counted here, whatever its
                        ' Befall value.
                        Lok_AnzKontr = Lok_AnzKontr + 1

                    End If

                End If
                i = i + 1
            Loop
        End If
        i = 0 : ' Köder und Fallen für neuen hinzufügen
        If Not IsNothing(stNeueDaten) Then
            ' New entries are not checked against LOK_IDProjekt. The first bait is added even with
            ' quantity 0 (the list then hides it), the second and third only when greater than 0,
            ' and one trap is always added.
            Do While Not i = UBound(stNeueDaten) + 1
                ' ermitteln ob StandortID von idStandort = StandortID in "Neu"
                If stNeueDaten(i).sIdStandort = Lok_IDStandort Or Not bNurStandort Then

                    LOK_AnzNeu = LOK_AnzNeu + 1
                    KoederHinzufuegen(stNeueDaten(i).sKoederBez1, stNeueDaten(i).IdKoeder1, stNeueDaten(i).AnzKoeder1)
                    If stNeueDaten(i).AnzKoeder2 > 0 Then

                        KoederHinzufuegen(stNeueDaten(i).sKoederBez2, stNeueDaten(i).IdKoeder2, stNeueDaten(i).AnzKoeder2)

                    End If
                    If stNeueDaten(i).AnzKoeder3 > 0 Then
                        KoederHinzufuegen(stNeueDaten(i).sKoederBez3, stNeueDaten(i).IdKoeder3, stNeueDaten(i).AnzKoeder3)
                    End If
                    FallenHinzufuegen(stNeueDaten(i).sFalleBez)
                End If

                i = i + 1
            Loop
        End If
        clssch = Nothing
    End Sub

    ''' <summary>
    ''' Scans RaumD for the first room with a matching IDRAUM and returns its idStandort. The result
    ''' is "" when there is no match or when RaumD is Nothing.
    ''' </summary>
    Private Function StandortVonIDRaum(ByVal SIDRaum As String) As String
        Dim i As Integer = 0
        Dim sStandortID As String = ""
        If Not IsNothing(RaumD) Then
            Do While Not i = UBound(RaumD) + 1
                If RaumD(i).IDRAUM = SIDRaum Then
                    sStandortID = RaumD(i).idStandort
                    Exit Do
                End If
                i = i + 1
            Loop
        End If
        Return sStandortID
    End Function

    ''' <summary>
    ''' Totals are grouped by bait id, not by name. If id A arrives with 2 and then with 3, one
    ''' entry holds 5, and the name and unit from the first call stay. The unit is looked up from
    ''' the file on each call, even when the entry already exists.
    ''' </summary>
    Private Sub KoederHinzufuegen(ByVal sBez As String, ByVal idKoeder As String, ByVal dblAnzahl As Double)

        ' Testen ob der Köder schon im array ist
        'Wenn ja dann die Anzahl der Köder erhöhen,
        'ansonsten neu anlegen
        Dim strEinheit As String = ""
        Dim ibher As Integer
        Dim bsuch As clsSchreiben = New clsSchreiben
        Dim sEVorg As String = ""
        bsuch.KoederEinheitVorgSuchenausDatei(idKoeder, strEinheit, sEVorg)

        If IsNothing(ErgebnisKoeder) Then
            ' The first bait creates a one-element array, so UBound is 0 and the loops elsewhere
            ' visit exactly this entry.
            ReDim ErgebnisKoeder(0)
            ErgebnisKoeder(0).IdKOeder = idKoeder
            ErgebnisKoeder(0).KoederBEz = sBez
            ErgebnisKoeder(0).AnzahlKoeder = dblAnzahl
            ErgebnisKoeder(0).SEinheit = strEinheit
        Else
            ibher = KoederBezGibtsschon(idKoeder)
            If ibher > -1 Then
                ErgebnisKoeder(ibher).AnzahlKoeder = ErgebnisKoeder(ibher).AnzahlKoeder + dblAnzahl
            Else
                'neu anlegen
                ibher = UBound(ErgebnisKoeder) + 1 : ' UBound mit 1 versorgt
                ReDim Preserve ErgebnisKoeder(ibher)
                ErgebnisKoeder(ibher).AnzahlKoeder = dblAnzahl
                ErgebnisKoeder(ibher).KoederBEz = sBez
                ErgebnisKoeder(ibher).IdKOeder = idKoeder
                ErgebnisKoeder(ibher).SEinheit = strEinheit
            End If
        End If
        bsuch = Nothing
    End Sub

    ''' <summary>
    ''' Returns the index of the first entry with this bait id, or -1 when none exists or the array
    ''' is still Nothing.
    ''' </summary>
    Private Function KoederBezGibtsschon(ByVal idKoeder As String) As Integer
        Dim iAnz As Integer = 0
        Dim retVal As Integer = -1
        If Not IsNothing(ErgebnisKoeder) Then
            Do While Not iAnz = UBound(ErgebnisKoeder) + 1
                If ErgebnisKoeder(iAnz).IdKOeder = idKoeder Then
                    retVal = iAnz
                    Exit Do
                End If
                iAnz = iAnz + 1
            Loop
        End If
        Return retVal
    End Function
    ''' <summary>
    ''' Traps are grouped by exact name, and each call adds exactly one. An empty name forms its own
    ''' group like any other.
    ''' </summary>
    Private Sub FallenHinzufuegen(ByVal sBez As String)
        'Prüfen, ob die Falle schon in der Liste vorhanden ist
        'Wenn ja um eins erhöhen, wenn nein neu anlegen
        If IsNothing(ErgebnisFalle) Then
            ReDim ErgebnisFalle(0)
            ErgebnisFalle(0).FalleBEz = sBez
            ErgebnisFalle(0).AnzahhlFalle = 1
        Else
            Dim iAnz As Integer = FalleBezGibtsschon(sBez)
            If iAnz > -1 Then
                ErgebnisFalle(iAnz).AnzahhlFalle = ErgebnisFalle(iAnz).AnzahhlFalle + 1
            Else
                iAnz = UBound(ErgebnisFalle) + 1 : ' UBound mit 1 versorgt
                ReDim Preserve ErgebnisFalle(iAnz)
                ErgebnisFalle(iAnz).AnzahhlFalle = 1
                ErgebnisFalle(iAnz).FalleBEz = sBez

            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the index of the first trap with this name, or -1; FallenHinzufuegen relies on -1 to
    ''' decide whether to append.
    ''' </summary>
    Private Function FalleBezGibtsschon(ByVal sbez As String) As Integer
        Dim i As Integer = 0
        Dim retVal As Integer = -1
        If Not IsNothing(ErgebnisFalle) Then
            Do While Not i = UBound(ErgebnisFalle) + 1
                If ErgebnisFalle(i).FalleBEz = sbez Then
                    retVal = i
                    Exit Do
                End If
                i = i + 1
            Loop
        End If

        Return retVal
    End Function
    ''' <summary>
    ''' Setting Handled on both KeyDown and KeyPress makes the result boxes ignore typing, while
    ''' their text stays selectable and is set only by DatenLaden.
    ''' </summary>
    Private Sub txtVorh_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVorh.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtVorh_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtVorh.KeyPress
        e.Handled = True
    End Sub

    Private Sub txtKontr_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtKontr.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtKontr_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKontr.KeyPress
        e.Handled = True
    End Sub

    Private Sub txtKontr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKontr.TextChanged

    End Sub
    Private Sub txtNeu_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNeu.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtNeu_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNeu.KeyPress
        e.Handled = True

    End Sub

    Private Sub txtNeu_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNeu.TextChanged

    End Sub

    Private Sub txtBef_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBef.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtBef_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBef.KeyPress
        e.Handled = True
    End Sub

    Private Sub txtOhne_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtOhne.KeyDown
        e.Handled = True
    End Sub

    Private Sub txtOhne_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtOhne.KeyPress
        e.Handled = True
    End Sub

  
    ''' <summary>
    ''' Reloads with the site filter off, so the totals cover every site.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        DatenLaden(False)
    End Sub

    ''' <summary>
    ''' Reloads with totals limited to Lok_IDStandort.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        DatenLaden(True)
    End Sub

    Private Sub txtOhne_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOhne.TextChanged

    End Sub
End Class
