' Loads tab-separated text lists into the form's shared arrays and into the selection list
' lstauswahl, one method per kind of entry, and sets the heading and often the Tag that names the
' current step. Each method reads its file line by line through a StreamReader in the system
' default encoding and splits each line at tabs. It grows its array with ReDim or ReDim Preserve,
' so array index, AktIndex and list position stay equal and a selected list index can be used
' directly as the array index. Option Compare Text makes the = comparisons and the InStr searches
' on fields below ignore case. Several methods set txtEingKontrolle.Text and then hold
' ReturnTasteSperren True around Application.DoEvents, so handlers that run while pending messages
' are processed see the lock set.
Option Compare Text
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Partial Public Class frmStart
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Builds the trap answer list for a control. With setting 22 off, the fixed answers "Nein"
    ''' (index 0) and "Ja (trap of the last control entry)" (index 1) come first. Traps from the
    ''' file follow: those whose field 2 equals idKoeder, or each distinct trap ID once when bALle
    ''' is set.
    ''' </summary>
    Private Sub ListeFalleFuerKontrolle(ByVal sDatei As String, ByVal idKoeder As String, ByVal bALle As Boolean)
        Dim IAnzahl As Int64
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        ' The bounds declared here have no effect, because Split returns a new array sized to the
        ' line. Every line therefore needs at least three fields, or MyFields(2) throws.
        Dim MyFields(2) As Object
        Dim TMerker As String
        ' Every ID is stored wrapped as ";id;", so the InStr test below cannot match part of a
        ' longer ID. For example, ";1;" is not found in ";12;".
        TMerker = ";"
        Dim sStandortFalle As String
        sStandortFalle = ""

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        lstauswahl.Items.Clear()

        ' IndexLetzter_Kontrolleintrag must point into SStationen. The value is read even when
        ' setting 22 is on, although only the "Ja" entry uses it.
        sStandortFalle = SStationen(IndexLetzter_Kontrolleintrag).sFalleBez
        objReader = New System.IO.StreamReader(sDatei, System.Text.Encoding.Default)

        If STEinstellungen(22).chStatus = False Then
            ReDim STFallen(0)
            STFallen(0).IDFalle = "Nein"
            STFallen(0).FalleBez = "Nein"
            STFallen(0).idKoeder = "0"
            STFallen(0).AktIndex = 0
            lstauswahl.Items.Insert(0, STFallen(0).FalleBez)
            ReDim Preserve STFallen(1)
            STFallen(1).IDFalle = "Ja"
            STFallen(1).FalleBez = "Ja (" & sStandortFalle & ")"
            STFallen(1).idKoeder = "0"
            STFallen(1).AktIndex = 1
            lstauswahl.Items.Insert(1, STFallen(1).FalleBez)
            ' Starting the count at 2 makes the first file line take the ReDim Preserve branch,
            ' which keeps both fixed answers. With setting 22 on, IAnzahl stays 0 and the first
            ' line starts the array afresh.
            IAnzahl = 2
        End If
        Try
        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)
                ' The array is grown for every line read, before the filter below. A rejected line
                ' leaves its slot to be overwritten by the next accepted one.
                If IAnzahl = 0 Then
                    ReDim STFallen(0)
                Else
                    ReDim Preserve STFallen(IAnzahl) 'Anzahl vergrößern
                End If
                ' VB's Or evaluates both sides, so field 2 is read even when bALle is set.
                If idKoeder = MyFields(2) Or bALle = True Then
                    If bALle = True Then
                        ' Repeated trap IDs are only skipped when bALle is set. The jump to weiter
                        ' moves straight on to the next line.
                        If InStr(TMerker, ";" & MyFields(0) & ";") > 0 Then
                            '----------Schonmal drin
                            GoTo weiter
                        Else
                            TMerker = TMerker & MyFields(0) & ";"
                        End If
                    End If
                    With STFallen(IAnzahl)
                        .IDFalle = MyFields(0)
                        .FalleBez = MyFields(1)
                        .idKoeder = MyFields(2)
                        .AktIndex = IAnzahl
                    End With
                    ' The list holds exactly IAnzahl items at this point, so inserting at IAnzahl
                    ' appends and list position matches the array index.
                    lstauswahl.Items.Insert(IAnzahl, STFallen(IAnzahl).FalleBez)
                    IAnzahl = IAnzahl + 1
                End If
            End If
weiter:
        Loop
        Finally
            ' The reader is closed even when a short line throws inside the loop. The exception
            ' still reaches the caller.
            objReader.Close()
        End Try
        ' A nonzero item count converts to True, so the first entry is preselected whenever
        ' anything was listed.
        If lstauswahl.Items.Count Then lstauswahl.SelectedIndex = 0
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Lists the bait states whose field 15 equals Start_IDStandort, so every line needs at least
    ''' sixteen fields. This method sets neither the heading nor the Tag, and it preselects no
    ''' entry.
    ''' </summary>
    Private Sub ListeKoederzustand(ByVal sDatei As String)
        Dim IAnzahl As Int64
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        Dim MyFields(100) As Object

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        lstauswahl.Items.Clear()

        objReader = New System.IO.StreamReader(sDatei, System.Text.Encoding.Default)
        IAnzahl = 0
        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)
                ' As in the trap list, the array grows for each line before the site test.
                ' Non-matching lines leave a slot that the next match overwrites.
                If IAnzahl = 0 Then
                    ReDim Koederzustand(0)
                Else
                    ReDim Preserve Koederzustand(IAnzahl) 'Anzahl vergrößern
                End If
                '*****Koederzustand aktuell nur fuer den Standort
                If Start_IDStandort = MyFields(15) Then
                    With Koederzustand(IAnzahl)
                        .idKoederzustand = MyFields(0)
                        .Koederzustand = MyFields(1)
                    End With
                    ' The displayed text is the state name from field 1. AktIndex records the
                    ' shared list and array position.
                    lstauswahl.Items.Insert(IAnzahl, MyFields(1))
                    Koederzustand(IAnzahl).aktindex = IAnzahl
                    IAnzahl = IAnzahl + 1
                End If

            End If
        Loop
        objReader.Close()
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' Lists every trap state from the file without any filter: field 0 is the ID and field 1 is
    ''' the displayed name.
    ''' </summary>
    Private Sub ListeFallenzustand(ByVal SDatei As String)
        Dim IAnzahl As Int64
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        Dim MyFields(2) As Object

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor


        lstauswahl.Items.Clear()
        lbUeberschrift.Text = "Fallenzustand"
        objReader = New System.IO.StreamReader(SDatei, System.Text.Encoding.Default)
        IAnzahl = 0

        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)
                If IAnzahl = 0 Then
                    ReDim StFallenzustand(0)
                Else
                    ReDim Preserve StFallenzustand(IAnzahl) 'Anzahl vergrößern
                End If
                ' Only fields 0 and 1 are read, so each line needs at least two fields.
                With StFallenzustand(IAnzahl)
                    .IDFallenzustand = MyFields(0)
                    .FallZustBez = MyFields(1)
                End With
                lstauswahl.Items.Insert(IAnzahl, MyFields(1))
                StFallenzustand(IAnzahl).AktIndex = IAnzahl
                IAnzahl = IAnzahl + 1
            End If
        Loop
        objReader.Close()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Lists every defect from the file. Before that, it resets chErledigt to unchecked and selects
    ''' opStation.
    ''' </summary>
    Private Sub ListeMangel(ByVal SDatei As String)
        Dim IAnzahl As Int64
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        Dim MyFields(2) As Object

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor


        lstauswahl.Items.Clear()
        lbUeberschrift.Text = "Mangel"
        ' These control states are set on each call, so a defect entry always starts as not done
        ' and tied to the station.
        chErledigt.CheckState = System.Windows.Forms.CheckState.Unchecked
        opStation.Checked = True

        objReader = New System.IO.StreamReader(SDatei, System.Text.Encoding.Default)
        IAnzahl = 0

        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)
                If IAnzahl = 0 Then
                    ReDim STMangel(0)
                Else
                    ReDim Preserve STMangel(IAnzahl) 'Anzahl vergrößern
                End If
                With STMangel(IAnzahl)
                    .idMangel = MyFields(0)
                    .MengelBEz = MyFields(1)
                End With
                lstauswahl.Items.Insert(IAnzahl, MyFields(1))
                STMangel(IAnzahl).AktIndex = IAnzahl
                IAnzahl = IAnzahl + 1
            End If
        Loop
        objReader.Close()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Fills STSchaedling from the file (0 ID, 1 name, 2 order value). With NurVariableFuellen set,
    ''' only the array is filled, and the list, heading and Tag stay as they were.
    ''' </summary>
    Private Sub ListeSchaedling(ByVal SDatei As String, ByVal NurVariableFuellen As Boolean)
        Dim IAnzahl As Int64
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        Dim MyFields(3) As Object


        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor


        If NurVariableFuellen = False Then
            lstauswahl.Items.Clear()
            ' In the control chain, the heading depends on the scanned barcode. A barcode that was
            ' found gives "Abw. Befall". Otherwise a barcode starting with a digit gives
            ' "Schädling", and any other barcode leaves the choice to setting 22. For example,
            ' barcode "A12" not found with setting 22 off gives "Abw. Befall".
            If SWelcheKette = "Kontrolle" Then
                If Kontrollerg.BarcodeGefunden = True Then '09-07-2008
                    lbUeberschrift.Text = "Abw. Befall"
                Else
                    ' VB.Left of an empty barcode returns an empty string, which IsNumeric
                    ' rejects, so an empty barcode follows the setting 22 branch.
                    If IsNumeric(VB.Left(Kontrollerg.sBarcode, 1)) Then
                        lbUeberschrift.Text = "Schädling"
                    Else
                        If STEinstellungen(22).chStatus = True Then
                            lbUeberschrift.Text = "Schädling"
                        Else
                            lbUeberschrift.Text = "Abw. Befall"
                        End If
                    End If
                End If
            Else
                lbUeberschrift.Text = "Schädling"
                ' Only outside the control chain does this method name the step "Schaedling" in
                ' the Tag and run the locked DoEvents.
                lstauswahl.Tag = "Schaedling"
                txtEingKontrolle.Text = "Schaedling"
                Me.ReturnTasteSperren = True
                Application.DoEvents()
                Me.ReturnTasteSperren = False
            End If
        End If

        objReader = New System.IO.StreamReader(SDatei, System.Text.Encoding.Default)
        IAnzahl = 0

        ' In a control with setting 22 off, "Keine Abweichung" takes index 0 with idZielorg "0"
        ' and order 0, and file entries start at index 1. The array entry is written even when
        ' NurVariableFuellen suppresses the list.
        If SWelcheKette = "Kontrolle" And STEinstellungen(22).chStatus = False Then
            ReDim STSchaedling(0)
            STSchaedling(0).idZielorg = "0"
            STSchaedling(0).ZielorgBez = "Keine Abweichung"
            STSchaedling(0).AktIndex = 0
            STSchaedling(0).UVReihenfolge = 0 '16.05.2008
            If NurVariableFuellen = False Then lstauswahl.Items.Insert(0, "Keine Abweichung")
            IAnzahl = 1
        End If

        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)
                If IAnzahl = 0 Then
                    ReDim STSchaedling(0)
                Else
                    ReDim Preserve STSchaedling(IAnzahl) 'Anzahl vergrößern
                End If

                With STSchaedling(IAnzahl)
                    .idZielorg = MyFields(0)
                    .ZielorgBez = MyFields(1)
                    ' Option Strict Off converts the text of field 2 on assignment, so every line
                    ' needs at least three fields.
                    .UVReihenfolge = MyFields(2) '16.05.2008
                End With
                If NurVariableFuellen = False Then lstauswahl.Items.Insert(IAnzahl, MyFields(1))

                STSchaedling(IAnzahl).AktIndex = IAnzahl
                IAnzahl = IAnzahl + 1
            End If
        Loop
        objReader.Close()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists the tubes whose status field is 1, after a leading "Nein" entry at index 0.
    ''' </summary>
    Private Sub ListeRoehrenwechsel(ByVal SDatei As String)
        Dim IAnzahl As Int64
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        Dim MyFields(4) As Object

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor


        lstauswahl.Items.Clear()
        lbUeberschrift.Text = "Röhrenwechsel"
        IAnzahl = 0

        ' STRoehrenwechsel(0) stays a default entry that pairs with the "Nein" list item. Tubes
        ' start at index 1, which is why each later resize uses Preserve.
        ReDim STRoehrenwechsel(0)
        lstauswahl.Items.Insert(IAnzahl, "Nein")
        IAnzahl = 1
        objReader = New System.IO.StreamReader(SDatei, System.Text.Encoding.Default)

        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)
                ' Lines with fewer than four fields are skipped, so MyFields(3) below always
                ' exists.
                If UBound(MyFields) >= 3 Then
                    ' Field 2 is compared with the number 1, so its text is converted to a number
                    ' before comparing.
                    If MyFields(2) = 1 Then 'Roehrenstatus
                        ReDim Preserve STRoehrenwechsel(IAnzahl) 'Anzahl vergrößern
                        With STRoehrenwechsel(IAnzahl)
                            .idSoma = MyFields(0)
                            .SomaBez = MyFields(1)
                            .idKoeder = MyFields(3)
                        End With
                        lstauswahl.Items.Insert(IAnzahl, MyFields(1))
                        STRoehrenwechsel(IAnzahl).AktIndex = IAnzahl
                        IAnzahl = IAnzahl + 1
                    End If
                End If
            End If
        Loop
        objReader.Close()

        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists measures from the file (0 ID, 1 name, 3 bait ID, 4 default quantity, 5 flag, 6 bait
    ''' name). Before that, it sets chErledigt to checked, chGenehm to unchecked and selects
    ''' opStation.
    ''' </summary>
    Private Sub ListeMassnahme(ByVal SDatei As String)
        Dim IAnzahl As Int64
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        Dim MyFields(5) As Object


        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor


        lstauswahl.Items.Clear()
        lbUeberschrift.Text = "Maßnahme"

        chErledigt.CheckState = System.Windows.Forms.CheckState.Checked
        chGenehm.CheckState = System.Windows.Forms.CheckState.Unchecked
        opStation.Checked = True

        objReader = New System.IO.StreamReader(SDatei, System.Text.Encoding.Default)
        IAnzahl = 0

        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)
                ' With ISTEinzAuftrag set, only measures whose ID is not "0" and whose field 5 is
                ' "1" are listed. Without it, every line is listed. For example, a line starting
                ' "0" is dropped for a single order. Because And and Or evaluate both sides, field
                ' 5 is read on every line.
                If ISTEinzAuftrag = False Or (ISTEinzAuftrag = True And MyFields(0) <> "0") Then
                    If ISTEinzAuftrag = False Or (ISTEinzAuftrag = True And MyFields(5) = "1") Then
                        If IAnzahl = 0 Then
                            ReDim STMassnahme(0)
                        Else
                            ReDim Preserve STMassnahme(IAnzahl) 'Anzahl vergrößern
                        End If
                        With STMassnahme(IAnzahl)
                            .idMassnahme = MyFields(0)
                            .MassnahmeBez = MyFields(1)
                            ' Field 2 is not used here. The bait ID and quantity come from fields
                            ' 3 and 4.
                            .idKoeder = MyFields(3)
                            .VorgMenge = MyFields(4)
                            ' A field 6 that holds only the character Chr(186) counts as no bait
                            ' name and is stored as an empty string. Any other text is kept as the
                            ' bait name.
                            If MyFields(6) <> Chr(186) Then
                                .SBezKoeder = MyFields(6)
                            Else
                                .SBezKoeder = ""
                            End If

                        End With
                        lstauswahl.Items.Insert(IAnzahl, MyFields(1))
                        STMassnahme(IAnzahl).AktIndex = IAnzahl
                        IAnzahl = IAnzahl + 1
                    End If
                End If
            End If
        Loop
        objReader.Close()
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Puts the form into the "Auswahl" step with the heading "Menü". Only Swelche "Grund" rebuilds
    ''' the entries; any other value keeps the list as it was.
    ''' </summary>
    Private Sub MenueAuswahl(ByVal Swelche As String)
        lstauswahl.Tag = "Auswahl"
        lbUeberschrift.Text = "Menü"
        txtEingKontrolle.Text = "Menü"
        Me.ReturnTasteSperren = True
        Application.DoEvents()
        Me.ReturnTasteSperren = False
        ListBoxAktivieren(True)
        If Swelche = "Grund" Then
            lstauswahl.Items.Clear()
            lstauswahl.Items.Insert(0, "Kontrolle")
            lstauswahl.Items.Insert(1, "Aufstellen")
            lstauswahl.Items.Insert(2, "Nachkontrolle")
            lstauswahl.Items.Insert(3, "Standortbemerkung")
            ' The optional entries are placed right after the four fixed ones, so their indices
            ' shift with the settings. With setting 17 on, "Standort abmelden" is 4 and "Chargen
            ' festlegen" is 5. With 17 off and 21 on, "Chargen festlegen" is 4.
            If STEinstellungen(17).chStatus = True Then
                lstauswahl.Items.Insert(4, "Standort abmelden")
                If STEinstellungen(21).chStatus = True Then lstauswahl.Items.Insert(5, "Chargen festlegen")
            Else
                If STEinstellungen(21).chStatus = True Then lstauswahl.Items.Insert(4, "Chargen festlegen")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists the infestation levels with IDs of 6000 and above. Along the way it records the first
    ''' usable level and its trap and bait parts, and it marks or hides entries that cannot be
    ''' chosen.
    ''' </summary>
    Private Sub ListeBefall(ByVal sDatei As String)
        Dim iAnz As Int64
        Dim Iposi1 As Integer
        Dim Iposi2 As Integer
        Dim BLine As Boolean
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        Dim MyFields(4) As Object

        iAnz = 0
        Iposi1 = 0
        BLine = True
        If Kontrollerg.Fallenart = "Fangfalle" Then
        ElseIf Kontrollerg.Fallenart = "Koederstation" Then
        End If
        ' idBesterBefall is reset on each call, so the first qualifying line of this file sets it.
        idBesterBefall = 0
        ListBoxAktivieren(True)
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor


        lstauswahl.Items.Clear()
        txtHinweis.Text = ""
        lbUeberschrift.Text = "Befall"

        ' With setting 22 off, chDeaktivieren is laid exactly over cmdSpeichern and shown.
        ' DeaktivierenIstSichtbar records that it is showing.
        If STEinstellungen(22).chStatus = False Then
            chDeaktivieren.Top = cmdSpeichern.Top
            chDeaktivieren.Left = cmdSpeichern.Left
            chDeaktivieren.Height = cmdSpeichern.Height
            chDeaktivieren.Width = cmdSpeichern.Width
            chDeaktivieren.Visible = True
            DeaktivierenIstSichtbar = True
        End If

        objReader = New System.IO.StreamReader(sDatei, System.Text.Encoding.Default)

        Try
        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)

                ' CInt requires field 0 to be numeric, and lines below 6000 are skipped without
                ' being added.
                If CInt(MyFields(0)) < 6000 Then GoTo weiter
                ' ID 8888 is left out entirely when setting 22 is on. Otherwise it is listed, but
                ' it can never become idBesterBefall.
                If Not (MyFields(0) = "8888" And STEinstellungen(22).chStatus = True) Then
                    If iAnz = 0 Then
                        ReDim StBefall(0)
                    Else
                        ReDim Preserve StBefall(iAnz) 'Anzahl vergrößern
                    End If
                    With StBefall(iAnz)
                        .IDBefall = MyFields(0)
                        .SBezBefall = MyFields(1)
                    End With
                    ' From the first kept entry other than 8888, the text inside the brackets
                    ' becomes sBesterBefallKoeder and the text before "(" becomes
                    ' sBesterBefallFang. For example, "Maus (Riegel)" has "(" at 6, so Mid from 7
                    ' gives "Riegel)", and the trailing ")" is dropped to give "Riegel". Left(5)
                    ' gives "Maus " with its trailing space.
                    If idBesterBefall = 0 Then
                        If StBefall(iAnz).IDBefall <> 8888 Then
                            idBesterBefall = CLng(StBefall(iAnz).IDBefall)
                            'Ist nur fuer Fangfallen Koederstation
                            Iposi1 = InStr(MyFields(1), "(", CompareMethod.Text)
                            If Iposi1 <> 0 Then
                                MyFields(1) = VB.Left(MyFields(1), Len(MyFields(1)))
                                Iposi2 = Len(MyFields(1)) - Iposi1
                                If Iposi2 >= 0 Then
                                    Iposi1 = Iposi1 + 1
                                    sBesterBefallKoeder = Mid(MyFields(1), Iposi1)
                                    If VB.Right(sBesterBefallKoeder, 1) = ")" Then
                                        sBesterBefallKoeder = VB.Left(sBesterBefallKoeder, Len(sBesterBefallKoeder) - 1)
                                    End If
                                End If
                            End If
                            Iposi1 = InStr(MyFields(1), "(", CompareMethod.Text)
                            ' Requiring "(" at position 2 or later means there is at least one
                            ' character before the bracket. A name starting with "(" leaves
                            ' sBesterBefallFang unchanged.
                            If Iposi1 >= 2 Then
                                Iposi1 = Iposi1 - 1
                                sBesterBefallFang = VB.Left(MyFields(1), Iposi1)
                            End If
                        End If
                    End If

                    'Meldung erscheint nur fuer Cafo und Buerste
                    If MyFields(4) = "1" Or MyFields(4) = "2" Then
                        ' Only for field 4 "1" or "2" is the displayed text cut down. A Fangfalle
                        ' shows the part before "(", a Koederstation shows the part inside the
                        ' brackets, and both are indented two spaces. StBefall keeps the full
                        ' name.
                        If Kontrollerg.Fallenart = "Fangfalle" Then
                            Iposi1 = InStr(MyFields(1), "(", CompareMethod.Text)
                            If Iposi1 >= 2 Then
                                Iposi1 = Iposi1 - 1
                                MyFields(1) = VB.Left(MyFields(1), Iposi1)
                                MyFields(1) = "  " & MyFields(1)
                            End If
                            ' With setting 23 on and 22 off, a Fangfalle entry whose field 4 is
                            ' "2" is marked as not selectable.
                            If STEinstellungen(23).chStatus = True And STEinstellungen(22).chStatus = False Then
                                If MyFields(4) = "2" Then

                                    BLine = False

                                End If
                            End If

                        ElseIf Kontrollerg.Fallenart = "Koederstation" Then
                            Iposi1 = InStr(MyFields(1), "(", CompareMethod.Text)
                            ' Any nonzero position converts to True, so this branch runs whenever
                            ' the name contains "(".
                            If Iposi1 Then 'Nur fuer Koederstation einblenden
                                MyFields(1) = VB.Left(MyFields(1), Len(MyFields(1)))
                                Iposi2 = Len(MyFields(1)) - Iposi1
                                If Iposi2 >= 0 Then
                                    Iposi1 = Iposi1 + 1
                                    MyFields(1) = Mid(MyFields(1), Iposi1)
                                    If VB.Right(MyFields(1), 1) = ")" Then
                                        MyFields(1) = VB.Left(MyFields(1), Len(MyFields(1)) - 1)
                                    End If
                                    MyFields(1) = "  " & MyFields(1)
                                End If
                            End If
                        End If

                    End If
                    ' A non-selectable entry is listed with AuswahlGesperrt True, unless setting
                    ' 27 is on. Then it is not listed at all, and its array slot is reused by the
                    ' next line because iAnz does not advance.
                    If BLine = False Then
                        If STEinstellungen(27).chStatus = False Then
                            lstauswahl.Items.Insert(iAnz, MyFields(1))
                            StBefall(iAnz).AktIndex = iAnz
                            StBefall(iAnz).AuswahlGesperrt = True 'Keine Auswahl moeglich
                            iAnz = iAnz + 1
                        End If
                    Else
                        lstauswahl.Items.Insert(iAnz, MyFields(1))
                        StBefall(iAnz).AktIndex = iAnz
                        StBefall(iAnz).AuswahlGesperrt = False
                        iAnz = iAnz + 1
                    End If

                End If
            End If
weiter:
            ' The jump for IDs below 6000 also lands here, so BLine is reset for every line,
            ' skipped ones included.
            BLine = True
        Loop
        Finally
            objReader.Close()
        End Try

        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' The Tag is set to "Befall" only after the locked DoEvents. Handlers that run during
        ' DoEvents therefore still see the previous Tag.
        txtEingKontrolle.Text = "Befall"
        Me.ReturnTasteSperren = True
        Application.DoEvents()
        Me.ReturnTasteSperren = False
        lstauswahl.Tag = "Befall"
    End Sub

    ''' <summary>
    ''' Lists the staff members from the file (0 ID, 1 name, 3 template ID) and sets the form
    ''' caption and the step "Mitarbeiter".
    ''' </summary>
    Private Sub ListeMitarbeiter(ByVal sDatei As String)
        ' The counter is a Short, so the list can hold at most 32767 entries before the addition
        ' overflows.
        Dim zaehneu As Short
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        Dim MyFields(100) As Object

        Me.Text = "DRAVATRO-Monitor"

        lstauswahl.Items.Clear()
        lstauswahl.Tag = "Mitarbeiter"
        lbUeberschrift.Text = "Mitarbeiter"
        objReader = New System.IO.StreamReader(sDatei, System.Text.Encoding.Default)
        zaehneu = 0

        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)
                If zaehneu = 0 Then
                    ReDim MitarbeiterD(0)
                Else
                    ReDim Preserve MitarbeiterD(zaehneu) 'Anzahl vergrößern

                End If
                MitarbeiterD(zaehneu).IDMitarbeiter = MyFields(0)
                MitarbeiterD(zaehneu).Mitarbeiter = MyFields(1)
                ' The template ID is optional: a line with fewer than four fields gets "0".
                If UBound(MyFields) >= 3 Then
                    MitarbeiterD(zaehneu).IdVorlage = MyFields(3)
                Else
                    MitarbeiterD(zaehneu).IdVorlage = "0"
                End If
                lstauswahl.Items.Insert(zaehneu, MyFields(1))
                MitarbeiterD(zaehneu).AktIndex = zaehneu
                zaehneu = zaehneu + 1
            End If
        Loop
        objReader.Close()

    End Sub

    ''' <summary>
    ''' Fills lstauswahl and ProjektD from lst_projekt.txt in file order (0 IDProjekt, 1 name,
    ''' 2 AlleEinlesen True/False, optional). With sFilter, only projects whose name holds it.
    ''' </summary>
    Private Sub ListeProjekt(ByVal sDatei As String, ByVal sFilter As String)
        Dim IAnzahl As Int64
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        Dim MyFields(2) As Object

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        lstauswahl.Items.Clear()
        lstauswahl.Tag = "Projekte"
        lbUeberschrift.Text = "Projekt"
        ' Erase leaves ProjektD as Nothing when no line passes the filter, instead of keeping the
        ' previous projects.
        Erase ProjektD
        objReader = New System.IO.StreamReader(sDatei, System.Text.Encoding.Default)
        IAnzahl = 0

        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)
                ' InStr follows Option Compare Text here, so the filter ignores case. For example,
                ' "hal" matches "Halle 3".
                If sFilter = "" Or InStr(MyFields(1), sFilter) > 0 Then
                    If IAnzahl = 0 Then
                        ReDim ProjektD(0)
                    Else
                        ReDim Preserve ProjektD(IAnzahl) 'Anzahl vergrößern
                    End If
                    With ProjektD(IAnzahl)
                        .IDProjekt = MyFields(0)
                        .Projekt = MyFields(1)
                        ' Field 2 is converted to Boolean on assignment, so it should hold text
                        ' such as True or False. A line without that field reads as False.
                        If UBound(MyFields) >= 2 Then .AlleEinlesen = MyFields(2) Else .AlleEinlesen = False
                        .AktIndex = IAnzahl
                    End With
                    lstauswahl.Items.Insert(IAnzahl, MyFields(1))
                    IAnzahl = IAnzahl + 1
                End If
            End If
        Loop
        objReader.Close()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills RaumD with the rooms of the site and project from lst_raum.txt (0 IDRaum, 1 name,
    ''' 2 IDProjekt, 3 barcode of the first trap, 4 IDStandort, 5 IDGebaeude, 6 IDEbene, 7 level
    ''' name). Without bNurDaten the rooms also fill lstauswahl as step "Raum". Public, because
    ''' clsSchreiben.GebaeudeEbeneVonRaum loads the data through it.
    ''' </summary>
    Public Sub ListeRaum(ByVal sDatei As String, ByVal IdStandort As String, ByVal IdProjekt As String, ByVal bNurDaten As Boolean, ByVal sFilter As String)
        Dim IAnzahl As Int64
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        Dim MyFields(7) As Object

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' With bNurDaten set, the list, heading and Tag stay unchanged, and only RaumD is rebuilt.
        If bNurDaten = False Then
            lstauswahl.Items.Clear()
            lbUeberschrift.Text = "Raum"
            lstauswahl.Tag = "Raum"
            txtEingKontrolle.Text = "Raum"
            Me.ReturnTasteSperren = True
            Application.DoEvents()
            Me.ReturnTasteSperren = False
            ListBoxAktivieren(True)
        End If
        ' After Erase, RaumD stays Nothing when no room matches the site, project and filter.
        Erase RaumD
        objReader = New System.IO.StreamReader(sDatei, System.Text.Encoding.Default)
        IAnzahl = 0

        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)
                ' A room must match both the site (field 4) and the project (field 2). The name
                ' filter is case-insensitive, and every kept line needs all eight fields.
                If MyFields(4) = IdStandort And MyFields(2) = IdProjekt And (sFilter = "" Or InStr(MyFields(1), sFilter) > 0) Then
                    If IAnzahl = 0 Then
                        ReDim RaumD(0)
                    Else
                        ReDim Preserve RaumD(IAnzahl) 'Anzahl vergrößern
                    End If
                    With RaumD(IAnzahl)
                        .IDRAUM = MyFields(0)
                        .Raum = MyFields(1)
                        .IDProjekt = MyFields(2)
                        .SBArcode_ersteFalle = MyFields(3)
                        .idStandort = MyFields(4)
                        .IDGebaeude = MyFields(5)
                        .IDEbene = MyFields(6)
                        .sEbeneBez = MyFields(7)
                        .AktIndex = IAnzahl
                    End With
                    If bNurDaten = False Then lstauswahl.Items.Insert(IAnzahl, MyFields(1))
                    IAnzahl = IAnzahl + 1
                End If
            End If
        Loop
        objReader.Close()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists the levels of the site and project from lst_Raum.txt as step "Bereich": one entry per
    ''' IDEbene (field 6) with the level name (field 7), in file order. RaumD holds the first room
    ''' of each level, so list index and RaumD index stay equal.
    ''' </summary>
    Private Sub ListeEbene(ByVal sDatei As String, ByVal IdStandort As String, ByVal IdProjekt As String)
        Dim IAnzahl As Int64
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        Dim MyFields(7) As Object
        Dim TMerker As String
        TMerker = ";"

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        lstauswahl.Items.Clear()
        lbUeberschrift.Text = "Bereich"
        lstauswahl.Tag = "Bereich"
        ListBoxAktivieren(True)
        ' RaumD is shared with ListeRaum, so listing levels replaces any rooms loaded before.
        Erase RaumD
        objReader = New System.IO.StreamReader(sDatei, System.Text.Encoding.Default)
        IAnzahl = 0

        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)
                If MyFields(4) = IdStandort And MyFields(2) = IdProjekt Then
                    ' TMerker collects the level IDs already seen, so only the first room of each
                    ' level is stored. For example, rooms on levels 3, 3 and 5 give two entries, 3
                    ' and 5.
                    If InStr(TMerker, ";" & MyFields(6) & ";") = 0 Then
                        TMerker = TMerker & MyFields(6) & ";"
                        If IAnzahl = 0 Then
                            ReDim RaumD(0)
                        Else
                            ReDim Preserve RaumD(IAnzahl) 'Anzahl vergrößern
                        End If
                        With RaumD(IAnzahl)
                            .IDRAUM = MyFields(0)
                            .Raum = MyFields(1)
                            .IDProjekt = MyFields(2)
                            .SBArcode_ersteFalle = MyFields(3)
                            .idStandort = MyFields(4)
                            .IDGebaeude = MyFields(5)
                            .IDEbene = MyFields(6)
                            .sEbeneBez = MyFields(7)
                            .AktIndex = IAnzahl
                        End With
                        ' The list shows the level name from field 7, not the room name.
                        lstauswahl.Items.Insert(IAnzahl, MyFields(7))
                        IAnzahl = IAnzahl + 1
                    End If
                End If
            End If
        Loop
        objReader.Close()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills lstauswahl and STFallen from lst_falle.txt as step "Falle" of the set-up: the traps
    ''' whose field 2 equals IDKoeder, or with bAlle every trap once.
    ''' </summary>
    Private Sub ListeFalle(ByVal sDatei As String, ByVal IDKoeder As String, ByVal bAlle As Boolean)
        Dim IAnzahl As Int64
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        Dim MyFields(2) As Object
        Dim TMerker As String
        TMerker = ";"

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        lstauswahl.Items.Clear()
        lbUeberschrift.Text = "Falle"
        lstauswahl.Tag = "Falle"
        txtEingKontrolle.Text = "Falle"
        Me.ReturnTasteSperren = True
        Application.DoEvents()
        Me.ReturnTasteSperren = False
        ' Erase clears the traps of any earlier list, such as the answer list of a control, before
        ' this list is built.
        Erase STFallen
        objReader = New System.IO.StreamReader(sDatei, System.Text.Encoding.Default)
        IAnzahl = 0

        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)
                If IDKoeder = MyFields(2) Or bAlle = True Then
                    ' Duplicate IDs are only dropped when bAlle is set. With bAlle False, every
                    ' matching line is listed, even if the same trap ID repeats.
                    If InStr(TMerker, ";" & MyFields(0) & ";") = 0 Or bAlle = False Then
                        TMerker = TMerker & MyFields(0) & ";"
                        If IAnzahl = 0 Then
                            ReDim STFallen(0)
                        Else
                            ReDim Preserve STFallen(IAnzahl) 'Anzahl vergrößern
                        End If
                        With STFallen(IAnzahl)
                            .IDFalle = MyFields(0)
                            .FalleBez = MyFields(1)
                            .idKoeder = MyFields(2)
                            .AktIndex = IAnzahl
                        End With
                        lstauswahl.Items.Insert(IAnzahl, MyFields(1))
                        IAnzahl = IAnzahl + 1
                    End If
                End If
            End If
        Loop
        objReader.Close()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills lstauswahl and STKoederEingeschraenkt from lst_koeder.txt (0 IDKoeder, 1 name,
    ''' 2 IDZielOrg, 3 default quantity, 4 unit): the baits whose field 2 equals IDZielorg, or with
    ''' bAlle every bait once. In a control (bKontrolle) with setting 22 off, the answers "Nein",
    ''' for the 2nd and 3rd bait "OK", and "Ja" (the station's bait) come first, as the steps ch1,
    ''' ch10 and ch11 read them. The set-up (bKontrolle False) lists baits only; iKoederNr 1 to 3
    ''' names its bait step.
    ''' </summary>
    Private Sub ListeKoederEingeschraenkt(ByVal sDatei As String, ByVal IDZielorg As String, ByVal bKontrolle As Boolean, ByVal bAlle As Boolean, ByVal b2Koeder As Boolean, ByVal b3Koeder As Boolean, ByVal iKoederNr As Integer)
        Dim IAnzahl As Int64
        Dim objReader As System.IO.StreamReader
        Dim sLineFromFile As String
        Dim MyFields(4) As Object
        Dim TMerker As String
        Dim sUeberschrift As String
        Dim sKoederStation As String
        TMerker = ";"

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        lstauswahl.Items.Clear()
        If bKontrolle = True Then
            ' In a control, setting 22 chooses between "Köderwechsel" and "Köder". If both flags
            ' are set, b2Koeder wins, so the prefix is "2. ".
            If STEinstellungen(22).chStatus = False Then sUeberschrift = "Köderwechsel" Else sUeberschrift = "Köder"
            If b2Koeder = True Then
                sUeberschrift = "2. " & sUeberschrift
            ElseIf b3Koeder = True Then
                sUeberschrift = "3. " & sUeberschrift
            End If
            lbUeberschrift.Text = sUeberschrift
        Else
            ' Any iKoederNr other than 2 or 3 is treated as the first bait step.
            If iKoederNr = 2 Then
                lbUeberschrift.Text = "2. Köder"
                lstauswahl.Tag = "Koeder2"
            ElseIf iKoederNr = 3 Then
                lbUeberschrift.Text = "3. Köder"
                lstauswahl.Tag = "Koeder3"
            Else
                lbUeberschrift.Text = "Köder"
                lstauswahl.Tag = "Koeder"
            End If
            txtEingKontrolle.Text = "Koeder"
            Me.ReturnTasteSperren = True
            Application.DoEvents()
            Me.ReturnTasteSperren = False
        End If
        Erase STKoederEingeschraenkt
        IAnzahl = 0

        ' Fixed answers come before the file baits. Without a second or third bait, the order is
        ' Nein 0, Ja 1, and file baits start at 2. With b2Koeder or b3Koeder, it is Nein 0, OK 1,
        ' Ja 2, and file baits start at 3.
        If bKontrolle = True And STEinstellungen(22).chStatus = False Then
            If b2Koeder = True Then
                ' The "Ja" text names the bait held by the station of the last control entry,
                ' chosen to match the bait slot being asked about.
                sKoederStation = SStationen(IndexLetzter_Kontrolleintrag).sKoederBez2
            ElseIf b3Koeder = True Then
                sKoederStation = SStationen(IndexLetzter_Kontrolleintrag).sKoederbez3
            Else
                sKoederStation = SStationen(IndexLetzter_Kontrolleintrag).sKoederBez
            End If
            ReDim STKoederEingeschraenkt(0)
            STKoederEingeschraenkt(0).IDKoeder = "Nein"
            STKoederEingeschraenkt(0).Koederbez = "Nein"
            STKoederEingeschraenkt(0).AktIndex = 0
            lstauswahl.Items.Insert(0, STKoederEingeschraenkt(0).Koederbez)
            IAnzahl = 1
            If b2Koeder = True Or b3Koeder = True Then
                ReDim Preserve STKoederEingeschraenkt(1)
                STKoederEingeschraenkt(1).IDKoeder = "OK"
                STKoederEingeschraenkt(1).Koederbez = "OK"
                STKoederEingeschraenkt(1).AktIndex = 1
                lstauswahl.Items.Insert(1, STKoederEingeschraenkt(1).Koederbez)
                IAnzahl = 2
            End If
            ' Preserve keeps "Nein" and any "OK" entry, since IAnzahl is 1 or 2 here.
            ReDim Preserve STKoederEingeschraenkt(IAnzahl)
            STKoederEingeschraenkt(IAnzahl).IDKoeder = "Ja"
            STKoederEingeschraenkt(IAnzahl).Koederbez = "Ja (" & sKoederStation & ")"
            STKoederEingeschraenkt(IAnzahl).AktIndex = IAnzahl
            lstauswahl.Items.Insert(IAnzahl, STKoederEingeschraenkt(IAnzahl).Koederbez)
            IAnzahl = IAnzahl + 1
        End If

        ' The reader is opened only after the fixed answers are in place, so file baits always
        ' follow them.
        objReader = New System.IO.StreamReader(sDatei, System.Text.Encoding.Default)
        Do
            sLineFromFile = objReader.ReadLine()
            If IsNothing(sLineFromFile) Then
                Exit Do
            Else
                MyFields = VB.Split(sLineFromFile, vbTab)
                If IDZielorg = MyFields(2) Or bAlle = True Then
                    ' As in the trap list, repeated bait IDs are only dropped when bAlle is set.
                    If InStr(TMerker, ";" & MyFields(0) & ";") = 0 Or bAlle = False Then
                        TMerker = TMerker & MyFields(0) & ";"
                        If IAnzahl = 0 Then
                            ReDim STKoederEingeschraenkt(0)
                        Else
                            ReDim Preserve STKoederEingeschraenkt(IAnzahl) 'Anzahl vergrößern
                        End If
                        With STKoederEingeschraenkt(IAnzahl)
                            .IDKoeder = MyFields(0)
                            .Koederbez = MyFields(1)
                            .IDZielOrg = MyFields(2)
                            ' Every listed line needs five fields, because the default quantity
                            ' and the unit are read from fields 3 and 4.
                            .VorgMenge = MyFields(3)
                            .sEinheit = MyFields(4)
                            .AktIndex = IAnzahl
                        End With
                        lstauswahl.Items.Insert(IAnzahl, MyFields(1))
                        IAnzahl = IAnzahl + 1
                    End If
                End If
            End If
        Loop
        objReader.Close()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

End Class
